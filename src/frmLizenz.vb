' Lets the user view, load, check and save the licence data held by a clsCheckLicense object, and
' start a licence order. On Load the form creates that object, keeps its default licence file
' path, and fills the fields from the existing file or marks a demo licence. Load picks another
' file through a dialog, reads it and enables Save. Save checks the inputs, validates the code,
' writes to the path kept at Load and updates the module-wide licence state. Order collects
' physical MAC addresses and closes the form so the caller can read MacAddresses and NewMail;
' every handler relies on _Lizenz created in Load.
Imports System.ComponentModel
''' <summary>
''' Form to enter and validate licensee informations
''' </summary>
Public Class frmLizenz

#Region "Declarations"
    ''' <summary>
    ''' Set when no licence file exists, or when the licensee text equals _cDemo; cleared after a
    ''' file is read successfully. CheckEingaben refuses to save while it is set.
    ''' </summary>
    Private _IsDemoLicense As Boolean = False
    Private Const _cDemo As String = "Demo-Lizenz"
    Private Const _cErrorXmlFile As String = "Die Lizenzdatei konnte nicht gelesen werden."
    Private _Lizenz As clsCheckLicense
    ''' <summary>
    ''' Path picked in the dialog, or Nothing when the dialog was cancelled.
    ''' </summary>
    Private _LicenseFileLoaded As String
    ''' <summary>
    ''' Path the licence object reported at Load; SaveLicense always writes here, so a file loaded
    ''' from elsewhere is saved to this location.
    ''' </summary>
    Private _LicenseFile As String

    Private Const _cErrorHardwareInfo As String = "Die Hardware-Informationen könnten für Ihren Rechner nicht ausgelesen werden."
    Private Const _cKeyAlreadyExists As String = "Für diesen PC existiert bereits ein gültiger Lizenschlüssel."

    Private _HardwareInfo As String
    ''' <summary>
    ''' Set together with _NewMail only by btnOrder_Click, right before the form closes.
    ''' </summary>
    Private _MacAddresses As List(Of String)
    Private _NewMail As Boolean

#End Region

#Region "Properties"
    Public ReadOnly Property HardwareInfo As String
        Get
            Return _HardwareInfo
        End Get
    End Property

    Public ReadOnly Property MacAddresses As List(Of String)
        Get
            Return _MacAddresses
        End Get
    End Property

    Public ReadOnly Property NewMail As Boolean
        Get
            Return _NewMail
        End Get
    End Property
#End Region

#Region "private functions"
    ''' <summary>
    ''' The check boxes first mirror the module-wide state, then are overridden to demo when no file
    ''' exists. When a file exists, its licensee, city and code are shown. Always returns True;
    ''' errors only produce a message box.
    ''' </summary>
    Private Function CheckLicense() As Boolean
        Dim bolRet As Boolean = True

        Try
            If modDefinitions.pLicenseState = enLicenseState.Valid Then
                chkGueltig.Checked = True
                chkDemo.Checked = False
            Else
                chkGueltig.Checked = False
                chkDemo.Checked = True
            End If

            With _Lizenz
                ' Read before the file check so HardwareInfo is filled in both branches.
                _HardwareInfo = .GetHardwareInfo()

                If Not .ExistsLicenseFile Then
                    _IsDemoLicense = True

                    chkDemo.Checked = True
                    tboLizenznehmer.Text = _cDemo
                Else
                    Call .GetLicenseInformation2()

                    tboLizenznehmer.Text = .Licensee
                    tboOrt.Text = .City
                    tboCode.Text = .Code
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienbrief_PDF", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return bolRet
    End Function

    Private Function GetLicenseInfofromFile() As Boolean
        Dim bolRet As Boolean = True

        _LicenseFileLoaded = Nothing

        With ofdLicense
            .Title = "Wählen Sie bitte die Lizenzdatei aus."
            .InitialDirectory = clsFunctions.GetFolderMyDocuments

            .CheckFileExists = True
            .Filter = $"Lizenzdatei (SELVEVIK_Lizenz.xml)|SELVEVIK_Lizenz.xml"

            ' Overrides the filter set just above. The file name gets a wildcard before its
            ' extension, so copies with a suffix, such as the _Save.xml files made by
            ' DeleteLicenseFile, also match.
            .Filter = $"Lizenzdatei (SELVEVIK_Lizenz.xml)|" & _
                "SELVEVIK_Lizenz.xml".Replace(".xml", "*.xml")

            If .ShowDialog = DialogResult.OK Then
                _LicenseFileLoaded = .FileName
            End If
        End With

        ' Save becomes possible only after a file was chosen; a cancelled dialog returns False and
        ' leaves the fields unchanged.
        If _LicenseFileLoaded IsNot Nothing Then
            Me.btnSave.Enabled = True

            CheckLicenseFromFile()
        Else
            bolRet = False
        End If

        Return bolRet
    End Function

    ''' <summary>
    ''' Points the licence object at the chosen file. If reading fails, bolValid stays False and the
    ''' fields keep their old text, so the check boxes fall back to demo.
    ''' </summary>
    Private Sub CheckLicenseFromFile()
        Dim bolValid As Boolean

        Try
            With _Lizenz
                .LicenseFile = _LicenseFileLoaded

                If .GetLicenseInformation2 Then
                    _IsDemoLicense = False

                    tboLizenznehmer.Text = .Licensee
                    tboOrt.Text = .City
                    tboCode.Text = .Code

                    bolValid = _Lizenz.IsLicenseValid
                End If

                chkGueltig.Checked = bolValid
                chkDemo.Checked = Not bolValid
            End With

        Catch ex As Exception
            MessageBox.Show($"{_cErrorXmlFile}{Environment.NewLine}{ex.Message}", "Serienbrief_PDF", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts only a whole number greater than 0. For example, "12" passes, while "0" and "1.5"
    ''' fail. Empty text fails only when Mandatory. On failure the text is selected and e.Cancel
    ''' keeps focus in the box.
    ''' </summary>
    Private Sub ValidateTextboxOnInteger(tbo As TextBox, e As CancelEventArgs, Mandatory As Boolean)

        Dim wert As Integer
        Dim bolOK As Boolean = True

        If tbo.TextLength > 0 AndAlso IsNumeric(tbo.Text) Then
            If Not Integer.TryParse(tbo.Text, wert) Then
                bolOK = False
            ElseIf wert <= 0 Then
                bolOK = False
            End If
        ElseIf Mandatory Then
            bolOK = False
        End If

        If Not bolOK Then
            tbo.SelectAll()
            MessageBox.Show($"Geben Sie bitte eine ganze Zahl ein, die größer als 0 ist.", "Serienbrief_PDF", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Collects every problem into one message and focuses the first failing field. strControlName
    ''' names the group box that holds that field, because the focus lookup goes through the form's
    ''' group box first. The code is checked only when all three fields are filled.
    ''' </summary>
    Private Function CheckEingaben() As Boolean
        Dim ret As Boolean = True
        Dim strErr As String = String.Empty
        Dim strFieldName As String = String.Empty
        Dim strControlName As String = gboLizenznehmer.Name

        If _IsDemoLicense Then
            strErr &= vbNewLine & "- es um eine Demo-Lizenz handelt"
            If Len(strFieldName) = 0 Then
                strFieldName = tboLizenznehmer.Name
            End If
        Else
            If tboLizenznehmer.TextLength = 0 Then
                strErr &= vbNewLine & "- der Lizenznehmer fehlt"
                If Len(strFieldName) = 0 Then
                    strFieldName = tboLizenznehmer.Name
                End If
            End If

            If tboOrt.TextLength = 0 Then
                strErr &= vbNewLine & "- der Ort fehlt"
                If Len(strFieldName) = 0 Then
                    strFieldName = tboOrt.Name
                End If
            End If

            If tboCode.TextLength = 0 Then
                strErr &= vbNewLine & "- der Lizenz-Code fehlt"
                If Len(strFieldName) = 0 Then
                    ' The code box lives in a different group box, so the container name changes
                    ' along with the field name.
                    strControlName = gboLizenzcode.Name
                    strFieldName = tboCode.Name
                End If
            End If

            ' prüfen, ob die Lizenz gültig ist
            If strErr.Length = 0 Then
                With _Lizenz
                    ' IsLicenseValid works on the object's Licensee and Code, so the current text
                    ' is copied in first; City is not part of this check.
                    .Licensee = tboLizenznehmer.Text
                    .Code = tboCode.Text

                    If Not _Lizenz.IsLicenseValid Then
                        chkGueltig.Checked = False
                        chkDemo.Checked = True
                        strErr &= vbNewLine & "- der Lizenz-Code nicht gültig ist"
                        If Len(strFieldName) = 0 Then
                            strControlName = gboLizenzcode.Name
                            strFieldName = tboCode.Name
                        End If
                    Else
                        chkGueltig.Checked = True
                        chkDemo.Checked = False
                    End If
                End With
            End If
        End If

        ' Fehler aufgetreten
        If strErr.Length > 0 Then
            ret = False
            strErr = "Die Lizenz kann nicht gespeichert werden, weil" & vbNewLine & strErr
            MessageBox.Show(strErr, "Serienbrief_PDF", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Requires the field to be a direct child of the named group box, and that group box a
            ' direct child of the form.
            Me.Controls(strControlName).Controls(strFieldName).Focus()
        End If

        Return ret
    End Function

    ''' <summary>
    ''' ProductCode is fixed to "P". Returns the result of SaveLicenseInformation2, or False after
    ''' an exception.
    ''' </summary>
    Private Function SaveLicense() As Boolean
        Dim bolRet As Boolean = True

        Try
            With _Lizenz
                .LicenseFile = _LicenseFile

                .Licensee = tboLizenznehmer.Text
                .City = tboOrt.Text
                .ProductCode = "P"

                .Code = tboCode.Text

                bolRet = .SaveLicenseInformation2
            End With
        Catch ex As Exception
            bolRet = False
            MessageBox.Show(ex.Message, "Serienbrief_PDF", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return bolRet
    End Function

    ''' <summary>
    ''' Called only after a successful save, so the rest of the program treats the licence as valid
    ''' from then on.
    ''' </summary>
    Private Sub SetNewLicenseInformation()
        pLicenseInfo = _Lizenz.LicenseInfo
        pLicenseState = enLicenseState.Valid
    End Sub

    ''' <summary>
    ''' Renames rather than deletes, after the user confirms. For example, "...\Lizenz.xml" becomes
    ''' "...\Lizenz_Save.xml". After a file was loaded, LicenseFile points at that loaded file. A
    ''' non-empty result from MoveFile is shown as an error.
    ''' </summary>
    Private Sub DeleteLicenseFile()
        Dim strNewFileName As String
        Dim strErrMessage As String = Nothing

        With _Lizenz
            If .ExistsLicenseFile Then
                If clsFunctions.AskUser($"Möchten Sie die Lizenzdatei umbenennen?") = DialogResult.Yes Then
                    Dim strFilename As String = .LicenseFile

                    strNewFileName = strFilename.Replace(".xml", "_Save.xml")

                    strErrMessage = clsFunctions.MoveFile(strFilename, strNewFileName)

                    If String.IsNullOrEmpty(strErrMessage) = vbFalse Then
                        MessageBox.Show(strErrMessage, "Serienbrief_PDF", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If
        End With
    End Sub


#End Region

#Region "Validating"

#End Region

#Region "Formular"

    Private Sub frmLizenz_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' _LicenseFile is captured before any loaded file changes the object's LicenseFile.
            _Lizenz = New clsCheckLicense
            _LicenseFile = _Lizenz.LicenseFile

            CheckLicense()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienbrief_PDF", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub frmLizenz_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        ' CTRL-U to delete License File
        If e.KeyChar = Convert.ToChar(21) Then
            DeleteLicenseFile()
            ' ohne diese Zeile kommt das Signal 2mal:
            e.Handled = True
        End If
    End Sub

#End Region

#Region "Buttons"
    Private Sub btnLoad_Click(sender As Object, e As EventArgs) Handles btnLoad.Click
        GetLicenseInfofromFile()
    End Sub

    Private Sub btnOrder_Click(sender As Object, e As EventArgs) Handles btnOrder.Click
        ' nur anbieten, wenn noch nicht gültig:
        If _Lizenz.LicenseState <> enLicenseState.Valid Then
            Try
                ' get Mac_Address to include them in the email for ordering the license code
                Dim actMacAddresses As List(Of String) = clsFunctions.GetPhysicalMacAddresses

                ' The form closes only when at least one address was found; otherwise NewMail
                ' stays False.
                If actMacAddresses IsNot Nothing AndAlso actMacAddresses.Count > 0 Then
                    _NewMail = True
                    _MacAddresses = actMacAddresses
                    Me.Close()
                Else
                    MessageBox.Show(_cErrorHardwareInfo, "Serienbrief_PDF", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Serienbrief_PDF", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            MessageBox.Show(_cKeyAlreadyExists, "Serienbrief_PDF", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Steps run in order (check, save, publish, close), and any failure keeps the form open.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If CheckEingaben() Then
            If SaveLicense() Then
                SetNewLicenseInformation()
                Me.Close()
            End If
        End If
    End Sub

#End Region



#Region "controls"
    Private Sub tboLizenznehmer_Validated(sender As Object, e As EventArgs) Handles tboLizenznehmer.Validated
        ' The comparison is case-sensitive. Any other text re-enables Save, even if no file was
        ' loaded.
        _IsDemoLicense = String.Compare(tboLizenznehmer.Text, _cDemo) = 0
        btnSave.Enabled = Not (_IsDemoLicense)
    End Sub

    ''' <summary>
    ''' Puts the caret at the start with nothing selected, so entering the box does not select the
    ''' whole name.
    ''' </summary>
    Private Sub tboLizenznehmer_Enter(sender As Object, e As EventArgs) Handles tboLizenznehmer.Enter
        With tboLizenznehmer
            .SelectionLength = 0
            .SelectionStart = 0
        End With
    End Sub

#End Region
End Class
