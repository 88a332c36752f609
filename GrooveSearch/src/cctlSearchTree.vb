' A user control that wraps a tree view of search results and exposes it read-only to its host.
' Node double-clicks are re-raised as its own event, and toolbar buttons expand, collapse or
' delete the selected node. Delete acts only on SearchResultNode items, and only after a yes/no
' confirmation.
Imports evdaTix.Framework.CustomMessages

Public Class cctlSearchTree

    Public Event TreeNodeDoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs)

    Public ReadOnly Property SearchResultTree() As System.Windows.Forms.TreeView
        Get
            Return TreeSearchResults
        End Get
    End Property

    Private Sub TreeSearchResults_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeSearchResults.NodeMouseDoubleClick
        ' Forwards the tree's own sender and args unchanged, so handlers receive the TreeView as
        ' sender, not this control.
        RaiseEvent TreeNodeDoubleClick(sender, e)
    End Sub

    Private Sub btnExpand_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExpand.ItemClick
        If Not IsNothing(TreeSearchResults.SelectedNode) Then
            ' ExpandAll opens every descendant of the selected node, not just one level.
            TreeSearchResults.SelectedNode.ExpandAll()
        End If
    End Sub

    Private Sub btnCollapse_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCollapse.ItemClick
        If Not IsNothing(TreeSearchResults.SelectedNode) Then
            ' Passing True also collapses all child nodes, so they stay closed when the parent is
            ' expanded again.
            TreeSearchResults.SelectedNode.Collapse(True)
        End If
    End Sub

    Private Sub btnDelete_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDelete.ItemClick
        If Not IsNothing(TreeSearchResults.SelectedNode) Then
            ' Other node types are ignored without any message.
            If TypeOf (TreeSearchResults.SelectedNode) Is SearchResultNode Then
                Dim strMessage As String = "Are you sure you want to delete?"

                If DialogWindow.ShowYesNoMessage(strMessage) = System.Windows.Forms.DialogResult.Yes Then
                    ' Removing the node also removes its whole subtree from the tree.
                    TreeSearchResults.SelectedNode.Remove()
                    Application.DoEvents()
                End If
            End If
        End If
    End Sub

End Class
