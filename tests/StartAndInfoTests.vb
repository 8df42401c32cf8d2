''' <summary>
''' Checks the add-in's ribbon tab, the form each of its buttons opens, and the document and version
''' details those forms show. Each test starts Word through StartWord, clicks a button through the
''' host and handles the modal form that appears with a single Run step. The document-info tests
''' vary what Word is started with: the main document with its CSV source, the main document alone,
''' and no document.
''' </summary>
Public Class StartAndInfoTests

    <Fact>
    Public Sub Start_OffersTheFourButtons_AndEachOpensItsForm()
        Dim Word = StartWord(MainDocument, DataSource)

        Assert.Equal("Serienbrief PDF", Word.Host.TabLabel)
        ' The buttons are compared by their labels, in the order the host lists them.
        Assert.Equal({"PDF-Dateien erstellen", "Info Dokument", "Lizenz", "Info"}, Word.Host.Buttons.Select(Function(b) b.Value))
        ' Each pair links a button name to the form type it must open; the catch-all step takes
        ' whatever modal form appears first, records its type and closes it so that Show returns
        ' before the next button is tried.
        For Each Button In {("btnCreatePdf", GetType(frmCreatePdf)), ("btnInfoDokument", GetType(frmInfoDokument)), ("btnLizenz", GetType(frmLizenzUser)), ("btnInfo", GetType(frmInfo))}
            Dim Opened As Type = Nothing
            Run(Sub() Word.Host.Click(Button.Item1), New DialogStep With {.Matches = Function(f) True, .Act = Sub(f)
                                                                                                                Opened = f.GetType()
                                                                                                                f.Close()
                                                                                                            End Sub})
            Assert.Equal(Button.Item2, Opened)
        Next
    End Sub

    <Fact>
    Public Sub InfoDokument_ShowsTheMainDocumentAndItsDataSource()
        Dim Word = StartWord(MainDocument, DataSource)

        Run(Sub() Word.Host.Click("btnInfoDokument"), OnDialog(Of frmInfoDokument)(
            Sub(f)
                Assert.Equal("Serienbrief.txt", f.tboDokumentname.Text)
                Assert.EndsWith("Normal.dotm", f.tboDokumentvorlage.Text)
                Assert.Equal("Serienbriefdokument", f.tboDokumenttyp.Text)
                Assert.Equal(DataSource, f.tboDatenquelle.Text)
                Assert.Equal("Office-Datenbankverbindung", f.tboDatenquellentyp.Text)
                ' The query embeds the full data source path, so it matches only when exactly the
                ' example file was attached.
                Assert.Equal("SELECT * FROM " & DataSource, f.tboAbfrage.Text)
                Assert.Equal("8", f.tboAnzahlFelder.Text)
                Assert.Equal("4", f.tboCountRecords.Text)
                ' The expected version is read from the add-in assembly itself, so the test does
                ' not need editing when the version changes.
                Assert.Equal(GetType(ThisAddIn).Assembly.GetName().Version.ToString, f.tboVersion.Text)
                Assert.EndsWith("Serienbrief_PDF.dll", f.tboSpeicherort.Text)
                f.btnOK.PerformClick()
            End Sub))
    End Sub

    <Fact>
    Public Sub InfoDokument_WithoutMailMergeOrDocument()
        ' Started with only the main document, Word has no mail merge, so the form reports a
        ' normal document, an empty source and 0 records.
        Dim Word = StartWord(MainDocument)
        Run(Sub() Word.Host.Click("btnInfoDokument"), OnDialog(Of frmInfoDokument)(
            Sub(f)
                Assert.Equal("normales Dokument", f.tboDokumenttyp.Text)
                Assert.Equal("", f.tboDatenquelle.Text)
                Assert.Equal("0", f.tboCountRecords.Text)
                f.Close()
            End Sub))

        ' A second StartWord without arguments gives Word with no document open; the licence
        ' server from the first call is reused.
        Word = StartWord()
        Run(Sub() Word.Host.Click("btnInfoDokument"), OnDialog(Of frmInfoDokument)(
            Sub(f)
                Assert.Equal("<kein aktuelles Dokument>", f.tboDokumentname.Text)
                Assert.Equal("", f.tboDokumenttyp.Text)
                Assert.Equal(GetType(ThisAddIn).Assembly.GetName().Version.ToString, f.tboVersion.Text)
                f.Close()
            End Sub))
    End Sub

    <Fact>
    Public Sub Info_ShowsTheVersionOfTheAddIn()
        Dim Word = StartWord(MainDocument, DataSource)
        Run(Sub() Word.Host.Click("btnInfo"), OnDialog(Of frmInfo)(
            Sub(f)
                ' The label is the product name, followed by " Vers. " and the add-in assembly's
                ' version.
                Assert.Equal("Serienbrief_PDF Vers. " & GetType(ThisAddIn).Assembly.GetName().Version.ToString, f.lblVersion.Text)
                f.btnOK.PerformClick()
            End Sub))
    End Sub

End Class
