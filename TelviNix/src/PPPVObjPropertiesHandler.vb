' Turns a vector object's appearance (draw style, fill, outline, effects and an optional preview
' image) into delimited name/value text, and applies such text back onto an object.
' GetObjectPropertiesDataString writes a header and then each item as name, value splitter, value,
' item splitter. SetObjectsProperties_From_ObjectPropertiesDataString parses that text with
' PharsePPP_INFO_STRING, looks each item up by name and re-renders the object. The file routines
' save and read this text through file number 1, so other code must not hold that number open at
' the same time.
Imports System.Drawing.Drawing2D

Module PPPVObjPropertiesHandler

    ''' <summary>
    ''' Stored without the dot. Saving adds "." plus this value, and every comparison against it
    ''' ignores case.
    ''' </summary>
    Public Const PPPVObjPropertiesFileExt As String = "podt"

    ''' <summary>
    ''' Marks the end of each name/value item, while the value splitter separates a name from its
    ''' value, e.g. "ObjEffects&lt;PPPMiscDataValueSperator&gt;…&lt;PPPMiscDataInfoSperator&gt;".
    ''' Nested data strings must not contain either marker.
    ''' </summary>
    Private Const PPPMiscInfoItemSplitter As String = "<PPPMiscDataInfoSperator>"
    Private Const PPPMiscValueItemSplitter As String = "<PPPMiscDataValueSperator>"

    '得到对象外观属性字符串
    Public Function GetObjectPropertiesDataString(ByRef l_VObj As Cls2010VectorialObject, _
            Optional ByVal PropertiesOption As CopyObjectPropertiesMode = CopyObjectPropertiesMode.CopyObjectPropertiesAll, _
            Optional ByVal IncludeImagePreivew As Boolean = False) As String

        GetObjectPropertiesDataString = ""
        GetObjectPropertiesDataString = CreatePPPInfoStrHeader("PPPMiscDataScript", 1#, PPPMiscInfoItemSplitter, PPPMiscValueItemSplitter)
        GetObjectPropertiesDataString = GetObjectPropertiesDataString & "PPPMiscScriptType" & _
                PPPMiscValueItemSplitter & "ObjectPropertiesDataString" & PPPMiscInfoItemSplitter  '脚注头信息开始

        Dim l_ShapeDrawStyleStr As String = ""
        Dim l_FillStyleStr As String = ""
        Dim l_ShapeOutlineStyleStr As String = ""
        Dim l_VObjEffectsStr As String = ""

        ' The draw style is written in every PropertiesOption mode, but only when the object has
        ' an outline style. Otherwise it is left empty, and applying an empty value sets
        ' ShapeDrawStyle_Filled.
        If Not (l_VObj.ShapeOutlineStyle Is Nothing) Then
            l_ShapeDrawStyleStr = CInt(l_VObj.ShapeDrawStyle)
        End If
        ' Fill and outline are written only for the All or Style modes, and effects only for All
        ' or Effects. Any part that is skipped keeps an empty value.
        If (PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesAll Or _
            PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesStyle) And Not (l_VObj.FillStyle Is Nothing) Then
            l_FillStyleStr = l_VObj.FillStyle.GetClassDataToString(False, False, False, False)
        End If

        If (PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesAll Or _
            PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesStyle) And Not (l_VObj.ShapeOutlineStyle Is Nothing) Then
            l_ShapeOutlineStyleStr = l_VObj.ShapeOutlineStyle.GetClassDataToString(False, False, False, False)
        End If
        If (PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesAll Or _
            PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesEffects) And Not (l_VObj.VObjEffects Is Nothing) Then
            l_VObjEffectsStr = l_VObj.VObjEffects.GetVObjEffectsDataToString(False)
        End If

        ' All four names are written even when their values are empty, because the apply routine
        ' looks up each name and only skips the ones whose values are empty.
        GetObjectPropertiesDataString = GetObjectPropertiesDataString & _
                "ShapeDrawStyle" & PPPMiscValueItemSplitter & l_ShapeDrawStyleStr & PPPMiscInfoItemSplitter

        GetObjectPropertiesDataString = GetObjectPropertiesDataString & _
                "ObjFillStyle" & PPPMiscValueItemSplitter & _
                l_FillStyleStr & PPPMiscInfoItemSplitter
        GetObjectPropertiesDataString = GetObjectPropertiesDataString & _
                "ObjShapeOutlineStyle" & PPPMiscValueItemSplitter & _
                l_ShapeOutlineStyleStr & PPPMiscInfoItemSplitter
        GetObjectPropertiesDataString = GetObjectPropertiesDataString & _
                "ObjEffects" & PPPMiscValueItemSplitter & _
                l_VObjEffectsStr & PPPMiscInfoItemSplitter

        ' The preview is built by applying the text produced so far to a throwaway shape, then
        ' reading the buffers that this rendered.
        If IncludeImagePreivew = True Then
            Dim l_TemPic As Bitmap
            Dim l_PreviewVobj As New Cls2010VectorialObject
            Dim l_PreviewPicBfr As Bitmap
            Dim l_PreviewPicMsk As Bitmap
            l_PreviewVobj.CreateVShape(200, 200, 1, 100, 0, 100, 100, 1, 0, 0, _
                        16, Nothing, Nothing, 0, DashStyle.Solid, _
                        DashCap.Flat)

            SetObjectsProperties_From_ObjectPropertiesDataString(l_PreviewVobj, GetObjectPropertiesDataString)

            l_PreviewPicBfr = l_PreviewVobj.hDC_PicBfr
            ' The render buffer is copied into a 32bpp ARGB bitmap so that the mask can be written
            ' into its alpha channel next.
            l_TemPic = CloneBitmapAreaToFormat(l_PreviewPicBfr, New Rectangle(0, 0, l_PreviewVobj.hDC_PicBfr.Width, l_PreviewVobj.hDC_PicBfr.Height), Imaging.PixelFormat.Format32bppArgb)
            l_PreviewPicMsk = l_PreviewVobj.hDC_PicMsk
            SetSrcBitmap_As_DesBitmap_AlphaChannel(l_TemPic, l_PreviewPicMsk, 0, 0, l_TemPic.Width, l_TemPic.Height, 0, 0, 0)

            ' The masked bitmap is stored as a PNG string in the PreviewImage item.
            GetObjectPropertiesDataString = GetObjectPropertiesDataString & _
                    "PreviewImage" & PPPMiscValueItemSplitter & _
                    Get_Bitmap_ImagePNGString(l_TemPic, -1, -1, True) & PPPMiscInfoItemSplitter
            l_TemPic.Dispose()
            l_PreviewPicBfr.Dispose()
            l_PreviewPicMsk.Dispose()
            l_PreviewVobj = Nothing
        Else
            ' Without a preview, the name is still written with an empty value, so the preview
            ' reader finds the item and returns Nothing.
            GetObjectPropertiesDataString = GetObjectPropertiesDataString & _
                    "PreviewImage" & PPPMiscValueItemSplitter & _
                    PPPMiscInfoItemSplitter
        End If

    End Function

    '设置对象属性
    Public Sub SetObjectsProperties_From_ObjectPropertiesDataString(ByRef l_Vobj As Cls2010VectorialObject, _
            ByVal VObjPropertiesDataStr As String)

        Dim l_PPPMiscInfos As Collection

        ' Empty text leaves the object untouched and skips the re-render.
        If VObjPropertiesDataStr = "" Then GoTo Exit_Sub
        PharsePPP_INFO_STRING(VObjPropertiesDataStr, l_PPPMiscInfos)

        ' Each part is applied only when its value is non-empty and the object already has that
        ' component, so missing components are never created. Text from
        ' GetObjectPropertiesDataString always contains all four names the Collection is looked up
        ' by.
        If l_PPPMiscInfos.Item("ObjFillStyle").FieldValue <> "" Then
            If Not (l_Vobj.FillStyle Is Nothing) Then
                Call l_Vobj.FillStyle.SetClassDataFromString(l_PPPMiscInfos.Item("ObjFillStyle").FieldValue, True)
            End If

        End If
        If l_PPPMiscInfos.Item("ObjShapeOutlineStyle").FieldValue <> "" Then
            If Not (l_Vobj.ShapeOutlineStyle Is Nothing) Then
                Call l_Vobj.ShapeOutlineStyle.SetClassDataFromString(l_PPPMiscInfos.Item("ObjShapeOutlineStyle").FieldValue, True)
            End If

        End If

        If l_PPPMiscInfos.Item("ObjEffects").FieldValue <> "" Then
            If Not (l_Vobj.VObjEffects Is Nothing) Then
                Call l_Vobj.VObjEffects.SetVObjEffectsDataFromString(l_PPPMiscInfos.Item("ObjEffects").FieldValue)
            End If

        End If

        ' The stored integer is assigned back through implicit conversion. An empty value falls
        ' back to Filled.
        If l_PPPMiscInfos.Item("ShapeDrawStyle").FieldValue <> "" Then
            l_Vobj.ShapeDrawStyle = l_PPPMiscInfos.Item("ShapeDrawStyle").FieldValue
        Else
            l_Vobj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled
        End If

        ' Re-rendering makes the inner buffers match the new properties, and the preview code
        ' reads hDC_PicBfr and hDC_PicMsk right after this call.
        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False)

Exit_Sub:

    End Sub

    Public Function SaveObjectDataToFile(ByVal ObjectDataFileName As String, ByRef l_Vobj As Cls2010VectorialObject, _
                Optional ByVal PropertiesOption As CopyObjectPropertiesMode = CopyObjectPropertiesMode.CopyObjectPropertiesAll, _
                Optional ByVal IncludeImagePreivew As Boolean = False) As Boolean

        Dim ObjectDataStr As String
        SaveObjectDataToFile = False

        ' For example, "shape" becomes "shape.podt", while "shape.PODT" is kept as it is.
        If LCase(GetFileExt(ObjectDataFileName)) <> LCase(PPPVObjPropertiesFileExt) Then
            ObjectDataFileName = ObjectDataFileName & "." & PPPVObjPropertiesFileExt
        End If

        ObjectDataStr = GetObjectPropertiesDataString(l_Vobj, PropertiesOption, IncludeImagePreivew)
        ' The old file is deleted first because writing in Binary mode does not truncate it, so a
        ' shorter string would leave stale trailing bytes.
        If IsFileExist(ObjectDataFileName) Then Kill(ObjectDataFileName)
        FileOpen(1, ObjectDataFileName, OpenMode.Binary)
        FilePut(1, ObjectDataStr)
        FileClose(1)

        SaveObjectDataToFile = True
    End Function

    Public Function LoadObjectDataFromFile(ByVal ObjectDataFileName As String, ByRef l_Vobj As Cls2010VectorialObject) As Boolean
        Dim ObjectDataStr As String
        LoadObjectDataFromFile = False

        ' Unlike saving, loading does not add the extension. Any other extension returns False
        ' without reading the file.
        If LCase(GetFileExt(ObjectDataFileName)) <> LCase(PPPVObjPropertiesFileExt) Then
            Exit Function
        End If

        If IsFileExist(ObjectDataFileName) = False Then GoTo Exit_Sub

        FileOpen(1, ObjectDataFileName, OpenMode.Binary)

        ' The string is pre-sized to the file length so that FileGet reads the whole file into it.
        ObjectDataStr = Space(LOF(1))
        FileGet(1, ObjectDataStr)
        FileClose(1)

        ' Returns True once the text has been applied, whatever it contained.
        SetObjectsProperties_From_ObjectPropertiesDataString(l_Vobj, ObjectDataStr)
        LoadObjectDataFromFile = True

Exit_Sub:
    End Function

    Public Function GetObjectDataPreviewImageFromFile(ByVal ObjectDataFileName As String) As Bitmap
        Dim ObjectDataStr As String
        Dim dic As Collection

        ' A wrong extension, a missing file or an empty PreviewImage item all leave the result as
        ' Nothing.
        If LCase(GetFileExt(ObjectDataFileName)) <> LCase(PPPVObjPropertiesFileExt) Then
            Exit Function
        End If

        If IsFileExist(ObjectDataFileName) = False Then GoTo Exit_Sub

        FileOpen(1, ObjectDataFileName, OpenMode.Binary)

        ObjectDataStr = Space(LOF(1))
        FileGet(1, ObjectDataStr)
        FileClose(1)

        PharsePPP_INFO_STRING(ObjectDataStr, dic)

        If dic.Item("PreviewImage").FieldValue <> "" Then
            ' The function's own return variable is passed as the target image for the decoded PNG
            ' string.
            SetImageFromString(GetObjectDataPreviewImageFromFile, dic.Item("PreviewImage").FieldValue, -1, -1)
        End If
Exit_Sub:

    End Function
End Module
