' Holds the attachments of one message whose display names contain the search text, as rows of a
' four-column table shown through GetNodeData. Search walks the message's attachments and calls
' CreateAttachmentsEntry for each match, which adds a row and refreshes the count in the node
' text.
Imports GrooveWebServicesV12Helpers
Imports evdaTix.Framework.CustomTypes.Enumerations

Namespace GrooveObjects
    Public Class GrvMessageAttachment
        Inherits TreeNode
        Implements GrooveSearch.IGrooveObject


        ''' <summary>
        ''' One row per matching attachment; every column is typed String, so Size is stored as
        ''' text.
        ''' </summary>
        Private dtMessageAttachment As DataTable

        Public Sub New()
            ' A new GUID keeps this node's key distinct from sibling attachment nodes, as
            ' GrvMessage may add one per searched message.
            Me.Name = Guid.NewGuid.ToString
            Me.Text = "Attachments(0)"
            Me.ImageKey = "Attachment"
            Me.SelectedImageKey = "Attachment"
            dtMessageAttachment = New DataTable
            dtMessageAttachment.Columns.Add("DisplayName", GetType(String))
            dtMessageAttachment.Columns.Add("Size", GetType(String))
            dtMessageAttachment.Columns.Add("Type", GetType(String))
            dtMessageAttachment.Columns.Add("URI", GetType(String))
        End Sub
        Public Function CreateAttachmentsEntry(ByVal objMessageAttachment As MessageAttachment) As enumWorkState
            Dim NewRow As DataRow = dtMessageAttachment.NewRow()

            NewRow("DisplayName") = objMessageAttachment.DisplayName
            NewRow("Size") = objMessageAttachment.Size
            NewRow("Type") = objMessageAttachment.Type
            NewRow("URI") = objMessageAttachment.URI
            dtMessageAttachment.Rows.Add(NewRow)
            ' The title shows the row count after each addition; two matches give "Attachments
            ' (2)".
            Me.Text = "Attachments (" & dtMessageAttachment.Rows.Count & ")"
            Return enumWorkState.Success
        End Function

        Public ReadOnly Property GetNodeData() As Object Implements GrooveSearch.IGrooveObject.GetNodeData
            Get
                Return dtMessageAttachment
            End Get
        End Property

        Public Function Search(ByVal objSearchResultNode As SearchResultNode, ByVal objAccount As GrvAccount, ByVal objMessage As GrooveWebServicesV12Helpers.Message) As enumWorkState
            'Go through all attachments


            For Each objMessageAttachment As GrooveWebServicesV12Helpers.MessageAttachment In objMessage.Content.Attachments
                ' Only the display name is matched; size, type and URI are copied but not
                ' searched. No event is raised here, so matches appear only in this node's table.
                If objSearchResultNode.SearchText(objSearchResultNode.GetSearchCriteria.SearchString, objMessageAttachment.DisplayName) Then
                    CreateAttachmentsEntry(objMessageAttachment)
                Else
                End If
            Next

        End Function
    End Class
End Namespace
