' Turns the mail-merge main document open in Word into one PDF per record, and can also build an
' unsaved Excel sheet for a follow-up e-mail merge. On load it checks the active document's merge
' state, reads data-source details and the merge field list, and binds that list to a grid. In the
' grid the user ticks and renames the e-mail columns. Start validates the input, saves folder and
' filename, hands everything to clsPdfFile, then relabels the e-mail array's header row and passes
' it to clsExportExcel. CheckEingaben must run before CreatePdfFiles because it fills the
' placeholder lists and rebuilds _arrSerienmail.
Imports System.ComponentModel
Imports Word = Microsoft.Office.Interop.Word

Public Class frmCreatePdf

#Region "Constants"
    ''' <summary>
    ''' Placeholders are merge field names wrapped in these two tags inside the folder or filename
    ''' text, for example "&lt;Name&gt;".
    ''' </summary>
    Private Const _cCloseTag As String = ">"
    Private Const _cOpenTag As String = "<"
    ''' <summary>
    ''' Key names under which the folder and filename pattern are stored by WriteRegistrySettings
    ''' and read back by SetFormFields.
    ''' </summary>
    Private Const _cRegistryKeyDirectory As String = "Ordner"
    Private Const _cRegistryKeyFilename As String = "Dateiname"
    ''' <summary>
    ''' The default pattern only passes CheckPlaceholders if the document has a merge field with
    ''' exactly this name.
    ''' </summary>
    Private Const _cFilenamePattern As String = "<Rechnungsnummer>.pdf"
    ''' <summary>
    ''' SetCaption fills {0} with 10, the same number CreatePdfFiles passes as MaxFiles.
    ''' </summary>
    Private Const _cDemoVersion As String = " - Demo-Version (max. {0} Dateien)"
#End Region

#Region "Variables"
    ''' <summary>
    ''' Declared WithEvents so _pdf_DocumentChecked can receive progress counts while clsPdfFile
    ''' works.
    ''' </summary>
    Private WithEvents _pdf As clsPdfFile
    ''' <summary>
    ''' Record count from clsInfoDocument; it is the upper limit for the From/To boxes and the
    ''' default To value.
    ''' </summary>
    Private _CountRecords As Integer
    ''' <summary>
    ''' Carries CheckDirectory's failure text back to CheckEingaben, which shows it in tboMessage.
    ''' </summary>
    Private _ErrorMessage As String
    Private _doc As Word.Document

    ''' <summary>
    ''' Bound to dgvFields; both placeholder validation and the e-mail column selection look up
    ''' merge field names here.
    ''' </summary>
    Private _MailmergeFieldNames As List(Of clsMailmergeField)
    Private _PlaceholdersFilename As List(Of String)
    Private _PlaceholdersDirectory As List(Of String)
    ''' <summary>
    ''' Row 0 is the header and each further row stands for one record; the last column is the
    ''' attachment column. GetSelectedMailmergeFieldsForSerienmail reallocates it on each
    ''' validation.
    ''' </summary>
    Private _arrSerienmail(1, 1) As Object
    ''' <summary>
    ''' Captions kept parallel to the header row of _arrSerienmail, and swapped into it by
    ''' ReplaceColumnNamesInArray.
    ''' </summary>
    Private _SerienmailColumns As List(Of String)
#End Region

#Region "Properties"
    ''' <summary>
    ''' Read through its backing field _IsDemoVersion during Load, so it must be set before the form
    ''' is shown.
    ''' </summary>
    Property IsDemoVersion As Boolean
#End Region

    ''' <summary>
    ''' Stored settings are applied in SetFormFields after SetDefaults, so they override the
    ''' defaults. The grid and Start button are set up only when both the document check and the
    ''' field-name read succeed.
    ''' </summary>
    Private Sub frmCreatePdf_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            InitializeControls()
            SetCaption()
            SetDefaults()
            If CheckActiveDocument() Then
                GetMailmergeInfo()
                If GetMailmergeFieldNames() Then
                    ChangeSettingsDatagridView()
                    SetFormFields()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienbrief_PDF", MessageBoxButtons.OK,
           MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Settings are saved before the PDFs are made, so they persist even if creation fails. The
    ''' Excel step runs only when CreatePdfFiles finished without an exception.
    ''' </summary>
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        If CheckEingaben() Then
            WriteRegistrySettings()
            If CreatePdfFiles() AndAlso chkExcelWorkbook.Checked Then

                ReplaceColumnNamesInArray()
                CreateExcelWorkbookForSerienmail()
            End If

        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub tboTo_Validating(sender As Object, e As CancelEventArgs) Handles tboTo.Validating
        ' Mandatory is False, so an empty box passes here; CheckEingaben rejects empty boxes when
        ' a From/To range is selected.
        ValidateTextboxOnInteger(tboTo, e, False)
    End Sub

    Private Sub tboFrom_Validating(sender As Object, e As CancelEventArgs) Handles tboFrom.Validating
        ValidateTextboxOnInteger(tboFrom, e, False)

    End Sub
    Private Sub rdbAllRecords_CheckedChanged(sender As Object, e As EventArgs) Handles rdbAllRecords.CheckedChanged
        ResetTextboxesFromTo(rdbAllRecords)
    End Sub

    Private Sub rdbCurrentRecord_CheckedChanged(sender As Object, e As EventArgs) Handles rdbCurrentRecord.CheckedChanged
        ResetTextboxesFromTo(rdbCurrentRecord)
    End Sub

    ''' <summary>
    ''' Preselects the full range, so with 25 records the boxes show 1 and 25.
    ''' </summary>
    Private Sub rdbFromTo_CheckedChanged(sender As Object, e As EventArgs) Handles rdbFromTo.CheckedChanged
        If rdbFromTo.Checked Then
            tboFrom.Text = "1"
            tboTo.Text = _CountRecords.ToString
            tboFrom.Enabled = True
            tboTo.Enabled = True
        End If
    End Sub
    Private Sub btnBrowseDirectory_Click(sender As Object, e As EventArgs) Handles btnBrowseDirectory.Click
        With fdbPdfFile
            .Description = "Wählen Sie bitte den Ordner für die PDF-Dateien aus."
            .ShowNewFolderButton = True
            If .ShowDialog = DialogResult.OK Then
                tboOrdner.Text = .SelectedPath
            End If
        End With

    End Sub


    Private Sub tsmInsertPlaceholder_Click(sender As Object, e As EventArgs) Handles tsmInsertPlaceholder.Click
        ' The same context menu serves the folder and filename boxes; SourceControl tells which
        ' one opened it.
        If TypeOf cmsPlaceholder.SourceControl Is TextBox Then
            InsertPlaceholderInTextbox(CType(cmsPlaceholder.SourceControl, TextBox))
        End If
    End Sub

#Region "Methods"
    Private Sub InitializeControls()
        ' Mono opens its own edit menu on a text box whose ContextMenu is left empty, even with a
        ' ContextMenuStrip set; clearing it lets cmsPlaceholder open there, as on Windows.
        tboOrdner.ContextMenu = Nothing
        tboDateiname.ContextMenu = Nothing
    End Sub
    ''' <summary>
    ''' The personal folder and the default pattern serve as fallbacks when no stored settings
    ''' exist. Demo mode disables choosing a range.
    ''' </summary>
    Private Sub SetDefaults()
        tboOrdner.Text = clsFunctions.GetPersonalFolder()
        tboDateiname.Text = _cFilenamePattern
        If _IsDemoVersion Then
            rdbFromTo.Enabled = False

        End If
    End Sub
    Private Sub SetCaption()
        Dim NewCaption = "Serienbrief_PDF"
        ' For a demo the caption becomes "Serienbrief_PDF - Demo-Version (max. 10 Dateien)".
        If _IsDemoVersion Then NewCaption &= String.Format(_cDemoVersion, 10)
        Me.Text = NewCaption
    End Sub

    Private Sub SetFormFields()
        Dim Ordner As String = Nothing
        Dim Dateiname As String = Nothing

        Ordner = clsFunctions.GetVBSetting(_cRegistryKeyDirectory)
        Dateiname = clsFunctions.GetVBSetting(_cRegistryKeyFilename)
        chkExcelWorkbook.Enabled = True

        gboPdfFile.Enabled = True

        gboOptions.Enabled = True
        gboSelection.Enabled = True
        ' An empty or missing stored value keeps the default set earlier.
        If Not String.IsNullOrEmpty(Ordner) Then tboOrdner.Text = Ordner
        If Not String.IsNullOrEmpty(Dateiname) Then tboDateiname.Text = Dateiname

        btnStart.Enabled = True
    End Sub
    ''' <summary>
    ''' The checks run in a fixed order: open document, merge state not normal, document type, main
    ''' document with data source, wizard closed, any fields, then merge fields. The first failing
    ''' step writes its message to tboMessage. True is returned only when every step passes, and
    ''' _doc is assigned whenever any document is open.
    ''' </summary>
    Private Function CheckActiveDocument() As Boolean
        Dim ErrorMessage As String = Nothing
        Dim app As Word.Application = Globals.ThisAddIn.Application
        Dim MailmergeFieldsExist As Boolean
        If app.Documents.Count > 0 Then
            _doc = app.ActiveDocument

            If _doc.MailMerge.State <> Word.WdMailMergeState.wdNormalDocument Then
                If _doc.Type = Word.WdDocumentType.wdTypeDocument Then
                    If _doc.MailMerge.State = Word.WdMailMergeState.wdMainAndDataSource Then
                        If _doc.MailMerge.WizardState = 0 Then
                            If _doc.Fields.Count > 0 Then
                                If _doc.MailMerge.Fields.Count > 0 Then
                                    MailmergeFieldsExist = True
                                Else
                                    ErrorMessage = "Es befinden sich noch keine Seriendruckfelder im Dokument."
                                End If
                            Else
                                ErrorMessage = "Es befinden sich noch keine Seriendruckfelder im Dokument."
                            End If
                        Else
                            ErrorMessage = "Schließen Sie bitte vorher den Seriendruck-Assistenten."

                        End If
                    Else
                        ErrorMessage = " Der Status des Serienbrief ist nicht Hauptdokument mit Datenquelle."
                    End If
                Else
                    ErrorMessage = "PDF-Dateien können nur für Serienbriefe erstellt werden."
                End If
            Else
                ErrorMessage = "Öffnen Sie zunächst ein Dokument mit einem Serienbrief."
            End If
        Else
            ErrorMessage = "Öffnen Sie zunächst ein Dokument mit einem Serienbrief."
        End If
        If Not String.IsNullOrEmpty(ErrorMessage) Then
            tboMessage.Text = ErrorMessage
        End If
        Return MailmergeFieldsExist
    End Function
    Private Function GetCountMailmergeFields() As Integer
        Dim Counter As Integer
        ' Counts MERGEFIELD, MERGEREC and MERGESEQ fields and ignores every other field type.
        For Each fld As Word.Field In _doc.Fields
            If fld.Type = Word.WdFieldType.wdFieldMergeField OrElse fld.Type = Word.WdFieldType.wdFieldMergeRec OrElse fld.Type = Word.WdFieldType.wdFieldMergeSeq Then
                Counter += 1
            End If
        Next
        Return Counter
    End Function
    Private Sub GetMailmergeInfo()
        Dim InfoDocument As New clsInfoDocument(_doc)

        ' Only reading the results is guarded below; an exception from these three Get calls
        ' reaches the Catch in frmCreatePdf_Load.
        With InfoDocument
            .GetAttachedTemplateInfo()
            .GetDocumentInfo()
            .GetMailMergeInfo()
        End With
        Try

            tboDatenquelle.Text = InfoDocument.Datasource
            tboAbfrage.Text = InfoDocument.DatasourceQueryString
            tboAnzahlFelder.Text = InfoDocument.DatafieldsCount.ToString
            ' Stored in the field because range defaults, validation and GetCountRecords all
            ' depend on it.
            _CountRecords = InfoDocument.CountRecords
            tboCountRecords.Text = _CountRecords.ToString

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienbrief_PDF", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub
    Private Sub ValidateTextboxOnInteger(tbo As TextBox, e As CancelEventArgs, Mandatory As Boolean)
        Dim IsValid As Boolean = True
        Dim num As Integer
        If tbo.TextLength > 0 Then
            ' With 25 records, "0", "26" and "abc" are rejected and "7" passes; e.Cancel then
            ' keeps focus in the box.
            If Not Integer.TryParse(tbo.Text, num) OrElse num <= 0 OrElse num > _CountRecords Then IsValid = False
        Else
            If Mandatory Then IsValid = False
        End If
        If Not IsValid Then
            tbo.SelectAll()
            MessageBox.Show($"Geben Sie bitte eine ganze Zahl ein, die größer oder gleich 1 und kleiner oder gleich {_CountRecords} ist.", "Serienbrief_PDF", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' On failure the message goes to tboMessage and False stops Load from binding the grid.
    ''' </summary>
    Private Function GetMailmergeFieldNames() As Boolean
        Dim IsValid = True
        With New clsDocumentMailmergeFields(_doc)
            Try
                _MailmergeFieldNames = .GetMailmergeFieldNames()
            Catch ex As Exception
                IsValid = False
                tboMessage.Text = ex.Message
            End Try

        End With
        Return IsValid
    End Function
    Private Sub ResetTextboxesFromTo(ByRef rdb As RadioButton)
        ' Handles both the check and the uncheck event of the given button; only the newly checked
        ' one clears and disables From/To.
        If rdb.Checked Then
            tboFrom.Text = Nothing
            tboTo.Text = Nothing
            tboFrom.Enabled = False
            tboTo.Enabled = False
        End If
    End Sub
    Private Sub ChangeSettingsDatagridView()
        With dgvFields

            ' The column names below are property names of clsMailmergeField looked up by string,
            ' so renaming those properties breaks these lines.
            .DataSource = _MailmergeFieldNames

            ' Mono makes every column bound to a plain List read-only; the user edits these two.
            .Columns("CaptionSerienmail").ReadOnly = False
            .Columns("ApplyFieldToSerienmail").ReadOnly = False
            .Columns("FieldName").ReadOnly = True
            .Columns("FieldName").Width = 200
            .Columns("FieldName").HeaderText = "Feldname"
            .Columns("CaptionSerienmail").Width = 200
            .Columns("CaptionSerienmail").HeaderText = "Feldname Serienmail"
            .Columns("ApplyFieldToSerienmail").Width = 110
            .Columns("ApplyFieldToSerienmail").HeaderText = "Übernehmen?"

        End With

    End Sub
    ''' <summary>
    ''' The nested checks stop at the first failure, and that message is shown. Along the way
    ''' CheckDirectory and CheckPlaceholders fill the placeholder lists. When the Excel option is
    ''' on, GetSelectedMailmergeFieldsForSerienmail also rebuilds _arrSerienmail.
    ''' </summary>
    Private Function CheckEingaben() As Boolean
        Dim IsValid As Boolean = False
        Dim ErrorMessage As String = Nothing

        tboMessage.Text = Nothing
        If tboDatenquelle.TextLength > 0 Then
            If _CountRecords > 0 Then
                If tboOrdner.TextLength > 0 Then
                    If CheckDirectory(tboOrdner.Text) Then
                        If tboDateiname.TextLength > 0 Then
                            If CheckPlaceholders(tboDateiname.Text, True) Then
                                ' The From/To boxes may be left empty while typing, but the range
                                ' is converted below and in CreatePdfFiles.
                                If rdbFromTo.Checked AndAlso (tboFrom.TextLength = 0 OrElse tboTo.TextLength = 0) Then
                                    ErrorMessage = "Geben Sie bitte den ersten und den letzten Datensatz an."
                                ElseIf chkExcelWorkbook.Checked Then
                                    ' The count excludes the added attachment column, so at least
                                    ' one ticked field is required.
                                    If GetSelectedMailmergeFieldsForSerienmail() > 0 Then
                                        IsValid = True
                                    Else
                                        ErrorMessage = "Markieren Sie für die Excel-Arbeitsmappe mds. ein Seriendruckfeld für die E-Mail-Adresse."

                                    End If
                                Else
                                    IsValid = True
                                End If
                            Else
                                ErrorMessage = "Prüfen Sie bitte die Platzhalter im Dateinamen."

                            End If
                        Else
                            ErrorMessage = "Geben Sie zunächst den Dateinamen an."

                        End If
                    Else
                        ErrorMessage = _ErrorMessage
                    End If
                Else
                    ErrorMessage = "Geben Sie zunächst den Ordner für die PDF-Dateien an."

                End If
            Else
                ErrorMessage = "In der Datenquele befinden sich keine Datensätze."
            End If
        Else
            ErrorMessage = "Die Datenquelle fehlt."

        End If
        If Not String.IsNullOrEmpty(ErrorMessage) Then
            tboMessage.Text = ErrorMessage
        End If
        Return IsValid
    End Function
    ''' <summary>
    ''' A folder without tags must already exist. A folder with tags is only checked for valid
    ''' placeholders, because its real path depends on each record's values.
    ''' </summary>
    Private Function CheckDirectory(Directory As String) As Boolean
        Dim ErrorMessage As String = Nothing
        ' Cleared first so that an earlier failure is not reported again by CheckEingaben.
        _ErrorMessage = Nothing
        Dim IsValid As Boolean
        If Not Directory.Contains(_cOpenTag) AndAlso Not Directory.Contains(_cCloseTag) Then
            If clsFunctions.DirectoryExists(Directory) Then
                IsValid = True
            Else
                ErrorMessage = String.Format("Der Ordner {0} fehlt bzw. Ihnen fehlt das Zugriffsrecht.", Directory)
            End If
        Else
            If CheckPlaceholders(Directory, False) Then
                IsValid = True
            Else
                ErrorMessage = "Prüfen Sie bitte die Platzhalter im Ordnernamen."

            End If
        End If
        If Not String.IsNullOrEmpty(ErrorMessage) Then _ErrorMessage = ErrorMessage
        Return IsValid
    End Function
    ''' <summary>
    ''' Scans tag pairs left to right; each enclosed name must equal a FieldName in
    ''' _MailmergeFieldNames. For "&lt;Nr&gt;_&lt;Name&gt;.pdf" the first pair at 0 and 3 gives
    ''' "Nr". The next search from index 4 finds 5 and 10 and gives "Name". Both searches then
    ''' return -1, so the result is valid.
    ''' </summary>
    Private Function CheckPlaceholders(Expression As String, ForFilename As Boolean) As Boolean
        Dim IsValid = True
        Dim posOpen = Expression.IndexOf(_cOpenTag)
        Dim posClose = Expression.IndexOf(_cCloseTag)
        If ForFilename Then
            ' The list for the checked target is replaced on every call, so names from earlier
            ' checks do not accumulate.
            _PlaceholdersFilename = New List(Of String)
        Else
            _PlaceholdersDirectory = New List(Of String)
        End If
        Do
            If posOpen >= 0 AndAlso posClose > posOpen Then
                Dim PlaceholderName As String = Expression.Substring(posOpen + 1, posClose - posOpen - 1)
                Dim result = _MailmergeFieldNames.Where(Function(m) m.FieldName = PlaceholderName)
                If result.Count > 0 Then
                    Dim MailmergeField = result(0)
                    If ForFilename Then
                        _PlaceholdersFilename.Add(MailmergeField.FieldName)
                    Else
                        _PlaceholdersDirectory.Add(MailmergeField.FieldName)
                    End If
                    ' Both searches restart after the current closing tag; "a>b<c" or a lone "<"
                    ' ends in the Else branch with IsValid False.
                    posOpen = Expression.IndexOf(_cOpenTag, posClose + 1)
                    posClose = Expression.IndexOf(_cCloseTag, posClose + 1)
                Else
                    IsValid = False
                    Exit Do
                End If
            Else
                If posOpen <> -1 OrElse posClose <> -1 Then IsValid = False
                Exit Do
            End If
        Loop
        Return IsValid
    End Function

    ''' <summary>
    ''' Stored through clsFunctions and read back on the next load by SetFormFields.
    ''' </summary>
    Private Sub WriteRegistrySettings()
        clsFunctions.WriteVBSettings(_cRegistryKeyDirectory, tboOrdner.Text)
        clsFunctions.WriteVBSettings(_cRegistryKeyFilename, tboDateiname.Text)
    End Sub

    ''' <summary>
    ''' Returns False only when an exception escapes. The counters are still read from _pdf
    ''' afterwards, so a partial run reports what it managed.
    ''' </summary>
    Private Function CreatePdfFiles() As Boolean
        Dim WithoutError As Boolean = True
        Dim countFilesCreated As Integer
        Dim countFilesSkipped As Integer
        Dim countErrors As Integer
        Dim countMissingValues As Integer
        Dim ErrorMessage As String = Nothing

        tboMessage.Text = Nothing
        tslCounter.Text = Nothing
        Try
            _pdf = New clsPdfFile(_doc)
            With _pdf
                .Directory = tboOrdner.Text
                .Filename = tboDateiname.Text
                .OptionOverwrite = GetOptionOverwrite()
                .PlaceholdersDirectory = _PlaceholdersDirectory
                .PlaceholdersFilename = _PlaceholdersFilename
                .ValuesSerienmail = _arrSerienmail
                .WithSerienmail = chkExcelWorkbook.Checked
                .IsCurrentRecord = rdbCurrentRecord.Checked
                .ShowPdfFile = chkShowPdfFile.Checked
                .MaxFiles = 10
                ' For the current record neither bound is set; IsCurrentRecord tells clsPdfFile
                ' instead.
                If rdbAllRecords.Checked Then
                    .FromRecord = 1
                    .ToRecord = _CountRecords
                ElseIf rdbFromTo.Checked Then
                    .FromRecord = CInt(tboFrom.Text)
                    .ToRecord = CInt(tboTo.Text)
                End If
                .CreatePdfFiles()
            End With
        Catch ex As Exception
            WithoutError = False
            ErrorMessage = ex.Message
        End Try

        ' Any exception text comes first, followed by the created, skipped and missing-value
        ' counts. The error count is added only when it is above zero.
        If Not String.IsNullOrEmpty(ErrorMessage) Then
            ErrorMessage &= Environment.NewLine
        Else
            ErrorMessage = String.Empty
        End If
        If _pdf IsNot Nothing Then

            With _pdf
                countFilesCreated = .CountFilesCreated
                countFilesSkipped = .CountFilesSkipped
                countErrors = .CountErrors
                countMissingValues = .CountMissingValuesForPlaceholders
            End With
        End If
        ErrorMessage &= $"Anzahl neu erstellter PDF-Dateien: {countFilesCreated}" & Environment.NewLine &
                       $"Anzahl übersprungener PDF-Dateien: {countFilesSkipped}" & Environment.NewLine &
                       $"Anzahl Datensätze mit fehlendem Wert für Platzhalter: {countMissingValues}"
        If countErrors > 0 Then

            ErrorMessage &= Environment.NewLine & $"Anzahl nicht generierter Dateinamen: {countErrors}"
        End If

        tboMessage.Text = ErrorMessage
        ' Clears the progress counter that _pdf_DocumentChecked updated during the run.
        tslCounter.Text = Nothing
        Return WithoutError
    End Function

    Private Function GetOptionOverwrite() As enOverwriteFile
        If rdbSkip.Checked Then
            Return enOverwriteFile.SkipFile
        ElseIf rdbOverwrite.Checked Then
            Return enOverwriteFile.OverwriteFile
        Else
            Return enOverwriteFile.CreateNewFileName
        End If
    End Function
    ''' <summary>
    ''' New Object(records, columns) sets upper bounds, so it holds records plus one rows and
    ''' columns plus one columns. With 2 ticked fields and 5 records the array is 6 by 3, and its
    ''' header reads field1, field2, "Anlage1". With nothing ticked it is still reallocated with an
    ''' empty header.
    ''' </summary>
    Private Function GetSelectedMailmergeFieldsForSerienmail() As Integer
        Dim columns As Integer
        Dim records As Integer
        Dim index As Integer
        _SerienmailColumns = New List(Of String)
        Dim result = _MailmergeFieldNames.Where(Function(m) m.ApplyFieldToSerienmail)
        columns = result.Count
        records = GetCountRecords()
        _arrSerienmail = New Object(records, columns) {}

        If result.Count > 0 Then
            For Each MailmergeField In result
                _arrSerienmail(0, index) = MailmergeField.FieldName
                _SerienmailColumns.Add(MailmergeField.CaptionSerienmail)
                index += 1
            Next
            _arrSerienmail(0, columns) = "Anlage1"
            _SerienmailColumns.Add("Anlage1")
        End If
        Return columns
    End Function
    ''' <summary>
    ''' The From/To range counts the same in either order: 3 to 7 and 7 to 3 both give 5 records.
    ''' </summary>
    Private Function GetCountRecords() As Integer
        If rdbAllRecords.Checked Then
            Return _CountRecords
        ElseIf rdbCurrentRecord.Checked Then
            Return 1
        Else
            Dim LastRecord = CInt(tboTo.Text)
            Dim FirstRecord = CInt(tboFrom.Text)
            If LastRecord <= FirstRecord Then
                Return FirstRecord - LastRecord + 1
            Else
                Return LastRecord - FirstRecord + 1
            End If

        End If
    End Function
    ''' <summary>
    ''' Until this runs after CreatePdfFiles, row 0 holds merge field names. It is then relabeled
    ''' with the user's captions. The loop stops before the last column, which already holds
    ''' "Anlage1". For upper bound 2 the count is 3, and indices 0 and 1 are replaced.
    ''' </summary>
    Private Sub ReplaceColumnNamesInArray()
        Dim CountColumns = _arrSerienmail.GetUpperBound(1) + 1
        If _SerienmailColumns.Count = CountColumns Then
            For i As Integer = _arrSerienmail.GetLowerBound(1) To _arrSerienmail.GetUpperBound(1) - 1
                _arrSerienmail(0, i) = _SerienmailColumns(i)
            Next
        End If
    End Sub

    Private Sub CreateExcelWorkbookForSerienmail()

        Dim exp As New clsExportExcel(True)

        Dim msg As String
        Try
            With exp
                .ShowExcel()
                ' Rows and columns are passed as upper bound plus one, because both start at zero.
                .WriteValues(_arrSerienmail, _arrSerienmail.GetUpperBound(0) + 1, _arrSerienmail.GetUpperBound(1) + 1)
                .FormatCaptionsBold()
                .AutofitColumns()
            End With
            msg = "Die Excel-Arbeitsmappe wurde erstellt und noch nicht gespeichert."

        Catch ex As Exception
            msg = ex.Message
        End Try

        ' Appended so the PDF summary already in tboMessage stays visible above the Excel result.
        tboMessage.Text &= Environment.NewLine & msg

    End Sub

    Private Sub InsertPlaceholderInTextbox(ByRef tbo As TextBox)
        Dim PlaceholderName As String = GetNameOfSelectedMailmergeFieldname()
        If Not String.IsNullOrEmpty(PlaceholderName) Then
            ' Inserts "<FieldName>" at the caret position, so the placeholder matches what
            ' CheckPlaceholders expects.
            tbo.Text = tbo.Text.Insert(tbo.SelectionStart, _cOpenTag & PlaceholderName & _cCloseTag)

        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when the grid is empty or has no current row, and then nothing is inserted.
    ''' </summary>
    Private Function GetNameOfSelectedMailmergeFieldname() As String
        Dim Fieldname As String = Nothing
        With dgvFields
            If .RowCount > 0 Then
                If Not .CurrentRow Is Nothing Then
                    Dim MailmergeField = CType(.CurrentRow.DataBoundItem, clsMailmergeField)

                    Fieldname = MailmergeField.FieldName
                End If

            End If
        End With
        Return Fieldname
    End Function
#End Region
#Region "Events"
    ''' <summary>
    ''' Raised by clsPdfFile while CreatePdfFiles runs, so the status strip shows progress.
    ''' </summary>
    Private Sub _pdf_DocumentChecked(Counter As Integer) Handles _pdf.DocumentChecked
        tslCounter.Text = "Zähler Dokumente: " & Counter.ToString
    End Sub


#End Region

End Class
