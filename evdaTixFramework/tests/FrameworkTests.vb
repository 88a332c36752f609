Imports System.Reflection
Imports evdaTix.Framework.CustomMessages
Imports evdaTix.Framework.CustomTypes.Enumerations
Imports evdaTix.Framework.Infrastructure.FileSystem
Imports evdaTix.Framework.Utilities

Public Class FrameworkTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test gets its own empty temp folder.
    ''' Dispose removes the folder and everything under it.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "evdaTixTests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    ' Runs action while a WinForms timer waits for the "Groove search" message box, notes its text and kind, and clicks the button.
    Private Shared Function Answer(button As String, action As Action) As String
        Dim seen As String = Nothing
        ' A WinForms timer ticks on the UI thread, so it keeps firing while the message box runs
        ' its modal loop inside action, and polls for it every 100 ms.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Text <> "Groove search" Then Continue For
                                   ' The message box keeps its kind, text and buttons in private
                                   ' fields, so they are read through reflection.
                                   Dim fl = BindingFlags.NonPublic Or BindingFlags.Instance
                                   seen = f.GetType().GetField("alert_type", fl).GetValue(f).ToString() & ": " & CStr(f.GetType().GetField("msgbox_text", fl).GetValue(f))
                                   For Each b As Button In CType(f.GetType().GetField("buttons", fl).GetValue(f), Button())
                                       ' Mnemonic ampersands are stripped before comparing. The
                                       ' timer is stopped before the click so no later tick
                                       ' handles the closing box again.
                                       If b IsNot Nothing AndAlso b.Text.Replace("&", "") = button Then t.Stop() : b.PerformClick()
                                   Next
                                   Exit For
                               Next
                           End Sub
        t.Start()
        ' For the dialog calls, action only returns after the box has been answered, so disposing
        ' the timer afterwards cannot cut the wait short.
        action()
        t.Dispose()
        ' The result stays Nothing if no "Groove search" box appeared while action ran.
        Return seen
    End Function

    <Fact> Public Sub YesNoMessageReturnsTheAnswer()
        Dim r As DialogResult
        Assert.Equal("Question: Delete?", Answer("No", Sub() r = DialogWindow.ShowYesNoMessage("Delete?")))
        Assert.Equal(DialogResult.No, r)
        Assert.Equal("Question: Delete?", Answer("Yes", Sub() r = DialogWindow.ShowYesNoMessage("Delete?")))
        Assert.Equal(DialogResult.Yes, r)
    End Sub

    <Fact> Public Sub InfoAndExclamationMessagesShow()
        Assert.Equal("Information: done", Answer("OK", Sub() DialogWindow.ShowUserInfoMessage("done")))
        Assert.Equal("Warning: careful", Answer("OK", Sub() DialogWindow.ShowUserExclamationMessage("careful")))
    End Sub

    <Fact> Public Sub HandleExceptionShowsTheMessage()
        Assert.Equal("Error: boom", Answer("OK", Sub() ExceptionManager.HandleException(New Exception("boom"), enumExceptionType.Trivial)))
    End Sub

    <Fact> Public Sub FileIsCreatedAndDeleted()
        Dim f = Path.Combine(dir, "a.txt")
        Assert.Equal(enumWorkState.Complete, FileManager.CheckAndCreateFile(f))
        Assert.True(File.Exists(f))
        Assert.Equal(enumWorkState.Complete, FileManager.CheckAndDeleteFile(f))
        Assert.False(File.Exists(f))
    End Sub

    <Fact> Public Sub ObjectIsSavedAndReadBackInBinary()
        Dim f = Path.Combine(dir, "list.bin")
        Assert.Equal(enumWorkState.Complete, FileManager.SaveToDiskInBinary(New List(Of String) From {"a", "b"}, f))
        Dim back As Object = Nothing
        Assert.Equal(enumWorkState.Complete, FileManager.ReadFromDiskInBinary(back, f))
        Assert.Equal({"a", "b"}, CType(back, List(Of String)).ToArray())
    End Sub

    <Fact> Public Sub FolderIsCreatedAndDeleted()
        Dim d = Path.Combine(dir, "sub")
        Assert.Equal(enumWorkState.Complete, DirectoryManager.CheckAndCreateDirectory(d))
        Assert.True(Directory.Exists(d))
        Assert.Equal(enumWorkState.Complete, DirectoryManager.CheckAndDeleteDirectory(d))
        Assert.False(Directory.Exists(d))
    End Sub

    <Fact> Public Sub FileErrorsShowAMessage()
        Dim r As enumWorkState
        ' The parent folder "missing" does not exist, so creating the file must fail, show an
        ' error, and return Exception.
        Assert.StartsWith("Error: ", Answer("OK", Sub() r = FileManager.CheckAndCreateFile(Path.Combine(dir, "missing", "a.txt"))))
        Assert.Equal(enumWorkState.Exception, r)
        ' A Form instance is expected to fail binary serialization. That case must return
        ' InComplete rather than Exception.
        Assert.StartsWith("Error: ", Answer("OK", Sub() r = FileManager.SaveToDiskInBinary(New Form(), Path.Combine(dir, "form.bin"))))
        Assert.Equal(enumWorkState.InComplete, r)
        Dim bad = Path.Combine(dir, "bad.bin")
        ' Plain text cannot be read back as binary, so the read is expected to report an error and
        ' return Exception.
        File.WriteAllText(bad, "not binary")
        Assert.StartsWith("Error: ", Answer("OK", Sub() r = FileManager.ReadFromDiskInBinary(Nothing, bad)))
        Assert.Equal(enumWorkState.Exception, r)
    End Sub

    <Fact> Public Sub FolderErrorsShowAMessage()
        Dim r As enumWorkState
        File.WriteAllText(Path.Combine(dir, "f"), "")
        ' "f" is a file, so no folder can be created beneath it.
        Assert.StartsWith("Error: ", Answer("OK", Sub() r = DirectoryManager.CheckAndCreateDirectory(Path.Combine(dir, "f", "sub"))))
        Assert.Equal(enumWorkState.Exception, r)
        ' The test folder still contains the file "f", and deleting it through DirectoryManager
        ' must report Exception. Dispose still removes the folder afterwards.
        Assert.StartsWith("Error: ", Answer("OK", Sub() r = DirectoryManager.CheckAndDeleteDirectory(dir)))
        Assert.Equal(enumWorkState.Exception, r)
    End Sub
End Class
