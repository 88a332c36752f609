Imports System.IO

Namespace Infrastructure.FileSystem
    ''' <summary>
    ''' Idempotent create and delete helpers that report their outcome as an enumWorkState instead
    ''' of throwing. Failures go to ExceptionManager with Critical severity.
    ''' </summary>
    Public Class DirectoryManager

#Region "Methods"
        ''' <summary>
        ''' This Function chck if Directory Exists
        ''' If yes it has no Action
        ''' If no it Create a New Directory
        ''' </summary>
        Public Shared Function CheckAndCreateDirectory(ByRef strDirectoryPath As String) As evdaTix.Framework.CustomTypes.Enumerations.enumWorkState

            ' An existing directory is left untouched and returns Complete, so calling this twice
            ' in a row gives Complete both times.
            If Directory.Exists(strDirectoryPath) = False Then
                Try
                    Directory.CreateDirectory(strDirectoryPath)
                    Return CustomTypes.Enumerations.enumWorkState.Complete
                Catch ex As Exception
                    Dim eType As CustomTypes.Enumerations.enumExceptionType = CustomTypes.Enumerations.enumExceptionType.Critical
                    Utilities.ExceptionManager.HandleException(ex, eType)
                    Return CustomTypes.Enumerations.enumWorkState.Exception
                End Try
            Else
                Return CustomTypes.Enumerations.enumWorkState.Complete
            End If
        End Function
        Public Shared Function CheckAndDeleteDirectory(ByRef strDirectoryPath As String) As evdaTix.Framework.CustomTypes.Enumerations.enumWorkState

            ' A missing directory also returns Complete, so the result only shows whether an error
            ' was caught, not whether anything was removed.
            If Directory.Exists(strDirectoryPath) = True Then
                Try
                    ' This overload of Directory.Delete removes only empty directories. A
                    ' directory holding files or subfolders throws IOException, which the Catch
                    ' turns into a Critical report and an Exception result.
                    Directory.Delete(strDirectoryPath)
                    Return CustomTypes.Enumerations.enumWorkState.Complete
                Catch ex As Exception
                    Dim eType As CustomTypes.Enumerations.enumExceptionType = CustomTypes.Enumerations.enumExceptionType.Critical
                    Utilities.ExceptionManager.HandleException(ex, eType)
                    Return CustomTypes.Enumerations.enumWorkState.Exception
                End Try
            Else
                Return CustomTypes.Enumerations.enumWorkState.Complete
            End If
        End Function
#End Region

    End Class
End Namespace
