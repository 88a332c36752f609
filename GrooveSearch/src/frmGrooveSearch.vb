' Main search window: the user picks a current account, chooses workspaces and content filters,
' and starts searches whose results appear as nodes in a tree, opening as tabbed child forms.
' Initialization is deferred through tmrInitialize, which rebuilds the account menu, the workspace
' checklist and the result tree; switching accounts raises AccountChanged and repeats this.
' Accounts and workspaces load on BackgroundWorkers, and their RunWorkerCompleted handlers fill
' the UI controls. Searches start through tmrStartSearch, and the latest SearchResultNode reports
' progress, results and completion back through events. A cancel flag is cleared when a search
' starts, set by the cancel button and exposed through CancelSearch.
Imports GrooveWebServicesV12Helpers
Imports evdaTix.Framework.CustomMessages
Public Class frmGrooveSearch
    Public Sub New(ByRef objGrvSearchEnvIn As GrvSrchEnvironment, ByRef objGrvAccountIn As GrvAccount)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The shared list starts empty here; InitializeAccountsList clears it again and hands it
        ' to the account loader to fill.
        objGrvAccounts = New List(Of GrvAccount)
        objGrvSearchEnv = objGrvSearchEnvIn
        objGrvAccount = objGrvAccountIn
    End Sub
    Private objGrvSearchEnv As GrvSrchEnvironment
    Private objGrvAccounts As List(Of GrvAccount)
    Private objGrvAccount As GrvAccount
    ''' <summary>
    ''' Declared WithEvents, so assigning a new node for each search detaches the handlers from the
    ''' previous one. Only the latest search's progress and completion events update the form.
    ''' </summary>
    Private WithEvents objSearchNode As SearchResultNode
    Public Event AccountChanged()
    Private _boolCancelSearch As Boolean = False
    Private _boolReloadSpaces As Boolean = False

    ''' <summary>
    ''' Re-enabling the init timer rebuilds the menu, the workspace list and the tree for the new
    ''' account. The tree rebuild removes earlier search results.
    ''' </summary>
    Private Sub frmGrooveSearch_AccountChanged() Handles Me.AccountChanged
        tmrInitialize.Enabled = True
    End Sub
    Private Sub frmGrooveSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        MsgBox(e.KeyCode)
    End Sub

