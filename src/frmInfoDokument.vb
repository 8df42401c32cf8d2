' Fills an information dialog with details of Word's active document, gathered through
' clsInfoDocument, or shows a placeholder name when no document is open; in both cases the
' add-in's version and location are shown afterwards.
Imports Microsoft.Office.Interop.Word

Public Class frmInfoDokument
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub frmInfoDokument_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Info aktuelles Dokument
        If Globals.ThisAddIn.Application.Documents.Count > 0 Then
            GetInfoAktuellesDokument()
        Else
            tboDokumentname.Text = "<kein aktuelles Dokument>"
        End If

        'Info Add-In
        GetInfoAddIn()

    End Sub

    Private Sub GetInfoAktuellesDokument()
        Try

            Dim oDoc As Document
            oDoc = Globals.ThisAddIn.Application.ActiveDocument

            With New clsInfoDocument

                ' The document is assigned before the Get calls below.
                .doc = oDoc

                'Dokumentvorlage
                .GetAttachedTemplateInfo()

                .GetDocumentInfo()

                'Serienbrief
                .GetMailMergeInfo()

                'Info ausgeben
                tboDokumentname.Text = .DocumentName
                tboDokumentvorlage.Text = .AttachedTemplate
                tboDokumenttyp.Text = .DocumentType

                'Datenquelle
                tboDatenquelle.Text = .Datasource
                tboDatenquellentyp.Text = .DatasourceType

                'DB
                tboVerbindung.Text = .DatasourceConnectionString
                tboAbfrage.Text = .DatasourceQueryString
                tboAnzahlFelder.Text = .DatafieldsCount.ToString

                'Anzahl Datensätze
                tboCountRecords.Text = .CountRecords.ToString
            End With
        Catch ex As Exception
            ' An error stops filling at the failing step, so later text boxes stay unchanged;
            ' because it is caught here, the add-in info is still filled.
            MessageBox.Show(ex.Message, "Serienbrief_PDF", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub GetInfoAddIn()
        tboVersion.Text = clsFunctions.GetVersionOfAssembly
        tboSpeicherort.Text = clsFunctions.GetLocationOfAssembly
    End Sub

End Class
