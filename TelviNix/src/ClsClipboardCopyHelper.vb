''' <summary>
''' Pairs copied data with a key made of the four corner pixels of the image it was copied from. The
''' getters hand back the data only when the image passed in has the same four corners.
''' </summary>
Public Class ClsClipboardCopyHelper

    Dim StoredDataType As CopyHelperDataType
    Dim CopyKey As CopyKeyInfo
    Private CopyData As String
    Private CopyMskBitmap As Bitmap

    ''' <summary>
    ''' Send Data And Verification Image To This Class[Like Flat Refrence] And After Reading Data,
    ''' Read CopyDataKey Value From Send Image
    ''' </summary>
    ''' <param name="l_DataStr">Sending Data</param>
    ''' <param name="l_RelatedFlatImage">Verification Image</param>
    ''' <remarks>Designed For Object Data and PaintImage</remarks>
    Public Sub SetData(ByVal l_DataStr As String, ByRef l_RelatedFlatImage As Bitmap, Optional ByVal l_StoredDataType As CopyHelperDataType = CopyHelperDataType.ObjectDataString)

        Dim W As Long, H As Long
        ' With no image the previous key stays, so the new data is paired with the earlier image's
        ' corners.
        If l_RelatedFlatImage IsNot Nothing Then
            CopyKey.Key00 = l_RelatedFlatImage.GetPixel(0, 0)
            H = l_RelatedFlatImage.Height - 1
            CopyKey.Key01 = l_RelatedFlatImage.GetPixel(0, H)
            ' Width - 1 and Height - 1 are the last column and row; a 1 by 1 image gives four
            ' copies of one pixel.
            W = l_RelatedFlatImage.Width - 1
            CopyKey.Key10 = l_RelatedFlatImage.GetPixel(W, 0)
            CopyKey.Key11 = l_RelatedFlatImage.GetPixel(W, H)
        End If

        ' This overload stores no mask, so a mask from an earlier call is dropped.
        CopyMskBitmap = Nothing
        CopyData = l_DataStr
        StoredDataType = l_StoredDataType

    End Sub
    ''' <summary>
    ''' Send Data And Verification Image To This Class[Like Flat Refrence] And After Reading Data,
    ''' Read CopyDataKey Value From Send Image
    ''' </summary>
    ''' <param name="l_DataStr">Sending Data</param>
    ''' <param name="l_RelatedFlatImage">Verification Image</param>
    ''' <param name="l_MskBmp">Sending Related Mask Bitmap</param>
    ''' <remarks>Designed For Object Data and PaintImage</remarks>
    Public Sub SetData(ByVal l_DataStr As String, ByRef l_RelatedFlatImage As Bitmap, ByVal l_MskBmp As Bitmap, Optional ByVal l_StoredDataType As CopyHelperDataType = CopyHelperDataType.ObjectDataString)

        Dim W As Long, H As Long
        If l_RelatedFlatImage IsNot Nothing Then
            CopyKey.Key00 = l_RelatedFlatImage.GetPixel(0, 0)
            H = l_RelatedFlatImage.Height - 1
            CopyKey.Key01 = l_RelatedFlatImage.GetPixel(0, H)
            W = l_RelatedFlatImage.Width - 1
            CopyKey.Key10 = l_RelatedFlatImage.GetPixel(W, 0)
            CopyKey.Key11 = l_RelatedFlatImage.GetPixel(W, H)
        End If

        ' A clone is kept so later changes to the caller's bitmap do not alter the copied mask.
        CopyMskBitmap = CType(l_MskBmp.Clone, Bitmap)
        CopyData = l_DataStr
        StoredDataType = l_StoredDataType

    End Sub

    ''' <summary>
    ''' Send  Verification Image To This Class[Like Flat Refrence] And After Reading Data,
    ''' Read CopyDataKey Value From Send Image
    ''' </summary>
    ''' <param name="l_RelatedFlatImage">Verification Image</param>
    ''' <param name="l_MskBmp">Sending Related Mask Bitmap</param>
    ''' <remarks>Designed For Object Data and PaintImage</remarks>
    Public Sub SetData(ByVal l_MskBmp As Bitmap, ByRef l_RelatedFlatImage As Bitmap)

        Dim W As Long, H As Long
        If l_RelatedFlatImage IsNot Nothing Then
            CopyKey.Key00 = l_RelatedFlatImage.GetPixel(0, 0)
            H = l_RelatedFlatImage.Height - 1
            CopyKey.Key01 = l_RelatedFlatImage.GetPixel(0, H)
            W = l_RelatedFlatImage.Width - 1
            CopyKey.Key10 = l_RelatedFlatImage.GetPixel(W, 0)
            CopyKey.Key11 = l_RelatedFlatImage.GetPixel(W, H)
        End If
        ' Mask-only data: the string is cleared and the type marks a mask bitmap.
        CopyData = "" 'clear data
        CopyMskBitmap = CType(l_MskBmp.Clone, Bitmap)
        StoredDataType = CopyHelperDataType.HelpMaskBitmap
    End Sub

    ''' <summary>
    ''' Only four pixels are compared, so any image with the same corner colours returns the data; a
    ''' mismatch returns an empty string. The image passed in must not be Nothing.
    ''' </summary>
    Public Function GetObjectStringData(ByRef l_RelatedFlatImage As Bitmap) As String
        'Used 4 key
        If (CopyKey.Key00 = l_RelatedFlatImage.GetPixel(0, 0)) And
            (CopyKey.Key01 = l_RelatedFlatImage.GetPixel(0, l_RelatedFlatImage.Height - 1)) And
            (CopyKey.Key10 = l_RelatedFlatImage.GetPixel(l_RelatedFlatImage.Width - 1, 0)) And
            (CopyKey.Key11 = l_RelatedFlatImage.GetPixel(l_RelatedFlatImage.Width - 1, l_RelatedFlatImage.Height - 1)) Then
            Return CopyData
        End If

        Return ""
    End Function

    Public Function GetMaskData(ByRef l_RelatedFlatImage As Bitmap) As Bitmap
        'Used 4 key
        If (CopyKey.Key00 = l_RelatedFlatImage.GetPixel(0, 0)) And
            (CopyKey.Key01 = l_RelatedFlatImage.GetPixel(0, l_RelatedFlatImage.Height - 1)) And
            (CopyKey.Key10 = l_RelatedFlatImage.GetPixel(l_RelatedFlatImage.Width - 1, 0)) And
            (CopyKey.Key11 = l_RelatedFlatImage.GetPixel(l_RelatedFlatImage.Width - 1, l_RelatedFlatImage.Height - 1)) Then
            ' Returns the stored bitmap itself, not a copy, so disposing or editing it changes
            ' what later calls return.
            Return CopyMskBitmap
        End If

        Return Nothing
    End Function

    Public ReadOnly Property HelperStoredDataType() As CopyHelperDataType
        Get

            HelperStoredDataType = StoredDataType

        End Get
    End Property


End Class
