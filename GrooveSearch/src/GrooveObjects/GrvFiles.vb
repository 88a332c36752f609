' Collects the files in one files tool that match a search, as a tree node backed by a DataTable.
' Search fetches all folders and files with GetAllContent, then filters files by date and by name.
' For each match it rebuilds the file's folder path from the flat folder list through the
' recursive GetFolderPath. CreateFileEntry then stores a row, updates the caption count and raises
' FoundEntry. URIField and LaunchURIField name the columns that identify and launch a stored file.
Imports GrooveWebServicesV12Helpers
Namespace GrooveObjects
Public Class GrvFiles
    Inherits TreeNode
    Implements IGrooveObject
    Implements IGrooveOpen
    ''' <summary>
    ''' One row per matched file; column names must match CreateFileEntry and the URI field
    ''' properties.
    ''' </summary>
    Private dtFiles As DataTable
    Private _objIdentity As GrooveWebServicesV12Helpers.Identity
    Public Sub New(ByRef objIdentity As GrooveWebServicesV12Helpers.Identity)
        MyBase.New()
        _objIdentity = objIdentity
        Me.Name = System.Guid.NewGuid().ToString()
        Me.Text = "Files(0)"
        Me.ImageKey = "File"
        Me.SelectedImageKey = "File"
        dtFiles = New DataTable()
        dtFiles.Columns.Add("File", GetType(String))
        dtFiles.Columns.Add("FolderPath", GetType(String))
        dtFiles.Columns.Add("Created", GetType(Date))
        dtFiles.Columns.Add("CreatedBy", GetType(String))
        dtFiles.Columns.Add("Modified", GetType(Date))
        dtFiles.Columns.Add("ModifiedBy", GetType(String))
        dtFiles.Columns.Add("IdentityURL", GetType(String))
        dtFiles.Columns.Add("URI", GetType(String))
        ' LaunchURI sits beside URI, and FoundEntry carries LaunchURI rather than URI.
        dtFiles.Columns.Add("LaunchURI", GetType(String))
    End Sub
    ''' <summary>
    ''' objFolderPath is the already-built backslash path. This method stores it as given, one row
    ''' per call with no duplicate check.
    ''' </summary>
    Public Function CreateFileEntry(ByVal objFile As Files.File, ByVal objFolderPath As String) As evdaTix.Framework.CustomTypes.Enumerations.enumWorkState
        Dim row As DataRow = dtFiles.NewRow
        row("File") = objFile.DisplayName
        row("FolderPath") = objFolderPath
        row("Created") = objFile.Created
        row("CreatedBy") = objFile.CreatedBy
        row("Modified") = objFile.Modified
        row("ModifiedBy") = objFile.ModifiedBy
        row("IdentityURL") = objFile.IdentityURL
        row("URI") = objFile.URI
        row("LaunchURI") = objFile.LaunchURI
        dtFiles.Rows.Add(row)
        ' Example: with two matches the caption becomes "Files (2)".
        Me.Text = "Files (" & dtFiles.Rows.Count & ")"
        'Raise Event
        RaiseEvent FoundEntry(New SingleSearchResult(objFile.FilesTool.Space.Name, objFile.DisplayName, "File", objFile.Created, objFile.Modified, objFile.LaunchURI, _objIdentity), Me)
        Return evdaTix.Framework.CustomTypes.Enumerations.enumWorkState.Complete
    End Function
    Public ReadOnly Property GetNodeData() As Object Implements IGrooveObject.GetNodeData
        Get
            Return dtFiles
        End Get
    End Property
    ''' <summary>
    ''' The text criteria are compared only with each file's Name. The resulting row shows
    ''' DisplayName.
    ''' </summary>
    Public Function Search(ByVal objFileTool As Files.FilesTool, ByVal objSearchResultNode As SearchResultNode, ByRef objParent As frmGrooveSearch) As evdaTix.Framework.CustomTypes.Enumerations.enumWorkState
        Dim objFolders() As Files.Folder
        Dim objFiles() As Files.File
        Dim strFolderPath As String
        ' objFolders and objFiles are filled in place through the output arguments of
        ' GetAllContent.
        objFileTool.GetAllContent(objFolders, objFiles, True)
        ' A tool that returns no file array yields no rows.
        If Not IsNothing(objFiles) Then
            For Each objFile As Files.File In objFiles
                If Not objParent.CancelSearch Then
                    With objSearchResultNode
                        'Dates
                        If .SearchCreatedDate(objFile.Created) = False Then Continue For
                        If .SearchModifiedDate(objFile.Modified) = False Then Continue For
                        'Text Search
                        If .SearchText(.GetSearchCriteria.SearchString, objFile.Name) = True Then
                            ' A row is created only when the file's parent folder is found in
                            ' objFolders. Files whose ParentFolderID matches no listed folder are
                            ' skipped.
                            strFolderPath = ""
                            For Each objFolder As Files.Folder In objFolders
                                If objFolder.ID = objFile.ParentFolderID Then
                                    strFolderPath = objFolder.DisplayName
                                    ' Prepends every ancestor above the parent folder onto
                                    ' strFolderPath.
                                    GetFolderPath(strFolderPath, objFolder.ParentFolderID, objFolders)
                                    CreateFileEntry(objFile, strFolderPath)
                                    Exit For
                                End If
                            Next
                        End If
                    End With
                Else
                    Exit For
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Recursively prepends ancestor names to strPath, which is ByRef. Example: a file in folder
    ''' "B" whose parent "A" has an empty ParentFolderID starts as "B", then becomes "A\B", and
    ''' stops when A's empty parent id is reached.
    ''' </summary>
    Public Sub GetFolderPath(ByRef strPath As String, ByRef objParentFolderId As String, ByRef objFolderList() As Files.Folder)
        ' An empty id marks the top of the folder chain. An id with no match in the list also ends
        ' the recursion, leaving the path partial.
        If objParentFolderId <> "" Then
            For Each objFol As GrooveWebServicesV12Helpers.Files.Folder In objFolderList
                If objFol.ID = objParentFolderId Then
                    strPath = objFol.DisplayName & "\" & strPath
                    GetFolderPath(strPath, objFol.ParentFolderID, objFolderList)
                    Exit For
                End If
            Next
        Else
            Exit Sub
        End If
    End Sub
    Public ReadOnly Property URIField() As String Implements IGrooveOpen.URIField
        Get
            Return "URI"
        End Get
    End Property
    ''' <summary>
    ''' Outside the IGrooveOpen interface, so callers must reach it through GrvFiles itself.
    ''' </summary>
    Public ReadOnly Property LaunchURIField() As String
        Get
            Return "LaunchURI"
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
