' Serializes this object's data to a string and writes it to a file whose name is forced to carry
' the object's extension, returning True once written.
Imports TelviNix.MdlDeclare1
Imports Telerik.WinControls.UI

Partial Public Class Cls2010VectorialObject_Old1

    ''' <summary>
    ''' Stores the Vectorial Object data to disk
    ''' </summary>
    Public Function SaveVObjToFile(ByVal VObjFileName As String, Optional ByVal SaveBitmapBuffersDataForFastLoad As Boolean = False, Optional ByVal IncludePreviewSmallBitmapsBufferData As Boolean = True, Optional ByVal VObjBitmapBuffersCompresstionFormat As PPP_InnerFileCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG) As Boolean

        SaveVObjToFile = False


        ' The case-insensitive check appends rather than replaces, so "shape.txt" becomes
        ' "shape.txt." plus the extension.
        If (LCase(GetFileExt(VObjFileName)) <> LCase(VObjFileExt)) Then
            VObjFileName = VObjFileName & "." & VObjFileExt
        End If


        Dim StrSaveVObj As String
        StrSaveVObj = GetVObjDataToString(SaveBitmapBuffersDataForFastLoad, IncludePreviewSmallBitmapsBufferData, True, VObjBitmapBuffersCompresstionFormat)


        ' Opening in Output mode empties any existing file, so a shorter binary write leaves no
        ' stale trailing bytes.
        FileOpen(1, VObjFileName, OpenMode.Output)
        FileClose(1)
        FileOpen(1, VObjFileName, OpenMode.Binary)
        FilePut(1, StrSaveVObj)
        FileClose(1)


        ' Reached only when no file call throws; errors propagate rather than returning False.
        SaveVObjToFile = True
    End Function

End Class
