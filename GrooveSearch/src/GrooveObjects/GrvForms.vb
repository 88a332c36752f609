' Builds the "Forms" branch of a search results tree: each search method walks every form of a
' forms tool, pulls its records as a DataSet, and keeps the rows that pass the date filters and
' contain the search text in some column. Each table with at least one kept row becomes a GrvForm
' child node, and the FormEntry event reports it as a SingleSearchResult with a short type name.
' Two parallel paths handle the older Forms tool and the Forms2 tool; only the Forms2 path also
' filters by the criteria's discussion and form switches. The identity given to the constructor is
' passed on to every child and every result.
Imports GrooveWebServicesV12Helpers
Imports evdaTix.Framework.CustomTypes.Enumerations

Namespace GrooveObjects
    Public Class GrvForms
        Inherits Windows.Forms.TreeNode
        Implements IGrooveObject

        ''' <summary>
        ''' Identity handed to each GrvForm child and each reported result; set once in the
        ''' constructor.
        ''' </summary>
        Private _objIdentity As Identity

        ''' <summary>
        ''' Raised once per child node added, with the result summary and the new GrvForm itself.
        ''' </summary>
        Public Event FormEntry(ByVal objSnglSearchResult As SingleSearchResult, ByRef objIGrooveObject As IGrooveObject)

        Public Sub New(ByVal objIdentity As Identity)

            Me._objIdentity = objIdentity
            ' A fresh GUID gives each instance its own node key, so sibling keys do not clash.
            Me.Name = Guid.NewGuid.ToString
            Me.Text = "Forms"
            Me.ImageKey = "Forms"
            Me.SelectedImageKey = "Forms"

        End Sub
        ''' <summary>
        ''' Adds one child node for a table of matching rows and raises FormEntry for it; here the
        ''' form name is both the node title and the reported name.
        ''' </summary>
        Private Function AddNewForm(ByVal objFormTool As GrooveWebServicesV12Helpers.Forms.FormsTool, ByVal FormName As String, ByRef dtTableStructure As DataTable, ByRef FormType As String) As enumWorkState
            ' The node gets FormType as passed in, before the mapping below; only the event's
            ' result carries the short name.
            Dim _objForm As New GrvForm(FormName, dtTableStructure, _objIdentity, FormType)
            Me.Nodes.Add(_objForm)

            'Setting the formtype as I fail to get this right from gwsh
            If (FormType = "urn:groove.net.platform.tools.forms.CustomizableDiscussion") Then    'CustomDiscussion
                ' The mapping sends the customizable discussion URN to "Discussion", the issue
                ' tracker URN to "IssueTracker" and an empty type to "Forms"; any other value is
                ' reported unchanged, and because FormType is ByRef the caller's variable changes
                ' too.
                FormType = "Discussion"
            ElseIf (FormType = "urn:groove.net.platform.tools.forms.IssueTracker") Then     'Issuetracker
                FormType = "IssueTracker"
            ElseIf (FormType = "") Then     'Inventorynotepad
                ' Both search methods pass an empty string for the forms they report as plain
                ' forms, so those land here.
                FormType = "Forms"
            End If

            'Callback
            RaiseEvent FormEntry(New SingleSearchResult(objFormTool.Space.Name, FormName, FormType, Nothing, Nothing, objFormTool.URI, _objIdentity), _objForm)

        End Function
        ''' <summary>
        ''' Works like the Forms overload, but reports the tool name instead of the form name.
        ''' </summary>
        Private Function AddNewForm(ByVal objFormTool As GrooveWebServicesV12Helpers.Forms2.FormsTool, ByVal FormName As String, ByRef dtTableStructure As DataTable, ByRef FormType As String) As enumWorkState
            ' Same steps as the Forms overload; the node title still comes from FormName.
            Dim _objForm As New GrvForm(FormName, dtTableStructure, _objIdentity, FormType)
            Me.Nodes.Add(_objForm)

            'Setting the formtype as I fail to get this right from gwsh
            If (FormType = "urn:groove.net.platform.tools.forms.CustomizableDiscussion") Then    'CustomDiscussion
                FormType = "Discussion"
            ElseIf (FormType = "urn:groove.net.platform.tools.forms.IssueTracker") Then     'Issuetracker
                FormType = "IssueTracker"
            ElseIf (FormType = "") Then     'Inventorynotepad
                FormType = "Forms"
            End If

            'Callback
            RaiseEvent FormEntry(New SingleSearchResult(objFormTool.Space.Name, objFormTool.Name, FormType, Nothing, Nothing, objFormTool.URI, _objIdentity), _objForm)

        End Function
        '''
        ''' Check for Forms functionality being used in Spaces
        ''' 
        Public Function SearchInForm(ByVal objFormTool As GrooveWebServicesV12Helpers.Forms.FormsTool, ByVal objSearchResultNode As SearchResultNode, ByRef objParent As frmGrooveSearch) As enumWorkState
            'create a result and fire an event
            Dim objForm As Forms.Form
            Dim recordDS As DataSet
            ' The cancel flag is checked once per form, so a form already in progress finishes all
            ' its tables before the search stops; nodes added before that stay in the tree.
            For Each objForm In objFormTool.Forms
                If Not objParent.CancelSearch Then
                    ' Each table in the record DataSet is scanned separately, so one form can
                    ' yield several child nodes.
                    recordDS = objFormTool.GetFormRecords(objForm.URI, False, False).ToDataSet()
                    For Each objtbl As DataTable In recordDS.Tables
                        ' Empty table with the same column names and types but no rows, keys or
                        ' constraints, used to collect the matching rows.
                        Dim dtTableStructure As DataTable = New DataTable
                        ' Clone the table structure of objtbl
                        For Each objCol As DataColumn In objtbl.Columns
                            dtTableStructure.Columns.Add(objCol.ColumnName, objCol.DataType)
                        Next
                        For Each objRow As DataRow In objtbl.Rows
                            ' Date filters apply only to tables that have a _Created column; the
                            ' row must pass both the created and the modified check, and failing
                            ' either jumps to NextRow and skips the text search.
                            If objtbl.Columns.Contains("_Created") Then
                                If (objSearchResultNode.SearchCreatedDate(objRow("_Created").ToString)) = False Then
                                    GoTo NextRow
                                End If
                                If (objSearchResultNode.SearchModifiedDate(objRow("_Modified").ToString)) = False Then
                                    GoTo NextRow
                                End If
                            End If
                            For Each objCol As DataColumn In objtbl.Columns
                                ' A DBNull field is not Nothing, so it is still tested, as an
                                ' empty string through ToString.
                                If IsNothing(objRow(objCol.ColumnName)) = False Then
                                    'add to objnewtbl if match found otherwise ignore
                                    If (objSearchResultNode.SearchText(objSearchResultNode.GetSearchCriteria.SearchString, objRow(objCol.ColumnName).ToString)) Then
                                        ' The whole row is copied and the column loop ends, so a
                                        ' row is added at most once however many columns match.
                                        ' Example: a table of 10 rows where 3 rows match in one or
                                        ' more columns gives a child holding 3 rows.
                                        dtTableStructure.Rows.Add(objRow.ItemArray)
                                        Exit For
                                    End If
                                End If
                            Next
' Target for rows that failed a date check; execution moves straight on to the next row.
NextRow:
                        Next
                        ' Tables with no matching rows add no node and raise no event.
                        If dtTableStructure.Rows.Count <> 0 Then
                            ' Forms with an initialized design report their design template name,
                            ' which AddNewForm maps to a short type; all others pass an empty
                            ' string and are reported as "Forms".
                            If (objForm.FormsTool.DesignInitialized) Then                             'Custom Form
                                Me.AddNewForm(objFormTool, objForm.Name, dtTableStructure, objForm.FormsTool.ToolProperties.DesignTemplateName)
                            Else
                                Me.AddNewForm(objFormTool, objForm.Name, dtTableStructure, "")
                            End If
                        End If
                    Next
                Else
                    Exit Function
                End If
            Next
        End Function

        '''
        ''' Check for Forms2 functionality being used in Spaces
        ''' 
        Public Function SearchInForms2(ByVal objFormTool As GrooveWebServicesV12Helpers.Forms2.FormsTool, ByVal objSearchResultNode As SearchResultNode, ByRef objParent As frmGrooveSearch) As enumWorkState
            'create a result and fire an event
            Dim objForm As Forms2.Form
            Dim recordDS As DataSet
            For Each objForm In objFormTool.Forms
                ' Cancel handling and row filtering are the same as in SearchInForm; only the
                ' choice of which tables to report differs, after the scan.
                If Not objParent.CancelSearch Then
                    recordDS = objFormTool.GetFormRecords(objForm.URI, False, False).ToDataSet()
                    For Each objtbl As DataTable In recordDS.Tables
                        Dim dtTableStructure As DataTable = New DataTable
                        ' Clone the table structure of objtbl
                        For Each objCol As DataColumn In objtbl.Columns
                            dtTableStructure.Columns.Add(objCol.ColumnName, objCol.DataType)
                        Next
                        For Each objRow As DataRow In objtbl.Rows
                            If objtbl.Columns.Contains("_Created") Then
                                If (objSearchResultNode.SearchCreatedDate(objRow("_Created").ToString)) = False Then
                                    GoTo NextRow
                                End If
                                If (objSearchResultNode.SearchModifiedDate(objRow("_Modified").ToString)) = False Then
                                    GoTo NextRow
                                End If
                            End If
                            For Each objCol As DataColumn In objtbl.Columns
                                If IsNothing(objRow(objCol.ColumnName)) = False Then
                                    'add to objnewtbl if match found otherwise ignore
                                    If (objSearchResultNode.SearchText(objSearchResultNode.GetSearchCriteria.SearchString, objRow(objCol.ColumnName).ToString)) Then
                                        dtTableStructure.Rows.Add(objRow.ItemArray)
                                        Exit For
                                    End If
                                End If
                            Next
