Imports evdaTix.Framework.CustomTypes.Enumerations

Namespace Utilities
    Public Class ExceptionManager

#Region "Methods"
        ''' <summary>
        ''' HandleException shows the exception message to the user
        ''' </summary>
        ''' <param name="ex"></param>
        Public Shared Sub HandleException(ByRef ex As Exception, ByRef enumExceptionType As CustomTypes.Enumerations.enumExceptionType)
            'make the name/content
            Dim strMessage As String = ex.Message
            'Show Message
            CustomMessages.DialogWindow.ShowUserErrorMessage(strMessage)
        End Sub
#End Region

    End Class
End Namespace
