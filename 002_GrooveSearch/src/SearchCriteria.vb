''' <summary>
''' What one search looks for: the text and how it matches ("Contains" or "StartsWith"), where to
''' look, and the optional workspace and date filters.
''' </summary>
Public Class SearchCriteria
    Public ReadOnly Property SearchString As String
    Public ReadOnly Property ShouldSearchFiles As Boolean
    Public ReadOnly Property ShouldSearchDiscussions As Boolean
    Public ReadOnly Property ShouldSearchForms As Boolean
    Public ReadOnly Property ShouldSearchAttachments As Boolean
    Public ReadOnly Property ShouldSearchCalendar As Boolean
    Public ReadOnly Property ShouldSearchMessages As Boolean
    Public ReadOnly Property ShouldSearchByWorkspace As Boolean
    Public ReadOnly Property ShouldSearchByCreateDate As Boolean
    Public ReadOnly Property ShouldSearchByModifiedDate As Boolean
    Public ReadOnly Property CriteriaForTextOptions As String
    Public ReadOnly Property CriteriaForCreatedFromDate As Date
    Public ReadOnly Property CriteriaForCreatedToDate As Date
    Public ReadOnly Property CriteriaForModifiedFromDate As Date
    Public ReadOnly Property CriteriaForModifiedToDate As Date
    ''' <summary>
    ''' The checked workspaces; Nothing when the workspace filter is off.
    ''' </summary>
    Public ReadOnly Property FilteredWorkspaceList As List(Of GrooveWebServicesV12Helpers.Space)

    Public Sub New(ByVal strSearch As String, ByVal boolFiles As Boolean, ByVal boolDiscussions As Boolean, ByVal boolForms As Boolean, ByVal boolAttachments As Boolean, ByVal boolCalendar As Boolean, ByVal boolMessages As Boolean,
                   ByVal boolByWorkspace As Boolean, ByVal boolByCreateDate As Boolean, ByVal boolByModifiedDate As Boolean, ByVal strTextOption As String,
                   ByVal dtCreatedFrom As Date, ByVal dtCreatedTo As Date, ByVal dtModifiedFrom As Date, ByVal dtModifiedTo As Date, ByVal objWorkspaces As List(Of GrooveWebServicesV12Helpers.Space))
        SearchString = strSearch
        ShouldSearchFiles = boolFiles
        ShouldSearchDiscussions = boolDiscussions
        ShouldSearchForms = boolForms
        ShouldSearchAttachments = boolAttachments
        ShouldSearchCalendar = boolCalendar
        ShouldSearchMessages = boolMessages
        ShouldSearchByWorkspace = boolByWorkspace
        ShouldSearchByCreateDate = boolByCreateDate
        ShouldSearchByModifiedDate = boolByModifiedDate
        CriteriaForTextOptions = strTextOption
        CriteriaForCreatedFromDate = dtCreatedFrom
        CriteriaForCreatedToDate = dtCreatedTo
        CriteriaForModifiedFromDate = dtModifiedFrom
        CriteriaForModifiedToDate = dtModifiedTo
        FilteredWorkspaceList = objWorkspaces
    End Sub
End Class
