Imports System.ComponentModel

''' <summary>
''' Shows the license status. It closes with NewMail or CheckHardwareLicense set to report which
''' follow-up the user chose.
''' </summary>
Public Class frmLizenzUser
#Region "Member variables"
    Private _IsDemoLicense As Boolean = False 'An initial value is set because otherwise a compiler warning is issued
    Private Const _cDemo As String = "Demo-Lizenz"

    Private _Lizenz As clsCheckLicense

    Private Const _cErrorHardwareInfo As String = "Die Hardware-Informationen könnten für Ihren Rechner nicht ausgelesen werden."
    Private Const _cKeyAlreadyExists As String = "Für diesen PC existiert bereits ein gültiger Lizenschlüssel."

    Private _LicenseeName As String
    Private _LicenseeCity As String
    Private _NewMail As Boolean
    Private _CheckHardwareLicense As Boolean
#End Region

#Region "Properties"
    ''' <summary>
    ''' Set this before the form is shown, since Load fills the fields. The name and city only
    ''' appear when the license state is Valid.
    ''' </summary>
    Public WriteOnly Property LicenseeName As String
        Set
            _LicenseeName = Value
        End Set
    End Property
    Public WriteOnly Property LicenseeCity As String
        Set
            _LicenseeCity = Value
        End Set
    End Property
    ''' <summary>
    ''' Display the form for a new license key
    ''' </summary>
    ''' <returns>True=Form was called to request a license<br></br>flase=No new license was requested</returns>
    Public ReadOnly Property NewMail As Boolean
        Get
            Return _NewMail
        End Get
    End Property
    ''' <summary>
    ''' Display the form for a new hardware license key
    ''' </summary>
    ''' <returns>True=A license key check was requested<br></br>flase=No license check was requested</returns>
    Public ReadOnly Property CheckHardwareLicense As Boolean
        Get
            Return _CheckHardwareLicense
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Get the existing license and check it for validity
    ''' <br></br>If valid: Display information
    ''' <br></br>if not valid: Display warning
    ''' </summary>
    ''' <returns></returns>
    Private Function CheckLicense() As Boolean
        ' IMPORTANT!!!
        ' This function return value is not supported yet. So always TRUE is returned.
        Dim ret As Boolean = True

        Try
            ' If reading the address throws, only the error box is shown and none of the license
            ' fields below are filled.
            tboEmailAddress.Text = GetEmailAddress()

            'Plausibility check for user license
            If pLicenseState = enLicenseState.Valid Then
                chkGueltig.Checked = True
                chkDemo.Checked = False
                tboLizenznehmer.Text = _LicenseeName
                tboOrt.Text = _LicenseeCity
                btnOrder.Enabled = False
            Else                                    'Demo license
                ' Every state other than Valid, NotValid included, is shown as demo. The city
                ' stays empty and ordering stays enabled.
                chkGueltig.Checked = False
                chkDemo.Checked = True
                tboLizenznehmer.Text = _cDemo
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, pcApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return ret

    End Function

    Private Function GetEmailAddress() As String
        Dim objOL As New clsOutlook
        Dim ret As String

        ret = objOL.GetEmailAddress()
        Return ret
    End Function
    Private Sub ValidateTextboxOnInteger(tbo As TextBox, e As CancelEventArgs, Mandatory As Boolean)
        Dim intNumber As Integer
        Dim blnIsOk As Boolean = True

        ' Zero, negative and non-integer numbers such as 1.5 are rejected. Text that is not
        ' numeric is judged like an empty box and is rejected only when Mandatory.
        If tbo.TextLength > 0 AndAlso IsNumeric(tbo.Text) Then
            If Not Integer.TryParse(tbo.Text, intNumber) OrElse intNumber <= 0 Then
                blnIsOk = False
            End If
        Else
            If Mandatory = True Then
                blnIsOk = False
            End If
        End If

        If blnIsOk = False Then
            tbo.SelectAll()
            MessageBox.Show("Geben Sie bitte eine ganze Zahl ein, die größer als 0 ist.",
                      pcApplication,
                      MessageBoxButtons.OK,
                      MessageBoxIcon.Warning)
            e.Cancel = True
        End If
    End Sub
    Private Sub SetNewLicenseInformation()
        pLicenseInfo = _Lizenz.LicenseInfo
        pLicenseState = enLicenseState.Valid
    End Sub

    Private Sub OpenFormHardwareLicense()
        Dim frmOpen As frmLizenz

        frmOpen = New frmLizenz
        ' This form is closed before the hardware license dialog opens. That dialog is disposed
        ' here once it returns.
        Me.Close()

        frmOpen.ShowDialog()
        frmOpen.Dispose()
    End Sub

    Private Sub CheckAzureFunction()
        ' Without an address there is nothing to check, so the dialog is not opened.
        If tboEmailAddress.TextLength > 0 Then
            Dim frmOpen As New frmCheckAzureFunction With {.Email = tboEmailAddress.Text}
            frmOpen.ShowDialog()
            frmOpen.Dispose()
        Else
            MessageBox.Show("Die zu prüfende E-Mail-Adresse ist unbekannt.",
                      pcApplication,
                      MessageBoxButtons.OK,
                      MessageBoxIcon.Error)
        End If
    End Sub
#End Region

#Region "Event procedures"
    'Loads the form
    Private Sub frmLizenzUser_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            CheckLicense()

        Catch ex As Exception
            MessageBox.Show(ex.Message, pcApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    'Button for placing an order
    Private Sub btnOrder_Click(sender As Object, e As EventArgs) Handles btnOrder.Click
        ' A request is allowed only while the state is not Valid. The flag is set before Close, so
        ' it already holds when the dialog returns.
        If pLicenseState <> enLicenseState.Valid Then
            Try
                _NewMail = True
                Me.Close()

            Catch ex As Exception
                MessageBox.Show(ex.Message, pcApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Else
            MessageBox.Show(_cKeyAlreadyExists, pcApplication, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    'Button for checking the hardware license
    Private Sub btnCheckHardwareLicense_Click(sender As Object, e As EventArgs) Handles btnCheckHardwareLicense.Click
        _CheckHardwareLicense = True
        Me.Close()
    End Sub

    'Button for canceling
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    'Checking for the demo license name
    Private Sub tboLizenznehmer_Validated(sender As Object, e As EventArgs) Handles tboLizenznehmer.Validated
        ' The comparison is case-sensitive, so only the exact text of _cDemo counts.
        _IsDemoLicense = (String.Compare(tboLizenznehmer.Text, _cDemo) = 0)
    End Sub

    'Reset the selection after entering the field via tab or mouse click
    Private Sub tboLizenznehmer_Enter(sender As Object, e As EventArgs) Handles tboLizenznehmer.Enter
        Dim tbo As TextBox = tboLizenznehmer

        'Place the cursor at the beginning without selecting text.
        tbo.SelectionLength = 0
        tbo.SelectionStart = 0
    End Sub

    Private Sub frmLizenzUser_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        ' KeyPreview is set in the designer, so these keys arrive before the focused control sees
        ' them. The Backspace key also produces Chr(8).
        If e.KeyChar = Chr(8) Then
            'CTRL+H
            e.Handled = True
            _CheckHardwareLicense = True
            Me.Close()
            Exit Sub
        ElseIf e.KeyChar = Chr(16) Then
            'CTRL+P
            e.Handled = True
            CheckAzureFunction()
            Exit Sub
        End If
    End Sub


#End Region

End Class
