' Stand-in for the Word object model (Microsoft.Office.Interop.Word): only the members that the
' add-in and the Word stand-in program call, named and typed as in Word. A document is a UTF-8 text
' file whose merge fields are written «FieldName»; a data source is a CSV file (UTF-8, ";", header
' row). Execute merges into a new document; ExportAsFixedFormat writes a plain PDF of its text.
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Word

    Public Enum WdMailMergeState
        wdNormalDocument = 0
        wdMainDocumentOnly = 1
        wdMainAndDataSource = 2
        wdMainAndHeader = 3
        wdMainAndSourceAndHeader = 4
        wdDataSource = 5
    End Enum

    Public Enum WdDocumentType
        wdTypeDocument = 0
        wdTypeTemplate = 1
        wdTypeFrameset = 2
    End Enum

    Public Enum WdFieldType
        wdFieldMergeRec = 44
        wdFieldMergeField = 59
        wdFieldMergeSeq = 75
    End Enum

    Public Enum WdMailMergeActiveRecord
        wdNoActiveRecord = -1
        wdNextRecord = -2
        wdPreviousRecord = -3
        wdFirstRecord = -4
        wdLastRecord = -5
        wdFirstDataSourceRecord = -6
        wdLastDataSourceRecord = -7
        wdNextDataSourceRecord = -8
        wdPreviousDataSourceRecord = -9
    End Enum

    Public Enum WdMailMergeDestination
        wdSendToNewDocument = 0
        wdSendToPrinter = 1
        wdSendToEmail = 2
        wdSendToFax = 3
    End Enum

    Public Enum WdMailMergeDataSource
        wdNoInfo = -1
        wdMergeInfoFromWord = 0
        wdMergeInfoFromAccessDDE = 1
        wdMergeInfoFromExcelDDE = 2
        wdMergeInfoFromMSQueryDDE = 3
        wdMergeInfoFromODBC = 4
        wdMergeInfoFromODSO = 5
    End Enum

    Public Enum WdExportFormat
        wdExportFormatPDF = 17
        wdExportFormatXPS = 18
    End Enum

    Public Enum WdSaveOptions
        wdDoNotSaveChanges = 0
        wdSaveChanges = -1
        wdPromptToSaveChanges = -2
    End Enum

    ''' <summary>What the collections share: Count and For Each.</summary>
    Public MustInherit Class ItemCollection(Of T)
        Implements IEnumerable
        Protected ReadOnly Items As New List(Of T)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class Application
        Private ReadOnly _Documents As New Documents(Me)

        Public Event DocumentChange()

        Public ReadOnly Property Documents As Documents
            Get
                Return _Documents
            End Get
        End Property

        ''' <summary>Word raises an error here when no document is open.</summary>
        Public ReadOnly Property ActiveDocument As Document
            Get
                If _Documents.Count = 0 Then Throw New InvalidOperationException("Dieser Befehl ist nicht verfügbar, weil kein Dokument geöffnet ist.")
                ' The most recently opened or merged document always counts as active here,
                ' whereas Word's ActiveDocument follows the window that has the focus.
                Return _Documents(_Documents.Count)
            End Get
        End Property

        Public ReadOnly Property Version As String
            Get
                ' A fixed value in this stub; Word reports its own installed version.
                Return "16.0"
            End Get
        End Property

        Public ReadOnly Property NormalTemplate As New Template(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Templates", "Normal.dotm"))

        Friend Sub OnDocumentChange()
            RaiseEvent DocumentChange()
        End Sub
    End Class

    Public Class Documents
        Inherits ItemCollection(Of Document)
        Private ReadOnly _Application As Application
        Private _NewDocumentCounter As Integer

        Friend Sub New(Application As Application)
            _Application = Application
        End Sub

        ''' <summary>1-based; the last one is the active document.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Document
            Get
                Return Items(CInt(Index) - 1)
            End Get
        End Property

        Public Function Open(FileName As Object) As Document
            Dim FullName As String = Path.GetFullPath(CStr(FileName))
            Return Insert(New Document(_Application, Path.GetFileName(FullName), File.ReadAllText(FullName, Encoding.UTF8), FullName))
        End Function

        ''' <summary>The result of a merge, named "Serienbriefe1", "Serienbriefe2", ... as Word names it.</summary>
        Friend Function AddMergedDocument(Text As String) As Document
            _NewDocumentCounter += 1
            Return Insert(New Document(_Application, "Serienbriefe" & _NewDocumentCounter, Text, Nothing))
        End Function

        Private Function Insert(Doc As Document) As Document
            Items.Add(Doc)
            _Application.OnDocumentChange()
            Return Doc
        End Function

        Friend Sub Remove(Doc As Document)
            Items.Remove(Doc)
            _Application.OnDocumentChange()
        End Sub
    End Class

    Public Class Document
        Private ReadOnly _Application As Application
        Private ReadOnly _Name As String
        Private ReadOnly _FullName As String
        Private ReadOnly _Text As String
        Private ReadOnly _MailMerge As MailMerge
        Private ReadOnly _Fields As Fields

        Friend Sub New(Application As Application, Name As String, Text As String, FullName As String)
            _Application = Application
            _Name = Name
            _Text = Text
            _FullName = If(FullName, Name)
            _MailMerge = New MailMerge(Me)
            _Fields = New Fields(MergeFieldNames.Count)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return _Application
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                Return _FullName
            End Get
        End Property

        Public ReadOnly Property Type As WdDocumentType
            Get
                Return If(Path.GetExtension(_Name).StartsWith(".dot", StringComparison.OrdinalIgnoreCase), WdDocumentType.wdTypeTemplate, WdDocumentType.wdTypeDocument)
            End Get
        End Property

        Public ReadOnly Property AttachedTemplate As Object
            Get
                ' Always the Normal template here, whereas Word gives the template the document is
                ' actually based on.
                Return _Application.NormalTemplate
            End Get
        End Property

        Public ReadOnly Property Content As New Range(Me)

        Public ReadOnly Property Fields As Fields
            Get
                Return _Fields
            End Get
        End Property

        Public ReadOnly Property MailMerge As MailMerge
            Get
                Return _MailMerge
            End Get
        End Property

        Friend ReadOnly Property Text As String
            Get
                Return _Text
            End Get
        End Property

        ''' <summary>The names of the «FieldName» merge fields in the text, in order.</summary>
        Friend ReadOnly Property MergeFieldNames As List(Of String)
            Get
                Return Regex.Matches(_Text, "«([^»]*)»").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToList()
            End Get
        End Property

        ''' <summary>Writes a PDF of the text; a form feed starts a new page.</summary>
        Public Sub ExportAsFixedFormat(OutputFileName As String, ExportFormat As WdExportFormat, Optional OpenAfterExport As Boolean = False)
            If ExportFormat <> WdExportFormat.wdExportFormatPDF Then Throw New NotSupportedException("Nur PDF wird unterstützt.")
            ' Each part between form feeds becomes exactly one page and text is never wrapped or
            ' flowed onto further pages, whereas Word lays out and paginates the document itself.
            File.WriteAllBytes(OutputFileName, PdfWriter.Write(_Text.Split(ChrW(12))))
            If OpenAfterExport Then
                Try
                    Process.Start(OutputFileName)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Word", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' SaveChanges is ignored and nothing is written, whereas Word saves, discards or prompts
        ''' as it says.
        ''' </summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing)
            _Application.Documents.Remove(Me)
        End Sub
    End Class

    Public Class Template
        Friend Sub New(FullName As String)
            Me.FullName = FullName
        End Sub

        Public ReadOnly Property FullName As String
    End Class

    Public Class Range
        Private ReadOnly _Document As Document

        Friend Sub New(Document As Document)
            _Document = Document
        End Sub

        Public ReadOnly Property Text As String
            Get
                Return _Document.Text
            End Get
        End Property
    End Class

    ''' <summary>The fields of a document: one merge field per «FieldName».</summary>
    Public Class Fields
        Inherits ItemCollection(Of Field)

        Friend Sub New(CountMergeFields As Integer)
            ' Only merge fields exist here, one per «FieldName», whereas Word's Fields also holds
            ' every other field type in the document.
            For i As Integer = 1 To CountMergeFields
                Items.Add(New Field)
            Next
        End Sub
    End Class

    Public Class Field
        Public ReadOnly Property Type As WdFieldType = WdFieldType.wdFieldMergeField
    End Class

    Public Class MailMerge
        Private ReadOnly _Document As Document
        Private _DataSource As MailMergeDataSource

        Friend Sub New(Document As Document)
            _Document = Document
        End Sub

        ''' <summary>A main document with data source once OpenDataSource ran, else a normal document.</summary>
        Public ReadOnly Property State As WdMailMergeState
            Get
                ' A document without a data source counts as normal here even when it is set up as
                ' a main document, which Word reports as wdMainDocumentOnly.
                Return If(_DataSource Is Nothing, WdMailMergeState.wdNormalDocument, WdMailMergeState.wdMainAndDataSource)
            End Get
        End Property

        ''' <summary>0: the mail merge wizard is not open.</summary>
        Public ReadOnly Property WizardState As Integer = 0

        Public Property Destination As WdMailMergeDestination = WdMailMergeDestination.wdSendToNewDocument

        Public ReadOnly Property Fields As MailMergeFields
            Get
                Return New MailMergeFields(_Document.MergeFieldNames.Count)
            End Get
        End Property

        Public ReadOnly Property DataSource As MailMergeDataSource
            Get
                Return _DataSource
            End Get
        End Property

        Public Sub OpenDataSource(Name As String)
            _DataSource = New MailMergeDataSource(Path.GetFullPath(Name))
        End Sub

        ''' <summary>Merges the records FirstRecord to LastRecord into a new, active document.</summary>
        Public Sub Execute(Optional Pause As Object = Nothing)
            ' Pause is ignored and only output to a new document is supported; Word can also merge
            ' to printer, e-mail or fax.
            If Destination <> WdMailMergeDestination.wdSendToNewDocument Then Throw New NotSupportedException("Nur die Ausgabe in ein neues Dokument wird unterstützt.")
            Dim Letters As New List(Of String)
            Dim ActiveRecord As Integer = _DataSource.ActiveRecord
            For Record As Integer = _DataSource.FirstRecord To If(_DataSource.LastRecord < 1, _DataSource.RecordCount, Math.Min(_DataSource.LastRecord, _DataSource.RecordCount))
                _DataSource.ActiveRecord = Record
                Letters.Add(Regex.Replace(_Document.Text, "«([^»]*)»", Function(m) _DataSource.DataFields(m.Groups(1).Value).Value))
            Next
            _DataSource.ActiveRecord = ActiveRecord
            ' The letters are joined with form feeds here, where Word puts a section break before
            ' each further record.
            _Document.Application.Documents.AddMergedDocument(String.Join(ChrW(12), Letters))
        End Sub
    End Class

    Public Class MailMergeFields
        Friend Sub New(Count As Integer)
            Me.Count = Count
        End Sub

        Public ReadOnly Property Count As Integer
    End Class

    ''' <summary>A CSV file read whole: the header row gives the field names.</summary>
    Public Class MailMergeDataSource
        Private ReadOnly _Name As String
        Private ReadOnly _FieldNames As String()
        Private ReadOnly _Records As New List(Of String())
        Private _ActiveRecord As Integer = 1

        Friend Sub New(Name As String)
            _Name = Name
            Dim Lines = File.ReadAllLines(Name, Encoding.UTF8).Where(Function(l) l.Trim.Length > 0).ToList()
            _FieldNames = Lines(0).Split(";"c).Select(Function(f) f.Trim).ToArray()
            For Each Line In Lines.Skip(1)
                _Records.Add(Line.Split(";"c))
            Next
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property

        ''' <summary>
        ''' Type and ConnectString are fixed in this stub; Word reports them from the connection
        ''' made by OpenDataSource.
        ''' </summary>
        Public ReadOnly Property Type As WdMailMergeDataSource = WdMailMergeDataSource.wdMergeInfoFromODSO

        Public ReadOnly Property ConnectString As String = ""

        Public ReadOnly Property QueryString As String
            Get
                ' A fixed pattern built from the file path; Word gives the query it actually uses
                ' for the source.
                Return "SELECT * FROM " & _Name
            End Get
        End Property

        Public ReadOnly Property FieldNames As MailMergeFieldNames
            Get
                Return New MailMergeFieldNames(_FieldNames)
            End Get
        End Property

        ''' <summary>The fields with their values in the active record.</summary>
        Public ReadOnly Property DataFields As MailMergeDataFields
            Get
                Dim Values = _Records(_ActiveRecord - 1)
                Return New MailMergeDataFields(_FieldNames.Select(Function(f, i) New MailMergeDataField(f, If(i < Values.Length, Values(i), ""))).ToList())
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Return _Records.Count
            End Get
        End Property

        Public Property FirstRecord As Integer = 1

        ''' <summary>-16 (wdDefaultLastRecord): up to the last record.</summary>
        Public Property LastRecord As Integer = -16

        ''' <summary>A record number from 1, or a WdMailMergeActiveRecord constant.</summary>
        Public Property ActiveRecord As WdMailMergeActiveRecord
            Get
                Return CType(_ActiveRecord, WdMailMergeActiveRecord)
            End Get
            Set(value As WdMailMergeActiveRecord)
                Select Case value
                    Case WdMailMergeActiveRecord.wdFirstRecord, WdMailMergeActiveRecord.wdFirstDataSourceRecord
                        _ActiveRecord = 1
                    Case WdMailMergeActiveRecord.wdLastRecord, WdMailMergeActiveRecord.wdLastDataSourceRecord
                        _ActiveRecord = _Records.Count
                    Case WdMailMergeActiveRecord.wdNextRecord, WdMailMergeActiveRecord.wdNextDataSourceRecord
                        _ActiveRecord = Math.Min(_ActiveRecord + 1, _Records.Count)
                    Case WdMailMergeActiveRecord.wdPreviousRecord, WdMailMergeActiveRecord.wdPreviousDataSourceRecord
                        _ActiveRecord = Math.Max(_ActiveRecord - 1, 1)
                    Case Else
                        If value < 1 OrElse value > _Records.Count Then Throw New ArgumentOutOfRangeException(NameOf(ActiveRecord), "Der angeforderte Datensatz existiert nicht.")
                        _ActiveRecord = value
                End Select
            End Set
        End Property
    End Class

    Public Class MailMergeFieldNames
        Inherits ItemCollection(Of MailMergeFieldName)

        Friend Sub New(Names As String())
            Items.AddRange(Names.Select(Function(n) New MailMergeFieldName(n)))
        End Sub
    End Class

    Public Class MailMergeFieldName
        Friend Sub New(Name As String)
            Me.Name = Name
        End Sub

        Public ReadOnly Property Name As String
    End Class

    Public Class MailMergeDataFields
        Inherits ItemCollection(Of MailMergeDataField)

        Friend Sub New(Items As List(Of MailMergeDataField))
            Me.Items.AddRange(Items)
        End Sub

        ''' <summary>By field name, or by number from 1.</summary>
        Default Public ReadOnly Property Item(Index As Object) As MailMergeDataField
            Get
                If TypeOf Index Is String Then
                    Dim Found = Items.FirstOrDefault(Function(f) String.Equals(f.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If Found Is Nothing Then Throw New ArgumentException("Das angeforderte Element existiert nicht: " & CStr(Index))
                    Return Found
                End If
                Return Items(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class MailMergeDataField
        Friend Sub New(Name As String, Value As String)
            Me.Name = Name
            Me.Value = Value
        End Sub

        Public ReadOnly Property Name As String

        Public ReadOnly Property Value As String
    End Class

    ''' <summary>A minimal PDF: one page per text, Helvetica 11 pt, WinAnsi (Latin-1) text.</summary>
    Friend Module PdfWriter
        Public Function Write(Pages As String()) As Byte()
            Dim Latin1 = Encoding.GetEncoding(28591)
            Dim Output As New MemoryStream
            Dim Offsets As New List(Of Long)
            Dim WriteObject = Sub(Body As String)
                                  Offsets.Add(Output.Position)
                                  Dim Bytes = Latin1.GetBytes((Offsets.Count).ToString & " 0 obj" & vbLf & Body & vbLf & "endobj" & vbLf)
                                  Output.Write(Bytes, 0, Bytes.Length)
                              End Sub
            Dim Header = Latin1.GetBytes("%PDF-1.4" & vbLf)
            Output.Write(Header, 0, Header.Length)
            Dim Kids = String.Join(" ", Pages.Select(Function(p, i) (4 + 2 * i).ToString & " 0 R"))
            WriteObject("<< /Type /Catalog /Pages 2 0 R >>")
            WriteObject("<< /Type /Pages /Kids [" & Kids & "] /Count " & Pages.Length & " >>")
            WriteObject("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>")
            For i As Integer = 0 To Pages.Length - 1
                Dim Stream As New StringBuilder("BT /F1 11 Tf 14 TL 56 790 Td" & vbLf)
                For Each Line In Pages(i).Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ChrW(10))
                    Stream.Append("(" & Line.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") Tj T*" & vbLf)
                Next
                Stream.Append("ET")
                WriteObject("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (5 + 2 * i) & " 0 R >>")
                WriteObject("<< /Length " & Latin1.GetByteCount(Stream.ToString) & " >>" & vbLf & "stream" & vbLf & Stream.ToString & vbLf & "endstream")
            Next
            Dim XrefPosition = Output.Position
            Dim Trailer As New StringBuilder("xref" & vbLf & "0 " & (Offsets.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each Offset In Offsets
                Trailer.Append(Offset.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            Trailer.Append("trailer" & vbLf & "<< /Size " & (Offsets.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & XrefPosition & vbLf & "%%EOF" & vbLf)
            Dim TrailerBytes = Latin1.GetBytes(Trailer.ToString)
            Output.Write(TrailerBytes, 0, TrailerBytes.Length)
            Return Output.ToArray()
        End Function
    End Module

End Namespace
