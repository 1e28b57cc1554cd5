''' <summary>
''' Holds one undo or redo history entry, set once with either an action command or a script string.
''' String scripts are written to a uniquely named file by a background worker, after which the
''' in-memory field holds only the marker "Script_Bufferd" and GetRestoreActionScript reads the file
''' back. Dispose and the worker lock the same instance, so when disposal happens the file is either
''' not yet written, and never will be, or already written and then deleted.
''' </summary>
Public Class ClsHistoryItem
    Implements IDisposable

    Private disposedValue As Boolean ' To detect redundant calls

    '   IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Shares the lock with l_Worker_DoWork; once disposedValue is set inside it, a worker that
        ' starts afterwards exits without writing a file.
        SyncLock Me
        If Not Me.disposedValue Then
            Me.HistoryScriptData = ""
            ' Deletes the buffer file only when the worker has already written it.
            If FileIO.FileSystem.FileExists(l_FileBufferPath) Then FileIO.FileSystem.DeleteFile(l_FileBufferPath)
        End If
        Me.disposedValue = True
        End SyncLock
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    Protected HistoryAction As HistoryAddActionType
    Protected HistoryScriptData As String
    Protected HistoryScriptActionCommand As ClsActionCommand
    Protected Enum HistoryScriptType
        NoScriptWasSet = -1
        StringBased = 0
        ActionCommandBased = 1
    End Enum
    ''' <summary>
    ''' Stays NoScriptWasSet until the first Add_Action call, which lets each item be initialized
    ''' only once.
    ''' </summary>
    Protected HistoryItemScriptType As HistoryScriptType = HistoryScriptType.NoScriptWasSet
    Private Shared l_HistoryItemsInstanceCounter As Int64 = 0
    Private l_Key As String
    Private l_FileBufferPath As String
    Public FileBufferInstane As Int32 = 0
    Public Description As String

    Public Sub New()
        ' The shared counter gives each instance a distinct key; for example, the third instance
        ' created gets "Key-3".
        l_HistoryItemsInstanceCounter += 1
        l_Key = "Key-" & CStr(l_HistoryItemsInstanceCounter)
    End Sub
    Public AutoRunNextUndoRedoAction As Boolean = False 'Added in Version 0.98.04
    Private WithEvents l_Worker As New System.ComponentModel.BackgroundWorker

    Public ReadOnly Property Key As String
        Get
            Return l_Key
        End Get
    End Property

    Public Function ItemHistoryAction() As HistoryAddActionType
        ItemHistoryAction = HistoryAction
    End Function

    Public Function GetRestoreActionScript() As String
        ' The marker is set by the worker after the script is saved; if the buffer file is
        ' missing, the function returns Nothing.
        If HistoryScriptData = "Script_Bufferd" Then
            With Me
                If FileIO.FileSystem.FileExists(.l_FileBufferPath) = True Then
                    FileOpen(1, .l_FileBufferPath, OpenMode.Binary)
                    ' Preallocates a string as long as the file so FileGet reads the whole file
                    ' into it.
                    GetRestoreActionScript = Space(LOF(1))
                    FileGet(1, GetRestoreActionScript)
                    FileClose(1)
                End If
            End With
        Else
            GetRestoreActionScript = HistoryScriptData
        End If
    End Function

    Public Function GetRestoreActionCommand() As ClsActionCommand
        GetRestoreActionCommand = HistoryScriptActionCommand
    End Function

    Public Sub Add_Action_ScriptActionBeforeOrAfterChange(ByVal l_ActionCommand As ClsActionCommand, ByVal l_HistoryAction As HistoryAddActionType, Optional ByVal l_Description As String = "")
        If HistoryItemScriptType = HistoryScriptType.NoScriptWasSet Then
            HistoryItemScriptType = HistoryScriptType.ActionCommandBased
            HistoryAction = l_HistoryAction
            l_ActionCommand.CloneTo(HistoryScriptActionCommand)
            Description = l_Description
        Else
            'If A history item is consider as a combined history item, in the future version
            Err.Raise(-1006001, , "This history item was already init and can not be init again")
        End If
    End Sub

    Public Sub Add_Action_ScriptActionBeforeOrAfterChange(ByVal l_ActiveAndSelectedStatesInfoString As String, ByVal l_HistoryAction As HistoryAddActionType, Optional ByVal l_Description As String = "")
        If HistoryItemScriptType = HistoryScriptType.NoScriptWasSet Then
            HistoryItemScriptType = HistoryScriptType.StringBased
            HistoryAction = l_HistoryAction
            HistoryScriptData = l_ActiveAndSelectedStatesInfoString
            Description = l_Description

            ' Until the worker finishes, HistoryScriptData still holds the script itself, so
            ' GetRestoreActionScript returns it directly.
            l_Worker.RunWorkerAsync() 'Add Script to file
        Else
            'If A history item is consider as a combined history item, in the future version
            Err.Raise(-1006001, , "This history item was already init and can not be init again")
        End If
    End Sub

    Private Sub l_Worker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles l_Worker.DoWork
        SyncLock Me
        If Me.disposedValue Then Exit Sub
RetyNext:
        ' The random part is Int(10000000*Rnd)+100000000, between 100000000 and 109999999; with
        ' Rnd 0.5 and instance 0 the name ends in His_Script_Inst0_105000000.hist.
        l_FileBufferPath = AppHistoryPath & "\His_Script_Inst" & CStr(FileBufferInstane) & "_" & Format(Int(10000000 * Rnd(1)) + 100000000, "0") & ".hist"
        ' Draws a new random name until one is unused.
        If FileIO.FileSystem.FileExists(l_FileBufferPath) = True Then GoTo RetyNext
        If FileIO.FileSystem.DirectoryExists(AppHistoryPath) = False Then FileIO.FileSystem.CreateDirectory(AppHistoryPath)
        FileOpen(1, l_FileBufferPath, OpenMode.Binary)
        FilePut(1, HistoryScriptData)
        FileClose(1)
        HistoryScriptData = "Script_Bufferd"
        End SyncLock
    End Sub
End Class
