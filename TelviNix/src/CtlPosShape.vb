' A control that draws one vector shape, scaled to its size and optionally flipped. RenderShape
' renders the shape and its mask, copies the image into an ARGB buffer and writes the mask into
' its alpha channel; Paint only draws that buffer. Rendering happens on resize and on Refresh,
' while the property setters only forward to the vector object, so after changing a property the
' host must call Refresh to see it.
Imports GongShell

Public Class CtlPosShape
    Private l_VObj As New Cls2010VectorialObject
    Private BufferBmp As Bitmap

    Private Sub RenderShape()
        ' The inner size leaves the effect border on each side plus 6 pixels and never goes below
        ' 1: a 100 pixel wide control with a border of 5 gives 100 - 10 - 6 = 84.
        Dim l_Vobj_L As Integer = System.Math.Max(1, Me.Width - (2L * l_VObj.VObjEffects.EffectSecurityBoarder) - 6L)
        Dim l_Vobj_H As Integer = System.Math.Max(1, Me.Height - (2L * l_VObj.VObjEffects.EffectSecurityBoarder) - 6L)
        ' A flip is passed to the vector object as a negative width or height.
        l_VObj.Width = l_Vobj_L * (IIf(Me.FlipH = False, 1, -1))
        l_VObj.Height = l_Vobj_H * (IIf(Me.FlipV = False, 1, -1))
        Dim l_VObjBmp As Bitmap, l_VObjMaskBmp As Bitmap
        l_VObj.RenderObjectTobitmap(l_VObjBmp, l_VObjMaskBmp, VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
        ' The copy is 32-bit ARGB so it has an alpha channel to receive the mask in the next step.
        Me.BufferBmp = CloneBitmapAreaToFormat(l_VObjBmp, New Rectangle(0, 0, l_VObjBmp.Width, l_VObjBmp.Height), Imaging.PixelFormat.Format32bppArgb)
        MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(BufferBmp, l_VObjMaskBmp, 0, 0, l_VObjMaskBmp.Width, l_VObjMaskBmp.Height, 0, 0, 0)
    End Sub

    Public FlipH As Boolean = False
    Public FlipV As Boolean = False
    Public Sub New()
        InitializeComponent()
        ' Replaces the object made when the field was initialised. This runs before a host can set
        ' the shape, so what the host sets afterwards is kept.
        l_VObj = New Cls2010VectorialObject
        l_VObj.CreateVShape(100, 100, 1, 100, 0, 100, 100, 1, ShapeDrawStyle.ShapeDrawStyle_Filled, MdlPaths.pathType.Geometric, "0", Nothing, Nothing, 0, Drawing2D.DashStyle.Solid, Drawing2D.DashCap.Flat)
        l_VObj.ShapeLibrary = MdlPaths.pathType.Geometric
        l_VObj.ShapeID = 3
    End Sub

    Private Sub PosShape_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        RenderShape()
    End Sub

    Private Sub PosShape_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Nothing is drawn until RenderShape has filled the buffer.
        If Not BufferBmp Is Nothing Then
            e.Graphics.DrawImage(BufferBmp, 1, 1, BufferBmp.Width, BufferBmp.Height)
        End If
    End Sub


    Public Property ShapeLibrary As MdlPaths.pathType
        Get
            ShapeLibrary = l_VObj.ShapeLibrary
        End Get
        Set(value As MdlPaths.pathType)
            l_VObj.ShapeLibrary = value
        End Set
    End Property

    Public Property ShapeID As Integer
        Get
            ShapeID = l_VObj.ShapeID
        End Get
        Set(value As Integer)
            l_VObj.ShapeID = value
        End Set
    End Property

    Public Property Effects As Cls2010VObjEffects
        Get
            Effects = l_VObj.VObjEffects
        End Get
        Set(value As Cls2010VObjEffects)
            l_VObj.VObjEffects = value
        End Set
    End Property

    Public Property FillStyle As Cls2010Styles
        Get
            FillStyle = l_VObj.FillStyle
        End Get
        Set(value As Cls2010Styles)
            l_VObj.FillStyle = value
        End Set
    End Property

    Public Property OutlineStyle As Cls2010Styles
        Get
            OutlineStyle = l_VObj.ShapeOutlineStyle
        End Get
        Set(value As Cls2010Styles)
            l_VObj.ShapeOutlineStyle = value
        End Set
    End Property

    Public Property DrawStyle As ShapeDrawStyle
        Get
            DrawStyle = l_VObj.ShapeDrawStyle
        End Get
        Set(value As ShapeDrawStyle)
            l_VObj.ShapeDrawStyle = value
        End Set
    End Property

    Public Property OutlineWidth As Integer
        Get
            OutlineWidth = l_VObj.ShapeOutlineW
        End Get
        Set(value As Integer)
            l_VObj.ShapeOutlineW = value
        End Set
    End Property

    ''' <summary>
    ''' Renders first so the repaint that MyBase.Refresh forces draws the new buffer.
    ''' </summary>
    Public Overloads Overrides Sub Refresh()
        RenderShape()
        MyBase.Refresh()
    End Sub

End Class
