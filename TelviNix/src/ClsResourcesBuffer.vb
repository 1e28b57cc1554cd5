' Keeps named resources of seven supported types in one hashtable. AddResource checks the runtime
' type and hands the object to a private helper, which stores what that type's clone method
' produces under the key. GetResource looks a key up, and CloneResourcesTo builds a new buffer by
' passing every stored entry through AddResource again, so each entry is cloned once more.
Imports System.Drawing

Public Class ClsResourcesBuffer
    ''' <summary>
    ''' Hashtable.Add throws on a duplicate or Nothing key, so re-adding an existing key raises an
    ''' exception from the helpers instead of replacing the entry.
    ''' </summary>
    Private ResourcesClc As New Hashtable()
    Public Function AddResource(ByVal l_ResourceKey As String, ByRef Src_Resource As Object) As Boolean
        ' The first matching type wins. Nothing, or any other type, matches no branch, so nothing
        ' is stored and the result stays False.
        AddResource = False
        If TypeOf Src_Resource Is Cls2010VectorialObject Then
            AddVectorialObjectResource(l_ResourceKey, Src_Resource)
            AddResource = True
        ElseIf TypeOf Src_Resource Is Cls2010Styles Then
            AddStyleResource(l_ResourceKey, Src_Resource)
            AddResource = True
        ElseIf TypeOf Src_Resource Is Cls2010PatternTexture Then
            AddTextureOrPatternResource(l_ResourceKey, Src_Resource)
            AddResource = True
        ElseIf TypeOf Src_Resource Is Bitmap Then
            AddBitmapResource(l_ResourceKey, Src_Resource)
            AddResource = True
        ElseIf TypeOf Src_Resource Is Color Then
            AddColorResource(l_ResourceKey, Src_Resource)
            AddResource = True
        ElseIf TypeOf Src_Resource Is ClsConvolutionFilter Then
            AddPPPConvolutionFilterResource(l_ResourceKey, Src_Resource)
            AddResource = True
        ElseIf TypeOf Src_Resource Is ClsPPPCurvesSet Then
            AddPPPCurvesSetResource(l_ResourceKey, Src_Resource)
            AddResource = True
        End If
    End Function

    Private Sub AddVectorialObjectResource(ByVal l_ResourceKey As String, ByRef l_VObj As Cls2010VectorialObject)
        Dim myNewVObject As Cls2010VectorialObject = Nothing
        l_VObj.CloneTo(myNewVObject, True, True, True, True)
        ResourcesClc.Add(l_ResourceKey, myNewVObject)
        myNewVObject = Nothing
    End Sub
    Private Sub AddStyleResource(ByVal l_ResourceKey As String, ByRef l_Style As Cls2010Styles)
        Dim myStyle As Cls2010Styles = Nothing
        l_Style.CloneStyleTo(myStyle)
        ResourcesClc.Add(l_ResourceKey, myStyle)
        myStyle = Nothing
    End Sub
    Private Sub AddTextureOrPatternResource(ByVal l_ResourceKey As String, ByRef l_TextureOrPattern As Cls2010PatternTexture)
        Dim myTextureOrPattern As Cls2010PatternTexture = Nothing
        l_TextureOrPattern.ClonePattenTextureTo(myTextureOrPattern)
        ResourcesClc.Add(l_ResourceKey, myTextureOrPattern)
        myTextureOrPattern = Nothing
    End Sub
    Private Sub AddBitmapResource(ByVal l_ResourceKey As String, ByRef l_Bitmap As Bitmap)
        ' Bitmap.Clone returns Object, so it is cast back before storing.
        Dim myNewBitmap As Bitmap = DirectCast(l_Bitmap.Clone(), Bitmap)
        ResourcesClc.Add(l_ResourceKey, myNewBitmap)
        myNewBitmap = Nothing
    End Sub
    Private Sub AddColorResource(ByVal l_ResourceKey As String, ByRef l_Clr As Color)
        ' The value is rebuilt from its ARGB integer, so a named or known color is stored as a
        ' plain ARGB color and no longer compares equal to the named one.
        Dim NewColor As Color = Color.FromArgb(l_Clr.ToArgb())
        ResourcesClc.Add(l_ResourceKey, NewColor)
        NewColor = Nothing
    End Sub
    Private Sub AddPPPConvolutionFilterResource(ByVal l_ResourceKey As String, ByRef l_ClsFilter As ClsConvolutionFilter)
        Dim myClsFilter As ClsConvolutionFilter = Nothing
        l_ClsFilter.CloneFilterTo(myClsFilter)
        ResourcesClc.Add(l_ResourceKey, myClsFilter)
        myClsFilter = Nothing
    End Sub
    Private Sub AddPPPCurvesSetResource(ByVal l_ResourceKey As String, ByRef l_ClsCurvesSet As ClsPPPCurvesSet)
        Dim myClsCurvesSet As ClsPPPCurvesSet = Nothing
        l_ClsCurvesSet.CloneTo(myClsCurvesSet)
        ResourcesClc.Add(l_ResourceKey, myClsCurvesSet)
        myClsCurvesSet = Nothing
    End Sub

    Public Function GetResource(ByVal l_ResourceKey As String) As Object
        GetResource = Nothing
        ' An empty table returns Nothing without a lookup. A missing key also gives Nothing,
        ' because the Hashtable indexer returns Nothing for it.
        If ResourcesClc IsNot Nothing AndAlso ResourcesClc.Count > 0 Then
            Try
                GetResource = ResourcesClc(l_ResourceKey)
            Catch ex As Exception
                GetResource = Nothing
            End Try
        End If
    End Function

    Public Sub CloneResourcesTo(ByRef l_DesResourcesBufferClass As ClsResourcesBuffer)
        l_DesResourcesBufferClass = Nothing
        ' The caller's variable always gets a fresh buffer, and whatever it pointed to before is
        ' dropped.
        l_DesResourcesBufferClass = New ClsResourcesBuffer()
        If ResourcesClc IsNot Nothing AndAlso ResourcesClc.Count > 0 Then
            Dim I1 As Long
            Dim MyResObject As Object
            Dim MyResKey As String
            For I1 = 0 To ResourcesClc.Count - 1
                ' Keys and Values of an unchanged Hashtable enumerate in the same order, so index
                ' I1 pairs the right key with its value. Each pass enumerates again from the
                ' start, so the copy grows quadratically with the count.
                MyResObject = ResourcesClc.Values.Cast(Of Object)().ElementAtOrDefault(CInt(I1))
                MyResKey = ResourcesClc.Keys.Cast(Of Object)().ElementAtOrDefault(CInt(I1)).ToString()
                l_DesResourcesBufferClass.AddResource(MyResKey, MyResObject)
            Next
        End If
    End Sub
End Class
