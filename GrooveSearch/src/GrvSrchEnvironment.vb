''' <summary>
''' Settings of the search program kept between runs: the account that opens at once.
''' </summary>
Public Class GrvSrchEnvironment
    ''' <summary>
    ''' URI of the default account, kept in My.Settings.LastAccountURI ("" when none was chosen).
    ''' </summary>
    Public Property DefaultAccountURI() As String
        Get
            Return My.Settings.LastAccountURI
        End Get
        Set(ByVal value As String)
            My.Settings.LastAccountURI = value
        End Set
    End Property
End Class
