Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

''' <summary>
''' Builds the target PDF path for one merge record from directory and file name templates whose
''' placeholders are written as &lt;Name&gt;.
''' </summary>
Public Class clsPdfFile

#Region "Constants"

    Private Const _cUnderscore = "_"
    Private Const _cExtensionPdf = ".pdf"
    Private Const _cCloseTag = ">"
    Private Const _cOpenTag = "<"

#End Region

#Region  "Private Variables"        ' Private Member-Variablen
#End Region

#Region "Properties"

    Private _doc As Word.Document
    Public Property doc() As Word.Document
        Get
            Return _doc
        End Get
        Set(ByVal value As Word.Document)
            _doc = value
        End Set
    End Property

    ''' <summary>
    '''  List of values for the placeholders in the Filename
    ''' </summary>
    Private _PlaceholdersFilenameValues As List(Of String)

    ''' <summary>
    '''  List of values for the placeholders in the Directory
    ''' </summary>
    Private _PlaceholdersDirectoryValues As List(Of String)

    ''' <summary>
    ''' Set by GetFilenamePdf; False means an existing file was found and is to be kept under the
    ''' skip option.
    ''' </summary>
    Private _CreateNewPdfFile As Boolean

#Region "Event - DocumentChecked"

    ''' <summary>
    '''  Event raised when updating the Pdfs
    ''' </summary>
    ''' <param name="Counter"></param>
    Public Event DocumentChecked(ByVal Counter As Integer)