#Region "Form Load & Init"

    Private Sub frmGrooveSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Initialization runs from the timer rather than inline, so the form finishes loading and
        ' can be shown before the account and workspace loads begin.
        tmrInitialize.Enabled = True
    End Sub

    Private Sub tmrInitialize_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrInitialize.Tick
        'perform all initialization functions here
        tmrInitialize.Enabled = False
        InitializeAccountsList()
        InitializeSpaceList()
        InitializeSearchTree()
        Application.DoEvents()
    End Sub

    Public Sub InitializeSpaceList()
        ' RunWorkerAsync throws if the worker is still busy, so a reload requested during a load
        ' runs when that load completes.
        If Not BGWorkerLoadWorkSpace.IsBusy Then
            BGWorkerLoadWorkSpace.RunWorkerAsync()
        Else
            _boolReloadSpaces = True
        End If

    End Sub

    Private Sub BGWorkerLoadWorkSpace_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWorkerLoadWorkSpace.DoWork
        Dim objSpaces As New List(Of Space)
        ' Runs on the worker thread and reads objGrvAccount at that moment. Spaces from every
        ' identity of the current account are flattened into one list, so a space reachable
        ' through two identities appears twice.
        For Each objIdentity As Identity In objGrvAccount.AccountInfo.Identities
            For Each objSpace As Space In objIdentity.StandardSpaces
                objSpaces.Add(objSpace)
            Next
        Next
        e.Result = objSpaces
    End Sub

    Private Sub BGWorkerLoadWorkSpace_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWorkerLoadWorkSpace.RunWorkerCompleted
        ' A load overtaken by a reload is dropped, and the reload starts.
        If _boolReloadSpaces Then
            _boolReloadSpaces = False
            InitializeSpaceList()
            Exit Sub
        End If
        ' The list is cleared even when the load failed or no result came back. The workspace
        ' filter group is then disabled.
        chkListWorkspaces.Items.Clear()
        If IsNothing(e.Error) AndAlso Not IsNothing(e.Result) Then
            For Each objSpace As Space In e.Result
                ' Items are checked by default and carry only the space name. The full Space list
                ' goes into Tag, so the search can map checked names back to Space objects.
                chkListWorkspaces.Items.Add(objSpace.Name, CheckState.Checked, True)
            Next
            chkListWorkspaces.Tag = e.Result
            grpGrooveFilterOptions.Enabled = True
        Else
            grpGrooveFilterOptions.Enabled = False
        End If
    End Sub

    Private Sub InitializeAccountsList()
        ' The current account is always the first menu entry. The other accounts are added when
        ' the background load finishes.
        mnuItemAccount.ItemLinks.Clear()
        objGrvAccounts.Clear()
        AddAccountToItem(objGrvAccount)
        mnuItemAccount.Caption = "Current Account: " & objGrvAccount.AccountInfo.Name
        ' If a load is already running, no new one starts here.
        If Not BGWorkerLoadAccounts.IsBusy Then
            ' The shared list itself is the worker argument, so DoWork fills the same list that
            ' the completed handler reads.
            BGWorkerLoadAccounts.RunWorkerAsync(objGrvAccounts)
        End If
    End Sub
    Private Sub BGWorkerLoadAccounts_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWorkerLoadAccounts.DoWork
        Dim objGrvCont As New Context
        For Each objAcct As Account In Account.GetAccounts(objGrvCont)
            ' A new Context is created for the enumeration, and every account found is wrapped and
            ' appended on the worker thread.
            e.Argument.Add(New GrvAccount(objAcct))
        Next
    End Sub

    Private Sub BGWorkerLoadAccounts_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWorkerLoadAccounts.RunWorkerCompleted
        ' With exactly one account found, it is taken to be the current one and nothing is added.
        ' Otherwise every account whose URI differs from the current one gets a menu item. For
        ' example, three accounts including the current one add two items.
        If objGrvAccounts.Count <> 1 Then
            For Each objAcct As GrvAccount In objGrvAccounts
                If objAcct.AccountInfo.URI <> objGrvAccount.AccountInfo.URI Then
                    AddAccountToItem(objAcct)
                End If
            Next
        End If
    End Sub

    Private Sub AddAccountToItem(ByRef objGrvAccountIn As GrvAccount)
        Dim mnuItem As New DevExpress.XtraBars.BarButtonItem
        mnuItem.Name = objGrvAccountIn.AccountInfo.URI
        mnuItem.Caption = objGrvAccountIn.AccountInfo.Name
        AddHandler mnuItem.ItemClick, AddressOf mnuItemAccount_ItemClick
        ' The click handler reads the account back from Tag.
        mnuItem.Tag = objGrvAccountIn
        mnuItemAccount.AddItem(mnuItem)
    End Sub

    Private Sub mnuItemAccount_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Dim objGrvAcct As GrvAccount = e.Item.Tag
        If Not IsNothing(objGrvAcct) Then
            ' Clicking the current account does nothing. Another account becomes current only if
            ' its login probe succeeds; otherwise the current account stays as it was.
            If objGrvAcct.AccountInfo.URI <> objGrvAccount.AccountInfo.URI Then
                If Me.CheckAccountLoginSuccess(objGrvAcct.AccountInfo) Then
                    objGrvAccount = objGrvAcct
                    mnuItemAccount.Caption = "Current Account: " & e.Item.Caption
                    RaiseEvent AccountChanged()
                Else
                    DialogWindow.ShowUserExclamationMessage("Selected Account cannot be loaded. Switching back to last selected account.")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reading the first identity's StandardSpaces count serves as the probe. An account with no
    ''' identities fails, and any exception raised while reading also returns False.
    ''' </summary>
    Private Function CheckAccountLoginSuccess(ByRef objAccountToCheck As Account) As Boolean
        Try
            Dim intIdentityCount As Integer = objAccountToCheck.Identities.Count
            Dim intWorkspaceCount As Integer
            If intIdentityCount <> 0 Then
                intWorkspaceCount = objAccountToCheck.Identities(0).StandardSpaces.Count
            Else
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub btnAdvancedSearch_DownChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAdvancedSearch.DownChanged
        If btnAdvancedSearch.Down Then
            pnlTop.Height = 123
        Else
            pnlTop.Height = 28
        End If
    End Sub

#End Region

