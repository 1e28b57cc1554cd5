' Holds fixed width and height ceilings of 1000, shared publicly through the partial module.
Imports System.Drawing.Drawing2D

Partial Public Module MdlPaths
#Region " Constants "
    Public Const MaxShapeByPathWidth As Integer = 1000
    Public Const MaxShapeByPathHeight As Integer = 1000
#End Region

End Module
