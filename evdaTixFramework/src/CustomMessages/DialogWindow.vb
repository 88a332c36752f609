Imports DevExpress.XtraEditors

Namespace CustomMessages
''' <summary>
''' Thin static wrappers over XtraMessageBox.Show; every dialog shares the "Groove search" caption
''' and differs only in buttons and icon.
''' </summary>
Public Class DialogWindow

#Region "Methods"

    ''' <summary>
    ''' Returns the DialogResult of the Yes/No box, so callers compare it with DialogResult.Yes or
    ''' DialogResult.No.
    ''' </summary>
    Public Shared Function ShowYesNoMessage(ByRef strMessage As String) As System.Windows.Forms.DialogResult
        Return XtraMessageBox.Show(strMessage, "Groove search", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
    End Function
    ''' <summary>
    ''' FileManager uses this to show the exception text when a binary save or load fails.
    ''' </summary>
    Public Shared Sub ShowUserErrorMessage(ByRef strMessage As String)
        XtraMessageBox.Show(strMessage, "Groove search", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
    End Sub
    Public Shared Sub ShowUserInfoMessage(ByRef strMessage As String)
        XtraMessageBox.Show(strMessage, "Groove search", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
    End Sub
    Public Shared Sub ShowUserExclamationMessage(ByRef strMessage As String)
        XtraMessageBox.Show(strMessage, "Groove search", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
    End Sub

#End Region

End Class
End Namespace
