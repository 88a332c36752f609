''' <summary>
''' One matched item, holding the workspace, tool type, item name, dates, URI and identity shown in
''' the results.
''' </summary>
Public Class SingleSearchResult

    Private _strWorkspaceName As String
    ''' <summary>
    ''' Gets the name of the workspace where search happens
    ''' </summary>
    Public ReadOnly Property Workspace() As String
        Get
            Return _strWorkspaceName
        End Get
    End Property

    Private _strItemName As String
    ''' <summary>
    ''' Gets the type of the tool where search is performed
    ''' </summary>
    Public ReadOnly Property ToolType() As String
        Get
            Return _strToolType
        End Get
    End Property
    Private _strToolType As String
    ''' <summary>
    ''' Gets the name of the item where search is performed
    ''' </summary>
    Public ReadOnly Property ItemName() As String
        Get
            Return _strItemName
        End Get
    End Property

    ''' <summary>
    ''' Gets the Created On date of used tool
    ''' </summary>
    Private _CreatedOn As String
    ''' <summary>
    ''' Dates are stored as strings using the current culture and parsed back with CDate. Fractional
    ''' seconds are lost, and the culture must stay the same between storing and reading.
    ''' </summary>
    Public ReadOnly Property CreatedOn() As Date
        Get
            Return CDate(_CreatedOn)
        End Get
    End Property

    ''' <summary>
    ''' Gets the Modified On date of used tool
    ''' </summary>
    Private _ModifiedOn As String
    Public ReadOnly Property ModifiedOn() As Date
        Get
            Return CDate(_ModifiedOn)
        End Get
    End Property


    Private _URI As String
    Public ReadOnly Property URI() As String
        Get
            Return _URI
        End Get
    End Property

    Private _Identity As GrooveWebServicesV12Helpers.Identity
    Public ReadOnly Property Identity() As GrooveWebServicesV12Helpers.Identity
        Get
            Return _Identity
        End Get
    End Property

    Private _objSource As IGrooveObject
    ''' <summary>
    ''' Nothing until SearchResultNode assigns it when the match is reported.
    ''' </summary>
    Public Property Source() As IGrooveObject
        Get
            Return _objSource
        End Get
        Set(ByVal value As IGrooveObject)
            _objSource = value
        End Set
    End Property

    Public Sub New(ByVal WorkspaceName As String, ByVal ItemName As String, ByVal ToolType As String, ByVal CreatedOn As Date, ByVal ModifiedOn As Date, ByVal URI As String, ByVal Identity As GrooveWebServicesV12Helpers.Identity)
        _strWorkspaceName = WorkspaceName
        _strItemName = ItemName
        _strToolType = ToolType
        ' Implicit conversion from Date to String; see CreatedOn.
        _CreatedOn = CreatedOn
        _ModifiedOn = ModifiedOn
        _URI = URI
        _Identity = Identity
    End Sub
End Class
