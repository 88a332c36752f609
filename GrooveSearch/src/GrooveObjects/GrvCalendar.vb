' Builds a tree node that gathers the calendar entries matching a search into a DataTable and
' reports each match as it is found. Search walks a calendar tool's entries and stops once the
' parent form's CancelSearch is set. An entry must first pass the created and modified date
' filters. It is then tested against the search string in its Details, Description, CreatedBy and
' ModifiedBy fields, and the first hit goes to CreateCalendarEntry. That method adds a row,
' refreshes the node's count caption and raises FoundEntry. GetNodeData, URIField and Identity let
' other code read the table and locate each row's URI.
Imports System.Globalization
Imports evdaTix.Framework.BaseClasses
Imports evdaTix.Framework.CustomMessages
Imports evdaTix.Framework.CustomTypes.Validation
Imports evdaTix.Framework.Resources
Imports evdaTix.Framework.ValidationServices
Imports evdaTix.Framework.CustomTypes.Enumerations
Imports evdaTix.Framework.CustomTypes


Namespace GrooveObjects
Public Class GrvCalendar
    Inherits TreeNode
    Implements IGrooveObject
    Implements IGrooveOpen


#Region "Class Variables"
    ''' <summary>
    ''' Holds one row per match added by CreateCalendarEntry, and GetNodeData hands this same table
    ''' out.
    ''' </summary>
    Private dtCalendar As DataTable

    ''' <summary>
    ''' Identity given at construction; it is attached to every SingleSearchResult raised and
    ''' returned by Identity.
    ''' </summary>
    Private _objIdentity As GrooveWebServicesV12Helpers.Identity
#End Region

#Region "Events"
    ''' <summary>
    ''' Raised once per added row, passing this node as the IGrooveObject that holds the row.
    ''' </summary>
    Public Event FoundEntry(ByVal objSnglSearchResult As SingleSearchResult, ByRef objIGrooveObject As IGrooveObject)
#End Region

#Region "Constructor"
    Public Sub New(ByRef objIdentity As GrooveWebServicesV12Helpers.Identity)
        MyBase.New()

        _objIdentity = objIdentity

        ' A fresh GUID gives each calendar node a distinct key among tree nodes.
        Name = System.Guid.NewGuid.ToString
        ' Caption shows the match count and is rewritten by CreateCalendarEntry after each added
        ' row.
        Text = "Calendar(0)"

        ImageKey = "Calendar"
        SelectedImageKey = "Calendar"

        ' These column names must match the ones CreateCalendarEntry writes and the "URI" name
        ' that URIField returns.
        Me.dtCalendar = New DataTable
        dtCalendar.Columns.Add("Description", GetType(String))
        dtCalendar.Columns.Add("Start", GetType(String))
        dtCalendar.Columns.Add("End", GetType(Date))
        dtCalendar.Columns.Add("Details", GetType(String))
        dtCalendar.Columns.Add("Created", GetType(Date))
        dtCalendar.Columns.Add("CreatedBy", GetType(String))
        dtCalendar.Columns.Add("Modified", GetType(Date))
        dtCalendar.Columns.Add("ModifiedBy", GetType(String))
        dtCalendar.Columns.Add("IdentityURL", GetType(String))
        dtCalendar.Columns.Add("URI", GetType(String))

    End Sub
#End Region

#Region "Object Methods"
    ''' <summary>
    ''' Copies the entry's fields into a new row, updates the caption and reports the match, always
    ''' returning ItemSelect.
    ''' </summary>
    Public Function CreateCalendarEntry(ByVal objCalendar As GrooveWebServicesV12Helpers.Calendar.CalendarEntry) As enumWorkState

        Dim drNew As DataRow = dtCalendar.NewRow

        drNew("Description") = objCalendar.Description
        drNew("Start") = objCalendar.Start
        drNew("End") = objCalendar.End
        drNew("Details") = objCalendar.Details
        drNew("Created") = objCalendar.Created
        drNew("CreatedBy") = objCalendar.CreatedBy
        drNew("Modified") = objCalendar.Modified
        drNew("ModifiedBy") = objCalendar.ModifiedBy
        drNew("IdentityURL") = objCalendar.IdentityURL
        drNew("URI") = objCalendar.URI

        dtCalendar.Rows.Add(drNew)

        ' After the third match, for example, the caption reads "Calendar (3)".
        Me.Text = "Calendar" & " (" & dtCalendar.Rows.Count & ")"

        ' The result carries the name of the space that owns the entry's calendar tool.
        RaiseEvent FoundEntry(New SingleSearchResult(objCalendar.CalendarTool.Space.Name, objCalendar.Description, "Calendar", objCalendar.Created, objCalendar.Modified, objCalendar.URI, _objIdentity), Me)
        Return enumWorkState.ItemSelect
    End Function

#End Region

    Public ReadOnly Property GetNodeData() As Object Implements IGrooveObject.GetNodeData
        Get
            Return Me.dtCalendar
        End Get
    End Property

    Public Function Search(ByVal objCalendarTool As GrooveWebServicesV12Helpers.Calendar.CalendarTool, ByVal objSearchResultNode As SearchResultNode, ByRef objParent As frmGrooveSearch) As enumWorkState

        For Each objCalendar As GrooveWebServicesV12Helpers.Calendar.CalendarEntry In objCalendarTool.CalendarEntries

            ' Cancellation is checked before each entry, and rows added before it stay in the
            ' table.
            If (Not objParent.CancelSearch) Then

                ' Date filters run before any text test, so an entry failing either one is never
                ' text-matched.
                If Not objSearchResultNode.SearchCreatedDate(objCalendar.Created) Then
                    Continue For
                ElseIf Not objSearchResultNode.SearchModifiedDate(objCalendar.Modified) Then
                    Continue For

                ElseIf objSearchResultNode.SearchText(objSearchResultNode.GetSearchCriteria.SearchString, objCalendar.Details) Then
                    Me.CreateCalendarEntry(objCalendar)
                ElseIf objSearchResultNode.SearchText(objSearchResultNode.GetSearchCriteria.SearchString, objCalendar.Description) Then
                    Me.CreateCalendarEntry(objCalendar)
                ElseIf objSearchResultNode.SearchText(objSearchResultNode.GetSearchCriteria.SearchString, objCalendar.CreatedBy) Then
                    Me.CreateCalendarEntry(objCalendar)
                ElseIf objSearchResultNode.SearchText(objSearchResultNode.GetSearchCriteria.SearchString, objCalendar.ModifiedBy) Then
                    Me.CreateCalendarEntry(objCalendar)
                End If

            Else
                Exit For
            End If

        Next

    End Function

    ''' <summary>
    ''' Names the column of the GetNodeData table that holds each entry's URI.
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
End Class
End Namespace
