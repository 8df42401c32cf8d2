' Collects descriptive facts about one Word document for display. The caller sets doc, then calls
' GetDocumentInfo, GetAttachedTemplateInfo and GetMailMergeInfo, and each fills its own read-only
' properties. A property stays Nothing or 0 until its method has run, and the mail-merge values
' stay unset for a document in normal state. The three methods throw when no document is set, and
' the private helpers turn Word states and data source type numbers into German labels.
Imports Microsoft.Office.Interop

Public Class clsInfoDocument

    Private Const _cErrorNoDocument As String = "Das Word-Dokument wurde nicht angegeben."

    ''' <summary>
    ''' Set through the doc property or the second constructor; all three Get methods require it.
    ''' </summary>
    Private _Doc As Word.Document

    Private _DocumentName As String
    Private _Datasource As String
    Private _DatasourceConnectionString As String
    Private _DatasourceQueryString As String
    Private _AttachedTemplate As String
    Private _DatasourceType As String
    Private _DocumentType As String

    ''' <summary>
    ''' Both counts are filled only by GetMailMergeInfo, from the data source's fields and records.
    ''' </summary>
    Private _DatafieldsCount As Integer
    Private _CountRecords As Integer

#Region "Properties"

    Public Property doc As Word.Document
        Get
            Return _Doc
        End Get
        Set(value As Word.Document)
            _Doc = value
        End Set
    End Property

    Public ReadOnly Property DocumentName As String
        Get
            Return _DocumentName
        End Get
    End Property

    Public ReadOnly Property Datasource As String
        Get
            Return _Datasource
        End Get
    End Property

    Public ReadOnly Property DatasourceConnectionString As String
        Get
            Return _DatasourceConnectionString
        End Get
    End Property

    Public ReadOnly Property DatasourceQueryString As String
        Get
            Return _DatasourceQueryString
        End Get
    End Property

    Public ReadOnly Property AttachedTemplate As String
        Get
            Return _AttachedTemplate
        End Get
    End Property

    Public ReadOnly Property DatasourceType As String
        Get
            Return _DatasourceType
        End Get
    End Property

    Public ReadOnly Property DocumentType As String
        Get
            Return _DocumentType
        End Get
    End Property

    Public ReadOnly Property DatafieldsCount As Integer
        Get
            Return _DatafieldsCount
        End Get
    End Property

    Public ReadOnly Property CountRecords As Integer
        Get
            Return _CountRecords
        End Get
    End Property

#End Region

#Region "Constructors"

    Public Sub New()

    End Sub

    Public Sub New(ByRef doc As Word.Document)

        _Doc = doc

    End Sub

#End Region

#Region "Public methods"

    Public Sub GetAttachedTemplateInfo()

        If Not _Doc Is Nothing Then

            ' AttachedTemplate comes back as Object, so it is cast to Template to read the full
            ' path.
            Dim myTemplate As Word.Template = CType(_Doc.AttachedTemplate, Word.Template)

            _AttachedTemplate = myTemplate.FullName

        Else

            Throw New ArgumentNullException(_cErrorNoDocument)

        End If

    End Sub

    Public Sub GetDocumentInfo()

        If Not _Doc Is Nothing Then

            _DocumentName = _Doc.Name
            _DocumentType = GetDocumentType(_Doc)

        Else

            Throw New ArgumentNullException(_cErrorNoDocument)

        End If

    End Sub

    Public Sub GetMailMergeInfo()

        If Not _Doc Is Nothing Then

            Try

                With _Doc

                    ' Only a document whose mail-merge state is other than normal has a data
                    ' source to read.
                    If Not .MailMerge.State = Word.WdMailMergeState.wdNormalDocument Then

                        With .MailMerge

                            _Datasource = .DataSource.Name
                            ' The type arrives as a number and GetDatasourceType maps it to a
                            ' German label.
                            _DatasourceType = GetDatasourceType(.DataSource.Type)
                            _DatasourceConnectionString = .DataSource.ConnectString
                            _DatasourceQueryString = .DataSource.QueryString
                            _DatafieldsCount = .DataSource.DataFields.Count

                            ' RecordCount is read while the last record is active. Afterwards the
                            ' first record is made active, whichever record was active before the
                            ' call.
                            .DataSource.ActiveRecord = Word.WdMailMergeActiveRecord.wdLastDataSourceRecord

                            _CountRecords = .DataSource.RecordCount

                            .DataSource.ActiveRecord = Word.WdMailMergeActiveRecord.wdFirstDataSourceRecord

                        End With

                    End If

                End With

            Catch ex As Exception

                ' Rethrows the original exception unchanged, with its stack trace.
                Throw

            End Try

        Else

            Throw New ArgumentNullException(_cErrorNoDocument)

        End If

    End Sub

#End Region

#Region "Private methods"

    Private Function GetDocumentType(ByRef doc As Word.Document) As String

        Dim myResult As String = ""

        ' Any mail-merge state other than normal counts as a mail-merge document, whatever the
        ' document type.
        Select Case doc.MailMerge.State

            Case Word.WdMailMergeState.wdNormalDocument

                ' kein Serienbrief-Dokument

                Select Case doc.Type

                    Case Word.WdDocumentType.wdTypeDocument

                        myResult = "normales Dokument"

                    Case Word.WdDocumentType.wdTypeTemplate

                        myResult = "Dokumentvorlage"

                    Case Word.WdDocumentType.wdTypeFrameset

                        myResult = "Frameset"

                    ' Other document types leave the label empty.
                    Case Else

                        ' do nothing

                End Select

            Case Else

                myResult = "Serienbriefdokument"


        End Select

        Return myResult

    End Function

    Private Function GetDatasourceType(ByVal DataSourceType As Integer) As String

        Dim myResult As String = ""

        ' The numbers -1 through 5 map to fixed labels: 4 gives ODBC and -1 gives the
        ' no-information label, while anything else gives <unbekannt>.
        Select Case DataSourceType

            Case 1

                myResult = "Microsoft Access über DDE"

            Case 2

                myResult = "Microsoft Excel über DDE"

            Case 3

                myResult = "Microsoft Query über DDE"

            Case 4

                myResult = "ODBC"

            Case 5

                myResult = "Office-Datenbankverbindung"

            Case 0

                myResult = "Microsoft Word"

            Case -1

                myResult = "<keine Informationen>"

            Case Else

                myResult = "<unbekannt>"

        End Select

        Return myResult

    End Function

#End Region

End Class
