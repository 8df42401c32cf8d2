' Stand-in for the Excel object model (Microsoft.Office.Interop.Excel): only the members that the
' add-in calls, named and typed as in Excel. Cells live in memory; Visible shows a plain window with
' the first worksheet of the newest workbook, which follows every change.

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlDirection
        xlDown = -4121
        xlToLeft = -4159
        xlToRight = -4161
        xlUp = -4162
    End Enum

    Public Enum XlListObjectSourceType
        xlSrcExternal = 0
        xlSrcRange = 1
        xlSrcXml = 2
        xlSrcQuery = 3
    End Enum

    Public Enum XlYesNoGuess
        xlGuess = 0
        xlYes = 1
        xlNo = 2
    End Enum

    Public Class Application
        Private ReadOnly _Workbooks As New Workbooks
        Private _Window As Form

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return _Workbooks
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return _Window IsNot Nothing AndAlso _Window.Visible
            End Get
            Set(value As Boolean)
                If value AndAlso _Window Is Nothing Then
                    ' With no workbook open this index throws, whereas Excel becomes visible with
                    ' an empty window; the window also stays bound to this one sheet even after
                    ' further workbooks are added.
                    _Window = New ExcelWindow(CType(_Workbooks(_Workbooks.Count).Worksheets(1), Worksheet))
                    _Window.Show()
                ElseIf Not value AndAlso _Window IsNot Nothing Then
                    _Window.Close()
                    _Window = Nothing
                End If
            End Set
        End Property
    End Class

    Public Class Workbooks
        Private ReadOnly _Items As New List(Of Workbook)

        ''' <summary>
        ''' Template is ignored and each new workbook gets exactly one sheet, "Tabelle1", whereas
        ''' Excel opens a given template and creates as many sheets as its settings ask for.
        ''' </summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            _Items.Add(New Workbook("Mappe" & (_Items.Count + 1)))
            Return _Items(_Items.Count - 1)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return _Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Workbook
            Get
                ' Only a number works as Index here; a workbook or sheet name, which Excel
                ' accepts, fails in CInt.
                Return _Items(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class Workbook
        Private ReadOnly _Worksheets As Sheets

        Friend Sub New(Name As String)
            _Worksheets = New Sheets(New Worksheet(Name, "Tabelle1"))
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return _Worksheets
            End Get
        End Property
    End Class

    Public Class Sheets
        Private ReadOnly _Items As List(Of Worksheet)

        Friend Sub New(ParamArray Items As Worksheet())
            _Items = Items.ToList()
        End Sub

        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Return _Items(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Private ReadOnly _WorkbookName As String
        Private ReadOnly _Name As String
        Private ReadOnly _ListObjects As New ListObjects
        Friend ReadOnly Cells As New Dictionary(Of Drawing.Point, Object)
        Friend ReadOnly BoldCells As New HashSet(Of Drawing.Point)
        Friend ReadOnly AutoFitColumns As New HashSet(Of Integer)
        Friend Event Changed()

        Friend Sub New(WorkbookName As String, Name As String)
            _WorkbookName = WorkbookName
            _Name = Name
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property

        Friend ReadOnly Property WorkbookName As String
            Get
                Return _WorkbookName
            End Get
        End Property

        ''' <summary>Cell1 is an address such as "A1" or "A1:C3", or a Range; Cell2 the opposite corner.</summary>
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim First = If(TypeOf Cell1 Is Range, CType(Cell1, Range), ParseAddress(CStr(Cell1)))
                If Cell2 Is Nothing Then Return First
                Dim Last = If(TypeOf Cell2 Is Range, CType(Cell2, Range), ParseAddress(CStr(Cell2)))
                Return New Range(Me, Math.Min(First.Row, Last.Row), Math.Min(First.Column, Last.Column), Math.Max(First.LastRow, Last.LastRow), Math.Max(First.LastColumn, Last.LastColumn))
            End Get
        End Property

        ''' <summary>From the first to the last filled cell; A1 alone on an empty sheet.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                Dim Used = Cells.Where(Function(c) Not IsEmpty(c.Value)).Select(Function(c) c.Key).ToList()
                If Used.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, Used.Min(Function(p) p.Y), Used.Min(Function(p) p.X), Used.Max(Function(p) p.Y), Used.Max(Function(p) p.X))
            End Get
        End Property

        Public ReadOnly Property ListObjects As ListObjects
            Get
                Return _ListObjects
            End Get
        End Property

        Friend Function GetValue(Row As Integer, Column As Integer) As Object
            Dim Value As Object = Nothing
            Cells.TryGetValue(New Drawing.Point(Column, Row), Value)
            Return Value
        End Function

        Friend Sub SetValue(Row As Integer, Column As Integer, Value As Object)
            Cells(New Drawing.Point(Column, Row)) = Value
        End Sub

        Friend Sub OnChanged()
            RaiseEvent Changed()
        End Sub

        Friend Shared Function IsEmpty(Value As Object) As Boolean
            Return Value Is Nothing OrElse (TypeOf Value Is String AndAlso CStr(Value).Length = 0)
        End Function

        Private Function ParseAddress(Address As String) As Range
            ' Only A1-style cell references such as "B2" or "A1:C3" parse here; whole columns or
            ' rows ("A:A", "1:1") and defined names, which Excel accepts, throw ArgumentException.
            Dim Parts = Address.Split(":"c).Select(Function(a) Text.RegularExpressions.Regex.Match(a.Replace("$", "").ToUpperInvariant, "^([A-Z]+)(\d+)$")).ToList()
            If Parts.Any(Function(m) Not m.Success) Then Throw New ArgumentException("Ungültiger Bezug: " & Address)
            Dim Points = Parts.Select(Function(m) New Drawing.Point(m.Groups(1).Value.Aggregate(0, Function(n, c) n * 26 + AscW(c) - 64), CInt(m.Groups(2).Value))).ToList()
            Return New Range(Me, Points.Min(Function(p) p.Y), Points.Min(Function(p) p.X), Points.Max(Function(p) p.Y), Points.Max(Function(p) p.X))
        End Function
    End Class

    Public Class Range
        Private ReadOnly _Sheet As Worksheet
        Private ReadOnly _Row, _Column, _LastRow, _LastColumn As Integer
        Private _IsColumns As Boolean
        Private Const _cMaxRows As Integer = 1048576
        Private Const _cMaxColumns As Integer = 16384

        Friend Sub New(Sheet As Worksheet, Row As Integer, Column As Integer, LastRow As Integer, LastColumn As Integer)
            _Sheet = Sheet
            _Row = Row
            _Column = Column
            _LastRow = LastRow
            _LastColumn = LastColumn
        End Sub

        Public ReadOnly Property Row As Integer
            Get
                Return _Row
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return _Column
            End Get
        End Property

        Friend ReadOnly Property LastRow As Integer
            Get
                Return _LastRow
            End Get
        End Property

        Friend ReadOnly Property LastColumn As Integer
            Get
                Return _LastColumn
            End Get
        End Property

        ''' <summary>The cells, or for the range that Columns gives, its columns.</summary>
        Public ReadOnly Property Count As Integer
            Get
                If _IsColumns Then Return _LastColumn - _Column + 1
                Return (_LastRow - _Row + 1) * (_LastColumn - _Column + 1)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(_Sheet, _Row, _Column, _LastRow, _LastColumn) With {._IsColumns = True}
            End Get
        End Property

        Public ReadOnly Property Resize(Optional RowSize As Object = Nothing, Optional ColumnSize As Object = Nothing) As Range
            Get
                Return New Range(_Sheet, _Row, _Column, _Row + If(RowSize Is Nothing, _LastRow - _Row + 1, CInt(RowSize)) - 1, _Column + If(ColumnSize Is Nothing, _LastColumn - _Column + 1, CInt(ColumnSize)) - 1)
            End Get
        End Property

        ''' <summary>One cell: its value. Several: a 1-based 2-D array. Set: a 2-D array or one row
        ''' fills the cells from the top left; anything else goes into every cell.</summary>
        Public Property Value As Object
            Get
                ' Stored values come back unchanged, so an Integer written here is read back as
                ' Integer, whereas Excel returns numbers as Double.
                If Count = 1 Then Return _Sheet.GetValue(_Row, _Column)
                Dim Values = Array.CreateInstance(GetType(Object), {_LastRow - _Row + 1, _LastColumn - _Column + 1}, {1, 1})
                For r As Integer = _Row To _LastRow
                    For c As Integer = _Column To _LastColumn
                        Values.SetValue(_Sheet.GetValue(r, c), r - _Row + 1, c - _Column + 1)
                    Next
                Next
                Return Values
            End Get
            Set(value As Object)
                Dim Values = TryCast(value, Array)
                For r As Integer = _Row To _LastRow
                    For c As Integer = _Column To _LastColumn
                        If Values Is Nothing Then
                            _Sheet.SetValue(r, c, value)
                        ElseIf Values.Rank = 2 Then
                            Dim i = Values.GetLowerBound(0) + r - _Row, j = Values.GetLowerBound(1) + c - _Column
                            ' Cells beyond the array's bounds are emptied (set to Nothing) here,
                            ' whereas Excel writes #N/A into them.
                            _Sheet.SetValue(r, c, If(i <= Values.GetUpperBound(0) AndAlso j <= Values.GetUpperBound(1), Values.GetValue(i, j), Nothing))
                        Else
                            Dim j = Values.GetLowerBound(0) + c - _Column
                            _Sheet.SetValue(r, c, If(j <= Values.GetUpperBound(0), Values.GetValue(j), Nothing))
                        End If
                    Next
                Next
                _Sheet.OnChanged()
            End Set
        End Property

        ''' <summary>As Ctrl+arrow: to the edge of the filled block, or on to the next filled cell.</summary>
        Public ReadOnly Property [End](Direction As XlDirection) As Range
            Get
                Dim dr = If(Direction = XlDirection.xlDown, 1, If(Direction = XlDirection.xlUp, -1, 0))
                Dim dc = If(Direction = XlDirection.xlToRight, 1, If(Direction = XlDirection.xlToLeft, -1, 0))
                Dim r = _Row, c = _Column
                Dim Inside = Function(rr As Integer, cc As Integer) rr >= 1 AndAlso cc >= 1 AndAlso rr <= _cMaxRows AndAlso cc <= _cMaxColumns
                Dim Filled = Function(rr As Integer, cc As Integer) Not Worksheet.IsEmpty(_Sheet.GetValue(rr, cc))
                If Filled(r, c) AndAlso Inside(r + dr, c + dc) AndAlso Filled(r + dr, c + dc) Then
                    Do While Inside(r + dr, c + dc) AndAlso Filled(r + dr, c + dc)
                        r += dr : c += dc
                    Loop
                Else
                    Do While Inside(r + dr, c + dc)
                        r += dr : c += dc
                        If Filled(r, c) Then Exit Do
                    Loop
                End If
                Return New Range(_Sheet, r, c, r, c)
            End Get
        End Property

        ''' <summary>The block bounded by empty rows and columns around this range.</summary>
        Public ReadOnly Property CurrentRegion As Range
            Get
                Dim Top = _Row, Left = _Column, Bottom = _LastRow, Right = _LastColumn
                Dim Grown As Boolean = True
                Do While Grown
                    Dim t = Top, l = Left, b = Bottom, rr = Right
                    Dim Touching = _Sheet.Cells.Where(Function(p) Not Worksheet.IsEmpty(p.Value) AndAlso p.Key.Y >= t - 1 AndAlso p.Key.Y <= b + 1 AndAlso p.Key.X >= l - 1 AndAlso p.Key.X <= rr + 1).Select(Function(p) p.Key).ToList()
                    Top = Math.Min(Top, Touching.Select(Function(p) p.Y).DefaultIfEmpty(Top).Min())
                    Left = Math.Min(Left, Touching.Select(Function(p) p.X).DefaultIfEmpty(Left).Min())
                    Bottom = Math.Max(Bottom, Touching.Select(Function(p) p.Y).DefaultIfEmpty(Bottom).Max())
                    Right = Math.Max(Right, Touching.Select(Function(p) p.X).DefaultIfEmpty(Right).Max())
                    Grown = Top <> t OrElse Left <> l OrElse Bottom <> b OrElse Right <> rr
                Loop
                Return New Range(_Sheet, Top, Left, Bottom, Right)
            End Get
        End Property

        Public ReadOnly Property Font As New Font(Me)

        ''' <summary>
        ''' Any range is accepted and its columns are only marked for the window; Excel fits the
        ''' widths itself and raises an error when the range is not whole rows or columns.
        ''' </summary>
        Public Function AutoFit() As Object
            For c As Integer = _Column To _LastColumn
                _Sheet.AutoFitColumns.Add(c)
            Next
            _Sheet.OnChanged()
            Return Nothing
        End Function

        Friend Sub SetBold(Bold As Boolean)
            For r As Integer = _Row To _LastRow
                For c As Integer = _Column To _LastColumn
                    If Bold Then _Sheet.BoldCells.Add(New Drawing.Point(c, r)) Else _Sheet.BoldCells.Remove(New Drawing.Point(c, r))
                Next
            Next
            _Sheet.OnChanged()
        End Sub
    End Class

    Public Class Font
        Private ReadOnly _Range As Range
        Private _Bold As Object = False

        Friend Sub New(Range As Range)
            _Range = Range
        End Sub

        Public Property Bold As Object
            Get
                ' Bold returns only what was last set through this Font object, so it is False on
                ' a fresh Range even over bold cells, whereas Excel reads the cells' format and
                ' gives Null for a mix.
                Return _Bold
            End Get
            Set(value As Object)
                _Bold = value
                _Range.SetBold(CBool(value))
            End Set
        End Property
    End Class

    Public Class ListObjects
        Private ReadOnly _Items As New List(Of ListObject)

        Public Function AddEx(Optional SourceType As XlListObjectSourceType = XlListObjectSourceType.xlSrcRange, Optional Source As Object = Nothing, Optional LinkSource As Object = Nothing,
                              Optional XlListObjectHasHeaders As XlYesNoGuess = XlYesNoGuess.xlGuess, Optional Destination As Object = Nothing, Optional TableStyleName As Object = Nothing) As ListObject
            ' All arguments are ignored: no cells are turned into a table or formatted, only a
            ' named entry is added, whereas Excel builds the table from Source.
            _Items.Add(New ListObject With {.Name = "Tabelle" & (_Items.Count + 1)})
            Return _Items(_Items.Count - 1)
        End Function
    End Class

    Public Class ListObject
        Public Property Name As String
    End Class

    ''' <summary>The stand-in's window: the first worksheet's cells from A1 on.</summary>
    Friend Class ExcelWindow
        Inherits Form
        Private ReadOnly _Sheet As Worksheet
        Private ReadOnly _Grid As New DataGridView With {.Dock = DockStyle.Fill, .Name = "dgvCells", .ReadOnly = True, .AllowUserToAddRows = False}

        Public Sub New(Sheet As Worksheet)
            _Sheet = Sheet
            Text = Sheet.WorkbookName & " - Excel"
            Size = New Drawing.Size(800, 400)
            Controls.Add(_Grid)
            AddHandler Sheet.Changed, AddressOf ShowCells
            ShowCells()
        End Sub

        Private Sub ShowCells()
            Dim Used = _Sheet.UsedRange
            _Grid.Columns.Clear()
            For c As Integer = 1 To Used.LastColumn
                Dim Name = If(c > 26, ChrW(64 + (c - 1) \ 26), "") & ChrW(65 + (c - 1) Mod 26)
                _Grid.Columns.Add(Name, Name)
                If _Sheet.AutoFitColumns.Contains(c) Then _Grid.Columns(c - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            Next
            For r As Integer = 1 To Used.LastRow
                Dim Row = r
                Dim Index = _Grid.Rows.Add(Enumerable.Range(1, Used.LastColumn).Select(Function(c) _Sheet.GetValue(Row, c)).ToArray())
                _Grid.Rows(Index).HeaderCell.Value = r.ToString
                For c As Integer = 1 To Used.LastColumn
                    If _Sheet.BoldCells.Contains(New Drawing.Point(c, r)) Then _Grid.Rows(Index).Cells(c - 1).Style.Font = New Drawing.Font(_Grid.Font, Drawing.FontStyle.Bold)
                Next
            Next
        End Sub
    End Class

End Namespace
