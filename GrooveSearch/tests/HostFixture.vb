Imports System.Reflection
Imports System.Threading
Imports GrooveSearch
Imports GrooveWebServicesV12Helpers

''' <summary>
''' Shared by the GrooveSearch tests (collection "Host"): the stand-in host in-process on a free port with
''' its sample data, its accounts, and a shown frmGrooveSearch for the first one, on a UI thread of its own:
''' run what touches forms through OnUI.
''' </summary>
Public Class HostFixture
    Implements IDisposable

    Public ReadOnly Host As Global.GrooveHost.Host
    ''' <summary>
    ''' These are assigned on the UI thread before ready is set, so the test thread reads them only
    ''' after ready.Wait() returns.
    ''' </summary>
    Public Accounts As GrvAccount()
    Public SearchForm As frmGrooveSearch
    Private ReadOnly uiErrors As New List(Of Exception)

    Public Sub New()
        ' The sample file is found next to the test assembly rather than in the working directory,
        ' so the tests run from any folder.
        Host = Global.GrooveHost.Host.Start(Path.Combine(Path.GetDirectoryName(GetType(HostFixture).Assembly.Location), "sample-data.xml"), 0)
        Dim ready As New ManualResetEventSlim()
        Dim startError As Exception = Nothing
        Dim ui As New Thread(Sub()
                                 ' Exceptions that escape UI event handlers or timers are queued
                                 ' here instead of ending the thread; OnUI later reports them to
                                 ' the test that was running.
                                 AddHandler Application.ThreadException, Sub(s, e) AddError(e.Exception)
                                 Try
                                     Accounts = Account.GetAccounts(New Context()).Select(Function(a) New GrvAccount(a)).ToArray()
                                     SearchForm = New frmGrooveSearch(New GrvSrchEnvironment(), Accounts(0))
                                     SearchForm.Show()
                                 Catch ex As Exception
                                     startError = ex
                                 End Try
                                 ' This must come before Application.Run, which blocks for the
                                 ' thread's whole life; otherwise the constructor would wait
                                 ' forever.
                                 ready.Set()
                                 ' When setup failed, no message loop is started, and the thread
                                 ' simply ends.
                                 If startError Is Nothing Then Application.Run()
                             End Sub) With {.IsBackground = True}
        ' WinForms controls need a single-threaded apartment, and the apartment must be set before
        ' Start.
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ready.Wait()
        ' A setup failure is rethrown on the test thread, so the whole collection fails with the
        ' real cause.
        If startError IsNot Nothing Then Throw startError
        ' The workspace list is filled in the background after the form is shown, so tests wait
        ' for items and for the worker to be idle before they begin.
        OnUI(Sub() WaitUntil(Function() SearchForm.chkListWorkspaces.Items.Cast(Of Object)().Any() AndAlso Not SearchForm.BGWorkerLoadAccounts.IsBusy))
    End Sub

    Private Sub AddError(ex As Exception)
        ' The list is locked because the UI thread adds to it while the test thread reads and
        ' clears it in OnUI.
        SyncLock uiErrors
            uiErrors.Add(ex)
        End SyncLock
    End Sub

    ''' <summary>Runs action on the UI thread; rethrows what it or the UI thread's timers threw.</summary>
    Public Sub OnUI(action As Action)
        Dim failure As Exception = Nothing
        ' Invoke blocks until the delegate has run on the UI thread, so failure has been set by
        ' the time the lock below runs.
        SearchForm.Invoke(New Action(Sub()
                                         Try
                                             action()
                                         Catch ex As Exception
                                             failure = ex
                                         End Try
                                     End Sub))
        SyncLock uiErrors
            ' The action's own exception wins. Otherwise the first queued UI error is reported,
            ' and the queue is cleared either way, so an old error never surfaces in a later test.
            If failure Is Nothing AndAlso uiErrors.Count > 0 Then failure = uiErrors(0)
            uiErrors.Clear()
        End SyncLock
        If failure IsNot Nothing Then Throw New Exception("on the UI thread: " & failure.Message, failure)
    End Sub

    ''' <summary>Pumps the UI thread's messages until condition holds (fails after 20 s).</summary>
    Public Shared Sub WaitUntil(condition As Func(Of Boolean))
        Dim sw = Stopwatch.StartNew()
        ' Because this runs on the UI thread, it must pump messages itself with DoEvents; a plain
        ' wait would freeze the very events it waits for.
        While Not condition()
            If sw.ElapsedMilliseconds > 20000 Then Throw New TimeoutException("condition not met")
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Runs action (UI thread), clicking button on each message box shown; returns their "Kind: text".</summary>
    Public Shared Function Answer(button As String, action As Action) As List(Of String)
        Dim seen As New List(Of String)
        ' Message boxes are recognised by their private fields msgbox_text, buttons and
        ' alert_type, read by reflection; forms without msgbox_text are skipped.
        Dim fl = BindingFlags.NonPublic Or BindingFlags.Instance
        WithTimer(Sub()
                      For Each f As Form In Application.OpenForms
                          Dim text = f.GetType().GetField("msgbox_text", fl)
                          If text Is Nothing OrElse Not f.Visible Then Continue For
                          ' The "&" mnemonic marks are removed before comparing, so "&OK" matches
                          ' "OK". When the box has no such button, the tick records nothing and
                          ' leaves the box open.
                          Dim b = CType(f.GetType().GetField("buttons", fl).GetValue(f), Button()).FirstOrDefault(Function(x) x IsNot Nothing AndAlso x.Text.Replace("&", "") = button)
                          If b Is Nothing Then Exit For
                          ' Only one box is answered per 50 ms tick; boxes shown one after another
                          ' are recorded in the order they appeared.
                          seen.Add(f.GetType().GetField("alert_type", fl).GetValue(f).ToString() & ": " & CStr(text.GetValue(f)))
                          b.PerformClick()
                          Exit For
                      Next
                  End Sub, action)
        Return seen
    End Function

    ''' <summary>Runs action (UI thread); closes the first new T form once ready (20 s at most), after inspect.</summary>
    Public Shared Function CloseWhenShown(Of T As Form)(action As Action, Optional ready As Func(Of T, Boolean) = Nothing, Optional inspect As Action(Of T) = Nothing) As Boolean
        Dim found As Boolean = False
        ' Forms that were already open are snapshotted first, so only a window opened by action
        ' can be closed.
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        Dim sw = Stopwatch.StartNew()
        WithTimer(Sub()
                      Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso Not before.Contains(x))
                      ' Until 20 s have passed, a new form whose ready test fails is left open for
                      ' a later tick; after that it is inspected and closed anyway. The found flag
                      ' keeps every later tick from closing a second form.
                      If found OrElse f Is Nothing OrElse (ready IsNot Nothing AndAlso Not ready(f) AndAlso sw.ElapsedMilliseconds < 20000) Then Exit Sub
                      found = True
                      Try
                          If inspect IsNot Nothing Then inspect(f)
                      Finally
                          ' The form is closed even if inspect throws, so a failing check leaves
                          ' no window behind for the next test.
                          f.Close()
                      End Try
                  End Sub, action)
        Return found
    End Function

    Private Shared Sub WithTimer(tick As Action, action As Action)
        ' A WinForms Timer ticks on the UI thread whenever messages are pumped, including inside
        ' the modal loop that a message box or dialog opened by action runs; that is how tick can
        ' act while action is still blocked.
        Dim t As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler t.Tick, Sub() tick()
        t.Start()
        Try
            action()
        Finally
            t.Dispose()
        End Try
    End Sub

    ''' <summary>Every toolbar and menu entry (ToolStripItem, Tag = its bar item) shown in c.</summary>
    Public Shared Function BarLinks(c As Control) As List(Of ToolStripItem)
        Dim links As New List(Of ToolStripItem)
        If TypeOf c Is ToolStrip Then links.AddRange(CType(c, ToolStrip).Items.Cast(Of ToolStripItem)())
        Dim i = 0
        ' The loop indexes instead of using For Each because drop-down children are appended while
        ' it walks, which reaches menus at every depth.
        While i < links.Count
            If TypeOf links(i) Is ToolStripDropDownItem Then links.AddRange(CType(links(i), ToolStripDropDownItem).DropDownItems.Cast(Of ToolStripItem)())
            i += 1
        End While
        For Each child As Control In c.Controls
            links.AddRange(BarLinks(child))
        Next
        Return links
    End Function

    Public Shared Sub ClickBarItem(owner As Control, item As DevExpress.XtraBars.BarItem)
        ' First throws when no shown entry is tagged with item, so a test that clicks a missing
        ' toolbar button fails at this point.
        BarLinks(owner).First(Function(l) l.Tag Is item).PerformClick()
    End Sub

    ''' <summary>Resets the options (all Search In, no filters, Contains), lets setup change them, types text,
    ''' clicks Search and returns the new search node.</summary>
    Public Function Search(text As String, Optional setup As Action(Of frmGrooveSearch) = Nothing) As SearchResultNode
        Dim node As SearchResultNode = Nothing
        OnUI(Sub()
                 Dim f = SearchForm
                 ' Every search starts from the same options, so an option changed by an earlier
                 ' test's setup does not carry over.
                 For Each c In {f.chkFiles, f.chkDiscussions, f.chkForms, f.chkAttachments, f.chkCalendar, f.chkMessages}
                     c.Checked = True
                 Next
                 f.chkWorkspaceList.Checked = False
                 f.chkCreatedDateFilter.Checked = False
                 f.chkModifiedDateFilter.Checked = False
                 f.RadioGrpText.EditValue = "Contains"
                 If setup IsNot Nothing Then setup(f)
                 f.txtSearch.Text = text
                 Dim root = f.SearchResults.SearchResultTree.Nodes(0)
                 Dim before = root.Nodes.Count
                 f.btnSearch.PerformClick()
                 ' The Search button only arms tmrStartSearch; the timer switching itself off
                 ' marks the end of the whole search run.
                 WaitUntil(Function() Not f.tmrStartSearch.Enabled)
                 ' The new node is taken as the root's last child. When no child was added, as
                 ' with empty text, Nothing is returned.
                 If root.Nodes.Count > before Then node = CType(root.Nodes(root.Nodes.Count - 1), SearchResultNode)
             End Sub)
        Return node
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ExitThread ends the message loop started by Application.Run, so the UI thread can
        ' finish; the host is stopped only after the form has closed.
        OnUI(Sub()
                 SearchForm.Close()
                 Application.ExitThread()
             End Sub)
        Host.Stop()
    End Sub
End Class

''' <summary>
''' xUnit gives every class marked Collection("Host") the same HostFixture instance, and it runs
''' those classes one after another, never in parallel, so they take turns with the one form.
''' </summary>
<CollectionDefinition("Host")>
Public Class HostCollection
    Implements ICollectionFixture(Of HostFixture)
End Class
