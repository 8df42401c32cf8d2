Imports Microsoft.Office.Interop.Word

''' <summary>
''' Klasse zur Identifikation der Seriendruckfelder in einem Word-Dokument.
''' </summary>
Public Class clsDocumentMailmergeFields
    ''' <summary>
    ''' The Word document whose mail-merge data source is read; it is set through the constructor or
    ''' the doc property.
    ''' </summary>
    Private _doc As Document

    ''' <summary>
    ''' Word-Dokument
    ''' </summary>
    ''' <returns></returns>
    Public Property doc() As Document
        Get
            Return _doc
        End Get
        Set(value As Document)
            _doc = value
        End Set
    End Property
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Only the reference is stored, so the object reads the caller's live document.
    ''' </summary>
    Public Sub New(ByRef doc As Document)
        _doc = doc
    End Sub

    Const _cErrorNoDocument As String = "Das Word-Dokument wurde nicht angegeben."
    Const _cErrorNoMailmergeDocument As String = "Das aktuelle Word-Dokument ist kein Serienbriefdokument."

    ''' <summary>
    ''' Erzeugt eine Liste aller im Word-Dokument verwendeten Seriendruckfeldnamen.
    ''' </summary>
    ''' <returns>List(Of clsMailmergeField)</returns>
    Public Function GetMailmergeFieldNames() As List(Of clsMailmergeField)
        Dim mlstFieldNames As List(Of clsMailmergeField) = Nothing
        Dim mobjMailMerge As MailMerge

        If Not _doc Is Nothing Then
            ' Any state other than wdNormalDocument is accepted as a mail-merge document.
            If Not _doc.MailMerge.State = Microsoft.Office.Interop.Word.WdMailMergeState.wdNormalDocument Then
                mobjMailMerge = _doc.MailMerge
                mlstFieldNames = New List(Of clsMailmergeField)
                ' The names come from the attached data source, not from fields placed in the
                ' text, so columns the document never uses are listed as well.
                For Each Field As MailMergeFieldName In mobjMailMerge.DataSource.FieldNames
                    ' Each name also serves as its own caption for the mail output, and every
                    ' field starts out enabled.
                    mlstFieldNames.Add(New clsMailmergeField With {.FieldName = Field.Name, .CaptionSerienmail = Field.Name, .ApplyFieldToSerienmail = True})
                Next
            Else
                Throw New Exception(_cErrorNoMailmergeDocument)
            End If
        Else
            Throw New ArgumentNullException(_cErrorNoDocument)
        End If
        Return mlstFieldNames
    End Function

End Class
