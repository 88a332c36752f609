' Shows a splash form that checks the Groove service, picks an account and opens the search window
' for it. On load, the form enables skins and starts a timer. The tick handler runs once and
' counts the accounts. With one account it logs in and opens frmGrooveSearch. With any other
' count, a default account that logs in opens at once, and otherwise the accounts fill a combo box
' for the user to choose from. The environment object made in the constructor is shared with the
' search form and holds the default account URI.
Imports evdaTix.Framework
Imports evdaTix.Framework.CustomMessages
Imports GrooveWebServicesV12Helpers.Account
Imports GrooveSearch.GrvSrchEnvironment
Imports GrooveWebServicesV12Helpers

Public Class frmSplash
 Private objGrvSrchEnvironment As GrvSrchEnvironment


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization here
        objGrvSrchEnvironment = New GrvSrchEnvironment()
    End Sub

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call DevExpress.Skins.SkinManager.EnableFormSkins()
        ' The timer delays the slow account lookup until the splash has had a chance to show.
        tmrInitialize.Enabled = True
    End Sub

    Private Sub tmrInitialize_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrInitialize.Tick
        'Get number of accounts that are logged into Groove Application
        Dim i As Integer

        'Disable timer
        tmrInitialize.Enabled = False

        'this call required to reflect UI changes of component during initialize heavy process.
        Application.DoEvents()

        'Get the number of accounts
        Dim objContext As Context = Nothing
        i = 0
        Try
            ' A failure creating the context or reading accounts is reported as the service being
            ' offline, and the splash closes.
            objContext = New Context

            i = Account.GetAccounts(objContext).Length

        Catch ex As Exception
            CustomMessages.DialogWindow.ShowUserErrorMessage("Groove Services are currently offline. Please start Groove and then try to log in.")
            Me.Close()
            Exit Sub
        End Try

        Select Case i

            ' A single account is opened directly; if its login check fails, the user is told and
            ' the form closes.
            Case 1
                ' Open only account for Groove Search
                For Each objGrooveAccount As GrooveWebServicesV12Helpers.Account In Account.GetAccounts(objContext)
                    If CheckAccountLoginSuccess(objGrooveAccount) Then
                        LoadGrooveWindow(New GrvAccount(objGrooveAccount))
                    Else
                        CustomMessages.DialogWindow.ShowUserErrorMessage("Error occured accessing groove services. You have single account and couldn't login successfully." & vbCrLf & "Groove Search will now exit.")
                        Me.Close()
                    End If
                Next

            Case Else
                ' Accounts are read again here. Each account that the loop passes before reaching
                ' a default that logs in is added to the combo. With three accounts and the second
                ' one as default, only the first is added before the search window opens.
                For Each objGrooveAccount As GrooveWebServicesV12Helpers.Account In Account.GetAccounts(objContext)
                    ' A default account that logs in opens the search window at once. The call
                    ' blocks until that window closes and then closes the splash, so nothing more
                    ' is done here.
                    If objGrooveAccount.URI = objGrvSrchEnvironment.DefaultAccountURI Then
                        If CheckAccountLoginSuccess(objGrooveAccount) Then
                            LoadGrooveWindow(New GrvAccount(objGrooveAccount))
                            Exit Sub
                        End If
                    End If
                    'Fetch all the accounts for selection
                    cmbAccount.Properties.Items.Add(New GrvAccount(objGrooveAccount))
                Next

                ' This is also reached with zero accounts, which leaves the list empty; btnSelect
                ' then asks the user to choose one.
                grpSelectAccount.Visible = True
        End Select

    End Sub

    ''' <summary>
    ''' The splash hides and shows the search form modally, then closes after that form is closed.
    ''' </summary>
    Private Sub LoadGrooveWindow(ByVal objCurrentGWSAccount As GrvAccount)
        Me.Hide()
        Dim objGrooveSearch As New frmGrooveSearch(Me.objGrvSrchEnvironment, objCurrentGWSAccount)
        objGrooveSearch.ShowDialog()
        Me.Close()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Dim cmbSelectedAccount As GrvAccount
        ' If nothing is selected, the user gets a warning and the splash stays open.
        If Not IsNothing(cmbAccount.SelectedItem) Then
            cmbSelectedAccount = CType(cmbAccount.SelectedItem, GrvAccount)
            If CheckAccountLoginSuccess(cmbSelectedAccount.AccountInfo) Then
                If chkDefault.Checked Then
                    ' Checking Default sets the default for this session and saves it as
                    ' LastAccountURI in the user settings.
                    objGrvSrchEnvironment.DefaultAccountURI = cmbSelectedAccount.AccountInfo.URI
                    My.Settings.LastAccountURI = cmbSelectedAccount.AccountInfo.URI
                    My.Settings.Save()
                End If
                LoadGrooveWindow(cmbSelectedAccount)
            Else
                ' When the login check fails, the splash stays open so the user can pick another
                ' account.
                CustomMessages.DialogWindow.ShowUserErrorMessage("Error occured accessing groove services for selected account." & "Please select different account and try again.")
            End If
        Else
            CustomMessages.DialogWindow.ShowUserExclamationMessage("You have to select atleast one account.")
        End If


    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Login counts as successful when the account has at least one identity and reading the first
    ''' identity's standard space count does not throw. Any exception gives False.
    ''' </summary>
    Private Function CheckAccountLoginSuccess(ByRef objAccountToCheck As GrooveWebServicesV12Helpers.Account) As Boolean
        Try
            If objAccountToCheck.Identities.Count Then
                Dim intSpaceCount As Integer = objAccountToCheck.Identities(0).StandardSpaces.Count
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

End Class
