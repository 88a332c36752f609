Imports GrooveSearch.GrooveObjects
Imports GrooveWebServicesV12Helpers


''' <summary>
''' Shows data from one Groove-related object in a grid, and lets the user open or view the selected
''' row, export the grid or print it. The object's runtime type picks the grid layout, the
''' double-click action and which menu items are shown.
''' </summary>
Public Class frmSearchResults
    Implements ISearchResults

    ''' <summary>
    ''' Typed as Object so that calls such as GetNodeData are late-bound. Every handler tests this
    ''' value's runtime type before acting on it.
    ''' </summary>
    Private objIGroove As Object

    ''' <summary>
    ''' The argument is only read, never reassigned, so passing it ByRef has no effect on the
    ''' caller's variable.
    ''' </summary>
    Public Sub New(ByRef objIGrooveIn As Object)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.objIGroove = objIGrooveIn

        ' Open is offered only for file collections, because only they expose a LaunchURIField
        ' column to launch from.
        If TypeOf objIGroove Is GrvFiles Then
            Me.OpenToolStripMenuItem.Visible = True
        Else
            OpenToolStripMenuItem.Visible = False
        End If

        ' View is offered only for objects implementing IGrooveOpen, which supply the URIField and
        ' Identity that ViewFile needs.
        If TypeOf objIGroove Is IGrooveOpen Then
            Me.ViewToolStripMenuItem.Visible = True
        Else
            Me.ViewToolStripMenuItem.Visible = False
        End If

    End Sub

  
    Private Sub frmSearchResults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Clearing the columns before binding lets the grid build its columns from the new data
        ' source instead of keeping stale ones.
        Me.MainGridView.Columns.Clear()

        ' Search result nodes are tested first, so a node that also implements IGrooveObject still
        ' gets the grouped layout.
        If TypeOf objIGroove Is SearchResultNode Then
            Me.MainGrid.DataSource = objIGroove.GetNodeData

            ' These columns must exist in the data returned by GetNodeData. Grouping on ToolType
            ' at index 0 gathers rows by tool type, and ExpandAllGroups keeps every row visible
            ' rather than showing only collapsed group headers.
            Me.MainGridView.Columns("ToolType").GroupIndex = 0
            Me.MainGridView.Columns("Workspace").Width = 150
            Me.MainGridView.Columns("ItemName").Width = 100
            Me.MainGridView.Columns("ToolType").Width = 100
            Me.MainGridView.ExpandAllGroups()

        ElseIf TypeOf objIGroove Is IGrooveObject Then


            Me.MainGridView.Columns.Clear()
            Me.MainGrid.DataSource = objIGroove.GetNodeData


        End If

    End Sub

    ''' <summary>
    ''' For file collections a double-click launches the first selected row's file for editing. For
    ''' any other object it follows the same path as the View menu item.
    ''' </summary>
    Private Sub MainGridView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainGridView.DoubleClick
        Dim grvView As GrvFiles
        Dim strFileName As String

        If TypeOf objIGroove Is GrvFiles Then
            grvView = objIGroove
            If MainGridView.GetSelectedRows.Count() <> 0 Then
                ' LaunchURIField names the column holding the launch URI. A row with an empty
                ' value is skipped without any message.
                strFileName = CStr(MainGridView.GetRowCellValue(MainGridView.GetSelectedRows(0), grvView.LaunchURIField))
                If strFileName <> "" Then Local.LaunchFile(grvView.Identity, strFileName, "edit", True)
            End If

        Else
            ViewFile()
        End If


    End Sub

    ''' <summary>
    ''' Returns a boxed Boolean. A cancelled dialog leaves FileName empty, so nothing is written and
    ''' False is returned.
    ''' </summary>
    Public Function ExportToExcel() As Object Implements ISearchResults.ExportToExcel
        Dim saveFileDialog As New SaveFileDialog
        saveFileDialog.DefaultExt = "xls"
        saveFileDialog.Filter = "Excel 2000/2003 File(*.xls)|*.xls"
        saveFileDialog.ShowDialog(Me)
        If saveFileDialog.FileName <> "" Then
            MainGrid.ExportToXls(saveFileDialog.FileName)
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Always returns True; the result does not reflect whether printing succeeded.
    ''' </summary>
    Public Function PrintData() As Object Implements ISearchResults.PrintData
        MainGrid.Print()
        Return True

    End Function

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Dim grooveObject As IGrooveOpen
        Dim strURI As String = ""

        ' Requires both IGrooveOpen, which supplies the identity, and GrvFiles, which supplies the
        ' launch column. Any other object makes the click do nothing.
        If TypeOf objIGroove Is IGrooveOpen Then
            grooveObject = objIGroove

            If TypeOf objIGroove Is GrvFiles Then
                Dim grvFile As GrooveObjects.GrvFiles
                grvFile = objIGroove

                If MainGridView.GetSelectedRows.Count <> 0 Then
                    strURI = CStr(MainGridView.GetRowCellValue(MainGridView.GetSelectedRows(0), grvFile.LaunchURIField))
                    If strURI <> "" Then Local.LaunchFile(grooveObject.Identity, strURI, "edit", True)
                End If
            End If
        End If
   

    End Sub

    Private Sub ViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewToolStripMenuItem.Click
        ViewFile()

    End Sub

    ''' <summary>
    ''' Search result rows carry their own ToolType, URI, Identity and Source columns, so each row
    ''' can belong to a different identity. Other IGrooveOpen objects take the column name from
    ''' URIField and use their single Identity.
    ''' </summary>
    Private Sub ViewFile()
        Dim strType As String = ""
        Dim strURI As String = ""
        Dim grooveObject As IGrooveOpen
        Dim iGroovelocal As GrooveWebServicesV12Helpers.GrooveLocalWebService.GrooveLocal

        If TypeOf objIGroove Is SearchResultNode Then
            If MainGridView.GetSelectedRows.Count <> 0 Then

                strType = CStr(MainGridView.GetRowCellValue(MainGridView.GetSelectedRows(0), "ToolType"))
                strURI = CStr(MainGridView.GetRowCellValue(MainGridView.GetSelectedRows(0), "URI"))

                Dim identity As GrooveWebServicesV12Helpers.Identity
                Dim iGrooveObject As IGrooveObject
                identity = MainGridView.GetRowCellValue(MainGridView.GetSelectedRows(0), "Identity")
                iGrooveObject = MainGridView.GetRowCellValue(MainGridView.GetSelectedRows(0), "Source")
                ' Rows without an identity are ignored, since every launch or view call below
                ' needs one.
                If Not IsNothing(identity) Then

                    ' File launch errors are caught here and shown to the user. View errors on the
                    ' other branches are not caught.
                    If strType = "File" Then
                        ' A failed launch is shown to the user with its cause.
                        Try
                            Local.LaunchFile(identity, strURI, "edit", True)
                        Catch ex As Exception
                            evdaTix.Framework.CustomMessages.DialogWindow.ShowUserErrorMessage(ex.Message)
                        End Try
                    ElseIf strType = "Discussion" Or strType = "Forms" Or strType = "IssueTracker" Then

                        ' Forms and discussions open a nested results window of this same class
                        ' for the row's Source object, under the same MDI parent. For example, a
                        ' "Forms" row whose Source is a GrvForm opens a window bound to that form.
                        If TypeOf iGrooveObject Is GrvForm Then
                            Dim grvForm As GrvForm
                            Dim frmSearchNode As frmSearchResults
                            grvForm = iGrooveObject
                            frmSearchNode = New frmSearchResults(grvForm)
                            frmSearchNode.Name = grvForm.Name
                            frmSearchNode.Text = grvForm.Text
                            frmSearchNode.MdiParent = Me.MdiParent
                            frmSearchNode.Show()
                        ElseIf TypeOf iGrooveObject Is GrvDiscussion Then
                            Dim grvDiscussion As GrvDiscussion
                            Dim frmSearchNode As frmSearchResults
                            grvDiscussion = iGrooveObject
                            frmSearchNode = New frmSearchResults(grvDiscussion)
                            frmSearchNode.Name = grvDiscussion.Name
                            frmSearchNode.Text = grvDiscussion.Text
                            frmSearchNode.MdiParent = Me.MdiParent
                            frmSearchNode.Show()
                        End If

                    ElseIf strURI <> "" Then
                        ' When the Groove12 flag is set, the file is viewed through Local.View.
                        ' Otherwise a local web service is first initialized for the identity's
                        ' URL and context, and the view goes through that service.
                        If identity.Account.Context.Groove12 Then
                            Local.View(identity, strURI, True)
                        Else
                            iGroovelocal = Local.CreateInitializedLocalWebService(identity.IdentityURL, strURI, identity.Context)
                            iGroovelocal.View(strURI, True, True)
                        End If

                    End If
                End If
            End If
        ElseIf TypeOf objIGroove Is IGrooveOpen Then
            grooveObject = objIGroove

            If MainGridView.GetSelectedRows.Count <> 0 Then
                strURI = CStr(MainGridView.GetRowCellValue(MainGridView.GetSelectedRows(0), grooveObject.URIField))
                ' An empty URI in the selected row means nothing is viewed.
                If strURI <> "" Then
                    If grooveObject.Identity.Account.Context.Groove12 Then
                        Local.View(grooveObject.Identity, strURI, True)
                    Else
                        Dim grooveLocalService As GrooveWebServicesV12Helpers.GrooveLocalWebService.GrooveLocal
                        grooveLocalService = Local.CreateInitializedLocalWebService(grooveObject.Identity.IdentityURL, strURI, grooveObject.Identity.Context)
                        grooveLocalService.View(strURI, True, True)
                    End If
                End If
            End If
        End If


    End Sub

End Class
