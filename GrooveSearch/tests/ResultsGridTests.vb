Imports System.Drawing
Imports System.Reflection
Imports GrooveSearch
Imports GrooveSearch.GrooveObjects
Imports NPOI.HSSF.UserModel

''' <summary>
''' The results grids that a search and the results tree open in frmGrooveSearch, and what
''' the user does from them (View in Groove, Open file, Print, Export to Excel), against the stand-in host.
''' </summary>
<Collection("Host")>
Public Class ResultsGridTests
    ''' <summary>
    ''' In the sample data this term matches items in every tool type and in messages, so each grid
    ''' below has rows to work with.
    ''' </summary>
    Private Const Term As String = "budget"
    Private ReadOnly fx As HostFixture

    Public Sub New(fixture As HostFixture)
        fx = fixture
    End Sub

    ''' <summary>The grid window that the program opened for node.</summary>
    Private Function GridOf(node As TreeNode) As frmSearchResults
        ' A grid window carries its node's Name and Text. Last picks the newest window when the
        ' same node has been opened more than once.
        Return fx.SearchForm.MdiChildren.OfType(Of frmSearchResults)().Last(Function(f) f.Name = node.Name AndAlso f.Text = node.Text)
    End Function

    ''' <summary>Double-clicks node in the results tree, as the user opens its grid.</summary>
    Private Function OpenFromTree(node As TreeNode) As frmSearchResults
        ' The protected TreeView handler is called through reflection with a two-click left-button
        ' event, which fires the same NodeMouseDoubleClick handler a real double-click would.
        GetType(TreeView).GetMethod("OnNodeMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(fx.SearchForm.SearchResults.SearchResultTree, {New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 2, 0, 0)})
        Return GridOf(node)
    End Function

    ''' <summary>
    ''' This walks depth-first: each node is listed before its children, and the root itself is left
    ''' out.
    ''' </summary>
    Private Shared Function Nodes(Of T)(root As TreeNode) As List(Of T)
        Dim found As New List(Of T)
        For Each n As TreeNode In root.Nodes
            If TypeOf n Is T Then found.Add(CType(CObj(n), T))
            found.AddRange(Nodes(Of T)(n))
        Next
        Return found
    End Function

    Private Shared Function Table(f As frmSearchResults) As DataGridView
        ' The grid control's first child is assumed to be the DataGridView that holds the rows.
        Return CType(f.MainGrid.Controls(0), DataGridView)
    End Function

    ''' <summary>Clicks the first shown data row whose field shows value; returns its index.</summary>
    Private Shared Function ClickRow(f As frmSearchResults, field As String, value As String) As Integer
        Dim t = Table(f)
        ' Group header rows carry a Tag and are skipped, and so are hidden rows. Setting
        ' CurrentCell selects the row in the same way a click would, and First throws when no row
        ' matches.
        Dim row = t.Rows.Cast(Of DataGridViewRow)().First(Function(r) r.Visible AndAlso r.Tag Is Nothing AndAlso CStr(r.Cells(field).Value) = value)
        t.CurrentCell = row.Cells(0)
        Return row.Index
    End Function

    Private Shared Sub DoubleClickRow(f As frmSearchResults, index As Integer)
        GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(Table(f), {New DataGridViewCellEventArgs(0, index)})
    End Sub

    ''' <summary>True when the host logged operation with uri since the log had since entries.</summary>
    Private Function Logged(since As Integer, operation As String, uri As String) As Boolean
        ' Skip(since) limits the check to log entries written after the snapshot. An entry must
        ' begin with the operation name and a space, and contain uri somewhere.
        Return fx.Host.Log.Skip(since).Any(Function(l) l.StartsWith(operation & " ") AndAlso l.Contains(uri))
    End Function

    ''' <summary>Clicks a toolbar button of the search window with grid's tab selected.</summary>
    Private Sub ClickToolbar(grid As frmSearchResults, button As DevExpress.XtraBars.BarButtonItem)
        ' The toolbar acts on the selected MDI tab. DoEvents lets the tab manager follow the
        ' activation, and the assertion catches a wrong tab before the click.
        grid.Activate()
        Application.DoEvents()
        Assert.Same(grid, fx.SearchForm.TabMdiMgr.SelectedPage.MdiChild)
        HostFixture.ClickBarItem(fx.SearchForm, button)
    End Sub

    <Fact>
    Public Sub SearchGridIsGroupedByToolType()
        Dim node = fx.Search(Term)
        fx.OnUI(Sub()
                    Dim t = Table(GridOf(node))
                    Dim results = CType(node.GetNodeData, List(Of SingleSearchResult))
                    Dim runs As New List(Of String)
                    For Each r As DataGridViewRow In t.Rows
                        If r.Tag IsNot Nothing Then Continue For
                        Dim type = CStr(r.Cells("ToolType").Value)
                        If runs.Count = 0 OrElse runs.Last() <> type Then
                            runs.Add(type)
                            ' The row just before the first row of each run must be its header
                            ' row.
                            Assert.Contains(type, CStr(t.Rows(r.Index - 1).Tag))   ' its group's header row
                            Assert.True(r.Visible)
                        End If
                    Next
                    Assert.True(runs.Count >= 4)
                    ' When no tool type repeats among the runs, each type's rows form one
                    ' contiguous block.
                    Assert.Equal(runs.Count, runs.Distinct().Count())          ' each tool type's rows together
                    ' The grid holds one header row per group plus one row per result; for
                    ' example, 20 results in 5 groups make 25 rows.
                    Assert.Equal(results.Count + runs.Count, t.Rows.Count)
                End Sub)
    End Sub

    <Fact>
    Public Sub ViewAndOpenFromFilesGridReachHost()
        Dim node = fx.Search(Term)
        fx.OnUI(Sub()
                    Dim files = Nodes(Of GrvFiles)(node).First()
                    Dim f = OpenFromTree(files)
                    Dim row = CType(files.GetNodeData, DataTable).Rows(0)
                    ' The log length is snapshotted here, so only calls made by the clicks below
                    ' count.
                    Dim n = fx.Host.Log.Length
                    Dim index = ClickRow(f, "URI", CStr(row("URI")))
                    f.ViewToolStripMenuItem.PerformClick()
                    f.OpenToolStripMenuItem.PerformClick()
                    Assert.True(Logged(n, "View", CStr(row("URI"))))
                    ' Open launches the file through its LaunchURI, while View uses the item's
                    ' URI.
                    Assert.True(Logged(n, "LaunchFile", CStr(row("LaunchURI"))))
                    n = fx.Host.Log.Length
                    DoubleClickRow(f, index)
                    Assert.True(Logged(n, "LaunchFile", CStr(row("LaunchURI"))))
                End Sub)
    End Sub

    <Fact>
    Public Sub ViewFromCalendarGridReachesHost()
        Dim node = fx.Search(Term)
        fx.OnUI(Sub()
                    Dim calendar = Nodes(Of GrvCalendar)(node).First()
                    Dim f = OpenFromTree(calendar)
                    ' Calendar entries have no file to launch, so the grid hides Open altogether.
                    Assert.False(f.OpenToolStripMenuItem.Available)
                    Dim uri = CStr(CType(calendar.GetNodeData, DataTable).Rows(0)("URI"))
                    Dim n = fx.Host.Log.Length
                    DoubleClickRow(f, ClickRow(f, "URI", uri))
                    Assert.True(Logged(n, "View", uri))
                End Sub)
    End Sub

    <Fact>
    Public Sub ViewAndOpenFromSearchGridReachHost()
        Dim node = fx.Search(Term)
        fx.OnUI(Sub()
                    Dim f = GridOf(node)
                    Dim results = CType(node.GetNodeData, List(Of SingleSearchResult))
                    Dim file = results.First(Function(r) r.ToolType = "File")
                    Dim entry = results.First(Function(r) r.ToolType = "Calendar")
                    Dim n = fx.Host.Log.Length
                    ' In the grid of all matches, a double-click on a file row launches the file,
                    ' while a double-click on a calendar row opens it in the client.
                    DoubleClickRow(f, ClickRow(f, "URI", file.URI))
                    DoubleClickRow(f, ClickRow(f, "URI", entry.URI))
                    Assert.True(Logged(n, "LaunchFile", file.URI))
                    Assert.True(Logged(n, "View", entry.URI))
                End Sub)
    End Sub

    <Theory>
    <InlineData("Forms")>
    <InlineData("IssueTracker")>
    <InlineData("Discussion")>
    Public Sub FormsIssueTrackerAndDiscussionMatchesOpenTheirGrid(toolType As String)
        Dim node = fx.Search(Term)
        fx.OnUI(Sub()
                    Dim f = GridOf(node)
                    Dim match = CType(node.GetNodeData, List(Of SingleSearchResult)).First(Function(r) r.ToolType = toolType)
                    ' For these tool types, Source is the tool's tree node, and a double-click
                    ' opens that node's own grid as a new MDI child.
                    Dim source = CType(CObj(match.Source), TreeNode)
                    Dim before = fx.SearchForm.MdiChildren.Length
                    DoubleClickRow(f, ClickRow(f, "ItemName", match.ItemName))
                    Assert.Equal(before + 1, fx.SearchForm.MdiChildren.Length)
                    Dim opened = GridOf(source)
                    ' The new grid must be bound to the very object that the source node returns,
                    ' not to a copy.
                    Assert.Same(match.Source.GetNodeData, opened.MainGrid.DataSource)
                    Assert.True(opened.ViewToolStripMenuItem.Available)
                End Sub)
    End Sub

    <Fact>
    Public Sub ExportToExcelWritesTheGridRows()
        Dim node = fx.Search(Term)
        ' A unique name in the temp folder keeps runs from reading each other's files.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "grid-" & Guid.NewGuid().ToString("N") & ".xls")
        fx.OnUI(Sub()
                    Dim save As New Timer With {.Interval = 50}
                    ' The Save As dialog blocks inside ClickToolbar, so a UI timer fills in the
                    ' path and presses Save from within the dialog's modal loop.
                    AddHandler save.Tick, Sub()
                                              Dim d = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Text = "Save As" AndAlso x.Visible)
                                              If d Is Nothing Then Return
                                              save.Stop()
                                              d.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                                              d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                          End Sub
                    save.Start()
                    ClickToolbar(GridOf(node), fx.SearchForm.btnExportToExcel)
                    save.Dispose()
                End Sub)
        Dim results = CType(node.GetNodeData, List(Of SingleSearchResult))
        Using stream = File.OpenRead(path)
            Dim sheet = New HSSFWorkbook(stream).GetSheetAt(0)
            Dim head = sheet.GetRow(0)
            ' The ItemName column is found by its header text in row 0 rather than by a fixed
            ' position.
            Dim col = Enumerable.Range(0, head.LastCellNum).First(Function(c) head.GetCell(c).StringCellValue = "ItemName")
            Dim names = Enumerable.Range(1, sheet.LastRowNum).Select(Function(r) sheet.GetRow(r).GetCell(col).StringCellValue)
            ' The names are compared as sorted lists. Data rows 1..LastRowNum must match the
            ' results one for one, so group header rows are not part of the export.
            Assert.Equal(results.Select(Function(r) r.ItemName).OrderBy(Function(s) s), names.OrderBy(Function(s) s))
        End Using
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub PrintLeavesThePagesAsPngFiles()
        Dim node = fx.Search(Term)
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "GrooveSearch Printouts")
        ' Pages left over from earlier runs are snapshotted, so only this print's files are
        ' checked and deleted.
        Dim before = If(Directory.Exists(folder), Directory.GetFiles(folder, "*.png"), New String() {})
        fx.OnUI(Sub() ClickToolbar(GridOf(node), fx.SearchForm.btnPrint))
        Dim pages = Directory.GetFiles(folder, "*.png").Except(before).OrderBy(Function(p) p).ToList()
        Assert.NotEmpty(pages)
        For Each page In pages
            Using image As New Bitmap(page)
                ' Every printed page image is 1100 pixels high.
                Assert.Equal(1100, image.Height)
            End Using
            File.Delete(page)
        Next
    End Sub
End Class
