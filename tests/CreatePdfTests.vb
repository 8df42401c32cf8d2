Imports Word = Microsoft.Office.Interop.Word

Public Class CreatePdfTests

    Private Shared ReadOnly NL As String = Environment.NewLine

    ''' <summary>
    ''' Builds the three-line summary Start reports, joined with NL; for example Counters(4, 0, 0)
    ''' expects four files created, none skipped and no record missing a placeholder value.
    ''' </summary>
    Private Shared Function Counters(Created As Integer, Skipped As Integer, Missing As Integer) As String
        Return $"Anzahl neu erstellter PDF-Dateien: {Created}{NL}Anzahl übersprungener PDF-Dateien: {Skipped}{NL}Anzahl Datensätze mit fehlendem Wert für Platzhalter: {Missing}"
    End Function

    ''' <summary>Fills folder and file name, clicks Start and returns the message.</summary>
    Private Shared Function Start(f As frmCreatePdf, Folder As String, Filename As String) As String
        f.tboOrdner.Text = Folder
        f.tboDateiname.Text = Filename
        ' PerformClick runs the Start handler on this thread before returning, so tboMessage
        ' already holds this run's result when it is read.
        f.btnStart.PerformClick()
        Return f.tboMessage.Text
    End Function

    <Fact>
    Public Sub Start_AllRecords_WritesOnePdfPerRecordWithItsText_AndRemembersFolderAndName()
        Dim Word = StartWord(MainDocument, DataSource)
        Dim Folder = NewFolder()

        Run(Sub() Word.Host.Click("btnCreatePdf"), OnDialog(Of frmCreatePdf)(
            Sub(f)
                Assert.Equal(DataSource, f.tboDatenquelle.Text)
                Assert.Equal("SELECT * FROM " & DataSource, f.tboAbfrage.Text)
                Assert.Equal("8", f.tboAnzahlFelder.Text)
                ' The sample source has eight header columns and four records, so every run below
                ' that creates all files reports four.
                Assert.Equal("4", f.tboCountRecords.Text)
                Assert.Equal({"Vorname", "Nachname", "Strasse", "PLZ", "Ort", "Email", "Rechnungsnummer", "Betrag"}, f.dgvFields.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value))
                ' "<Nachname>" is replaced by each record's surname, giving one file per record.
                Assert.Equal(Counters(4, 0, 0), Start(f, Folder, "<Nachname>.pdf"))
                f.Close()
            End Sub))

        Assert.Equal({"Becker.pdf", "Müller.pdf", "Schmidt.pdf", "Weber.pdf"}, FileNames(Folder))
        Dim Text = PdfText(Path.Combine(Folder, "Müller.pdf"))
        Assert.StartsWith("%PDF-", Text)
        Assert.Contains("(Jürgen Müller)", Text)
        Assert.Contains("(Rechnung R-2026-002)", Text)
        ' Each PDF holds only its own record's letter, not the whole merge.
        Assert.DoesNotContain("Becker", Text)
        ' After the run only the main document is open in Word.
        Assert.Equal(1, Word.Application.Documents.Count)

        ' Reopening the dialog shows the folder and file name used in the last run.
        Run(Sub() Word.Host.Click("btnCreatePdf"), OnDialog(Of frmCreatePdf)(
            Sub(f)
                Assert.Equal(Folder, f.tboOrdner.Text)
                Assert.Equal("<Nachname>.pdf", f.tboDateiname.Text)
                f.Close()
            End Sub))
    End Sub

    <Fact>
    Public Sub Start_FillsThePlaceholdersOfFolderAndFileName()
        Dim Word = StartWord(MainDocument, DataSource)
        Dim Folder = NewFolder()

        Run(Sub() Word.Host.Click("btnCreatePdf"), OnDialog(Of frmCreatePdf)(
            Sub(f)
                ' <Ort> in the folder makes one subfolder per city. The file name has no
                ' extension, yet the expected names end in ".pdf".
                Assert.Equal(Counters(4, 0, 0), Start(f, Path.Combine(Folder, "<Ort>"), "<Nachname>_<Rechnungsnummer>"))
                f.Close()
            End Sub))

        Assert.Equal({"Berlin/Becker_R-2026-001.pdf", "Hamburg/Weber_R-2026-004.pdf", "Köln/Schmidt_R-2026-003.pdf", "München/Müller_R-2026-002.pdf"}, FileNames(Folder))
        Assert.Contains("(80331 München)", PdfText(Path.Combine(Folder, "München", "Müller_R-2026-002.pdf")))
    End Sub

    <Fact>
    Public Sub SecondRun_SkipsOverwritesOrNumbersTheExistingFiles()
        Dim Word = StartWord(MainDocument, DataSource)
        Dim Folder = NewFolder()

        Run(Sub() Word.Host.Click("btnCreatePdf"), OnDialog(Of frmCreatePdf)(
            Sub(f)
                Assert.Equal(Counters(4, 0, 0), Start(f, Folder, "<Nachname>.pdf"))
                ' Becker.pdf is replaced with marker text so the next runs show whether it was
                ' left alone or rewritten.
                File.WriteAllText(Path.Combine(Folder, "Becker.pdf"), "alt")

                FindControl(Of RadioButton)(f, "rdbSkip").Checked = True
                ' Skip leaves all four existing files untouched: nothing created, four skipped.
                Assert.Equal(Counters(0, 4, 0), Start(f, Folder, "<Nachname>.pdf"))
                Assert.Equal("alt", File.ReadAllText(Path.Combine(Folder, "Becker.pdf")))

                FindControl(Of RadioButton)(f, "rdbOverwrite").Checked = True
                ' Overwrite rewrites every file, so Becker.pdf holds PDF text again.
                Assert.Equal(Counters(4, 0, 0), Start(f, Folder, "<Nachname>.pdf"))
                Assert.Contains("(Anna Becker)", PdfText(Path.Combine(Folder, "Becker.pdf")))

                FindControl(Of RadioButton)(f, "rdbCreateNewFileName").Checked = True
                ' With new file names, each run adds a numbered copy: the first gives _1, the
                ' second _2, giving twelve files in total.
                Assert.Equal(Counters(4, 0, 0), Start(f, Folder, "<Nachname>.pdf"))
                Assert.Equal(Counters(4, 0, 0), Start(f, Folder, "<Nachname>.pdf"))
                f.Close()
            End Sub))

        Assert.Equal({"Becker.pdf", "Becker_1.pdf", "Becker_2.pdf", "Müller.pdf", "Müller_1.pdf", "Müller_2.pdf",
                      "Schmidt.pdf", "Schmidt_1.pdf", "Schmidt_2.pdf", "Weber.pdf", "Weber_1.pdf", "Weber_2.pdf"}, FileNames(Folder))
    End Sub

    <Fact>
    Public Sub RecordWithoutValueForAPlaceholderOrWithoutFolder_GetsNoPdf()
        ' Jan Kurz has an empty Ort, so his folder name cannot be filled. Uwe Ohne's folder would
        ' be Köln, which is blocked below.
        Dim Word = StartWord(MainDocument, NewDataSource("Anna;Becker;Lindenweg 3;10115;Berlin;a@example.org;R-1;1,00",
                                                         "Jan;Kurz;Feldweg 1;12345;;j@example.org;R-2;2,00",
                                                         "Eva;Lang;Ring 2;20095;Hamburg;e@example.org;R-3;3,00",
                                                         "Uwe;Ohne;Weg 4;50667;Köln;u@example.org;R-4;4,00"))
        Dim Folder = NewFolder()
        ' A plain file named Köln stands where that record's folder would have to be created.
        File.WriteAllText(Path.Combine(Folder, "Köln"), "kein Ordner")

        Run(Sub() Word.Host.Click("btnCreatePdf"), OnDialog(Of frmCreatePdf)(
            Sub(f)
                ' Only Becker and Lang get a PDF. The message adds a fourth line for the file name
                ' that could not be generated.
                Assert.Equal(Counters(2, 0, 1) & NL & "Anzahl nicht generierter Dateinamen: 1", Start(f, Path.Combine(Folder, "<Ort>"), "<Nachname>.pdf"))
                f.Close()
            End Sub))

        ' Köln is still the plain file, and no folder was made in its place.
        Assert.Equal({"Berlin/Becker.pdf", "Hamburg/Lang.pdf", "Köln"}, FileNames(Folder))
    End Sub

    <Fact>
    Public Sub DemoVersion_SaysSoInTheCaption_OffersNoRange_AndWritesAtMostTenFiles()
        ' Twelve records, two more than the demo limit, with invoice numbers R-1 to R-12.
        Dim Word = StartWord(MainDocument, NewDataSource(Enumerable.Range(1, 12).Select(Function(i) $"V{i};N{i};S {i};1000{i};Ort{i};m{i}@example.org;R-{i};{i},00").ToArray()))
        Dim Folder = NewFolder()
        ' The test needs a license state other than Valid, or the demo limit would not apply.
        Assert.NotEqual(enLicenseState.Valid, pLicenseState)

        Run(Sub() Word.Host.Click("btnCreatePdf"), OnDialog(Of frmCreatePdf)(
            Sub(f)
                Assert.Equal("Serienbrief_PDF - Demo-Version (max. 10 Dateien)", f.Text)
                Assert.False(f.rdbFromTo.Enabled)
                ' Only ten files are created, and the two records beyond the limit count as
                ' neither skipped nor missing.
                Assert.Equal(Counters(10, 0, 0), Start(f, Folder, "<Rechnungsnummer>.pdf"))
                f.Close()
            End Sub))

        ' The expected names are sorted ordinally, so "R-10.pdf" comes before "R-2.pdf".
        Assert.Equal(Enumerable.Range(1, 10).Select(Function(i) $"R-{i}.pdf").OrderBy(Function(n) n, StringComparer.Ordinal), FileNames(Folder))
    End Sub

    <Fact>
    Public Sub CreatePdfFiles_ForTheCurrentRecordOrARangeTypedBackwards()
        ' This test skips host and dialog and sets up clsPdfFile directly on the opened document.
        Dim App = WordProgram.Open(MainDocument, DataSource)
        Dim Doc = App.ActiveDocument
        Dim Folders = {NewFolder(), NewFolder()}

        ' Record 3 is Schmidt; the records run Becker, Müller, Schmidt, Weber.
        Doc.MailMerge.DataSource.ActiveRecord = 3
        Dim Current As New clsPdfFile(Doc) With {.Directory = Folders(0), .Filename = "<Nachname>", .PlaceholdersFilename = New List(Of String) From {"Nachname"}, .IsCurrentRecord = True, .MaxFiles = 10}
        Current.CreatePdfFiles()
        ' FromRecord 3 to ToRecord 2 is a range typed backwards; it still covers records 2 and 3,
        ' Müller and Schmidt.
        Dim Range As New clsPdfFile(Doc) With {.Directory = Folders(1), .Filename = "<Nachname>", .PlaceholdersFilename = New List(Of String) From {"Nachname"}, .FromRecord = 3, .ToRecord = 2, .MaxFiles = 10}
        Range.CreatePdfFiles()

        Assert.Equal({"Schmidt.pdf"}, FileNames(Folders(0)))
        Assert.Equal({"Müller.pdf", "Schmidt.pdf"}, FileNames(Folders(1)))
        ' The backwards range counts two files created.
        Assert.Equal(2, Range.CountFilesCreated)
    End Sub

    ''' <summary>
    ''' Edits a cell as a user would: make it current, open the editor, set the value, then commit
    ''' with EndEdit.
    ''' </summary>
    Private Shared Sub EditCell(Grid As DataGridView, Cell As DataGridViewCell, Value As Object)
        Grid.CurrentCell = Cell
        Assert.True(Grid.BeginEdit(True), "Die Zelle nimmt keine Eingabe an.")
        If TypeOf Cell Is DataGridViewCheckBoxCell Then
            ' A checkbox cell has no text editor, so its value is set on the cell.
            ' NotifyCurrentCellDirty marks the edit as pending so that EndEdit commits it.
            CType(Cell, DataGridViewCheckBoxCell).EditingCellFormattedValue = Value
            Grid.NotifyCurrentCellDirty(True)
        Else
            Grid.EditingControl.Text = CStr(Value)
        End If
        Grid.EndEdit()
    End Sub

    <Fact>
    Public Sub ExcelWorkbook_ListsTheTickedFieldsUnderTheirCaptionsWithThePdfInAnlage1()
        Dim Word = StartWord(MainDocument, DataSource)
        Dim Folder = NewFolder()
        Dim Message As String = Nothing

        Run(Sub() Word.Host.Click("btnCreatePdf"), OnDialog(Of frmCreatePdf)(
            Sub(f)
                ' Edited in the grid as the user types and clicks: the cell made current, edited, committed.
                For Each Row As DataGridViewRow In f.dgvFields.Rows
                    Dim Name = CStr(Row.Cells("FieldName").Value)
                    If Name = "Email" Then EditCell(f.dgvFields, Row.Cells("CaptionSerienmail"), "E-Mail")
                    ' Every field except Nachname and Email is unticked, so only those two become
                    ' workbook columns, Email under the caption "E-Mail".
                    If Name <> "Nachname" AndAlso Name <> "Email" Then EditCell(f.dgvFields, Row.Cells("ApplyFieldToSerienmail"), False)
                Next
                f.chkExcelWorkbook.Checked = True
                Message = Start(f, Folder, "<Nachname>.pdf")
                f.Close()
            End Sub))

        ' The workbook is created but not saved, and its result is reported as one more message
        ' line.
        Assert.Equal(Counters(4, 0, 0) & NL & "Die Excel-Arbeitsmappe wurde erstellt und noch nicht gespeichert.", Message)
        Dim Excel = WindowWith("dgvCells")
        Dim Sheet = FindControl(Of DataGridView)(Excel, "dgvCells").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value).ToArray()).ToArray()
        ' The sheet's values are copied first, then the window is closed before the assertions.
        Excel.Close()
        ' One header row plus one row per record.
        Assert.Equal(5, Sheet.Length)
        Assert.Equal({"Nachname", "E-Mail", "Anlage1"}, Sheet(0))
        ' The Anlage1 column holds the full path of the record's PDF.
        Assert.Equal({"Becker", "anna.becker@example.org", Path.Combine(Folder, "Becker.pdf")}, Sheet(1))
        Assert.Equal({"Weber", "david.weber@example.org", Path.Combine(Folder, "Weber.pdf")}, Sheet(4))
    End Sub

    <Fact>
    Public Sub Start_ChecksFolderAndPlaceholdersFirst()
        Dim Word = StartWord(MainDocument, DataSource)
        Dim Folder = NewFolder()
        Dim Missing = Path.Combine(Folder, "fehlt")

        Run(Sub() Word.Host.Click("btnCreatePdf"), OnDialog(Of frmCreatePdf)(
            Sub(f)
                ' The checks run in this order, and each stops the run: empty folder, missing
                ' folder, unknown field <Stadt> in the folder, empty file name, unknown field
                ' <Name>, and a bracket left open in "<Nachname.pdf".
                Assert.Equal("Geben Sie zunächst den Ordner für die PDF-Dateien an.", Start(f, "", "<Nachname>.pdf"))
                Assert.Equal($"Der Ordner {Missing} fehlt bzw. Ihnen fehlt das Zugriffsrecht.", Start(f, Missing, "<Nachname>.pdf"))
                Assert.Equal("Prüfen Sie bitte die Platzhalter im Ordnernamen.", Start(f, Path.Combine(Folder, "<Stadt>"), "<Nachname>.pdf"))
                Assert.Equal("Geben Sie zunächst den Dateinamen an.", Start(f, Folder, ""))
                Assert.Equal("Prüfen Sie bitte die Platzhalter im Dateinamen.", Start(f, Folder, "<Name>.pdf"))
                Assert.Equal("Prüfen Sie bitte die Platzhalter im Dateinamen.", Start(f, Folder, "<Nachname.pdf"))
                f.Close()
            End Sub))

        Assert.Empty(FileNames(Folder))
    End Sub

    <Fact>
    Public Sub Placeholder_FromTheSelectedFieldIsInsertedAtTheCaret()
        Dim Word = StartWord(MainDocument, DataSource)

        Run(Sub() Word.Host.Click("btnCreatePdf"), OnDialog(Of frmCreatePdf)(
            Sub(f)
                f.tboDateiname.Text = "Rechnung_.pdf"
                ' The caret sits after "Rechnung", before the underscore.
                f.tboDateiname.SelectionStart = 8
                ' Row 4 is the fifth field, Ort.
                f.dgvFields.CurrentCell = f.dgvFields.Rows(4).Cells(0)
                ' The context menu key on the file name box (WM_CONTEXTMENU from the keyboard).
                GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.tboDateiname, {Message.Create(f.tboDateiname.Handle, &H7B, f.tboDateiname.Handle, New IntPtr(-1))})
                ' The selected field is inserted in angle brackets at the caret: "Rechnung" &
                ' "<Ort>" & "_.pdf".
                f.tsmInsertPlaceholder.PerformClick()
                Assert.Equal("Rechnung<Ort>_.pdf", f.tboDateiname.Text)
                f.Close()
            End Sub))
    End Sub

    <Fact>
    Public Sub NoUsableMainDocument_ShowsTheReasonAndOffersNoStart()
        Dim Template = Path.Combine(NewFolder(), "Vorlage.dotx")
        ' A copy of the main document with a template extension, for the case that is not a
        ' mail-merge letter.
        File.Copy(MainDocument, Template)

        ' The cases are a main document without data source, no document at all, and the template
        ' with data source.
        For Each Test In {({MainDocument}, "Öffnen Sie zunächst ein Dokument mit einem Serienbrief."),
                          (New String() {}, "Öffnen Sie zunächst ein Dokument mit einem Serienbrief."),
                          ({Template, DataSource}, "PDF-Dateien können nur für Serienbriefe erstellt werden.")}
            Dim Word = StartWord(Test.Item1)
            Run(Sub() Word.Host.Click("btnCreatePdf"), OnDialog(Of frmCreatePdf)(
                Sub(f)
                    Assert.Equal(Test.Item2, f.tboMessage.Text)
                    ' Whatever the reason, Start stays disabled, so no run can begin.
                    Assert.False(f.btnStart.Enabled)
                    f.Close()
                End Sub))
        Next
    End Sub

End Class