#Region "Search Code"

    Private Sub InitializeSearchTree()
        ' Nodes(0) is always this root node; every search node is added beneath it.
        SearchResults.SearchResultTree.Nodes.Clear()
        Dim objRootNode As New TreeNode
        objRootNode.Text = "Groove Search"
        objRootNode.SelectedImageKey = "RootNode"
        objRootNode.ImageKey = "RootNode"
        SearchResults.SearchResultTree.Nodes.Add(objRootNode)
    End Sub

    Private Sub tmrStartSearch_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStartSearch.Tick
        ' Disabled first, so a search started from Enter or the button runs once, after the key or
        ' click handler has returned.
        tmrStartSearch.Enabled = False
        Dim objSearchCriteria As SearchCriteria
        Dim objSelectedSpaces As List(Of Space)
        Dim objAvailableSpaces As List(Of Space)
        If txtSearch.Text = "" Then
            DialogWindow.ShowUserExclamationMessage("Please enter text to search")
            Exit Sub
        End If
        ' When the workspace filter is off, Nothing is passed as the space list.
        objSelectedSpaces = Nothing
        objAvailableSpaces = Nothing
        If chkWorkspaceList.Checked Then
            objSelectedSpaces = New List(Of Space)
            objAvailableSpaces = chkListWorkspaces.Tag
            For Each objItem As Object In chkListWorkspaces.CheckedItems
                ' Checked names are matched against the Space list stored in Tag, stopping at the
                ' first match. If two spaces share a name, only the first is selected for that
                ' checked item.
                For Each objSpace As Space In objAvailableSpaces
                    If objSpace.Name = objItem.Value Then
                        objSelectedSpaces.Add(objSpace)
                        Exit For
                    End If
                Next
            Next
        End If

        objSearchCriteria = New SearchCriteria(txtSearch.Text, chkFiles.Checked, chkDiscussions.Checked, chkForms.Checked, chkAttachments.Checked, chkCalendar.Checked, chkMessages.Checked, _
          chkWorkspaceList.Checked, chkCreatedDateFilter.Checked, chkModifiedDateFilter.Checked, RadioGrpText.Text, dtCreatedFrom.DateTime, dtCreatedTo.DateTime, dtModifiedFrom.DateTime, dtModifiedTo.DateTime, objSelectedSpaces)
        objSearchNode = New SearchResultNode(objSearchCriteria, objGrvAccount)
        ' Each search appends a new child under the root, so earlier searches stay in the tree.
        SearchResults.SearchResultTree.Nodes(0).Nodes.Add(objSearchNode)
        objSearchNode.StartSearch(Me)
        Application.DoEvents()
        objSearchNode.ExpandAll()
        ' On the first search the root node is expanded too, so the new node is visible.
        If objSearchNode.Parent.Nodes.Count = 1 Then
            objSearchNode.Parent.ExpandAll()
        End If

    End Sub


    Private Sub SearchResults_NodeMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles SearchResults.TreeNodeDoubleClick
        ' Result forms are named after their node, so double-clicking a node whose form is already
        ' open focuses that tab instead of opening a second one. Only nodes implementing
        ' IGrooveObject open a form.
        If Not FocusFormIfOpen(e.Node.Name) Then
            If TypeOf e.Node Is IGrooveObject Then
                Dim objSearchResults As New frmSearchResults(e.Node)
                objSearchResults.Name = e.Node.Name
                objSearchResults.Text = e.Node.Text
                objSearchResults.MdiParent = Me
                objSearchResults.Show()
            End If
        End If
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        tmrStartSearch.Enabled = True
    End Sub

    Private Function FocusFormIfOpen(ByRef FormName As String) As Boolean
        For Each objTab As DevExpress.XtraTabbedMdi.XtraMdiTabPage In Me.TabMdiMgr.Pages
            ' Matching is by child form Name, which the double-click handler sets to the node's
            ' Name.
            If objTab.MdiChild.Name = FormName Then
                objTab.MdiChild.Focus()
                Return True
            End If
        Next
        Return False
    End Function

#End Region

