' Holds one gradient point, made of an RGB colour in three Long channels, an opacity and an X
' position. GetClassDataToString writes the five fields as name/value pairs after a header from
' CreatePPPInfoStrHeader, using the two marker constants. SetClassDataFromString parses that
' format back by field name. CloneTo round-trips through this string, so a new field must be added
' to both methods to survive a clone.
Imports GongShell.ClsDrawDataClass
Public Class Cls2010AnuClr

    Public Const ClsAnuClrInfoStringItemSplitter As String = "<CAC_IS>"
    Public Const ClsAnuClrInfoStringValueSplitter As String = "<CAC_VS>"
    '===========================================================================
    '一个Gradient的点的定义
    Public Rch As Long
    Public Gch As Long
    Public Bch As Long
    Public PointOpacity As Double '透明度作为参数
    Public PointX As Double
    Public Sub New()


    End Sub
    Public Function GetClassDataToString() As String
        Dim TmpStr As String
        TmpStr = CreatePPPInfoStrHeader("GradientStringData", 1.02, ClsAnuClrInfoStringItemSplitter, ClsAnuClrInfoStringValueSplitter)
        ' Each item is name, value marker, value, item marker, so Rch = 255 appends
        ' "Rch<CAC_VS>255<CAC_IS>".
        TmpStr = TmpStr & "Rch" & ClsAnuClrInfoStringValueSplitter & Rch & ClsAnuClrInfoStringItemSplitter
        TmpStr = TmpStr & "Gch" & ClsAnuClrInfoStringValueSplitter & Gch & ClsAnuClrInfoStringItemSplitter
        TmpStr = TmpStr & "Bch" & ClsAnuClrInfoStringValueSplitter & Bch & ClsAnuClrInfoStringItemSplitter
        TmpStr = TmpStr & "PointOpacity" & ClsAnuClrInfoStringValueSplitter & PointOpacity & ClsAnuClrInfoStringItemSplitter
        TmpStr = TmpStr & "PointX" & ClsAnuClrInfoStringValueSplitter & PointX & ClsAnuClrInfoStringItemSplitter
        GetClassDataToString = TmpStr
    End Function
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean
        Dim RTCollection As Collection
        ' On a parse failure it returns False with every field left unchanged.
        SetClassDataFromString = False
        If PharsePPP_INFO_STRING(ClsStringData, RTCollection) = False Then
            Exit Function
        End If

        ' The Collection is keyed by the names written above; a string missing one of them makes
        ' this lookup throw rather than return False.
        Rch = RTCollection("Rch").FieldValue
        Gch = RTCollection("Gch").FieldValue
        Bch = RTCollection("Bch").FieldValue

        PointOpacity = RTCollection("PointOpacity").FieldValue
        PointX = RTCollection("PointX").FieldValue

        SetClassDataFromString = True
    End Function
    Public Function CloneTo(ByRef DesAnuClr As Cls2010AnuClr)
        If DesAnuClr Is Nothing Then
            DesAnuClr = New Cls2010AnuClr
        End If
        ' A Nothing destination is created first; otherwise its fields are overwritten in place.
        DesAnuClr.SetClassDataFromString(GetClassDataToString())
    End Function
End Class
