Imports GrooveWebServicesV12Helpers

Namespace GrooveObjects
    ''' <summary>
    ''' Tree node for one workspace. Search hands each of the workspace's tools to the matching Grv*
    ''' tool node (as the Search In options say) and keeps the tool nodes that found something.
    ''' Message attachments are searched by GrvMessage, not here.
    ''' </summary>
    Public Class GrvWorkspace
        Inherits TreeNode

        Public Event FoundEntry(ByVal objSnglSearchResult As SingleSearchResult, ByRef objIGrooveObject As IGrooveObject)
        Public Event SearchOnSingleToolComplete()

        Public Sub New(ByVal objSpace As Space, ByVal objSearchResultNode As SearchResultNode)
            Me.Name = Guid.NewGuid.ToString
            Me.Text = objSpace.Name
            Me.ImageKey = "Workspace"
            Me.SelectedImageKey = "Workspace"
        End Sub

        ''' <summary>
        ''' Returns True when at least one tool node was added. A tool that throws ends the search of
        ''' this workspace; the caller reports it and goes on with the next workspace.
        ''' </summary>
        Public Function Search(ByVal objSearchResultNode As SearchResultNode, ByVal objAccount As GrvAccount, ByVal objSpace As Space, ByRef objParent As frmGrooveSearch) As Boolean
            Dim objCriteria As SearchCriteria = objSearchResultNode.GetSearchCriteria
            Dim objToolNode As TreeNode
            For Each objTool As Object In objSpace.Tools
                objToolNode = Nothing
                If TypeOf objTool Is Files.FilesTool AndAlso objCriteria.ShouldSearchFiles Then
                    Dim objFiles As New GrvFiles(objSpace.Identity)
                    AddHandler objFiles.FoundEntry, AddressOf ToolNode_FoundEntry
                    objFiles.Search(objTool, objSearchResultNode, objParent)
                    If CType(objFiles.GetNodeData, DataTable).Rows.Count <> 0 Then objToolNode = objFiles
                ElseIf TypeOf objTool Is Discussion.DiscussionTool AndAlso objCriteria.ShouldSearchDiscussions Then
                    Dim objDiscussion As New GrvDiscussion(objSpace.Identity)
                    AddHandler objDiscussion.FoundEntry, AddressOf ToolNode_FoundEntry
                    objDiscussion.Search(objTool, objSearchResultNode, objParent)
                    If CType(objDiscussion.GetNodeData, DataTable).Rows.Count <> 0 Then objToolNode = objDiscussion
                ElseIf TypeOf objTool Is Calendar.CalendarTool AndAlso objCriteria.ShouldSearchCalendar Then
                    Dim objCalendar As New GrvCalendar(objSpace.Identity)
                    AddHandler objCalendar.FoundEntry, AddressOf ToolNode_FoundEntry
                    objCalendar.Search(objTool, objSearchResultNode, objParent)
                    If CType(objCalendar.GetNodeData, DataTable).Rows.Count <> 0 Then objToolNode = objCalendar
                ElseIf TypeOf objTool Is Forms2.FormsTool AndAlso (objCriteria.ShouldSearchForms Or objCriteria.ShouldSearchDiscussions) Then
                    ' SearchInForms2 itself decides by the Forms and Discussions options.
                    Dim objForms As New GrvForms(objSpace.Identity)
                    AddHandler objForms.FormEntry, AddressOf ToolNode_FoundEntry
                    objForms.SearchInForms2(objTool, objSearchResultNode, objParent)
                    If objForms.Nodes.Count <> 0 Then objToolNode = objForms
                ElseIf TypeOf objTool Is Forms.FormsTool AndAlso objCriteria.ShouldSearchForms Then
                    Dim objForms As New GrvForms(objSpace.Identity)
                    AddHandler objForms.FormEntry, AddressOf ToolNode_FoundEntry
                    objForms.SearchInForm(objTool, objSearchResultNode, objParent)
                    If objForms.Nodes.Count <> 0 Then objToolNode = objForms
                Else
                    Continue For
                End If
                If Not IsNothing(objToolNode) Then Me.Nodes.Add(objToolNode)
                RaiseEvent SearchOnSingleToolComplete()
            Next
            Return Me.Nodes.Count <> 0
        End Function

        Private Sub ToolNode_FoundEntry(ByVal objSnglSearchResult As SingleSearchResult, ByRef objIGrooveObject As IGrooveObject)
            RaiseEvent FoundEntry(objSnglSearchResult, objIGrooveObject)
        End Sub
    End Class
End Namespace
