' Drives Excel through COM automation to build one worksheet. The constructor attaches to a
' running Excel or starts one, then adds a workbook and keeps its first sheet when NewWorkbook is
' True. Every write and format method works on that kept sheet, anchored at A1, and throws when no
' sheet exists, so an instance built with NewWorkbook False can only use ShowExcel.
' CreateListObject reads back the block that the write methods filled around A1.
#Region "Imports"

Imports Microsoft.Office.Interop

#End Region

Public Class clsExportExcel

#Region "Private vars"

    Private _excApp As Excel.Application = Nothing
    Private _excWb As Excel.Workbook
    Private _excWsh As Excel.Worksheet

    ''' <summary>
    ''' Set True only when StartExcel had to create a new Excel instance instead of attaching to a
    ''' running one.
    ''' </summary>
    Private _IsNewTask As Boolean = False

    Private Const _cExtensionXlsx As String = ".xlsx"
    Private Const _cErrorNoExcelStart As String = "Excel konnte nicht gestartet werden."
    Private Const _cErrorNoExcel As String = "Excel ist nicht gestartet."
    Private Const _cErrorNoWorksheet As String = "Das Tabellenblatt wurde nicht angegeben."

    Private Const _cFirstCell As String = "A1"

#End Region

#Region "Events"

    Public Event WorkbookAdded()
    Public Event NewTask()

#End Region

#Region "Constructors"

    Public Sub New(Optional ByVal NewWorkbook As Boolean = True)

        StartExcel(NewWorkbook)

    End Sub
    
#End Region

#Region "Public methods"

    Public Sub ShowExcel()

        If Not _excApp Is Nothing Then

            ' An Excel instance created through automation starts hidden, so the workbook is only
            ' seen after this call.
            _excApp.Visible = True

        Else

            Throw New Exception(_cErrorNoExcel)

        End If

    End Sub

    Public Sub WriteCaptions(ByVal Captions As System.Array)

        If Not _excWsh Is Nothing Then

            ' Fills one row from A1 rightwards with one cell per element, so three captions land
            ' in A1:C1.
            _excWsh.Range(_cFirstCell).Resize(, Captions.Length).Value = Captions

        Else

            Throw New Exception(_cErrorNoWorksheet)

        End If

    End Sub

    Public Sub FormatCaptionsBold()

        If Not _excWsh Is Nothing Then

            ' With only column A used, End(xlToRight) from A1 would jump to the sheet's last
            ' column, so the single cell is bolded instead.
            If _excWsh.UsedRange.Columns.Count > 1 Then

                ' End(xlToRight) stops before the first empty cell, so a blank caption ends the
                ' bold range there.
                _excWsh.Range(_excWsh.Range(_cFirstCell), _excWsh.Range(_cFirstCell).End(Excel.XlDirection.xlToRight)).Font.Bold = True

            Else

                _excWsh.Range(_cFirstCell).Font.Bold = True

            End If

        Else

            Throw New Exception(_cErrorNoWorksheet)

        End If

    End Sub

    Public Sub WriteValues(ByVal Values As Object, ByVal CountRows As Integer, ByVal CountColumns As Integer)

        If Not _excWsh Is Nothing Then

            ' Values fill a block of CountRows by CountColumns cells, so 10 by 4 fills A1:D10.
            ' This block is anchored at A1 like the captions, so whichever call runs last sets row
            ' 1.
            _excWsh.Range(_cFirstCell).Resize(CountRows, CountColumns).Value = Values

        Else

            Throw New Exception(_cErrorNoWorksheet)

        End If

    End Sub

    Public Sub AutofitColumns()

        If Not _excWsh Is Nothing Then

            _excWsh.UsedRange.Columns.AutoFit()

        Else

            Throw New Exception(_cErrorNoWorksheet)

        End If

    End Sub

    Public Sub CreateListObject(ByVal ListObjectName As String)

        If Not _excWsh Is Nothing Then

            With _excWsh

                ' CurrentRegion takes the block around A1 that is bounded by empty rows and
                ' columns, and xlYes makes its first row the table headers.
                .ListObjects.AddEx(SourceType:=Excel.XlListObjectSourceType.xlSrcRange, Source:=.Range(_cFirstCell).CurrentRegion, XlListObjectHasHeaders:=Excel.XlYesNoGuess.xlYes).Name = ListObjectName

            End With

        Else

            Throw New Exception(_cErrorNoWorksheet)

        End If

    End Sub
#End Region

#Region "Private methods"

    Private Sub StartExcel(ByVal NewWorkbook As Boolean)

        Try

            ' GetObject with only a class name returns an already running Excel and throws when
            ' none runs; that exception is ignored, so _excApp stays Nothing.
            _excApp = CType(GetObject(, "Excel.Application"), Excel.Application)

        Catch ex As Exception

            ' Excel not already opened

        End Try

        If _excApp Is Nothing Then

            Try

                _excApp = New Microsoft.Office.Interop.Excel.Application

                _IsNewTask = True

                RaiseEvent NewTask()

            Catch ex As Exception

                ' Excel can´t be instantiated

            End Try

        End If

        If Not _excApp Is Nothing Then

            If NewWorkbook Then

                Try

                    _excWb = _excApp.Workbooks.Add
                    _excWsh = CType(_excWb.Worksheets(1), Excel.Worksheet)

                    RaiseEvent WorkbookAdded()

                Catch ex As Exception

                    ' Any failure while adding the workbook is rethrown as a plain Exception that
                    ' carries only the original message.
                    Throw New Exception(ex.Message)

                End Try

            End If

        Else

            Throw New Exception(_cErrorNoExcelStart)

        End If

    End Sub

#End Region

End Class
