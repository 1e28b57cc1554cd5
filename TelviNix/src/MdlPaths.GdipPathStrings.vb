' Converts comma-separated GDI+ path strings. One routine rotates such a string by 90 degrees. The
' other scales a point array or a path string into a target rectangle and returns a path string.
' Both read fields 0 to 4 as a header whose fields 3 and 4 hold the shape's width and height, then
' walk the remaining tokens, where a bare number and the token after it form an x,y pair. The
' scaling routine also maps a gradient centre through the same transform and returns it by
' reference.
Partial Public Module MdlPaths
 ''' <summary>
 ''' Each pair (x, y) becomes (y, H - x), where H is header field 3 as passed in; with H = 100, the
 ''' pair 20,30 becomes 30,80.
 ''' </summary>
 Public Function RotateGdipHqPath90Deg(ByVal l_HQGdipPath As String) As String
  Dim RecoverPath As String, Lock As Boolean, i As Long, j As Long, k As Long, l As Long, o As Long
  Dim Tmp1 As String, Tmp2 As String, Tmp3 As Long, ArgStr As Object
  Dim ActionKeyNoWas As Boolean

  ArgStr = Split(l_HQGdipPath, ",")
  Tmp1 = ArgStr(0) : ArgStr(0) = ArgStr(1) : ArgStr(1) = Tmp1
  Tmp3 = ArgStr(3)

  ' Fields 0 and 1 were swapped just above, so they come out in their original order, while fields
  ' 3 and 4 trade places to follow the rotation.
  RecoverPath = ArgStr(1) & "," & ArgStr(0) & "," & ArgStr(2) & "," & ArgStr(4) & "," & ArgStr(3)
  Lock = False
  For i = 5 To UBound(ArgStr)
     ActionKeyNoWas = False
     'Clockwise90 : y = x , x1=y1 : Y = -X + 90 , Y1 = X1 - 90
     If IsNumeric(ArgStr(i)) Then
        ' Lock turns on at the first number of a pair and off at the second, so the pair is
        ' written once and the second number adds nothing.
        Lock = (Not Lock)
        If Lock Then RecoverPath = RecoverPath & "," & CLng(ArgStr(i + 1)) & "," & Tmp3 - CLng((ArgStr(i)))
        ActionKeyNoWas = True
     ElseIf Len(ArgStr(i)) > 1 Then
        Tmp1 = Mid$(ArgStr(i), 1, Len(ArgStr(i)) - 1) : Tmp2 = Mid$(ArgStr(i), Len(ArgStr(i)), 1)
        If IsNumeric(Tmp1) And Tmp2 = "d" Then
           Lock = (Not Lock)
           If Lock Then
              ' Pairs ending in "d" only swap order and are not subtracted from H.
              RecoverPath = RecoverPath & "," & ArgStr(i + 1) & "," & ArgStr(i)
           End If
           ActionKeyNoWas = True
        End If
        If IsNumeric(Tmp1) And Tmp2 = "o" Then
           Lock = (Not Lock)
           If Lock Then
              ' A number ending in "o" is reduced by 90 and written before the token after it.
              RecoverPath = RecoverPath & "," & CLng(Tmp1) - 90 & "o," & ArgStr(i + 1)
           End If
           ActionKeyNoWas = True
        End If
     End If

     ' Arc's four numbers x1,y1,x2,y2 are written as y1, H - x2, y2, H - x1, and the index skips
     ' past them.
     If ArgStr(i) = "Arc" Then
        j = ArgStr(i + 2)
        o = Tmp3 - ArgStr(i + 1)
        k = ArgStr(i + 4)
        l = Tmp3 - ArgStr(i + 3)
        RecoverPath = RecoverPath & "," & ArgStr(i) & "," & j & "," & l & "," & k & "," & o
        Lock = 0
        ActionKeyNoWas = True
        i = i + 4
     End If

     ' Any other token is copied unchanged and resets Lock, so the next number starts a new pair.
     If Not ActionKeyNoWas Then
        RecoverPath = RecoverPath & "," & ArgStr(i)
        Lock = 0
     End If
  Next
  RotateGdipHqPath90Deg = RecoverPath
 End Function

 ''' <summary>
 ''' Each coordinate becomes span / extent * value + corner; with x1 = 10, x2 = 110 and MaxX = 50, x
 ''' = 25 becomes 60.
 ''' </summary>
 Public Function GetAbsolutePathStringForGdiPDrawFunctions(ByRef RelativePath() As POINTAPI, ByVal x1 As Long, ByVal y1 As Long,
 ByVal x2 As Long, ByVal y2 As Long, Optional ByVal UsePathZeroProportion As Boolean = False, Optional ByVal CustomWHProp As Double = 0,
 Optional ByVal l_HQGdiPShapePathStr As String = "", Optional ByRef GradientCenterPointX As Double = 0,
 Optional ByRef GradientCenterPointY As Double = 0, Optional ByVal AutoReplaceX1Y1X2Y2 As Boolean = True) As String

  Dim AbsolutePathString As String, AbsolutePath() As POINTAPI, RectW As Long, RectH As Long, ArgStr As Object
  Dim Temp As Long, Action1 As String, XY_PropI As Double, XY_DimInt As Long, XY_OffsetInt As Long
  Dim Found1 As Boolean, Found2 As Boolean, Action2 As String, i As Long, j As Long, MaxX As Long, MaxY As Long
  Dim TempAbsolutePathString As String
  Dim XMax As Long, YMax As Long, XMin As Long, YMin As Long, RelCon As Long
  If l_HQGdiPShapePathStr <> "" And AutoReplaceX1Y1X2Y2 Then
     If x1 > x2 Then Temp = x1 : x1 = x2 : x2 = Temp : Found1 = True
     If y1 > y2 Then Temp = y1 : y1 = y2 : y2 = Temp : Found2 = True
  End If

  RectW = Math.Abs(x2 - x1) + 1 : RectH = Math.Abs(y2 - y1) + 1

  XY_OffsetInt = x2 - x1 : XY_DimInt = y2 - y1
  ' A zero span would make the ratio below divide by zero, so the function returns its default
  ' value.
  If XY_OffsetInt = 0 Or XY_DimInt = 0 Then Exit Function
  XY_PropI = XY_OffsetInt / XY_DimInt
  MaxX = 0 : MaxY = 0
  If l_HQGdiPShapePathStr = "" Then
     ReDim AbsolutePath(0 To UBound(RelativePath))
     RelCon = UBound(RelativePath)
     ' Index 0 is skipped because it holds a proportion pair rather than a point.
     For i = 1 To RelCon
        If RelativePath(i).x > MaxX Then MaxX = RelativePath(i).x
        If RelativePath(i).Y > MaxY Then MaxY = RelativePath(i).Y
     Next
  Else
     ArgStr = Split(l_HQGdiPShapePathStr, ",")
     If CLng(ArgStr(3)) > MaxX Then MaxX = ArgStr(3)
     If CLng(ArgStr(4)) > MaxY Then MaxY = ArgStr(4)
  End If

  If UsePathZeroProportion Then
     ' Point 0's Y scales MaxX and its x scales MaxY. A larger extent shrinks the shape inside the
     ' rectangle, and it is then centred below.
     If l_HQGdiPShapePathStr = "" Then
        'will calculate orign size below
        MaxX = MaxX * RelativePath(0).Y : MaxY = MaxY * RelativePath(0).x
     Else
        MaxX = MaxX * ArgStr(0) : MaxY = MaxY * ArgStr(1)
     End If
  End If

  If CustomWHProp > 0 Then
     'Y to X
     MaxX = MaxX
     ' Dividing MaxY by the factor enlarges the vertical scale by that factor.
     MaxY = MaxY / CustomWHProp
  End If

  XMax = 0 : YMax = 0 : XMin = 0 : YMin = 0
  RelCon = UBound(RelativePath) : If l_HQGdiPShapePathStr <> "" Then j = UBound(ArgStr)

  If l_HQGdiPShapePathStr = "" Then
     For i = 1 To RelCon
        AbsolutePath(i).x = ((XY_OffsetInt) / MaxX) * RelativePath(i).x + x1
        AbsolutePath(i).Y = ((XY_DimInt) / MaxY) * RelativePath(i).Y + y1
        If AbsolutePath(i).x > XMax Then XMax = AbsolutePath(i).x
        If AbsolutePath(i).Y > YMax Then YMax = AbsolutePath(i).Y
     Next
  Else
     ' The loop starts at field 3, so the header extents are mapped too and later serve as XMax
     ' and YMax. A pair ending in "d" is scaled without the corner offset.
     For i = 3 To j
        If IsNumeric(ArgStr(i)) Then
           ArgStr(i) = ((XY_OffsetInt) / MaxX) * ArgStr(i) + x1
           ArgStr(i + 1) = ((XY_DimInt) / MaxY) * ArgStr(i + 1) + y1
           i = i + 1
        Else
           If Len(ArgStr(i)) > 1 Then
              Action1 = Mid(ArgStr(i), 1, Len(ArgStr(i)) - 1) : Action2 = Mid(ArgStr(i), Len(ArgStr(i)), 1)
              If IsNumeric(Action1) And Action2 = "d" Then
                 ArgStr(i) = ((XY_OffsetInt) / MaxX * Val(Action1)) & "d"
                 Action1 = Mid(ArgStr(i + 1), 1, Len(ArgStr(i + 1)) - 1)
                 ArgStr(i + 1) = ((XY_DimInt) / MaxY * Val(Action1)) & "d"
                 i = i + 1
              End If
           End If
        End If
     Next
     XMax = ArgStr(3) : YMax = ArgStr(4)
  End If
  'Calculate new gradient center
  GradientCenterPointX = ((XY_OffsetInt) / MaxX) * GradientCenterPointX + x1
  GradientCenterPointY = ((XY_DimInt) / MaxY) * GradientCenterPointY + y1

  ' Coordinates shift by half the space the shape leaves in the rectangle, with x1 or y1 taken off
  ' again. The string loop starts at 6 to pass the header and field 5.
  If UsePathZeroProportion Then
     RelCon = UBound(RelativePath) : If l_HQGdiPShapePathStr <> "" Then j = UBound(ArgStr)
     If l_HQGdiPShapePathStr = "" Then
        For i = 1 To RelCon
           AbsolutePath(i).x = AbsolutePath(i).x + CLng((RectW - XMax) / 2) - x1
           AbsolutePath(i).Y = AbsolutePath(i).Y + CLng((RectH - YMax) / 2) - y1
        Next
     Else
        For i = 6 To j
           If IsNumeric(ArgStr(i)) Then
              ArgStr(i) = ArgStr(i) + CLng((RectW - XMax) / 2) - x1
              ArgStr(i + 1) = ArgStr(i + 1) + CLng((RectH - YMax) / 2) - y1
              i = i + 1
           End If
        Next
     End If
     'Calculate new gradient center
     GradientCenterPointX = GradientCenterPointX + CLng((RectW - XMax) / 2) - x1
     GradientCenterPointY = GradientCenterPointY + CLng((RectH - YMax) / 2) - y1
  End If

  If l_HQGdiPShapePathStr = "" Then
     TempAbsolutePathString = ConvPathToString(AbsolutePath, 1)
     ' The point result gets a fixed header with the mapped extents and the Polygon keyword.
     TempAbsolutePathString = "1,1,PW-PH," & XMax & "," & YMax & ",Polygon," & TempAbsolutePathString
     GetAbsolutePathStringForGdiPDrawFunctions = TempAbsolutePathString
  Else
     j = UBound(ArgStr)
     For i = 0 To j
        ' Numeric tokens are rounded to whole numbers by CLng, and the trailing comma is removed
        ' after the loop.
        If IsNumeric(ArgStr(i)) Then
           AbsolutePathString = AbsolutePathString & CLng(ArgStr(i)) & ","
        Else : AbsolutePathString = AbsolutePathString & ArgStr(i) & ","
        End If
     Next
     AbsolutePathString = Mid(AbsolutePathString, 1, Len(AbsolutePathString) - 1)
     GetAbsolutePathStringForGdiPDrawFunctions = AbsolutePathString
  End If
 End Function

End Module
