' Turns the vectorial object into a string and writes it to a file, with options for whether
' bitmap buffers and preview bitmaps are stored and how they are compressed. The call fixes two of
' GetVObjDataToString's parameters to True. The expected extension is added when missing, and any
' existing file is deleted before writing.
Imports TelviNix.MdlDeclare1

Partial Public Class Cls2010VectorialObject
    Implements IDisposable

    Public Function SaveVObjToFile(ByVal VObjFileName As String, _
                                   Optional ByVal SaveBitmapBuffersDataForFastLoad As Boolean = False, _
                                   Optional ByVal IncludePreviewSmallBitmapsBufferData As Boolean = True, _
                                   Optional ByVal VObjBitmapBuffersCompresstionFormat As PPP_InnerFileCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG _
                                   ) As Boolean

        Dim VObjStrData As String

        SaveVObjToFile = False

        'Validar extensión del archivo
        If LCase(MdlMain.GetFileExt(VObjFileName)) <> LCase(VObjFileExt) Then
            VObjFileName = VObjFileName & "." & VObjFileExt
        End If

        VObjStrData = GetVObjDataToString(SaveBitmapBuffersDataForFastLoad, _
                                          IncludePreviewSmallBitmapsBufferData, _
                                          True, _
                                          VObjBitmapBuffersCompresstionFormat, _
                                          True)

        ' Binary-mode writes overwrite from the start without truncating, so deleting first stops
        ' a shorter new string from leaving old trailing bytes.
        If IO.File.Exists(VObjFileName) Then
            Kill(VObjFileName)
        End If

        FileOpen(1, VObjFileName, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)

        FilePut(1, VObjStrData)

        FileClose(1)

        ' Only reached after the file is closed. A failure partway raises an error rather than
        ' returning False.
        SaveVObjToFile = True
    End Function

End Class
