' Declares the public class Cls2010RasterEffects1, which has no fields or methods, under imports
' of drawing, path and clipping modules.
Imports System.Drawing.Drawing2D        ' This namespace must be imported !
Imports TelviNix.MdlDeclare1
Imports TelviNix.MdlMain
Imports TelviNix.MdlPaths
Imports BelviVex
Imports BelviVex.PosNetGdiPlus
Imports BelviVex.PosNetGdiPlus.GdiPlusClipper2
Imports VB = Microsoft.VisualBasic


Public Class Cls2010RasterEffects1

End Class
