Imports System.Xml.Linq
Imports GrooveSearch

''' <summary>Searches typed into frmGrooveSearch for the sample's first account (Alice Archer).</summary>
<Collection("Host")>
Public Class SearchTests
    Private ReadOnly fx As HostFixture

    Public Sub New(fixture As HostFixture)
        fx = fixture
    End Sub

    Private Shared Function Names(node As SearchResultNode) As String()
        ' This gives the names of all matches, in the order of the node's results list.
        Return CType(node.GetNodeData, List(Of SingleSearchResult)).Select(Function(r) r.ItemName).ToArray()
    End Function

    Private Shared Function Texts(node As TreeNode) As String()
        Return node.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
    End Function

    <Fact> Public Sub SearchFindsMatchesInEveryToolTypeAndInMessages()
        ' Every test below runs through the shared form, so each search adds another node under
        ' the same root.
        Dim node = fx.Search("budget")
        Dim found = CType(node.GetNodeData, List(Of SingleSearchResult))
        Assert.Equal({"Calendar", "Discussion", "File", "Forms", "IssueTracker", "Message"}, found.Select(Function(r) r.ToolType).Distinct().OrderBy(Function(t) t).ToArray())
        Assert.Subset(New HashSet(Of String)(Names(node)), New HashSet(Of String) From {"q1-budget.xls", "Budget sign-off", "Budget overrun", "Issues", "Expenses"})
        Assert.Contains("(in ", node.Text)
        ' Messages, then each workspace with a match (not Recruiting) with its tool nodes.
        Assert.Equal({"Messages (1)", "Project Apollo", "Marketing", "Budget 2024"}, Texts(node))
        Dim apollo = node.Nodes(1)
        Assert.Equal({"Files (2)", "Calendar (1)", "Discussion (1)", "Forms", "Forms"}, Texts(apollo))
        Assert.Equal({"Issue Tracking: Issues(1)", "Discussion: Topics(1)"}, {apollo.Nodes(3).Nodes(0).Text, apollo.Nodes(4).Nodes(0).Text})
        Assert.True(fx.SearchForm.MdiChildren.Any(Function(f) f.Text = node.Text), "the grid of all matches opens")
        ' An attachment's name is searched when the message body does not match.
        node = fx.Search("launch-checklist")
        Assert.Equal({"Messages(0)"}, Texts(node))
        Assert.Equal({"Attachments (1)"}, Texts(node.Nodes(0)))
    End Sub

    <Fact> Public Sub NewSearchGoesUnderTheRootWhenTheTreeIsScrolled()
        Dim first = fx.Search("budget")
        fx.Search("budget")
        Dim tree = fx.SearchForm.SearchResults.SearchResultTree
        fx.OnUI(Sub()
                    ' Scrolling puts an older result at the top, yet the next search must still
                    ' attach to the root node, not to the shown top node.
                    tree.TopNode = first
                    Assert.Same(first, tree.TopNode)
                End Sub)
        Dim node = fx.Search("seed")
        Assert.NotNull(node)
        Assert.Same(tree.Nodes(0), node.Parent)
    End Sub

    <Fact> Public Sub ContainsAndStartsWith()
        ' "udget" is found inside "campaign-budget.xls" because Contains matches anywhere in the
        ' text.
        Assert.Contains("campaign-budget.xls", Names(fx.Search("udget")))
        Assert.Empty(Names(fx.Search("udget", Sub(f) f.RadioGrpText.EditValue = "StartsWith")))
        ' StartsWith ignores case: "BUDGET" finds "budget-2024.xls" but not "campaign-budget.xls".
        ' Marketing gets no node because none of its items start with the term.
        Dim node = fx.Search("BUDGET", Sub(f) f.RadioGrpText.EditValue = "StartsWith")
        Assert.Contains("budget-2024.xls", Names(node))
        Assert.Contains("Budget review meeting moved to Tuesday.", Names(node))
        Assert.DoesNotContain("campaign-budget.xls", Names(node))
        Assert.DoesNotContain("Marketing", Texts(node))
    End Sub

    <Fact> Public Sub WorkspaceFilterSearchesOnlyTheCheckedWorkspaces()
        Dim node = fx.Search("budget", Sub(f)
                                           f.chkWorkspaceList.Checked = True
                                           ' All workspaces are unchecked first, so only Marketing
                                           ' stays checked.
                                           f.chkSelectAllOrNone.Checked = False
                                           For Each item As DevExpress.XtraEditors.Controls.CheckedListBoxItem In f.chkListWorkspaces.Items
                                               If CStr(item.Value) = "Marketing" Then item.CheckState = CheckState.Checked
                                           Next
                                       End Sub)
        Assert.Equal({"Messages (1)", "Marketing"}, Texts(node))
        Assert.Equal({"Budget review meeting moved to Tuesday.", "campaign-budget.xls"}, Names(node))
        ' Checking select-all must tick every workspace again.
        fx.OnUI(Sub() fx.SearchForm.chkSelectAllOrNone.Checked = True)
        Assert.All(fx.SearchForm.chkListWorkspaces.Items.Cast(Of DevExpress.XtraEditors.Controls.CheckedListBoxItem), Sub(item) Assert.Equal(CheckState.Checked, item.CheckState))
    End Sub

    <Fact> Public Sub DateFiltersKeepOnlyItemsInTheirRange()
        ' budget-2024.xls was created 2024-01-15 09:30, q1-budget.xls 2024-01-16 10:00; messages have no dates.
        Dim node = fx.Search("budget", Sub(f)
                                           f.chkCreatedDateFilter.Checked = True
                                           f.dtCreatedFrom.EditValue = #1/14/2024#
                                           ' The To date is an exclusive midnight bound, so
                                           ' q1-budget.xls (Jan 16, 10:00) is dropped while
                                           ' budget-2024.xls (Jan 15) is kept. The message has no
                                           ' date and passes the filter.
                                           f.dtCreatedTo.EditValue = #1/16/2024#
                                       End Sub)
        Assert.Equal({"Budget review meeting moved to Tuesday.", "budget-2024.xls"}, Names(node))
        node = fx.Search("budget", Sub(f)
                                       ' Messages are turned off here, so only q1-budget.xls falls
                                       ' inside the modified range, and Budget 2024 is its only
                                       ' node.
                                       f.chkMessages.Checked = False
                                       f.chkModifiedDateFilter.Checked = True
                                       f.dtModifiedFrom.EditValue = #3/31/2024#
                                       f.dtModifiedTo.EditValue = #4/2/2024#
                                   End Sub)
        Assert.Equal({"q1-budget.xls"}, Names(node))
        Assert.Equal({"Budget 2024"}, Texts(node))
    End Sub

    <Fact> Public Sub TextAndDatesMatchOnTheirEdges()
        ' The criteria are built directly, without the form, so the matching methods can be
        ' checked on their own; the dates of make are ignored when its dates flag is False.
        Dim make = Function(textOption As String, dates As Boolean) New SearchResultNode(New SearchCriteria("x", True, True, True, True, True, True, False, dates, dates,
                                                         textOption, #1/1/2024#, #2/1/2024#, #3/1/2024#, #4/1/2024#, Nothing), fx.Accounts(0))
        Dim contains = make("Contains", True)
        Dim startsWith = make("StartsWith", False)
        ' Contains ignores case ("BUD" is found in "my budget"), but the whole term must appear,
        ' so "budgets" is not found.
        Assert.True(contains.SearchText("BUD", "my budget"))
        Assert.False(contains.SearchText("budgets", "my budget"))
        Assert.True(startsWith.SearchText("bud", "Budget 2024"))
        Assert.False(startsWith.SearchText("bud", "my budget"))
        Assert.False(make("Other", False).SearchText("a", "a"))
        ' Both bounds are exclusive; with the filter off every date matches.
        Assert.Equal({False, True, True, False}, {#1/1/2024#, #1/1/2024 12:01:00 AM#, #1/31/2024 11:59:00 PM#, #2/1/2024#}.Select(Function(d) contains.SearchCreatedDate(d)).ToArray())
        Assert.Equal({False, True, False}, {#3/1/2024#, #3/15/2024#, #4/1/2024#}.Select(Function(d) contains.SearchModifiedDate(d)).ToArray())
        Assert.True(startsWith.SearchCreatedDate(#1/1/1990#) And startsWith.SearchModifiedDate(#1/1/2030#))
    End Sub

    <Fact> Public Sub CancelSearchStopsAtTheNextWorkspace()
        Dim f = fx.SearchForm
        Dim windows = 0
        Dim cancel As EventHandler = Sub(s, e)
                                         ' Cancel is pressed the moment the Project Apollo scan
                                         ' begins, after messages were searched but before any
                                         ' workspace has finished.
                                         If f.lblMessage.Text = "Searching Workspace: Project Apollo" Then f.btnCancelSearch.PerformClick()
                                     End Sub
        fx.OnUI(Sub()
                    windows = f.MdiChildren.Length
                    AddHandler f.lblMessage.TextChanged, cancel
                End Sub)
        Try
            Dim node = fx.Search("budget")
            Assert.DoesNotContain("(in ", node.Text)
            Assert.Equal({"Messages (1)"}, Texts(node))
            ' A cancelled search reports Done and opens no grid window.
            fx.OnUI(Sub() Assert.Equal({"Done", CStr(windows)}, {f.lblMessage.Text, CStr(f.MdiChildren.Length)}))
        Finally
            ' The handler is removed even when an assertion fails, so later searches in this
            ' collection are not cancelled.
            fx.OnUI(Sub() RemoveHandler f.lblMessage.TextChanged, cancel)
        End Try
        ' The next search must run in full again.
        Assert.Contains("(in ", fx.Search("budget").Text)
    End Sub

    <Fact> Public Sub EmptyTextAsksForText()
        Dim node As SearchResultNode = Nothing
        Dim seen As List(Of String) = Nothing
        ' The warning box blocks inside Search, so Answer presses OK on it from the UI timer.
        fx.OnUI(Sub() seen = HostFixture.Answer("OK", Sub() node = fx.Search("")))
        Assert.Equal({"Warning: Please enter text to search"}, seen)
        Assert.Null(node)
    End Sub

    <Fact> Public Sub FailingWorkspaceAndMessagesAreReportedAndSkipped()
        ' A workspace whose Files tool the host cannot read (a bad date); an account URI the messages service does not know.
        Dim data = fx.Host.Data
        Dim broken = XElement.Parse("<Space ID='bad' Name='Broken' Type=''><Tool ID='bad1' Name='Files' Type='Files'><File ID='f' Name='budget' Created='never'/></Tool></Space>")
        Dim account = data.Root.Elements("Account").First()
        Dim uri = account.Attribute("URI").Value
        ' The host's data is locked while it is changed and while it is restored, so the host does
        ' not read half-edited XML.
        SyncLock data
            account.Element("Identity").Add(broken)
            account.SetAttributeValue("URI", uri & "-gone")
        End SyncLock
        Dim node As SearchResultNode = Nothing
        Dim seen As List(Of String) = Nothing
        ' The data is restored before the assertions run, so a failure here cannot break later
        ' tests.
        Try
            fx.OnUI(Sub() seen = HostFixture.Answer("OK", Sub() node = fx.Search("budget")))
        Finally
            SyncLock data
                broken.Remove()
                account.SetAttributeValue("URI", uri)
            End SyncLock
        End Try
        ' Each failure is reported once and the search goes on: the Messages node is missing, and
        ' Broken gets no node, while every other workspace is still listed.
        Assert.Equal({"Error: Services failed to fetch and scan the messages in Groove. Proceeding with the search. ",
                      "Error: System error occured accessing groove workspace:Broken." & vbCrLf & "System will continue searching other workspaces."}, seen)
        Assert.Equal({"Project Apollo", "Marketing", "Budget 2024"}, Texts(node))
    End Sub
End Class
