''' <summary>
''' Pairs a history action type with a command string; the constructor stores both into public
''' fields as given.
''' </summary>
Public Class ClsHistoryCustomScript
    Public Script_HistoryAction As HistoryAddActionType
    Public Script_CommandString As String

    Public Sub New(ByVal l_Script_HistoryAction As HistoryAddActionType, ByVal l_Script_CommandString As String)
        Me.Script_HistoryAction = l_Script_HistoryAction
        Me.Script_CommandString = l_Script_CommandString
    End Sub
End Class
