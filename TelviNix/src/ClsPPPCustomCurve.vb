' Holds one editable tone curve that maps an input color channel to an output channel. It keeps
' its control points in a PointF array and mirrors them into a vectorial curve path. RenderCurve
' turns that path into a 256-entry lookup table and applies it to a bitmap under a mask. Each
' method here that changes the points ends by calling SetCustomCurvePoints or CreatePath_AsCurve,
' so GraphPoints and CurveVectorialPath stay in step. Flips, insertions and deletions work on a
' 1-based Collection copy of the points and write it back. GetClassDataToString and
' SetClassDataFromString carry every setting through one delimited text string, which CloneTo also
' uses to copy a curve.
Imports System.Drawing.Drawing2D
Imports BelviVex

Public Partial Class ClsPPPCustomCurve

    ''' <summary>
    ''' Markers placed between items and between each field name and its value in the string
    ''' GetClassDataToString builds and SetClassDataFromString reads back.
    ''' </summary>
    Public Const ClsPPPCommonCurveInfoStringItemSplitter As String = "<CPCRV_IS>"
    Public Const ClsPPPCommonCurveInfoStringValueSplitter As String = "<CPCRV_VS>"


    Public CurveName As String
    Public AutoSetAxisCaption As Boolean
    Public X_AxisName As String
    Public X_AxisMin As Double
    Public X_AxisMax As Double
    Public Y_AxisName As String
    Public Y_AxisMin As Double
    Public Y_AxisMax As Double
    Public CurveTens As Double
    ''' <summary>
    ''' Built from GraphPoints with CurveTens as the tension. RenderCurve flattens a clone of its
    ''' path, so the path must be rebuilt whenever the points or the tension change.
    ''' </summary>
    Private CurveVectorialPath As Cls2010PathVectorial
    'PointsValue Is la images pixel coordinate 
    Private GraphPoints() As PointF
    Private l_InputChannel As PPPCustomCurveChannel '-1 for all channels
    Private l_OutputChannel As PPPCustomCurveChannel '-1 for all channels  
    Private l_CurveEnabled As Boolean
    Private l_CurveRenderMode As CurveRenderMode

    ''' <summary>
    ''' An empty curve over the 0..255 axes, as SetClassDataFromString fills it in. The path is kept
    ''' in curve units, because RenderCurve and the graph scale it themselves.
    ''' </summary>
    Public Sub New()
        ' The path object is created here, before any other method can call CreatePath_AsCurve on
        ' it.
        CurveVectorialPath = New Cls2010PathVectorial
        CurveVectorialPath.ScaleMode = PathScaleMode.Mode_ZoomScale
        X_AxisMin = 0 : X_AxisMax = 255
        Y_AxisMin = 0 : Y_AxisMax = 255
        ' Default tension passed to CreatePath_AsCurve each time the path is rebuilt.
        CurveTens = 0.5
    End Sub

    ''' <summary>
    ''' A curve of one of the common shapes, mapping ChannelIn to ChannelOut. The axis captions
    ''' follow the channels.
    ''' </summary>
    Public Sub New(ByVal NewCurveName As String, ByVal NewCurveShape As PPPCommonCurveTypes, ByVal ChannelIn As PPPCustomCurveChannel, ByVal ChannelOut As PPPCustomCurveChannel, ByVal cTens As Single, ByVal InitCurveEnabled As Boolean)
        ' Runs the empty constructor first, so the path and the 0..255 axes exist before the
        ' points are set.
        Me.New()
        CurveName = NewCurveName
        ' Set before the channels, so the InputChannel and OutputChannel setters below also fill
        ' X_AxisName and Y_AxisName.
        AutoSetAxisCaption = True
        InputChannel = ChannelIn
        OutputChannel = ChannelOut
        CurveTens = cTens
        CurveEnabled = InitCurveEnabled
        ' Comes after CurveTens, so the path is built with the tension passed in rather than the
        ' default 0.5.
        SetCustomCurvePoints(GetCommonCurvePoints(NewCurveShape))
    End Sub

    ''' <summary>
    ''' Control points of the common shapes, in axis units from 0 to 255, ascending in X.
    ''' </summary>
    Private Function GetCommonCurvePoints(ByVal CurveShape As PPPCommonCurveTypes) As PointF()
        Select Case CurveShape
            Case PPPCommonCurveTypes.OutEqualToMax
                Return New PointF() {New PointF(0, 255), New PointF(255, 255)}
            Case PPPCommonCurveTypes.S_ShapedCurve
                Return New PointF() {New PointF(0, 0), New PointF(64, 48), New PointF(192, 208), New PointF(255, 255)}
            Case PPPCommonCurveTypes.Bell_ShapedCurve1
                Return New PointF() {New PointF(0, 0), New PointF(128, 255), New PointF(255, 0)}
            Case PPPCommonCurveTypes.Bell_ShapedCurve2
                Return New PointF() {New PointF(0, 255), New PointF(128, 0), New PointF(255, 255)}
            Case PPPCommonCurveTypes.InvertOutputCurve
                Return New PointF() {New PointF(0, 255), New PointF(255, 0)}
            ' A step at the middle: inputs up to 127 map to 0, and inputs from 128 up map to 255.
            Case PPPCommonCurveTypes.CutoffTresholdCurve
                Return New PointF() {New PointF(0, 0), New PointF(127, 0), New PointF(128, 255), New PointF(255, 255)}
            Case Else
                ' OutEqualToIn: the identity line.
                Return New PointF() {New PointF(0, 0), New PointF(255, 255)}
        End Select
    End Function

    Public Overrides Function ToString() As String
        ' A curve made by the empty constructor has no CurveName set, so this returns Nothing for
        ' it.
        Return CurveName
    End Function

    Public ReadOnly Property PPPCLSPathVectorial() As Cls2010PathVectorial
        Get
            ' Returns the live path object, not a copy, so changes made through it affect what
            ' RenderCurve uses.
            Return CurveVectorialPath
        End Get
    End Property

    Public Function GetCurvePoints() As PointF()
        ' Array assignment copies only the reference, so callers get the internal array itself.
        ' After editing it, call SetCustomCurvePoints so the path is rebuilt.
        Dim ReturnedArr() As PointF = GraphPoints

        Return ReturnedArr
    End Function

    Public Sub SetPointValue(ByVal PointIDX As Integer, ByVal PointValue As PointF)
        ' Out-of-range indexes are clamped, not rejected. With 4 points, index 7 writes point 3
        ' and index -2 writes point 0.
        If PointIDX < 0 Then PointIDX = 0
        If PointIDX > UBound(GraphPoints) Then PointIDX = UBound(GraphPoints)

        Me.GraphPoints(PointIDX) = PointValue
        'BuildGraph Controll Points
        CurveVectorialPath.CreatePath_AsCurve(GraphPoints, CurveTens, False, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
    End Sub

    Public Function GetPointValue(ByVal PointIDX As Integer) As PointF
        If PointIDX < 0 Then PointIDX = 0
        If PointIDX > UBound(GraphPoints) Then PointIDX = UBound(GraphPoints)

        Return Me.GraphPoints(PointIDX)
    End Function

    Public Sub CloneTo(ByRef DesCurve As ClsPPPCustomCurve)
        ' ByRef lets a Nothing destination be replaced by a new default curve. Its settings are
        ' then overwritten by the string round trip below.
        If DesCurve Is Nothing Then DesCurve = New ClsPPPCustomCurve("Default Curve", PPPCommonCurveTypes.S_ShapedCurve, PPPCustomCurveChannel.Brightness, PPPCustomCurveChannel.Brightness, 0.5, True)
        DesCurve.SetClassDataFromString(Me.GetClassDataToString)
    End Sub

    ''' <summary>
    ''' Each field is written as name, value marker, value, item marker, after a header built from
    ''' the type name, version 1 and both markers. SetClassDataFromString looks the fields up by
    ''' these exact names.
    ''' </summary>
    Public Function GetClassDataToString() As String
        Dim PointsStr As String
        Dim Myi As Integer

        'Creating Custom Curve INFO STRING
        Dim cls_Str As String = MdlMain.CreatePPPInfoStrHeader("PPPCustomCurveStringData", 1, _
                                             ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringItemSplitter, _
                                             ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringValueSplitter)

        'Custom Curve INFO Fields
        'CurveName
        cls_Str = cls_Str & "CurveName" & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringValueSplitter & Me.CurveName & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringItemSplitter
        'AutoSetAxisCaption
        cls_Str = cls_Str & "AutoSetAxisCaption" & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringValueSplitter & Me.AutoSetAxisCaption & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringItemSplitter
        'X_AxisName
        cls_Str = cls_Str & "X_AxisName" & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringValueSplitter & Me.X_AxisName & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringItemSplitter
        'X_AxisMin
        cls_Str = cls_Str & "X_AxisMin" & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringValueSplitter & Me.X_AxisMin & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringItemSplitter
        'X_AxisMax
        cls_Str = cls_Str & "X_AxisMax" & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringValueSplitter & Me.X_AxisMax & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringItemSplitter
        'Y_AxisName
        cls_Str = cls_Str & "Y_AxisName" & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringValueSplitter & Me.Y_AxisName & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringItemSplitter
        'Y_AxisMin
        cls_Str = cls_Str & "Y_AxisMin" & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringValueSplitter & Me.Y_AxisMin & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringItemSplitter
        'Y_AxisMax
        cls_Str = cls_Str & "Y_AxisMax" & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringValueSplitter & Me.Y_AxisMax & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringItemSplitter
        'CurveTens
        cls_Str = cls_Str & "CurveTens" & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringValueSplitter & Me.CurveTens & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringItemSplitter
        'CurveInputChannel
        cls_Str = cls_Str & "InputChannel" & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringValueSplitter & Me.InputChannel & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringItemSplitter
        'CurveOutputChannel
        cls_Str = cls_Str & "OutputChannel" & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringValueSplitter & Me.OutputChannel & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringItemSplitter
        'CurveEnabled
        cls_Str = cls_Str & "CurveEnabled" & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringValueSplitter & Me.CurveEnabled & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringItemSplitter
        'CurveRenderMode
        cls_Str = cls_Str & "CurveRenderMode" & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringValueSplitter & Me.CurveRenderMode & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringItemSplitter

        ' Points are written as "x,y" pairs in invariant culture and joined by "~". For example
        ' (0,0) and (255,255) give "0,0~255,255" once the trailing "~" is cut off.
        PointsStr = ""
        For Myi = 0 To UBound(GraphPoints)
            PointsStr = PointsStr & Me.GraphPoints(Myi).X.ToString(System.Globalization.CultureInfo.InvariantCulture) & Chr(44) & Me.GraphPoints(Myi).Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & Chr(126)
        Next
        ' Drops the "~" added after the last pair.
        PointsStr = Mid(PointsStr, 1, Len(PointsStr) - 1)
        'CurvePoints
        cls_Str = cls_Str & "CurvePointsStr" & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringValueSplitter & PointsStr & ClsPPPCustomCurve.ClsPPPCommonCurveInfoStringItemSplitter
        Return cls_Str
    End Function

    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean
        ' With this handler, error number -1002002 makes the function return False. Any other
        ' error resumes at the next statement, so a field that fails to read keeps its previous
        ' value.
        On Error GoTo ErrReturn

        Dim cls_Collection As Collection
        Dim PointsStr As String
        Dim myLines() As String
        Dim Myi As Integer
        Dim PntPositionStr() As String

        ' Returns False when the string cannot be parsed into the field Collection.
        If PharsePPP_INFO_STRING(ClsStringData, cls_Collection) = False Then Return False
        'CurveName
        CurveName = cls_Collection("CurveName").FieldValue
        'AutoSetAxisCaption
        AutoSetAxisCaption = cls_Collection("AutoSetAxisCaption").FieldValue
        'X_AxisName
        X_AxisName = cls_Collection("X_AxisName").FieldValue
        'X_AxisMin
        X_AxisMin = cls_Collection("X_AxisMin").FieldValue
        'X_AxisMax
        X_AxisMax = cls_Collection("X_AxisMax").FieldValue
        'Y_AxisName
        Y_AxisName = cls_Collection("Y_AxisName").FieldValue
        'Y_AxisMin
        Y_AxisMin = cls_Collection("Y_AxisMin").FieldValue
        'Y_AxisMax
        Y_AxisMax = cls_Collection("Y_AxisMax").FieldValue
        'CurveTens
        CurveTens = cls_Collection("CurveTens").FieldValue
        'CurveInputChannel
        InputChannel = cls_Collection("InputChannel").FieldValue
        'CurveOutputChannel
        OutputChannel = cls_Collection("OutputChannel").FieldValue
        'CurveEnabled
        CurveEnabled = cls_Collection("CurveEnabled").FieldValue
        'CurveRenderMode
        CurveRenderMode = cls_Collection("CurveRenderMode").FieldValue
        'CurvePoints
        PointsStr = cls_Collection("CurvePointsStr").FieldValue
        ' Splits on the same "~" and "," that GetClassDataToString writes. The array is resized to
        ' the number of pairs before they are parsed.
        myLines = Strings.Split(PointsStr, "~")
        ReDim Me.GraphPoints(UBound(myLines))
        For Myi = 0 To UBound(GraphPoints)
            PntPositionStr = Strings.Split(myLines(Myi), ",")
            GraphPoints(Myi).X = Single.Parse(PntPositionStr(0), System.Globalization.CultureInfo.InvariantCulture)
            GraphPoints(Myi).Y = Single.Parse(PntPositionStr(1), System.Globalization.CultureInfo.InvariantCulture)
        Next

        ' Rebuilds the path from the new points with the CurveTens value just read.
        CurveVectorialPath.CreatePath_AsCurve(GraphPoints, CurveTens, False, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
        ''save EXITING FUNCTIO
        GoTo ExitFunc
ErrReturn:
        Select Case Err.Number
            Case -1002002
                Return False
            Case Else
                Resume Next
        End Select
' Both the normal path and any error that was resumed past end here and return True.
ExitFunc:
        Return True
    End Function

#Region "/// CURVE ENABLED STATE ///"
    Public Property CurveEnabled() As Boolean
        Get
            Return l_CurveEnabled
        End Get
        Set(ByVal Value As Boolean)
            l_CurveEnabled = Value
        End Set
    End Property
#End Region

#Region "/// CURVE POINTS ///"

#Region "/// CURVE CONTROL POINTS ///"
    ''' <summary>
    ''' When GraphPoints is Nothing no Return runs, so the Integer default of 0 is returned.
    ''' </summary>
    Public ReadOnly Property CurvePointsCount() As Integer
        Get
            If GraphPoints IsNot Nothing Then
                Return UBound(GraphPoints) + 1
            End If
        End Get
    End Property

#End Region

    Public Property CurveRenderMode() As CurveRenderMode
        Get
            Return l_CurveRenderMode
        End Get
        Set(ByVal Value As CurveRenderMode)
            l_CurveRenderMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Copies each element into a new GraphPoints array, so later changes to the caller's array do
    ''' not reach the curve. With Nothing, the existing points are kept and the path is still
    ''' rebuilt.
    ''' </summary>
    Public Sub SetCustomCurvePoints(ByRef PointsArr() As PointF)
        If PointsArr IsNot Nothing Then
            ReDim GraphPoints(UBound(PointsArr))
            Dim Myi As Integer
            For Myi = 0 To UBound(GraphPoints)
                GraphPoints(Myi) = PointsArr(Myi)
            Next
        End If
        CurveVectorialPath.CreatePath_AsCurve(GraphPoints, CurveTens, False, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
    End Sub

    ''' <summary>
    ''' Collection items are 1-based, so item Myi + 1 fills array slot Myi. A Nothing or empty
    ''' Collection keeps the existing points.
    ''' </summary>
    Public Sub SetCustomCurvePoints(ByRef PointsClc As Collection)
        If PointsClc IsNot Nothing Then
            If PointsClc.Count > 0 Then
                ReDim GraphPoints(PointsClc.Count - 1)
                Dim Myi As Integer
                For Myi = 0 To UBound(GraphPoints)
                    GraphPoints(Myi) = CType(PointsClc(Myi + 1), PointF)
                Next
            End If
        End If
        CurveVectorialPath.CreatePath_AsCurve(GraphPoints, CurveTens, False, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
    End Sub

    ''' <summary>
    ''' Returns a fresh 1-based Collection of the points for the editing methods to change. When
    ''' GraphPoints is Nothing, no Return runs and Nothing comes back.
    ''' </summary>
    Private Function GetPointClc() As Collection
        If GraphPoints IsNot Nothing Then
            Dim I As Integer
            Dim returnedClc As New Collection
            For I = 0 To UBound(GraphPoints)
                returnedClc.Add(GraphPoints(I))
            Next
            Return returnedClc
        End If
    End Function

    Public Sub DeletCurvePoint(ByVal PointIDX As Integer)
        Dim ClcWork As Collection
        ClcWork = GetPointClc()
        If ClcWork IsNot Nothing Then
            ' Converts the zero-based index to the Collection's 1-based one. An index outside the
            ' list raises from Collection.Remove.
            ClcWork.Remove(PointIDX + 1)
            SetCustomCurvePoints(ClcWork)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors each X as X_AxisMax - X and inserts each result at the front, which reverses the
    ''' order so the points stay ascending in X. With X_AxisMax 255, X values 0, 64, 192, 255 become
    ''' 0, 63, 191, 255.
    ''' </summary>
    Public Sub CurveFlipH()
        Dim PointsClc As Collection = GetPointClc()
        Dim ReturnedClc As New Collection
        Dim TmpPoint As PointF
        If PointsClc IsNot Nothing Then

            Dim MyIx As Integer
            For MyIx = 1 To PointsClc.Count
                TmpPoint = CType(PointsClc(MyIx), PointF)
                TmpPoint.X = X_AxisMax - TmpPoint.X
                If ReturnedClc.Count = 0 Then
                    ReturnedClc.Add(TmpPoint)
                Else
                    ReturnedClc.Add(TmpPoint, Before:=1)
                End If
            Next MyIx
            SetCustomCurvePoints(ReturnedClc)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors each Y as Y_AxisMax - Y. The X order is unchanged, so the points are added in their
    ''' original order.
    ''' </summary>
    Public Sub CurveFlipV()
        Dim PointsClc As Collection = GetPointClc()
        Dim ReturnedClc As New Collection
        Dim TmpPoint As PointF
        If PointsClc IsNot Nothing Then

            Dim MyIx As Integer
            For MyIx = 1 To PointsClc.Count
                TmpPoint = CType(PointsClc(MyIx), PointF)
                TmpPoint.Y = Y_AxisMax - TmpPoint.Y
                ReturnedClc.Add(TmpPoint)
            Next MyIx
            SetCustomCurvePoints(ReturnedClc)
        End If
    End Sub

    Public Sub AddPointToCurve(ByVal CurPointIDX As Integer, Optional ByVal AddPointToTheRight As Boolean = False, Optional ByVal CopyPoint As Boolean = False)
        ' Converts the zero-based index to the Collection's 1-based one.
        CurPointIDX = CurPointIDX + 1
        Dim PointsClc As Collection = GetPointClc()
        Dim PointsClc_Len As Integer
        Dim AddNewPoint As PointF
        Dim CurPoint As PointF
        Dim NextPoint As PointF
        If PointsClc IsNot Nothing Then
            PointsClc_Len = PointsClc.Count
            If PointsClc_Len > 0 Then
                ' A point added to the left needs a point before it, so the first point is
                ' excluded. A point added to the right needs a point after it, so the last point
                ' is excluded. Any other index does nothing.
                If ((AddPointToTheRight = False And CurPointIDX > 1 And CurPointIDX < PointsClc_Len + 1) Or _
                    (AddPointToTheRight = True And CurPointIDX > 0 And CurPointIDX < PointsClc_Len)) Then

                    'AddPoint After CurPoint -> Get CurPOint and TheNextPoint
                    CurPoint = CType(PointsClc(CurPointIDX), PointF)

                    'Select By which Point the New Point will be Added 
                    '    / Right Point or Left Point
                    If AddPointToTheRight Then
                        NextPoint = CType(PointsClc(CurPointIDX + 1), PointF)
                    Else
                        NextPoint = CType(PointsClc(CurPointIDX - 1), PointF)
                    End If

                    'Add New Point
                    ' X
                    AddNewPoint.X = CurPoint.X + ((NextPoint.X - CurPoint.X) / 2)
                    ' Y
                    If CopyPoint = True Then
                        AddNewPoint.Y = CurPoint.Y
                    Else
                        AddNewPoint.Y = CurPoint.Y + ((NextPoint.Y - CurPoint.Y) / 2)
                    End If
                    'Creating the End Curve Points
                    If AddPointToTheRight = True Then
                        ' The third and fourth Add arguments are Before and After. A right
                        ' insertion goes after the current point and a left one before it, which
                        ' keeps X ascending.
                        PointsClc.Add(AddNewPoint, , , CurPointIDX)
                    Else
                        PointsClc.Add(AddNewPoint, , CurPointIDX)
                    End If

                    SetCustomCurvePoints(PointsClc)
                End If
            End If
        End If
    End Sub

#End Region

    Public Property InputChannel() As PPPCustomCurveChannel
        Get
            Return l_InputChannel
        End Get
        Set(ByVal Value As PPPCustomCurveChannel)
            l_InputChannel = Value
            ' The X axis caption follows the input channel only while AutoSetAxisCaption is True.
            If AutoSetAxisCaption Then
                Me.X_AxisName = GetAxisChannelCaption(l_InputChannel)
            End If
        End Set
    End Property

    Public Property OutputChannel() As PPPCustomCurveChannel
        Get
            Return l_OutputChannel
        End Get
        Set(ByVal Value As PPPCustomCurveChannel)
            l_OutputChannel = Value
            ' The Y axis caption follows the output channel only while AutoSetAxisCaption is True.
            If AutoSetAxisCaption Then
                Me.Y_AxisName = GetAxisChannelCaption(l_OutputChannel)
            End If
        End Set
    End Property

    Private Function GetAxisChannelCaption(ByVal l_Channel As PPPCustomCurveChannel) As String
        Dim ReturnStr As String
        Select Case l_Channel
            Case PPPCustomCurveChannel.Red, PPPCustomCurveChannel.Green, PPPCustomCurveChannel.Blue
                ' Red, Green and Blue take the enum name, so Red gives "Red Channel". Channels not
                ' listed fall back to the bare enum name.
                ReturnStr = l_Channel.ToString() & " Channel"

            Case PPPCustomCurveChannel.Alpha
                ReturnStr = "Alpha (Transparency)"

            Case PPPCustomCurveChannel.Hue
                ReturnStr = "Hue (Tint)"

            Case PPPCustomCurveChannel.Sat
                ReturnStr = "Saturation"

            Case PPPCustomCurveChannel.Lum
                ReturnStr = "Luminance"

            Case Else
                ReturnStr = l_Channel.ToString

        End Select
        Return ReturnStr
    End Function

    ''' <summary>
    ''' Builds a 256-byte lookup table from the flattened path and hands it with both channels to
    ''' ApplayCurvesLut. If either bitmap is Nothing, nothing is done.
    ''' </summary>
    Public Function RenderCurve(ByRef l_SrcBmp As Bitmap, ByRef l_SrcMsk As Bitmap)
        If l_SrcBmp Is Nothing Or l_SrcMsk Is Nothing Then Exit Function
        Dim MyI As Integer
        Dim Im_Percent_X As Double
        Dim Im_Percent_Y As Double

        Dim LutArr(255) As Byte
        Dim CurvePath As GraphicsPath

        Dim ptscnt As Integer = 0
        Dim Sp_x As Double
        Dim ls_y As Double
        Dim Sp_Slp As Double
        Dim Cy As Double
        'Creating Path Of the Curve
        'White Channel Or Other Channels
        CurvePath = CurveVectorialPath.ClsPath.Clone
        ' Flattening on a clone turns the curve into short straight segments and leaves the stored
        ' path untouched. The flattened points are taken, then the clone is disposed.
        CurvePath.Flatten(Nothing, 0.05)

        Dim COrdinates() As PointF

        COrdinates = CurvePath.PathPoints
        CurvePath.Dispose()
        'Getting the Curve Puts
        Dim CrvGrph_Height As Double = 256
        Dim CrvGrph_Width As Double = 256

        'Calcualtion at X Scale
        Dim Scl_X As Double = CrvGrph_Width / (X_AxisMax - X_AxisMin)
        Dim Scl_Y As Double = CrvGrph_Height / (Y_AxisMax - Y_AxisMin)
        'Looking for the Curve Part Contains  X
        For ptscnt = 0 To 255
            For MyI = 1 To UBound(COrdinates)
                'Calculating Control Points For CurvePoints 
                Im_Percent_X = COrdinates(MyI - 1).X * Scl_X
                Im_Percent_Y = COrdinates(MyI).X * Scl_X
                'value Between STart and End Control 
                If ptscnt >= Im_Percent_X And ptscnt <= Im_Percent_Y Then
                    'SrcPix
                    Sp_x = COrdinates(MyI - 1).Y * Scl_Y
                    ls_y = COrdinates(MyI).Y * Scl_Y

                    ' Linear interpolation: a segment from (100,50) to (110,70) gives Cy = 60 at
                    ' input 105. A segment with zero width divides by zero; a NaN result takes
                    ' the segment's end value instead.
                    Sp_Slp = (ls_y - Sp_x) / (Im_Percent_Y - Im_Percent_X)
                    Cy = Sp_x + Sp_Slp * (ptscnt - Im_Percent_X)
                    If Double.IsNaN(Cy) Then Cy = ls_y
                    If Cy < 0 Then Cy = 0
                    If Cy > 255 Then Cy = 255

                    Try
                        If Cy < 0 Then Cy = 0
                        If Cy > 255 Then Cy = 255
                        ' CByte rounds half to even, so a value of 127.5 is stored as 128.
                        LutArr(ptscnt) = CByte(Cy)
                    Catch ex As Exception

                    End Try
                    ' The first matching segment wins, so an input on a shared endpoint takes the
                    ' earlier segment's value.
                    Exit For
                End If
            Next MyI
        Next ptscnt
        Dim NewMyBmpFx As New ClassBitmapFunctions1
        Dim LutPtr As IntPtr
        ' Pinning keeps the array from moving while its address is used by ApplayCurvesLut.
        Dim LutHandle As System.Runtime.InteropServices.GCHandle = System.Runtime.InteropServices.GCHandle.Alloc(LutArr, System.Runtime.InteropServices.GCHandleType.Pinned)
        Try
            LutPtr = System.Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(LutArr, 0)
            NewMyBmpFx.ApplayCurvesLut(l_SrcBmp, l_SrcMsk, LutPtr, InputChannel, OutputChannel)
        Finally
            ' Freed in Finally, so the array is unpinned even when applying the table fails.
            LutHandle.Free()
        End Try
        NewMyBmpFx = Nothing

    End Function
End Class
