Imports Microsoft.Office.Core

''' <summary>
''' The ribbon tab "Serienbrief PDF" (Ribbon.xml); each button opens its form.
''' </summary>
<Runtime.InteropServices.ComVisible(True)>
Public Class Ribbon
    Implements IRibbonExtensibility

    Private Const _cManufacturerEmail As String = "info@beispiel-software.example"

    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements IRibbonExtensibility.GetCustomUI
        Using Reader As New IO.StreamReader(GetType(Ribbon).Assembly.GetManifestResourceStream("Serienbrief_PDF.Ribbon.xml"))
            Return Reader.ReadToEnd()
        End Using
    End Function

    Public Sub OnCreatePdf(ByVal control As IRibbonControl)
        Using frm As New frmCreatePdf With {.IsDemoVersion = pLicenseState <> enLicenseState.Valid}
            frm.ShowDialog()
        End Using
    End Sub

    Public Sub OnInfoDokument(ByVal control As IRibbonControl)
        Using frm As New frmInfoDokument
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The licence status; on its closing the licence request mail or the hardware licence follows.
    ''' </summary>
    Public Sub OnLizenz(ByVal control As IRibbonControl)
        Dim NewMail As Boolean
        Dim CheckHardwareLicense As Boolean

        Using frm As New frmLizenzUser With {.LicenseeName = pLicenseeName, .LicenseeCity = pLicenseeCity}
            frm.ShowDialog()
            NewMail = frm.NewMail
            CheckHardwareLicense = frm.CheckHardwareLicense
        End Using

        If NewMail Then CreateLicenseRequestMail(Nothing)

        If CheckHardwareLicense Then
            Using frm As New frmLizenz
                frm.ShowDialog()
                If frm.NewMail Then CreateLicenseRequestMail(frm.MacAddresses)
            End Using
        End If
    End Sub

    Public Sub OnInfo(ByVal control As IRibbonControl)
        Using frm As New frmInfo
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Shows a mail to the manufacturer that asks for a licence for the user's e-mail address, and
    ''' for the MAC addresses when they are given.
    ''' </summary>
    Private Sub CreateLicenseRequestMail(ByVal MacAddresses As List(Of String))
        Dim BodyText As String = "Bitte senden Sie mir eine Lizenz für " & pcApplication & "." & Environment.NewLine &
            "E-Mail-Adresse: " & clsFunctions.GetEmailAddress()

        If MacAddresses IsNot Nothing Then
            BodyText &= Environment.NewLine & "MAC-Adressen: " & String.Join(", ", MacAddresses)
        End If

        Try
            With New clsOutlook
                .Email = _cManufacturerEmail
                .Subject = "Lizenzanforderung " & pcApplication
                .BodyText = BodyText
                .CreateNewMail(OnlyDisplaying:=True)
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, pcApplication, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