NextRow:
                        Next
                        If dtTableStructure.Rows.Count <> 0 Then
                            If (objForm.FormsTool.DesignInitialized) Then                             'Custom Form
                                ' A customizable discussion is reported only when the criteria ask
                                ' for discussions, and it keeps its template URN so it maps to
                                ' "Discussion".
                                If (objForm.FormsTool.ToolProperties.DesignTemplateName = "urn:groove.net.platform.tools.forms.CustomizableDiscussion") Then     'CustomDiscussion
                                    If objSearchResultNode.GetSearchCriteria.ShouldSearchDiscussions Then
                                        Me.AddNewForm(objFormTool, objForm.Name, dtTableStructure, objForm.FormsTool.ToolProperties.DesignTemplateName)
                                    End If
                                Else                                                         'Any other Custom form
                                    ' Any other custom design is reported with an empty type, so
                                    ' it shows as "Forms" rather than by its template name; an
                                    ' issue tracker therefore appears as "Forms" on this path.
                                    If objSearchResultNode.GetSearchCriteria.ShouldSearchForms Then
                                        Me.AddNewForm(objFormTool, objForm.Name, dtTableStructure, "")
                                    End If
                                End If
                            Else                                                           'Default Form(s)
                                ' Default forms also need the forms switch; when a switch is off,
                                ' the rows were still scanned but are dropped here.
                                If objSearchResultNode.GetSearchCriteria.ShouldSearchForms Then
                                    Me.AddNewForm(objFormTool, objForm.Name, dtTableStructure, "")
                                End If
                            End If
                        End If
                    Next
                Else
                    Exit Function
                End If
            Next
        End Function
        ''' <summary>
        ''' Returns Nothing because this node keeps no table of its own; the matching rows go to its
        ''' GrvForm children.
        ''' </summary>
        Public ReadOnly Property GetNodeData() As Object Implements GrooveSearch.IGrooveObject.GetNodeData
            Get
                Return Nothing
            End Get
        End Property
    End Class
End Namespace
