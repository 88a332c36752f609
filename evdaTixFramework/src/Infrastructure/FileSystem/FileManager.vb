Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Imports System.Runtime.Serialization.Formatters.Binary


Imports evdaTix.Framework.CustomMessages


Namespace Infrastructure.FileSystem
''' <summary>
''' Static helpers for file existence and binary persistence. Create and delete report errors
''' through ExceptionManager with Terminate severity, while the serialization pair shows the
''' exception message to the user in a DialogWindow error box.
''' </summary>
Public Class FileManager

#Region "Methods"
        ''' <summary>
        ''' Create an Empty File in verifying it 
        ''' </summary>
        Public Shared Function CheckAndCreateFile(ByRef strFilePath As String) As evdaTix.Framework.CustomTypes.Enumerations.enumWorkState

            If File.Exists(strFilePath) = False Then
                Try
                ' File.Create returns an open FileStream. Disposing it at once releases the
                ' handle, so later code can open the new empty file.
                File.Create(strFilePath).Dispose()
                Return CustomTypes.Enumerations.enumWorkState.Complete
            Catch ex As Exception
                Dim eType As CustomTypes.Enumerations.enumExceptionType = CustomTypes.Enumerations.enumExceptionType.Terminate
                Utilities.ExceptionManager.HandleException(ex, eType)
                Return CustomTypes.Enumerations.enumWorkState.Exception
            End Try
            Else
                Return CustomTypes.Enumerations.enumWorkState.Complete
            End If
        End Function
        ''' <summary>
        ''' As in CheckAndCreateFile, a path that does not exist counts as Complete.
        ''' </summary>
        Public Shared Function CheckAndDeleteFile(ByRef strFilePath As String) As evdaTix.Framework.CustomTypes.Enumerations.enumWorkState

            If File.Exists(strFilePath) = True Then
                Try
                    File.Delete(strFilePath)
                    Return CustomTypes.Enumerations.enumWorkState.Complete
                Catch ex As Exception
                    Dim eType As CustomTypes.Enumerations.enumExceptionType = CustomTypes.Enumerations.enumExceptionType.Terminate
                    Utilities.ExceptionManager.HandleException(ex, eType)
                    Return CustomTypes.Enumerations.enumWorkState.Exception
                End Try
            Else
                Return CustomTypes.Enumerations.enumWorkState.Complete
            End If
        End Function
        ''' <summary>
        ''' Serializes the whole object graph into memory and writes bytes only after that succeeds,
        ''' so a non-serializable object leaves any existing file untouched. The final False makes
        ''' WriteAllBytes overwrite rather than append.
        ''' </summary>
        Public Shared Function SaveToDiskInBinary(ByRef objectToSave As Object, ByRef FilePath As String) As evdaTix.Framework.CustomTypes.Enumerations.enumWorkState
            Dim objSerialization As New BinaryFormatter
            Dim ms As New MemoryStream

            Try
                objSerialization.Serialize(ms, objectToSave)
                My.Computer.FileSystem.WriteAllBytes(FilePath, ms.ToArray, False)
                Return CustomTypes.Enumerations.enumWorkState.Complete
            Catch ex As Exception
                Dim strMessage As String = ex.Message
                DialogWindow.ShowUserErrorMessage(strMessage)
                ' Failures here return InComplete, unlike ReadFromDiskInBinary which returns
                ' Exception, so callers checking for one value must treat each method separately.
                Return CustomTypes.Enumerations.enumWorkState.InComplete
            End Try
        End Function
        ''' <summary>
        ''' The object parameter is ByRef because on success it is replaced by the deserialized
        ''' instance, which callers must cast back to the expected type.
        ''' </summary>
        Public Shared Function ReadFromDiskInBinary(ByRef objectToSave As Object, ByRef FilePath As String) As evdaTix.Framework.CustomTypes.Enumerations.enumWorkState
            Dim objSerialization As New BinaryFormatter
            ' Exit if there was an error or the file doesn't exist
            If FileIO.FileSystem.FileExists(FilePath) = True Then
                Try
                    'overwrite object saved in memory with deserialized version from disk
                    Dim fileContents() As Byte = My.Computer.FileSystem.ReadAllBytes(FilePath)
                    objectToSave = objSerialization.Deserialize(New MemoryStream(fileContents))
                    Return CustomTypes.Enumerations.enumWorkState.Complete
                Catch ex As Exception
                    Dim strMessage As String = ex.Message
                    DialogWindow.ShowUserErrorMessage(strMessage)
                    Return CustomTypes.Enumerations.enumWorkState.Exception
                End Try
            Else
                ' A missing file counts as Complete and leaves the passed object as it was, so
                ' callers keep whatever value they supplied.
                Return CustomTypes.Enumerations.enumWorkState.Complete
            End If
        End Function
#End Region
    End Class
End Namespace
