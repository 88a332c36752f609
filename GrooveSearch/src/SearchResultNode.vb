' Runs one search and shows it as a tree node: first the account's messages if the criteria ask
' for them, then every standard workspace of each identity on the account. A child node is added
' for each source whose search succeeds. The message and workspace searches receive this node,
' whose SearchText, SearchCreatedDate and SearchModifiedDate helpers apply the stored criteria.
' Their FoundEntry events append to one shared result list, which GetNodeData exposes. Start,
' progress, found and end events keep the parent form informed, and the parent's CancelSearch flag
' is polled before each workspace. On completion the elapsed time is appended to the node text and
' a results window opens as an MDI child of the parent.
Imports GrooveSearch.GrooveObjects
Imports evdaTix.Framework


Public Class SearchResultNode
    Inherits TreeNode
    Implements IGrooveObject
    Public dtResults As DataTable
    ''' <summary>
    ''' Fixed at construction and read only through GetSearchCriteria.
    ''' </summary>
    Private _objSearchCriteria As SearchCriteria
    Private _objAccount As GrvAccount
    ''' <summary>
    ''' The message node is created in the constructor, but it is attached to the tree only when
    ''' StartSearch searches messages.
    ''' </summary>
    Private WithEvents _objMessage As GrvMessage
    ''' <summary>
    ''' Reassigned for every workspace. With WithEvents, the handlers below then follow only the
    ''' newest instance, so events from an earlier workspace object stop being handled.
    ''' </summary>
    Private WithEvents _objWorkSpace As GrvWorkspace

    ''' <summary>
    ''' Filled by both FoundEntry handlers in the order events arrive.
    ''' </summary>
    Private _SearchResultList As List(Of SingleSearchResult)

    Public Event SearchStarts()
    Public Event FoundResults()
    Public Event SearchProgress(ByVal strMessage As String, ByVal iProgress As Integer)
    Public Event SearchEnds()

    ''' <summary>
    ''' The node caption is built from the search string, so a criteria object with a Nothing string
    ''' still yields the "Search Results : " prefix.
    ''' </summary>
    Sub New(ByVal objSearchCriteriaIn As SearchCriteria, ByVal objAccount As GrvAccount)
        Me.Text = "Search Results : " & objSearchCriteriaIn.SearchString
        Me.ImageKey = "SearchResult"
        Me.SelectedImageKey = "SearchResult"

        _objSearchCriteria = objSearchCriteriaIn
        _objAccount = objAccount
        _objMessage = New GrvMessage(objAccount.AccountInfo)
        _SearchResultList = New List(Of SingleSearchResult)
    End Sub

    ''' <summary>
    ''' objParent is used three ways: its CancelSearch flag is polled, it is handed to each
    ''' workspace search, and it becomes the MDI parent of the results window.
    ''' </summary>
    Public Sub StartSearch(ByRef objParent As frmGrooveSearch)
        Dim objwatch As New Stopwatch
        objwatch.Start()
        Dim ProgressPercent As Integer = 10
        RaiseEvent SearchStarts()
        'Searching Messages
        If GetSearchCriteria.ShouldSearchMessages Then
            RaiseEvent SearchProgress("Searching Messages", ProgressPercent)
            ' Everything runs on the UI thread, so DoEvents lets the form repaint and process
            ' clicks, including a cancel request, between steps.
            Application.DoEvents()
            ' The node is added before searching so matches appear under it, and it is removed
            ' again if the search throws.
            Me.Nodes.Add(_objMessage)
            Try
                _objMessage.Search(Me, _objAccount)
            Catch ex As Exception
                ' A message failure does not stop the search; the workspace loop still runs.
                CustomMessages.DialogWindow.ShowUserErrorMessage("Services failed to fetch and scan the messages in Groove. Proceeding with the search. ")
                Me.Nodes.Remove(_objMessage)
            End Try
        End If


        For Each objIdentity As GrooveWebServicesV12Helpers.Identity In _objAccount.AccountInfo.Identities
            ProgressPercent = 10
            For Each objSpace As GrooveWebServicesV12Helpers.Space In objIdentity.StandardSpaces
                ' Cancellation is checked only between workspaces. The cancel path raises
                ' SearchEnds and returns without adding timing text or opening the results window.
                If Not objParent.CancelSearch Then
                    Try
                        ' The step depends on the current identity's workspace count. For example,
                        ' 4 workspaces add 22 each: 10 becomes 32, 54, 76, 98. The value starts
                        ' again at 10 for each identity.
                        ProgressPercent = ProgressPercent + (90 \ objIdentity.StandardSpaces.Count)
                        RaiseEvent SearchProgress("Searching Workspace: " & objSpace.Name, ProgressPercent)
                        If GetSearchCriteria.ShouldSearchByWorkspace Then
                            ' Only workspaces whose URI appears in the filtered list are searched;
                            ' FirstOrDefault yields Nothing for the rest.
                            Dim objTempSpace As GrooveWebServicesV12Helpers.Space = (From objTempSpaceTest In GetSearchCriteria.FilteredWorkspaceList Where objTempSpaceTest.URI = objSpace.URI).FirstOrDefault
                            If Not IsNothing(objTempSpace) Then
                                _objWorkSpace = New GrvWorkspace(objSpace, Me)
                                ' A workspace node is attached only when its Search returns True.
                                If _objWorkSpace.Search(Me, _objAccount, objSpace, objParent) Then
                                    Me.Nodes.Add(_objWorkSpace)
                                End If
                            End If
                        Else
                            _objWorkSpace = New GrvWorkspace(objSpace, Me)
                            If _objWorkSpace.Search(Me, _objAccount, objSpace, objParent) Then
                                Me.Nodes.Add(_objWorkSpace)
                            End If
                        End If

                    Catch ex As Exception
                        ' Each failing workspace produces its own dialog, and the loop continues
                        ' with the next one.
                        CustomMessages.DialogWindow.ShowUserErrorMessage("System error occured accessing groove workspace:" & objSpace.Name & "." & vbCrLf & "System will continue searching other workspaces.")
                    End Try
                    Application.DoEvents()
                Else
                    RaiseEvent SearchEnds()
                    Exit Sub
                End If
            Next
        Next

        objwatch.Stop()
        ' Milliseconds divided by 1000 keep the fraction, so 2345 ms is shown as "2.345s".
        Me.Text &= " (in " & (objwatch.ElapsedMilliseconds / 1000) & "s)"
        objwatch = Nothing

        RaiseEvent SearchEnds()

        ' The results window receives this node, and its Name and Text are copied from it.
        Dim objSearchResults As New frmSearchResults(Me)
        objSearchResults.Name = Me.Name
        objSearchResults.Text = Me.Text
        objSearchResults.MdiParent = objParent
        objSearchResults.Show()
        Application.DoEvents()
    End Sub

    Public ReadOnly Property GetSearchCriteria() As SearchCriteria
        Get
            Return _objSearchCriteria
        End Get
    End Property

    ''' <summary>
    ''' Both strings are lowered, so the match ignores case; for example, "plan" with Contains
    ''' matches "Project Plan.doc". Any option other than the three listed returns False.
    ''' </summary>
    Public Function SearchText(ByRef TextToSearch As String, ByRef SourceText As String) As Boolean
        If GetSearchCriteria.CriteriaForTextOptions = "Contains" Then
            If SourceText.ToLower.Contains(TextToSearch.ToLower) Then
                Return True
            Else
                Return False
            End If
        ElseIf GetSearchCriteria.CriteriaForTextOptions = "StartsWith" Then
            If SourceText.ToLower.StartsWith(TextToSearch.ToLower) Then
                Return True
            Else
                Return False
            End If
        ElseIf GetSearchCriteria.CriteriaForTextOptions = "EndsWith" Then
            If SourceText.ToLower.EndsWith(TextToSearch.ToLower) Then
                Return True
            Else
                Return False
            End If
        Else

        End If

    End Function

    ''' <summary>
    ''' The bounds are exclusive, so a date equal to either bound returns False. When date filtering
    ''' is off, every item passes.
    ''' </summary>
    Public Function SearchCreatedDate(ByRef dtCreatedDate As Date) As Boolean
        If GetSearchCriteria.ShouldSearchByCreateDate() = True Then
            If GetSearchCriteria.CriteriaForCreatedFromDate() < dtCreatedDate And GetSearchCriteria.CriteriaForCreatedToDate() > dtCreatedDate Then
                Return True
            End If
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same exclusive-bound rule as SearchCreatedDate, applied to the modified date.
    ''' </summary>
    Public Function SearchModifiedDate(ByRef dtModifiedDate As Date) As Boolean
        If GetSearchCriteria.ShouldSearchByModifiedDate() = True Then
            If GetSearchCriteria.CriteriaForModifiedFromDate() < dtModifiedDate And GetSearchCriteria.CriteriaForModifiedToDate() > dtModifiedDate Then
                Return True
            End If
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The result is tagged with the object that raised the event before being stored, so the
    ''' results view can reach its source.
    ''' </summary>
    Private Sub _objWorkSpace_FoundEntry(ByVal objSnglSearchResult As SingleSearchResult, ByRef objIGrooveObject As IGrooveObject) Handles _objWorkSpace.FoundEntry
        objSnglSearchResult.Source = objIGrooveObject
        _SearchResultList.Add(objSnglSearchResult)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Relays each finished tool search to listeners as a FoundResults event.
    ''' </summary>
    Private Sub _objWorkSpace_SearchOnSingleToolComplete() Handles _objWorkSpace.SearchOnSingleToolComplete
        RaiseEvent FoundResults()
    End Sub

    ''' <summary>
    ''' Returns the list itself, not a copy, so callers see results added later.
    ''' </summary>
    Public ReadOnly Property GetNodeData() As Object Implements IGrooveObject.GetNodeData
        Get
            Return (_SearchResultList)
        End Get
    End Property

    ''' <summary>
    ''' Same as the workspace handler, for matches found in messages.
    ''' </summary>
    Private Sub _objMessage_FoundEntry(ByVal objSnglSearchResult As SingleSearchResult, ByRef objIGrooveObject As IGrooveObject) Handles _objMessage.FoundEntry
        objSnglSearchResult.Source = objIGrooveObject
        _SearchResultList.Add(objSnglSearchResult)
        Application.DoEvents()
    End Sub
End Class