#End Region

    ''' <summary>
    '''  Directory for the files
    ''' </summary>
    Private _Directory As String
    ''' <summary>
    '''  Directory for the files
    ''' </summary>
    Public Property Directory() As String
        Get
            Return _Directory
        End Get
        Set(ByVal value As String)
            _Directory = value
        End Set
    End Property

    Private _Filename As String

    ''' <summary>
    '''  Filename for the files
    ''' </summary>
    Public Property Filename() As String
        Get
            Return _Filename
        End Get
        Set(ByVal value As String)
            _Filename = value
        End Set
    End Property

    ''' <summary>
    '''  First record of the serienmail to be created
    ''' </summary>
    Private _FromRecord As Integer
    ''' <summary>
    '''  First record of the serienmail to be created
    ''' </summary>
    Public Property FromRecord() As Integer
        Get
            Return _FromRecord
        End Get
        Set(ByVal value As Integer)
            _FromRecord = value
        End Set
    End Property

    Private _ToRecord As Integer
    ''' <summary>
    '''  Last record of the serienmail to be created
    ''' </summary>
    Public Property ToRecord() As Integer
        Get
            Return _ToRecord
        End Get
        Set(ByVal value As Integer)
            _ToRecord = value
        End Set
    End Property

    Private _IsCurrentRecord As Boolean
    ''' <summary>
    '''  true, if only the current record should be printed
    ''' </summary>
    Public Property IsCurrentRecord() As Boolean
        Get
            Return _IsCurrentRecord
        End Get
        Set(ByVal value As Boolean)
            _IsCurrentRecord = value
        End Set
    End Property

    Private _ShowPdfFile As Boolean
    ''' <summary>
    '''  true, if the Pdf file should be shown
    ''' </summary>
    Public Property ShowPdfFile() As Boolean
        Get
            Return _ShowPdfFile
        End Get
        Set(ByVal value As Boolean)
            _ShowPdfFile = value
        End Set
    End Property

    ''' <summary>
    '''  List of placeholders for the Directory
    ''' </summary>
    Private _PlaceholdersDirectory As List(Of String)
    ''' <summary>
    '''  List of placeholders for the Directory
    ''' </summary>
    Public Property PlaceholdersDirectory() As List(Of String)
        Get
            Return _PlaceholdersDirectory
        End Get
        Set(ByVal value As List(Of String))
            _PlaceholdersDirectory = value
        End Set
    End Property

    ''' <summary>
    '''  List of placeholders for the Filename
    ''' </summary>
    Private _PlaceholdersFilename As List(Of String)
    ''' <summary>
    '''  List of placeholders for the Filename
    ''' </summary>
    Public Property PlaceholdersFilename() As List(Of String)
        Get
            Return _PlaceholdersFilename
        End Get
        Set(ByVal value As List(Of String))
            _PlaceholdersFilename = value
        End Set
    End Property

    Private _WithSerienmail As Boolean

    Public Property WithSerienmail() As Boolean
        Get
            Return _WithSerienmail
        End Get
        Set(ByVal value As Boolean)
            _WithSerienmail = value
        End Set
    End Property

    Private _ValuesSerienmail As Object(,)

    Public Property ValuesSerienmail() As Object(,)
        Get
            Return _ValuesSerienmail
        End Get
        Set(ByVal value As Object(,))
            _ValuesSerienmail = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as Integer; assigned values are converted to enOverwriteFile.
    ''' </summary>
    Private _OptionOverwrite As modDefinitions.enOverwriteFile
    ''' <summary>
    '''  Option: überschreiben oder Postfix anhängen
    ''' </summary>
    Public Property OptionOverwrite() As Integer
        Get
            Return _OptionOverwrite
        End Get
        Set(ByVal value As Integer)
            _OptionOverwrite = value
        End Set
    End Property

    Private _MaxFiles As Integer
    '''<summary>
    '''  maximal create files
    '''</summary>
    Public Property MaxFiles() As Integer
        Get
            Return _MaxFiles
        End Get
        Set(ByVal value As Integer)
            _MaxFiles = value
        End Set
    End Property

    Private _CountFilesCreated As Integer
    '''<summary>
    '''  Count of created files
    '''</summary>
    Public ReadOnly Property CountFilesCreated() As Integer
        Get
            Return _CountFilesCreated
        End Get
    End Property

    Private _CountFilesSkipped As Integer
    '''<summary>
    '''  Count of skipped files
    '''</summary>
    Public ReadOnly Property CountFilesSkipped() As Integer
        Get
            Return _CountFilesSkipped
        End Get
    End Property

    Private _CountErrors As Integer
    '''<summary>
    '''  Count of errors
    '''</summary>
    Public ReadOnly Property CountErrors() As Integer
        Get
            Return _CountErrors
        End Get
    End Property

    '''<summary>
    '''  Count of errors: missing values for placeholders
    '''</summary>
    Private _CountMissingValuesForPlaceholders As Integer
    Public ReadOnly Property CountMissingValuesForPlaceholders() As Integer
        Get
            Return _CountMissingValuesForPlaceholders
        End Get
    End Property

#End Region

#Region "Constructor"

    Sub New()

    End Sub

    Sub New(ByRef doc As Word.Document)

        _doc = doc

    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Writes one PDF file per record from FromRecord to ToRecord (in either order), or for the
    ''' active record only. A record with an empty value for a placeholder gets no PDF. While the
    ''' licence is not valid, at most MaxFiles new PDF files are written.
    ''' </summary>
    Public Sub CreatePdfFiles()

        Dim DataSource As Word.MailMergeDataSource = _doc.MailMerge.DataSource
        Dim Records As New List(Of Integer)
        Dim StrFilename As String
        Dim Counter As Integer

        If _IsCurrentRecord Then
            Records.Add(DataSource.ActiveRecord)
        Else
            For Record As Integer = Math.Min(_FromRecord, _ToRecord) To Math.Max(_FromRecord, _ToRecord)
                Records.Add(Record)
            Next
        End If

        For Each Record As Integer In Records

            ' Demo-Version: nur MaxFiles neue PDF-Dateien
            If pLicenseState <> enLicenseState.Valid AndAlso _CountFilesCreated >= _MaxFiles Then Exit For

            DataSource.ActiveRecord = Record
            _PlaceholdersDirectoryValues = GetPlaceholderValues(DataSource, _PlaceholdersDirectory)
            _PlaceholdersFilenameValues = GetPlaceholderValues(DataSource, _PlaceholdersFilename)
            StrFilename = Nothing

            If _PlaceholdersDirectoryValues.Concat(_PlaceholdersFilenameValues).Any(Function(Value) String.IsNullOrEmpty(Value)) Then
                _CountMissingValuesForPlaceholders += 1
            Else
                StrFilename = GetFilenamePdf(Nothing)
                If StrFilename Is Nothing Then
                    _CountErrors += 1
                ElseIf Not _CreateNewPdfFile Then
                    _CountFilesSkipped += 1
                Else
                    CreatePdfFile(Record, StrFilename)
                    _CountFilesCreated += 1
                End If
            End If

            Counter += 1
            If _WithSerienmail Then AddSerienmailRow(DataSource, Counter, StrFilename)

            RaiseEvent DocumentChecked(Counter)

        Next

    End Sub

