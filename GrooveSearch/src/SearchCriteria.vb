''' <summary>
''' What one search looks for: the text and how it matches ("Contains" or "StartsWith"), where to
''' look, and the optional workspace and date filters.
''' </summary>
Public Class SearchCriteria
    ''' <summary>
    ''' The text to match, stored exactly as given; the constructor does no trimming or empty check,
    ''' so callers must reject empty text before building criteria.
    ''' </summary>
    Private _strSearchString As String
    Public ReadOnly Property SearchString() As String
        Get
            Return _strSearchString
        End Get
    End Property

    Private _boolShouldSearchFiles As Boolean
    ''' <summary>
    ''' When True, GrvWorkspace.Search hands each Files tool of a workspace to a GrvFiles node.
    ''' </summary>
    Public ReadOnly Property ShouldSearchFiles() As Boolean
        Get
            Return _boolShouldSearchFiles
        End Get
    End Property

    Private _boolShouldSearchDiscussions As Boolean
    ''' <summary>
    ''' Besides Discussion tools, this flag also lets GrvWorkspace.Search pass Forms2 tools on to
    ''' GrvForms.SearchInForms2, even when ShouldSearchForms is False.
    ''' </summary>
    Public ReadOnly Property ShouldSearchDiscussions() As Boolean
        Get
            Return _boolShouldSearchDiscussions
        End Get
    End Property

    Private _boolShouldSearchForms As Boolean
    ''' <summary>
    ''' Gates both kinds of forms tool in GrvWorkspace.Search: Forms tools go through SearchInForm,
    ''' and Forms2 tools through SearchInForms2.
    ''' </summary>
    Public ReadOnly Property ShouldSearchForms() As Boolean
        Get
            Return _boolShouldSearchForms
        End Get
    End Property

    Private _boolShouldSearchAttachments As Boolean
    ''' <summary>
    ''' GrvWorkspace.Search never reads this flag; the attachment names of messages are searched on
    ''' the message side.
    ''' </summary>
    Public ReadOnly Property ShouldSearchAttachments() As Boolean
        Get
            Return _boolShouldSearchAttachments
        End Get
    End Property

    Private _boolShouldSearchCalendar As Boolean
    Public ReadOnly Property ShouldSearchCalendar() As Boolean
        Get
            Return _boolShouldSearchCalendar
        End Get
    End Property

    Private _boolShouldSearchMessages As Boolean
    Public ReadOnly Property ShouldSearchMessages() As Boolean
        Get
            Return _boolShouldSearchMessages
        End Get
    End Property

    ''' <summary>
    ''' Pairs with FilteredWorkspaceList; when this is False, the list is not meant to narrow the
    ''' search.
    ''' </summary>
    Private _boolShouldSearchByWorkspace As Boolean
    Public ReadOnly Property ShouldSearchByWorkspace() As Boolean
        Get
            Return _boolShouldSearchByWorkspace
        End Get
    End Property

    ''' <summary>
    ''' When this is False, the created dates below are still stored, but every created date
    ''' matches, as SearchTests.TextAndDatesMatchOnTheirEdges checks.
    ''' </summary>
    Private _boolShouldSearchByCreateDate As Boolean
    Public ReadOnly Property ShouldSearchByCreateDate() As Boolean
        Get
            Return _boolShouldSearchByCreateDate
        End Get
    End Property

    Private _boolShouldSearchByModifiedDate As Boolean
    Public ReadOnly Property ShouldSearchByModifiedDate() As Boolean
        Get
            Return _boolShouldSearchByModifiedDate
        End Get
    End Property

    ''' <summary>
    ''' Either "Contains" or "StartsWith". Any other value makes SearchResultNode.SearchText match
    ''' nothing; for example, "Other" does not match "a" even against "a".
    ''' </summary>
    Private _strCriteriaForTextOptions As String
    Public ReadOnly Property CriteriaForTextOptions() As String
        Get
            Return _strCriteriaForTextOptions
        End Get
    End Property

    ''' <summary>
    ''' The lower bound is exclusive: with a From date of 1/1/2024, an item created at exactly
    ''' midnight on 1/1/2024 is rejected, while one created at 12:01 AM is kept.
    ''' </summary>
    Private _dtCriteriaForCreatedFromDate As Date
    Public ReadOnly Property CriteriaForCreatedFromDate() As Date
        Get
            Return _dtCriteriaForCreatedFromDate
        End Get
    End Property

    ''' <summary>
    ''' The upper bound is exclusive too, and it is a whole date: a To date of 1/16/2024 rejects an
    ''' item created at 10:00 on Jan 16.
    ''' </summary>
    Private _dtCriteriaForCreatedToDate As Date
    Public ReadOnly Property CriteriaForCreatedToDate() As Date
        Get
            Return _dtCriteriaForCreatedToDate
        End Get
    End Property

    ''' <summary>
    ''' Modified dates use the same exclusive bounds: a range of 3/1 to 4/1 keeps 3/15 but drops
    ''' both 3/1 and 4/1.
    ''' </summary>
    Private _dtCriteriaForModifiedFromDate As Date
    Public ReadOnly Property CriteriaForModifiedFromDate() As Date
        Get
            Return _dtCriteriaForModifiedFromDate
        End Get
    End Property

    Private _dtCriteriaForModifiedToDate As Date
    Public ReadOnly Property CriteriaForModifiedToDate() As Date
        Get
            Return _dtCriteriaForModifiedToDate
        End Get
    End Property

    ''' <summary>
    ''' The checked workspaces; Nothing when the workspace filter is off.
    ''' </summary>
    Private _objFilteredWorkspaceList As List(Of GrooveWebServicesV12Helpers.Space)
    Public ReadOnly Property FilteredWorkspaceList() As List(Of GrooveWebServicesV12Helpers.Space)
        Get
            Return _objFilteredWorkspaceList
        End Get
    End Property

    ''' <summary>
    ''' Every value is stored as passed, with no checks between the fields. A From date later than
    ''' its To date is allowed, and the workspace list is kept by reference, so later changes to
    ''' that list show through FilteredWorkspaceList.
    ''' </summary>
    Public Sub New(ByVal strSearch As String, ByVal boolFiles As Boolean, ByVal boolDiscussions As Boolean, ByVal boolForms As Boolean, ByVal boolAttachments As Boolean, ByVal boolCalendar As Boolean, ByVal boolMessages As Boolean,
                   ByVal boolByWorkspace As Boolean, ByVal boolByCreateDate As Boolean, ByVal boolByModifiedDate As Boolean, ByVal strTextOption As String,
                   ByVal dtCreatedFrom As Date, ByVal dtCreatedTo As Date, ByVal dtModifiedFrom As Date, ByVal dtModifiedTo As Date, ByVal objWorkspaces As List(Of GrooveWebServicesV12Helpers.Space))
        _strSearchString = strSearch
        _boolShouldSearchFiles = boolFiles
        _boolShouldSearchDiscussions = boolDiscussions
        _boolShouldSearchForms = boolForms
        _boolShouldSearchAttachments = boolAttachments
        _boolShouldSearchCalendar = boolCalendar
        _boolShouldSearchMessages = boolMessages
        _boolShouldSearchByWorkspace = boolByWorkspace
        _boolShouldSearchByCreateDate = boolByCreateDate
        _boolShouldSearchByModifiedDate = boolByModifiedDate
        _strCriteriaForTextOptions = strTextOption
        _dtCriteriaForCreatedFromDate = dtCreatedFrom
        _dtCriteriaForCreatedToDate = dtCreatedTo
        _dtCriteriaForModifiedFromDate = dtModifiedFrom
        _dtCriteriaForModifiedToDate = dtModifiedTo
        _objFilteredWorkspaceList = objWorkspaces
    End Sub
End Class
