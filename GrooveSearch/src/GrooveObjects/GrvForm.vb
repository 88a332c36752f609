' Wraps a DataTable of form records that was built elsewhere as a tree node. The icon and caption
' prefix are picked from the form's type URN. Consumers get the table through GetNodeData and open
' records through the RecordURI column and the stored identity.
Imports GrooveWebServicesV12Helpers

Namespace GrooveObjects
Public Class GrvForm
    Inherits TreeNode
    Implements IGrooveObject
    Implements IGrooveOpen
    Private dtFormsTable As DataTable
    Private _objIdentity As GrooveWebServicesV12Helpers.Identity
    ''' <summary>
    ''' The row count goes into the caption once, here. Rows added to the table later do not change
    ''' the text.
    ''' </summary>
    Public Sub New(ByVal FormName As String, ByRef dtTableIn As DataTable, ByRef objIdentity As GrooveWebServicesV12Helpers.Identity, ByRef FormType As String)
        MyBase.New()
        _objIdentity = objIdentity
        Me.Name = System.Guid.NewGuid().ToString()
        ' Only the CustomizableDiscussion and IssueTracker URNs get their own icons; any other
        ' type shows the generic form icon.
        If FormType = "urn:groove.net.platform.tools.forms.CustomizableDiscussion" Then
            Me.ImageKey = "Discussion"
            Me.SelectedImageKey = "Discussion"
            Me.Text = "Discussion: " & FormName & "(" & dtTableIn.Rows.Count & ")"
        ElseIf FormType = "urn:groove.net.platform.tools.forms.IssueTracker" Then
            Me.ImageKey = "IssueTracking"
            Me.SelectedImageKey = "IssueTracking"
            Me.Text = "Issue Tracking: " & FormName & "(" & dtTableIn.Rows.Count & ")"
        Else
            Me.Text = "Forms: " & FormName & "(" & dtTableIn.Rows.Count & ")"
            Me.ImageKey = "Form"
            Me.SelectedImageKey = "Form"
        End If
        ' Keeps a reference to the caller's table, so changes made through either reference are
        ' shared.
        dtFormsTable = dtTableIn
    End Sub
    Public ReadOnly Property GetNodeData() As Object Implements IGrooveObject.GetNodeData
        Get
            Return dtFormsTable
        End Get
    End Property
    Public ReadOnly Property URIField() As String Implements IGrooveOpen.URIField
        Get
            ' Callers' tables must contain a RecordURI column for records to open.
            Return "RecordURI"
        End Get
    End Property
    Public ReadOnly Property Identity() As GrooveWebServicesV12Helpers.Identity Implements IGrooveOpen.Identity
        Get
            Return _objIdentity
        End Get
    End Property
    Public Event FoundEntry(ByVal objSnglSearchResult As SingleSearchResult, ByRef objIGrooveObject As IGrooveObject)


End Class
End Namespace
