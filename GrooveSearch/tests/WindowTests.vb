Imports GrooveSearch

''' <summary>The account on the splash and in the menu, Delete, toolbar toggles, About box.</summary>
<Collection("Host")>
Public Class WindowTests
    Private ReadOnly fx As HostFixture

    Public Sub New(fixture As HostFixture)
        fx = fixture
    End Sub

    ''' <summary>The search window has loaded its account menu and workspace list.</summary>
    Private Shared Function Loaded(f As frmGrooveSearch) As Boolean
        ' The caption alone is not enough: the window counts as loaded only once the caption has
        ' its prefix, at least one workspace is listed, and both background workers have finished.
        Return f.mnuItemAccount.Caption.StartsWith("Current Account: ") AndAlso f.chkListWorkspaces.Items.Cast(Of Object)().Any() AndAlso
               Not f.BGWorkerLoadAccounts.IsBusy AndAlso Not f.BGWorkerLoadWorkSpace.IsBusy
    End Function

    ''' <summary>
    ''' The saved default account is global settings state, so it is captured first and written back
    ''' in Finally, even when an assertion fails.
    ''' </summary>
    <Fact> Public Sub SplashSelectsTheAccountAndRemembersTheDefault()
        Dim settings = GrooveSearch.My.MySettings.Default
        Dim saved = settings.LastAccountURI
        Dim captions As New List(Of String)
        Dim seen As List(Of String) = Nothing
        Try
            fx.OnUI(Sub()
                        ' No default: the Select Account panel lists both accounts by name.
                        settings.LastAccountURI = ""
                        Dim splash As New frmSplash()
                        splash.Show()
                        HostFixture.WaitUntil(Function() splash.grpSelectAccount.Visible)
                        Assert.Equal({"Alice Archer", "Bob Baker"}, splash.cmbAccount.Properties.Items.Cast(Of Object)().Select(Function(a) a.ToString()).ToArray())
                        ' With nothing picked, Select shows a warning. Answer clicks OK on it and
                        ' returns the message texts it saw, which are checked after the UI block.
                        seen = HostFixture.Answer("OK", Sub() splash.btnSelect.PerformClick())
                        ' Index 1 is the second listed account, Bob Baker, as asserted above.
                        splash.cmbAccount.SelectedItem = splash.cmbAccount.Properties.Items(1)
                        splash.chkDefault.Checked = True
                        ' Clicking Select with Bob picked and Default checked should open the
                        ' search window. The Loaded predicate holds back the caption capture until
                        ' the account and workspaces are in.
                        HostFixture.CloseWhenShown(Of frmGrooveSearch)(Sub() splash.btnSelect.PerformClick(), AddressOf Loaded, Sub(f) captions.Add(f.mnuItemAccount.Caption))
                        ' The splash disposes itself once it has handed over to the search window.
                        Assert.True(splash.IsDisposed)
                        ' The saved default opens the search window at once.
                        splash = New frmSplash()
                        HostFixture.CloseWhenShown(Of frmGrooveSearch)(Sub()
                                                                           splash.Show()
                                                                           ' No click is made this time. The splash is expected
                                                                           ' to open the search window and dispose itself on
                                                                           ' its own, because the default was saved by the
                                                                           ' first pass.
                                                                           HostFixture.WaitUntil(Function() splash.IsDisposed)
                                                                       End Sub, AddressOf Loaded, Sub(f) captions.Add(f.mnuItemAccount.Caption))
                        ' The closed splash lists no more accounts after the default one.
                        Assert.Equal({"Alice Archer"}, splash.cmbAccount.Properties.Items.Cast(Of Object)().Select(Function(a) a.ToString()).ToArray())
                    End Sub)
            Assert.Equal({"Warning: You have to select atleast one account."}, seen)
            ' Both passes must land on Bob: the first by selection, the second by the remembered
            ' default.
            Assert.Equal({"Current Account: Bob Baker", "Current Account: Bob Baker"}, captions)
            ' The default stored in settings is Bob's URI, because Accounts(1) is the second
            ' account.
            Assert.Equal(fx.Accounts(1).AccountInfo.URI, New GrvSrchEnvironment().DefaultAccountURI)
        Finally
            settings.LastAccountURI = saved
            settings.Save()
        End Try
    End Sub

    ''' <summary>Takes Alice's identities out of the host's data (her spaces cannot be read), runs action, puts them back.</summary>
    Private Sub WithoutAliceIdentities(action As Action)
        Dim alice = fx.Host.Data.Root.Element("Account")
        ' ToList takes the identities out of the lazy query before they are detached, so the same
        ' elements can be re-added afterwards.
        Dim identities = alice.Elements("Identity").ToList()
        ' Every edit to the shared XML in this file is made while holding a lock on fx.Host.Data.
        SyncLock fx.Host.Data
            identities.Remove()
        End SyncLock
        Try
            action()
        Finally
            SyncLock fx.Host.Data
                ' AddFirst puts the identities back ahead of Alice's other child elements.
                alice.AddFirst(identities)
            End SyncLock
        End Try
    End Sub

    <Fact> Public Sub SplashExitsWhenTheOnlyAccountCannotBeRead()
        ' Bob is the last Account element. Removing him leaves Alice as the only account, and
        ' WithoutAliceIdentities then makes her unreadable too.
        Dim bob = fx.Host.Data.Root.Elements("Account").Last()
        Dim seen As List(Of String) = Nothing
        SyncLock fx.Host.Data
            bob.Remove()
        End SyncLock
        Try
            WithoutAliceIdentities(Sub() fx.OnUI(Sub()
                                                     Dim splash As New frmSplash()
                                                     seen = HostFixture.Answer("OK", Sub()
                                                                                         splash.Show()
                                                                                         ' The splash is expected to show the error, then
                                                                                         ' dispose itself once OK is clicked. The wait keeps
                                                                                         ' Answer running until then.
                                                                                         HostFixture.WaitUntil(Function() splash.IsDisposed)
                                                                                     End Sub)
                                                 End Sub))
        Finally
            SyncLock fx.Host.Data
                ' Bob goes back at the end, the same place Last() took him from, so later tests
                ' still find him as the second account.
                fx.Host.Data.Root.Add(bob)
            End SyncLock
        End Try
        Assert.Equal({"Error: Error occured accessing groove services. You have single account and couldn't login successfully." & vbCrLf & "Groove Search will now exit."}, seen)
    End Sub

    <Fact> Public Sub WorkspaceListThatCannotBeReadDisablesTheFilter()
        Dim f = fx.SearchForm
        WithoutAliceIdentities(Sub() fx.OnUI(Sub()
                                                 ' Reloading while Alice's identities are gone should
                                                 ' disable the filter group and leave the workspace
                                                 ' list empty.
                                                 f.InitializeSpaceList()
                                                 HostFixture.WaitUntil(Function() Not f.grpGrooveFilterOptions.Enabled)
                                                 Assert.Empty(f.chkListWorkspaces.Items)
                                             End Sub))
        fx.OnUI(Sub()
                    ' After WithoutAliceIdentities has restored the data, a second reload must
                    ' bring back all four of Alice's workspaces and re-enable the filter, leaving
                    ' the form as other tests expect.
                    f.InitializeSpaceList()
                    HostFixture.WaitUntil(Function() f.grpGrooveFilterOptions.Enabled AndAlso f.chkListWorkspaces.Items.Cast(Of Object)().Count() = 4)
                End Sub)
    End Sub

    <Fact> Public Sub AccountMenuSwitchesTheAccountAndReloads()
        Dim f = fx.SearchForm
        Dim workspaces = Function() String.Join(",", f.chkListWorkspaces.Items.Cast(Of Object)())
        ' The account menu is found among the toolbar links as the drop-down whose Tag is the
        ' mnuItemAccount bar item. Its entries are the account names.
        Dim menu = Function() HostFixture.BarLinks(f).OfType(Of ToolStripDropDownItem)().First(Function(i) i.Tag Is f.mnuItemAccount).DropDownItems.Cast(Of ToolStripItem)()
        Dim pick = Sub(name As String)
                       menu().First(Function(i) i.Text = name).PerformClick()
                       Assert.Equal("Current Account: " & name, f.mnuItemAccount.Caption)
                       ' Switching accounts restarts initialization. The wait lasts until
                       ' tmrInitialize has stopped and Loaded holds for the new account.
                       HostFixture.WaitUntil(Function() Not f.tmrInitialize.Enabled AndAlso Loaded(f))
                   End Sub
        fx.OnUI(Sub()
                    Assert.Equal({"Alice Archer", "Bob Baker"}, menu().Select(Function(i) i.Text))
                    Assert.Equal("Project Apollo,Marketing,Budget 2024,Recruiting", workspaces())
                    Try
                        pick("Bob Baker")
                        Assert.Equal("Garden Club,Project Apollo Review", workspaces())
                        ' The current account moves to the top of the menu, so after switching,
                        ' Bob is listed first.
                        Assert.Equal({"Bob Baker", "Alice Archer"}, menu().Select(Function(i) i.Text))
                    Finally
                        ' Switching back in Finally restores Alice and her four workspaces for the
                        ' tests that follow.
                        pick("Alice Archer")
                    End Try
                End Sub)
    End Sub

    <Fact> Public Sub DeleteAsksAndRemovesTheSearch()
        Dim node = fx.Search("seed")
        Dim seen As New List(Of String)
        fx.OnUI(Sub()
                    Dim tree = fx.SearchForm.SearchResults
                    ' Each delete clicks the Delete toolbar button of the results tree, answers
                    ' the dialog with the given button, and adds any message text to seen.
                    Dim delete = Sub(answer As String) seen.AddRange(HostFixture.Answer(answer, Sub() HostFixture.ClickBarItem(tree, tree.btnDelete)))
                    tree.SearchResultTree.SelectedNode = node
                    delete("No")
                    ' Answering No keeps the node attached to the tree.
                    Assert.NotNull(node.TreeView)
                    delete("Yes")
                    ' Answering Yes detaches the node, so its TreeView becomes Nothing.
                    Assert.Null(node.TreeView)
                    ' Other nodes are kept, with no question.
                    tree.SearchResultTree.SelectedNode = tree.SearchResultTree.Nodes(0)
                    ' Node 0 is a different node from the searched one. Deleting it asks nothing
                    ' and leaves exactly one root node.
                    delete("Yes")
                    Assert.Equal(1, tree.SearchResultTree.Nodes.Count)
                End Sub)
        ' Only the two deletes of the searched node asked the question, so exactly two entries are
        ' expected.
        Assert.Equal({"Question: Are you sure you want to delete?", "Question: Are you sure you want to delete?"}, seen)
    End Sub

    <Fact> Public Sub ToolbarTogglesAndAboutBox()
        Dim f = fx.SearchForm
        Dim about As String() = Nothing
        fx.OnUI(Sub()
                    ' Two clicks toggle Advanced Search on and then off. The top panel must be 123
                    ' high while the button is down and 28 when it is up.
                    For i = 1 To 2
                        HostFixture.ClickBarItem(f, f.btnAdvancedSearch)
                        Assert.Equal(If(f.btnAdvancedSearch.Down, 123, 28), f.pnlTop.Height)
                    Next
                    ' Setting Down directly, without a click, is expected to collapse the left
                    ' panel to width 0. The click after it must reopen it at 250.
                    f.btnShowSearchList.Down = False
                    Assert.Equal(0, f.pnlLeft.Width)
                    HostFixture.ClickBarItem(f, f.btnShowSearchList)
                    Assert.True(f.btnShowSearchList.Down)
                    Assert.Equal(250, f.pnlLeft.Width)
                    ' Passing Nothing as the predicate lets the About box be captured as soon as
                    ' it is shown. The call must return True, meaning the box did appear.
                    Assert.True(HostFixture.CloseWhenShown(Of frmAboutUs)(Sub() HostFixture.ClickBarItem(f, f.btnAboutUs), Nothing,
                        Sub(a) about = {a.Text, a.LabelProductName.Text, a.LabelVersion.Text, a.LabelCopyright.Text, a.LabelCompanyName.Text}))
                End Sub)
        ' The box describes the running program; under the test runner (no AppDomain of its own) that is the runner.
        Dim info As New ApplicationServices.AssemblyInfo(Reflection.Assembly.GetEntryAssembly())
        Assert.Equal({"About " & info.Title, info.ProductName, "Version " & info.Version.ToString(), info.Copyright, info.CompanyName}, about)
    End Sub
End Class
