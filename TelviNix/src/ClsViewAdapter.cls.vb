''' <summary>
''' Keeps one rectangle in three coordinate spaces, real, map-buffer and view, in step through a
''' zoom percentage. Setting Zoom splits the percentage into an integer level (Abs_Zoom) and a
''' leftover ratio. The level scales real to map-buffer, and the level with the ratio scales
''' map-buffer to view. Each coordinate setter writes its own space and derives the other two
''' through map-buffer. A level change recomputes from the real values, so real stays fixed across
''' zooms.
''' </summary>
Public Class ClsViewAdapter
    ''' <summary>
    ''' Level 1 or above leaves the map buffer at real size, while -2 or below shrinks it by that
    ''' factor.
    ''' </summary>
    Protected l_Abs_Zoom As Long = 1
    Protected l_MapBuffer_ToView_Ratio As Double = 1
    Protected l_ZoomPre As Double = 100
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''Abs Coards: zero Zoom
    Protected l_RealX As Long = 0
    Protected l_RealY As Long = 0
    Protected l_RealWidth As Long = 1
    Protected l_RealHeight As Long = 1
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''MapBuff Coards
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Protected l_MapBufferX As Long = 0
    Protected l_MapBufferY As Long = 0
    Protected l_MapBufferWidth As Long = 1
    Protected l_MapBufferHeight As Long = 1
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''View Coards(zoom that we watch)
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Protected l_ViewX As Long = 0
    Protected l_ViewY As Long = 0
    Protected l_ViewWidth As Long = 1
    Protected l_ViewHeight As Long = 1

    Public Property Zoom() As Double
        Get
            Return l_ZoomPre
        End Get
        Set(ByVal value As Double)
            l_ZoomPre = value
            Dim ZoomSclaer As Double = value / 100
            Dim IntSCz As Integer
            ' At or above 100% the whole part becomes the level and the remainder the ratio. Zoom
            ' 250 gives level 2 and ratio 1.25, so real 100 stays 100 in the map buffer and
            ' becomes 250 in view.
            If l_ZoomPre >= 100 Then
                IntSCz = Int(ZoomSclaer)
                If IntSCz < 1 Then IntSCz = 1
                l_MapBuffer_ToView_Ratio = ZoomSclaer / IntSCz
                ' The ratio must be stored first, because this setter recomputes map-buffer and
                ' view from the real values at once.
                Abs_Zoom = IntSCz
            Else
                ' Zoom 30 gives 100/30 = 3.33, level -3 and ratio 0.3 / (1/3) = 0.9, so real 300
                ' becomes 100 in the map buffer and 90 in view. Zoom 0 makes the quotient
                ' infinite, which overflows the Integer.
                IntSCz = -Int(100 / value)
                ' Zooms above 50% give -1, which becomes level 1. Zoom 60 then gives ratio 0.6, so
                ' real 100 shows as 60.
                If IntSCz > -2 Then IntSCz = 1
                l_MapBuffer_ToView_Ratio = ZoomSclaer / System.Math.Abs(1 / IntSCz)
                Abs_Zoom = IntSCz
            End If
        End Set
    End Property

    Public Property Abs_Zoom() As Long
        Get
            Return l_Abs_Zoom
        End Get
        Set(ByVal value As Long)
            ' Re-assigning the real values through their setters recomputes map-buffer and view
            ' under the new level.
            l_Abs_Zoom = value
            RealX = l_RealX
            RealY = l_RealY
            RealWidth = l_RealWidth
            RealHeight = l_RealHeight
        End Set
    End Property
    Public ReadOnly Property Abs_Zoom_Ratio() As Double
        Get
            ' Levels 0 and -1 never come from Zoom but can be set directly, and they get ratio 1.
            If l_Abs_Zoom <= -2 Then
                Abs_Zoom_Ratio = 1 / System.Math.Abs(l_Abs_Zoom)
            ElseIf l_Abs_Zoom >= 1 Then
                Abs_Zoom_Ratio = 1
            Else
                Abs_Zoom_Ratio = 1
            End If
        End Get
    End Property
    Public ReadOnly Property MapBuffer_ToView_Ratio() As Double
        Get
            ' A positive level never enlarges the map buffer, so the whole zoom is applied here:
            ' level 2 with ratio 1.25 gives 2.5.
            If l_Abs_Zoom >= 1 Then
                MapBuffer_ToView_Ratio = l_MapBuffer_ToView_Ratio * l_Abs_Zoom
            Else
                MapBuffer_ToView_Ratio = l_MapBuffer_ToView_Ratio
            End If
        End Get
    End Property
    Public Function Real_To_MapBuffer_Coards(ByVal RealValue As Long) As Long
        ' Int floors the result, so at level -3 both real 301 and real 300 give 100, which
        ' converts back to 300.
        Real_To_MapBuffer_Coards = Int(RealValue * Abs_Zoom_Ratio)
    End Function
    Public Function MapBuffer_To_Real_Coards(ByVal MapBufferValue As Long) As Long
        ' The Double result is converted to Long on assignment, rounding to nearest with ties to
        ' even, and the view conversions round the same way.
        MapBuffer_To_Real_Coards = MapBufferValue / Abs_Zoom_Ratio
    End Function
    Public Function MapBuffer_To_View_Coards(ByVal MapBufferValue As Long) As Long
        MapBuffer_To_View_Coards = MapBufferValue * MapBuffer_ToView_Ratio
    End Function
    Public Function View_To_MapBuffer_Coards(ByVal ViewValue As Long) As Long
        View_To_MapBuffer_Coards = ViewValue / MapBuffer_ToView_Ratio
    End Function


    Public Property RealX() As Long
        Get
            Return l_RealX
        End Get
        Set(ByVal value As Long)
            l_RealX = value
            l_MapBufferX = Real_To_MapBuffer_Coards(l_RealX)
            l_ViewX = MapBuffer_To_View_Coards(l_MapBufferX)
        End Set
    End Property
    Public Property RealY() As Long
        Get
            Return l_RealY
        End Get
        Set(ByVal value As Long)
            l_RealY = value
            l_MapBufferY = Real_To_MapBuffer_Coards(l_RealY)
            l_ViewY = MapBuffer_To_View_Coards(l_MapBufferY)
        End Set
    End Property

    Public Property RealWidth() As Long
        Get
            Return l_RealWidth
        End Get
        Set(ByVal value As Long)
            l_RealWidth = value
            l_MapBufferWidth = Real_To_MapBuffer_Coards(l_RealWidth)
            l_ViewWidth = MapBuffer_To_View_Coards(l_MapBufferWidth)
        End Set
    End Property
    Public Property RealHeight() As Long
        Get
            Return l_RealHeight
        End Get
        Set(ByVal value As Long)
            l_RealHeight = value
            l_MapBufferHeight = Real_To_MapBuffer_Coards(l_RealHeight)
            l_ViewHeight = MapBuffer_To_View_Coards(l_MapBufferHeight)
        End Set
    End Property
    Public ReadOnly Property RealRight() As Long
        Get
            RealRight = RealX + RealWidth
        End Get
    End Property
    Public ReadOnly Property RealBottom() As Long
        Get
            RealBottom = RealY + RealHeight
        End Get
    End Property
    Public Property MapBufferX() As Long
        Get
            Return l_MapBufferX
        End Get
        Set(ByVal value As Long)
            l_MapBufferX = value
            l_RealX = MapBuffer_To_Real_Coards(l_MapBufferX)
            l_ViewX = MapBuffer_To_View_Coards(l_MapBufferX)
        End Set
    End Property
    Public Property MapBufferY() As Long
        Get
            Return l_MapBufferY
        End Get
        Set(ByVal value As Long)
            l_MapBufferY = value
            l_RealY = MapBuffer_To_Real_Coards(l_MapBufferY)
            l_ViewY = MapBuffer_To_View_Coards(l_MapBufferY)
        End Set
    End Property
    Public Property MapBufferWidth() As Long
        Get
            Return l_MapBufferWidth
        End Get
        Set(ByVal value As Long)
            l_MapBufferWidth = value
            l_RealWidth = MapBuffer_To_Real_Coards(l_MapBufferWidth)
            l_ViewWidth = MapBuffer_To_View_Coards(l_MapBufferWidth)
        End Set
    End Property
    Public Property MapBufferHeight() As Long
        Get
            Return l_MapBufferHeight
        End Get
        Set(ByVal value As Long)
            l_MapBufferHeight = value
            l_RealHeight = MapBuffer_To_Real_Coards(l_MapBufferHeight)
            l_ViewHeight = MapBuffer_To_View_Coards(l_MapBufferHeight)
        End Set
    End Property
    Public Property ViewX() As Long
        Get
            Return l_ViewX
        End Get
        Set(ByVal value As Long)
            ' Above level 1 the view position is floored to a multiple of the level: at level 2, 7
            ' becomes 6 and -7 becomes -8. Width and height are not snapped.
            If l_Abs_Zoom > 1 Then l_ViewX = Int(value / l_Abs_Zoom) * l_Abs_Zoom Else l_ViewX = value
            l_MapBufferX = View_To_MapBuffer_Coards(l_ViewX)
            l_RealX = MapBuffer_To_Real_Coards(l_MapBufferX)
        End Set
    End Property
    Public Property ViewY() As Long
        Get
            Return l_ViewY
        End Get
        Set(ByVal value As Long)
            If l_Abs_Zoom > 1 Then l_ViewY = Int(value / l_Abs_Zoom) * l_Abs_Zoom Else l_ViewY = value
            l_MapBufferY = View_To_MapBuffer_Coards(l_ViewY)
            l_RealY = MapBuffer_To_Real_Coards(l_MapBufferY)
        End Set
    End Property
    Public Property ViewWidth() As Long
        Get
            Return l_ViewWidth
        End Get
        Set(ByVal value As Long)
            l_ViewWidth = value
            l_MapBufferWidth = View_To_MapBuffer_Coards(l_ViewWidth)
            l_RealWidth = MapBuffer_To_Real_Coards(l_MapBufferWidth)
        End Set

    End Property
    Public Property ViewHeight() As Long
        Get
            Return l_ViewHeight
        End Get
        Set(ByVal value As Long)
            l_ViewHeight = value
            l_MapBufferHeight = View_To_MapBuffer_Coards(l_ViewHeight)
            l_RealHeight = MapBuffer_To_Real_Coards(l_MapBufferHeight)
        End Set
    End Property

    Public Sub ClonViewAdapterTo(ByRef Des_ViewAdtapter As ClsViewAdapter)
        ' The caller gets a new adapter whose fields are copied directly, skipping the setters, so
        ' derived values and their rounding are kept exactly.
        Des_ViewAdtapter = Nothing
        Des_ViewAdtapter = New ClsViewAdapter()
        Des_ViewAdtapter.l_Abs_Zoom = l_Abs_Zoom
        Des_ViewAdtapter.l_MapBuffer_ToView_Ratio = l_MapBuffer_ToView_Ratio
        Des_ViewAdtapter.l_ZoomPre = l_ZoomPre
        Des_ViewAdtapter.l_RealX = l_RealX
        Des_ViewAdtapter.l_RealY = l_RealY
        Des_ViewAdtapter.l_RealWidth = l_RealWidth
        Des_ViewAdtapter.l_RealHeight = l_RealHeight
        Des_ViewAdtapter.l_MapBufferX = l_MapBufferX
        Des_ViewAdtapter.l_MapBufferY = l_MapBufferY
        Des_ViewAdtapter.l_MapBufferWidth = l_MapBufferWidth
        Des_ViewAdtapter.l_MapBufferHeight = l_MapBufferHeight
        Des_ViewAdtapter.l_ViewX = l_ViewX
        Des_ViewAdtapter.l_ViewY = l_ViewY
        Des_ViewAdtapter.l_ViewWidth = l_ViewWidth
        Des_ViewAdtapter.l_ViewHeight = l_ViewHeight
    End Sub
End Class
