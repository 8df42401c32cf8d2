''' <summary>
''' Shows an email address and the result of a licence lookup for it. Email must be set before the
''' form loads, because Load copies it into the text box and starts the lookup. The lookup writes
''' its outcome into the result box: the customer name and city, a not-registered notice, or an
''' error text.
''' </summary>
Public Class frmCheckAzureFunction
    Private _Email As String

    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal value As String)
            _Email = value
        End Set
    End Property

    Private Sub frmCheckAzureFunction_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        SetDefaults()

        CheckAzureFunction()

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Me.Close()

    End Sub

    Private Sub SetDefaults()

        tboEmailAddress.Text = _Email

    End Sub

    ''' <summary>
    ''' Async Sub is not awaited by Load, so the form appears while the request is running. Errors
    ''' are caught inside because no caller observes them. After the Await, the code resumes on the
    ''' form's UI thread, so writing to the text boxes is allowed.
    ''' </summary>
    Private Async Sub CheckAzureFunction()

        Dim CheckLicense As clsCheckLicense
        Dim License As clsLicense
        Dim StrResult As String

        Try
            CheckLicense = New clsCheckLicense
            License = Await CheckLicense.GetCustomer(_Email)
            ' With no licence, an error text of "Not Found" (compared without regard to case) or
            ' no error text at all means the address is not registered. Any other error text is
            ' shown as it is.
            If License IsNot Nothing Then
                StrResult = String.Format("Die E-Mail-Adresse ist registriert für {0} aus {1}.", License.CustomerName, License.City, License.Version)
            Else
                If Not String.IsNullOrEmpty(CheckLicense.ErrorMessage) Then
                    If String.Compare(CheckLicense.ErrorMessage, "Not Found", True) = 0 Then
                        StrResult = "Die E-Mail-Adresse ist nicht registriert."
                    Else
                        StrResult = CheckLicense.ErrorMessage
                    End If
                Else
                    StrResult = "Die E-Mail-Adresse ist nicht registriert."
                End If
            End If
            tboErgebnis.Text = StrResult

        Catch ex As Exception
            ' Fehlermeldung anzeigen
            tboErgebnis.Text = ex.Message
        End Try

    End Sub

End Class
