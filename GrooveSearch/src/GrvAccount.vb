''' <summary>
''' One account of the collaboration client, as listed in the account combo and menu.
''' </summary>
Public Class GrvAccount
    Private _objAccountInfo As GrooveWebServicesV12Helpers.Account
    Public ReadOnly Property AccountInfo() As GrooveWebServicesV12Helpers.Account
        Get
            Return _objAccountInfo
        End Get
    End Property

    Public Sub New(ByVal objAccount As GrooveWebServicesV12Helpers.Account)
        _objAccountInfo = objAccount
    End Sub

    ''' <summary>
    ''' The combo box shows the account by its name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return AccountInfo.Name
    End Function
End Class