#Region "ToolStrip Actions"

    Private Sub btnShowSearchList_DownChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowSearchList.DownChanged
        If btnShowSearchList.Down Then
            btnShowSearchList.Glyph = My.Resources.Resources.HideList
            ' The glyph always shows the action the next click performs: hide while the list is
            ' shown, show while it is hidden.
            pnlLeft.Width = 250
        Else
            btnShowSearchList.Glyph = My.Resources.Resources.ShowList
            pnlLeft.Width = 0
        End If
    End Sub


    Private Sub btnPrint_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPrint.ItemClick
        ' Printing and exporting act on the selected tab only, and only when its form implements
        ' ISearchResults; otherwise the click does nothing.
        If Not IsNothing(Me.TabMdiMgr.SelectedPage) Then
            If TypeOf Me.TabMdiMgr.SelectedPage.MdiChild Is ISearchResults Then
                Dim objISearchResultsForm As ISearchResults = Me.TabMdiMgr.SelectedPage.MdiChild
                objISearchResultsForm.PrintData()
            End If
        End If
    End Sub

    Private Sub btnExportToExcel_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExportToExcel.ItemClick
        If Not IsNothing(Me.TabMdiMgr.SelectedPage) Then
            If TypeOf Me.TabMdiMgr.SelectedPage.MdiChild Is ISearchResults Then
                Dim objISearchResultsForm As ISearchResults = Me.TabMdiMgr.SelectedPage.MdiChild
                objISearchResultsForm.ExportToExcel()
            End If
        End If
    End Sub


#End Region

#Region "Search Events"

    Private Sub objSearchNode_FoundResults() Handles objSearchNode.FoundResults
        ' Expanding again after each batch keeps newly added result nodes visible.
        objSearchNode.ExpandAll()
        If objSearchNode.Parent.Nodes.Count = 1 Then
            objSearchNode.Parent.ExpandAll()
        End If
    End Sub

    Private Sub objSearchNode_SearchEnds() Handles objSearchNode.SearchEnds
        ' Restores the input panel that SearchStarts disabled and shows the bar at 100 with
        ' "Done".
        pnlSearchProgress.Visible = False
        pnlTop.Enabled = True
        PrgStatus.EditValue = 100
        lblMessage.Text = "Done"
        PrgStatus.Visible = True
        Application.DoEvents()
    End Sub

    Private Sub objSearchNode_SearchProgress(ByVal strMessage As String, ByVal iProgress As Integer) Handles objSearchNode.SearchProgress
        PrgStatus.EditValue = iProgress
        lblMessage.Text = strMessage
        ' DoEvents lets the progress bar and label repaint while the search is still running.
        Application.DoEvents()
    End Sub

    Private Sub objSearchNode_SearchStarts() Handles objSearchNode.SearchStarts
        ' The input panel stays disabled until SearchEnds, so no second search can be started
        ' through it meanwhile.
        pnlTop.Enabled = False
        pnlSearchProgress.Visible = True
        PrgStatus.EditValue = 0
        lblMessage.Text = "Initiating Search"
        PrgStatus.Visible = True
        ' Each search starts uncancelled, so a cancel from a previous search does not carry over.
        _boolCancelSearch = False
        Application.DoEvents()
    End Sub

#End Region

#Region "Search Options"

    Private Sub btnAboutUs_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAboutUs.ItemClick
        Dim objAboutUs As New frmAboutUs
        objAboutUs.ShowDialog(Me)
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            tmrStartSearch.Enabled = True
        End If
    End Sub

    Private Sub chkSelectAllOrNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAllOrNone.CheckedChanged
        ' Sets every workspace item to the chosen state, then the caption names the opposite
        ' action for the next toggle.
        If chkSelectAllOrNone.Checked Then
            For Each objItem As DevExpress.XtraEditors.Controls.CheckedListBoxItem In chkListWorkspaces.Items
                objItem.CheckState = CheckState.Checked
            Next
            chkSelectAllOrNone.Text = "Select none"
        Else
            For Each objItem As DevExpress.XtraEditors.Controls.CheckedListBoxItem In chkListWorkspaces.Items
                objItem.CheckState = CheckState.Unchecked
            Next
            chkSelectAllOrNone.Text = "Select all"
        End If
    End Sub

    Private Sub btnCancelSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelSearch.Click
        ' Only sets the flag, which is exposed through CancelSearch and reset when the next search
        ' starts.
        _boolCancelSearch = True
    End Sub

    Public ReadOnly Property CancelSearch()
        Get
            Return _boolCancelSearch
        End Get
    End Property

#End Region

End Class
