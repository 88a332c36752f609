' Collects the account's matching messages into one results node: a message is kept when its body
' matches, or failing that when a recipient name matches. Each kept message becomes a row of the
' node's table, updates the count in the node text and raises FoundEntry. When the body does not
' match and the message has attachments, a GrvMessageAttachment child is added and searched if the
' criteria ask for attachments.
Imports evdaTix.Framework.CustomTypes.Enumerations
Imports GrooveWebServicesV12Helpers
Namespace GrooveObjects
    Public Class GrvMessage
        Inherits TreeNode
        Implements IGrooveObject

        Public Event FoundEntry(ByVal objSnglSearchResult As SingleSearchResult, ByRef objIGrooveObject As IGrooveObject)

        ''' <summary>
        ''' Holds only the most recently created attachment child; each message with attachments
        ''' replaces it.
        ''' </summary>
        Private _objAttachment As GrvMessageAttachment
        ''' <summary>
        ''' One row per matched message, returned through GetNodeData; every column is typed String.
        ''' </summary>
        Private dtMessages As DataTable
        Private _objAccount As GrooveWebServicesV12Helpers.Account

        Public Sub New(ByRef objAccount As GrooveWebServicesV12Helpers.Account)
            Me._objAccount = objAccount
            Me.Name = Guid.NewGuid.ToString
            Me.Text = "Messages(0)"
            Me.ImageKey = "Message"
            Me.SelectedImageKey = "Message"
            dtMessages = New DataTable
            dtMessages.Columns.Add("MessageBody", GetType(String))
            dtMessages.Columns.Add("MessageCategory", GetType(String))
            dtMessages.Columns.Add("MessageRecepient", GetType(String))
            dtMessages.Columns.Add("MessageSender", GetType(String))
            dtMessages.Columns.Add("URI", GetType(String))
            dtMessages.Columns.Add("MessageId", GetType(String))
        End Sub 'New
        Public Function CreateMessageEntry(ByVal objMessage As GrooveWebServicesV12Helpers.Message) As enumWorkState

            ' Recipients are joined with commas: Ann and Bob give "Ann,Bob," and then "Ann,Bob"
            ' after trimming; Trim removes only leading and trailing commas.
            Dim NewRow As DataRow = dtMessages.NewRow()
            NewRow("MessageId") = objMessage.Header.ID
            NewRow("MessageBody") = objMessage.Content.Body
            NewRow("MessageCategory") = objMessage.Header.Category
            NewRow("MessageRecepient") = ""
            For Each objmesgcontact As GrooveWebServicesV12Helpers.MessageContact In objMessage.Header.Recipients
                NewRow("MessageRecepient") = NewRow("MessageRecepient") & objmesgcontact.Name & ","
            Next
            NewRow("MessageRecepient") = NewRow("MessageRecepient").ToString.Trim(","c)
            NewRow("MessageSender") = objMessage.Header.Sender
            NewRow("URI") = objMessage.Header.URI
            dtMessages.Rows.Add(NewRow)
            ' The count in the title follows the table's row count after each addition.
            Me.Text = "Messages (" & dtMessages.Rows.Count & ")"
            ' The reported result has no space or identity, and the message body is passed as the
            ' name.
            RaiseEvent FoundEntry(New SingleSearchResult(Nothing, objMessage.Content.Body, "Message", Nothing, Nothing, objMessage.Header.URI, Nothing), Me)
            Return enumWorkState.Success
        End Function

        Public ReadOnly Property GetNodeData() As Object Implements GrooveSearch.IGrooveObject.GetNodeData
            Get
                Return dtMessages
            End Get
        End Property

        Public Function Search(ByVal objSearchResultNode As SearchResultNode, ByVal objAccount As GrvAccount) As enumWorkState

            'loop here ...
            For Each objMessage As GrooveWebServicesV12Helpers.Message In objAccount.AccountInfo.Messages
                'Search at Content.Body, 
                Try
                    ' A body match adds the message and skips both the recipient and the
                    ' attachment checks.
                    If (objSearchResultNode.SearchText(objSearchResultNode.GetSearchCriteria.SearchString, objMessage.Content.Body)) Then
                        CreateMessageEntry(objMessage)
                    Else
                        'object level search if content search fails
                        For Each objMsgCont As GrooveWebServicesV12Helpers.MessageContact In objMessage.Header.Recipients
                            ' The first matching recipient adds the message once; the other
                            ' recipients are not checked.
                            If (objSearchResultNode.SearchText(objSearchResultNode.GetSearchCriteria.SearchString, objMsgCont.Name)) Then
                                CreateMessageEntry(objMessage)
                                Exit For
                            Else
                            End If
                        Next
                        ' Attachments are searched whenever the body did not match, whether or not
                        ' a recipient did, so a message can appear both here and under its
                        ' attachment child.
                        If (objMessage.Header.HasAttachments) Then
                            If (objSearchResultNode.GetSearchCriteria.ShouldSearchAttachments) Then

                                ' A new child is added for every such message, even if none of its
                                ' attachments match, so a child can stay at a zero count.
                                _objAttachment = New GrvMessageAttachment
                                Me.Nodes.Add(_objAttachment)
                                _objAttachment.Search(objSearchResultNode, objAccount, objMessage)
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try
            Next
            ' Errors from single messages are caught and dropped inside the loop, so reaching here
            ' means every message was visited.
            Return enumWorkState.Complete
        End Function
        ''' <summary>
        ''' Returns the account given to the constructor; Search uses the GrvAccount passed to it
        ''' instead.
        ''' </summary>
        Public ReadOnly Property ParentAccount() As GrooveWebServicesV12Helpers.Account
            Get
                Return _objAccount
            End Get
        End Property
    End Class
End Namespace