#End Region

#Region "Private Methods"

    Private Function GetPlaceholderValues(DataSource As Word.MailMergeDataSource, Placeholders As List(Of String)) As List(Of String)

        Dim Values As New List(Of String)

        If Placeholders IsNot Nothing Then
            For Each Placeholder As String In Placeholders
                Values.Add(DataSource.DataFields(Placeholder).Value)
            Next
        End If

        Return Values

    End Function

    ''' <summary>
    ''' Merges the one record into a new document, exports it as PDF and closes it unsaved.
    ''' </summary>
    Private Sub CreatePdfFile(Record As Integer, Filename As String)

        Dim MergedDocument As Word.Document

        With _doc.MailMerge
            .Destination = Word.WdMailMergeDestination.wdSendToNewDocument
            .DataSource.FirstRecord = Record
            .DataSource.LastRecord = Record
            .Execute(Pause:=False)
        End With

        MergedDocument = _doc.Application.ActiveDocument
        MergedDocument.ExportAsFixedFormat(OutputFileName:=Filename, ExportFormat:=Word.WdExportFormat.wdExportFormatPDF, OpenAfterExport:=_ShowPdfFile)
        MergedDocument.Close(SaveChanges:=Word.WdSaveOptions.wdDoNotSaveChanges)

    End Sub

    ''' <summary>
    ''' Row Row of ValuesSerienmail: the values of the fields named in row 0, and the PDF file in
    ''' the last column (Anlage1).
    ''' </summary>
    Private Sub AddSerienmailRow(DataSource As Word.MailMergeDataSource, Row As Integer, Filename As String)

        Dim LastColumn As Integer = _ValuesSerienmail.GetUpperBound(1)

        For Column As Integer = 0 To LastColumn - 1
            _ValuesSerienmail(Row, Column) = DataSource.DataFields(CStr(_ValuesSerienmail(0, Column))).Value
        Next
        _ValuesSerienmail(Row, LastColumn) = Filename

    End Sub

    ''' <summary>
    ''' Returns Nothing when the directory cannot be found or created. Otherwise tries the plain
    ''' name first, then numbered names, until the overwrite option accepts one.
    ''' </summary>
    Private Function GetFilenamePdf(Rechnungsnummer As String) As String

        Dim StrFilename As String = Nothing
        Dim StrDirectory As String = Nothing
        Dim StrFilenamePdfWithoutDirectory As String = Nothing
        Dim CreateFile As Boolean = False
        Dim Postfix As Integer
        Dim Extension As String = String.Empty
        Dim CanCreateDirectory As Boolean = True

        ' Reset on every call so a skip decision from the previous record does not carry over.
        _CreateNewPdfFile = True

        ' Dateinamen-Extension checken
        If Not _Filename.EndsWith(_cExtensionPdf) Then
            ' Extension stays empty when the template already ends with .pdf, so it is never
            ' appended twice.
            Extension = _cExtensionPdf
        End If

        ' Directory bestimmen und checken, ob das Directory existiert; wenn nicht, anlegen
        StrDirectory = GetDirectoryPdf()
        Try
            If Not clsFunctions.DirectoryExistsOrCreated(StrDirectory) Then
                CanCreateDirectory = False
            End If
        Catch ex As Exception
            ' An exception while creating is treated like a failed check, leaving StrFilename
            ' Nothing.
            CanCreateDirectory = False
        End Try

        If CanCreateDirectory Then

            ' Filename bestimmen
            StrFilenamePdfWithoutDirectory = GetFilenamePdfWithoutDirectory()

            ' Postfix starts at 0, so the unnumbered name is always tried first. The loop ends
            ' only once a name is accepted; with the numbering option that is the first name not
            ' yet on disk.
            Do
                If Postfix = 0 Then
                    StrFilename = System.IO.Path.Combine(StrDirectory, StrFilenamePdfWithoutDirectory) & Extension
                Else
                    ' Inserts the number before the extension: Brief.pdf with Postfix 2 becomes
                    ' Brief_2.pdf.
                    StrFilename = (System.IO.Path.Combine(StrDirectory, StrFilenamePdfWithoutDirectory) & Extension).Replace(_cExtensionPdf, _cUnderscore & Postfix.ToString & _cExtensionPdf)
                End If
                ' Checken, ob File schon vorhanden ist
                If Not clsFunctions.ExistsFile(StrFilename) Then
                    CreateFile = True
                ElseIf _OptionOverwrite = modDefinitions.enOverwriteFile.SkipFile Then
                    ' Skipping still ends the loop with the existing name, but clears
                    ' _CreateNewPdfFile to mark that this file is kept.
                    CreateFile = True
                    _CreateNewPdfFile = False
                ElseIf _OptionOverwrite = modDefinitions.enOverwriteFile.OverwriteFile Then
                    ' Overwriting reuses the existing name unchanged.
                    CreateFile = True
                Else
                    ' Filename um Postfix erhöhen
                    Postfix += 1
                End If
            Loop Until CreateFile

        End If

        Return StrFilename

    End Function

    ''' <summary>
    ''' Replaces each &lt;placeholder&gt; with the value at the same index, so the values list needs
    ''' at least as many entries as the placeholder list. CheckDirectoryOrFileName runs once on the
    ''' whole name after all substitutions.
    ''' </summary>
    Private Function GetFilenamePdfWithoutDirectory() As String

        Dim StrFilename As String = Nothing

        ' Filename ohne directory
        StrFilename = _Filename

        ' Ersetzungen durchführen
        If _PlaceholdersFilename IsNot Nothing AndAlso _PlaceholdersFilename.Count > 0 Then
            For indexPlaceholder As Integer = 0 To _PlaceholdersFilename.Count - 1
                StrFilename = StrFilename.Replace(_cOpenTag & _PlaceholdersFilename(indexPlaceholder) & _cCloseTag, _PlaceholdersFilenameValues(indexPlaceholder))
            Next
        End If
        StrFilename = clsFunctions.CheckDirectoryOrFileName(StrFilename)

        Return StrFilename

    End Function

    ''' <summary>
    ''' Same index pairing of placeholders and values as for the file name. Here only the
    ''' substituted values pass through CheckDirectoryOrFileName; the directory template itself is
    ''' left as written.
    ''' </summary>
    Private Function GetDirectoryPdf() As String

        Dim StrDirectory As String = Nothing

        StrDirectory = _Directory

        ' Ersetzungen durchführen
        If _PlaceholdersDirectory IsNot Nothing AndAlso _PlaceholdersDirectory.Count > 0 Then
            For indexPlaceholder As Integer = 0 To _PlaceholdersDirectory.Count - 1
                StrDirectory = StrDirectory.Replace(_cOpenTag & _PlaceholdersDirectory(indexPlaceholder) & _cCloseTag, clsFunctions.CheckDirectoryOrFileName(_PlaceholdersDirectoryValues(indexPlaceholder)))
            Next
        End If

        Return StrDirectory

    End Function

#End Region


End Class

#Region "clsPictureConverter"

''' <summary>
''' Derives from AxHost only to reach its protected shared picture conversion methods; the private
''' constructor keeps it from being instantiated.
''' </summary>
Friend Class clsPictureConverter
    Inherits System.Windows.Forms.AxHost

    Private Sub New()
        MyBase.New(String.Empty)
    End Sub

    Public Shared Function ImageToPictureDisp(ByVal image As System.Drawing.Image) _
            As stdole.IPictureDisp

        Return DirectCast(System.Windows.Forms.AxHost.GetIPictureDispFromPicture(image), stdole.IPictureDisp)

    End Function

    Public Shared Function IconToPictureDisp(ByVal icon As System.Drawing.Icon) _
            As stdole.IPictureDisp

        ' Icons go through a bitmap because the conversion accepts an Image.
        Return ImageToPictureDisp(icon.ToBitmap)

    End Function

    Public Shared Function PictureDispToImage(ByVal picture As stdole.IPictureDisp) _
            As System.Drawing.Image

        Return System.Windows.Forms.AxHost.GetPictureFromIPicture(picture)

    End Function
End Class

#End Region
