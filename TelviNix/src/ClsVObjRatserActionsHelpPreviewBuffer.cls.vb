''' <summary>
''' Picture snapshot of a vector object, used for previewing raster actions.
''' </summary>
Public Class ClsVObjRatserActionsHelpPreviewBuffer
    Implements IDisposable
    Private l_pVObj As Cls2010VectorialObject
    Private l_PicBuffer As Bitmap
    Private l_MskBuffer As Bitmap
#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' l_pVObj is only released, never disposed, because the vector object belongs to the
        ' caller.
        If Not Me.disposedValue Then
            l_pVObj = Nothing
            If l_PicBuffer IsNot Nothing Then
                l_PicBuffer.Dispose()
                l_PicBuffer = Nothing
            End If
            If l_MskBuffer IsNot Nothing Then
                l_MskBuffer.Dispose()
                l_MskBuffer = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Keeps a reference to l_Vobj, not a copy.
    ''' </summary>
    Public Sub New(ByRef l_Vobj As Cls2010VectorialObject)
        l_pVObj = l_Vobj
        ' With buffers available, only the picture is cloned and the mask stays Nothing.
        If l_pVObj.BuffersAvailable Then
            l_PicBuffer = DirectCast(l_pVObj.VObjBufferPic.Clone(), Bitmap)
        Else
            ' Otherwise the object renders afresh. The mask it fills is dropped, and only the
            ' picture is kept.
            l_pVObj.RenderObjectTobitmap(l_PicBuffer, l_MskBuffer, VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
            l_MskBuffer = Nothing
        End If
    End Sub

End Class
