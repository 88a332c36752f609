' Holds the discussion entries from one discussion tool that match a search, as a tree node backed
' by a DataTable. Search walks the tool's entries and stops once the parent form's CancelSearch is
' set. It drops entries outside the created and modified date ranges, then text-matches the rest
' against the criteria. Each match goes through CreateDiscussionEntry, which appends a row,
' refreshes the node caption with the row count and raises FoundEntry. GetNodeData exposes the
' table, and URIField names its URI column so IGrooveOpen consumers can open a row with Identity.
Imports GrooveWebServicesV12Helpers
Imports GrooveWebServicesV12Helpers.Tools
Namespace GrooveObjects
Public Class GrvDiscussion
    Inherits TreeNode
    Implements IGrooveObject
    Implements IGrooveOpen
    ''' <summary>
    ''' Result rows; the columns added in the constructor must match the names CreateDiscussionEntry
    ''' writes and URIField returns.
    ''' </summary>
    Private dtDiscussions As DataTable
    Private _objIdentity As GrooveWebServicesV12Helpers.Identity
    Public Sub New(ByRef objIdentity As GrooveWebServicesV12Helpers.Identity)
        MyBase.New()
        _objIdentity = objIdentity
        ' A fresh GUID gives each node its own key, even when several discussion nodes sit in one
        ' tree.
        Me.Name = System.Guid.NewGuid().ToString()
        Me.Text = "Discussions(0)"
        Me.ImageKey = "Discussion"
        Me.SelectedImageKey = "Discussion"

        ' The column types are fixed here, so Created and Modified must convert to Date when
        ' CreateDiscussionEntry assigns them.
        dtDiscussions = New DataTable()
        dtDiscussions.Columns.Add("Subject", GetType(String))
        dtDiscussions.Columns.Add("Body", GetType(String))
        dtDiscussions.Columns.Add("Created", GetType(Date))
        dtDiscussions.Columns.Add("CreatedBy", GetType(String))
        dtDiscussions.Columns.Add("Modified", GetType(Date))
        dtDiscussions.Columns.Add("ModifiedBy", GetType(String))
        dtDiscussions.Columns.Add("IdentityURL", GetType(String))
        dtDiscussions.Columns.Add("URI", GetType(String))
    End Sub
    ''' <summary>
    ''' Copies the entry into a new row and reports it to FoundEntry listeners along with this node.
    ''' It does not check for duplicates, so calling it twice for one entry gives two rows.
    ''' </summary>
    Public Function CreateDiscussionEntry(ByVal objDiscussion As GrooveWebServicesV12Helpers.Discussion.DiscussionEntry) As evdaTix.Framework.CustomTypes.Enumerations.enumWorkState
        Dim row As DataRow = dtDiscussions.NewRow
        row("Subject") = objDiscussion.Subject
        row("Body") = objDiscussion.Body
        row("Created") = objDiscussion.Created
        row("CreatedBy") = objDiscussion.CreatedBy
        row("Modified") = objDiscussion.Modified
        row("ModifiedBy") = objDiscussion.ModifiedBy
        row("URI") = objDiscussion.URI
        row("IdentityURL") = objDiscussion.IdentityURL
        dtDiscussions.Rows.Add(row)
        ' Example: after the third row the caption reads "Discussion (3)".
        Me.Text = "Discussion (" & dtDiscussions.Rows.Count & ")"
        'Raise Event
        RaiseEvent FoundEntry(New SingleSearchResult(objDiscussion.DiscussionTool.Space.Name, objDiscussion.Subject, "Discussion", objDiscussion.Created, objDiscussion.Modified, objDiscussion.URI, _objIdentity), Me)
        ' Completion is unconditional; any failure surfaces as an exception instead of another
        ' work state.
        Return evdaTix.Framework.CustomTypes.Enumerations.enumWorkState.Complete
    End Function
    ''' <summary>
    ''' Returns the live table, so callers see rows added by later searches.
    ''' </summary>
    Public ReadOnly Property GetNodeData() As Object Implements IGrooveObject.GetNodeData
        Get
            Return dtDiscussions
        End Get
    End Property
    ''' <summary>
    ''' The criteria, date filters and text matching all come from objSearchResultNode. Cancellation
    ''' is read from objParent once per entry.
    ''' </summary>
    Public Function Search(ByVal objDiscussionTool As Discussion.DiscussionTool, ByVal objSearchResultNode As SearchResultNode, ByRef objParent As frmGrooveSearch) As evdaTix.Framework.CustomTypes.Enumerations.enumWorkState

        'Check cancel
        For Each objDiscuss As Discussion.DiscussionEntry In objDiscussionTool.DiscussionEntries
            ' Setting CancelSearch mid-run keeps the rows already added and stops at the next
            ' entry.
            If Not objParent.CancelSearch Then
                With objSearchResultNode
                    'Dates
                    If .SearchCreatedDate(objDiscuss.Created) = False Then Continue For
                    If .SearchModifiedDate(objDiscuss.Modified) = False Then Continue For
                    'Text Search
                    If .SearchText(.GetSearchCriteria.SearchString, objDiscuss.Body) = True Then
                        CreateDiscussionEntry(objDiscuss)
                    ElseIf .SearchText(.GetSearchCriteria.SearchString, objDiscuss.Subject) = True Then
                        CreateDiscussionEntry(objDiscuss)
                    ElseIf .SearchText(.GetSearchCriteria.SearchString, objDiscuss.CreatedBy) = True Then
                        CreateDiscussionEntry(objDiscuss)
                    ElseIf .SearchText(.GetSearchCriteria.SearchString, objDiscuss.ModifiedBy) = True Then
                        CreateDiscussionEntry(objDiscuss)
                    End If
                End With
            Else
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Names the column that holds each row's item URI, used to open the selected entry.
    ''' </summary>
    Public ReadOnly Property URIField() As String Implements IGrooveOpen.URIField
        Get
            Return "URI"
        End Get
    End Property
    Public ReadOnly Property Identity() As GrooveWebServicesV12Helpers.Identity Implements IGrooveOpen.Identity
        Get
            Return _objIdentity
        End Get
    End Property
    ''' <summary>
    ''' The second argument is the node that produced the result.
    ''' </summary>
    Public Event FoundEntry(ByVal objSnglSearchResult As SingleSearchResult, ByRef objIGrooveObject As IGrooveObject)
End Class
End Namespace
