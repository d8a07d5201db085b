' STAND-IN for Excel's Workbook, Sheets and Worksheet (Microsoft.Office.Interop.Excel): an in-memory
' workbook whose sheets keep typed cell values, number formats and colours, and shift cells and the
' live Range objects on a sheet when columns are inserted or deleted, as Excel does.

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' Cells live in each Worksheet's Store, keyed by row * KeyBase + column; whole-row and
    ''' whole-column formats are kept in separate tables. Every Range made on a sheet is tracked by
    ''' weak reference, so InsertColumns and DeleteColumns can move its bounds after they rewrite
    ''' the keys. A Workbook owns one Sheets list and its current sheet. Activating a sheet makes
    ''' its book current and raises SheetActivate only when the sheet changes.
    ''' </summary>
    Public Class Workbook

        Private ReadOnly app As Application
        Private ReadOnly bookName As String
        Private ReadOnly folder As String
        Private ReadOnly sheetList As Sheets
        Friend CurrentSheet As Worksheet

        Friend Sub New(app As Application, name As String, path As String)
            Me.app = app
            bookName = name
            folder = path
            sheetList = New Sheets(Me)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return app
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return bookName
            End Get
        End Property

        ''' <summary>The folder the book was opened from; empty for a book never saved.</summary>
        Public ReadOnly Property Path As String
            Get
                Return folder
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return sheetList
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return sheetList
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return CurrentSheet
            End Get
        End Property

        Public ReadOnly Property VBProject As Global.Microsoft.Vbe.Interop.VBProject
            Get
                Return New Global.Microsoft.Vbe.Interop.VBProject()
            End Get
        End Property

        Public Sub Activate()
            app.CurrentBook = Me
        End Sub

    End Class

    Public Class Sheets
        Implements IEnumerable

        Private ReadOnly book As Workbook
        Friend ReadOnly List As New List(Of Worksheet)

        Friend Sub New(book As Workbook)
            Me.book = book
        End Sub

        ''' <summary>A sheet by its 1-based position or by its name.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then
                    Dim sheet = List.FirstOrDefault(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    ' A missing name raises ArgumentException here, and a bad number raises the
                    ' list's own exception, where Excel raises a COMException for "Subscript out
                    ' of range".
                    If sheet Is Nothing Then Throw New ArgumentException("No sheet " & CStr(Index))
                    Return sheet
                End If
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>A new sheet before Before, after After, or before the active sheet; it becomes the
        ''' active sheet (Activate is what raises SheetActivate).</summary>
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing) As Worksheet
            Dim n = List.Count + 1
            While List.Any(Function(s) String.Equals(s.Name, "Sheet" & n, StringComparison.OrdinalIgnoreCase))
                n += 1
            End While
            Dim sheet = New Worksheet(book, "Sheet" & n, NewCodeName())
            Dim position = If(book.CurrentSheet Is Nothing, List.Count, List.IndexOf(book.CurrentSheet))
            If Before IsNot Nothing Then position = List.IndexOf(DirectCast(Before, Worksheet))
            If After IsNot Nothing Then position = List.IndexOf(DirectCast(After, Worksheet)) + 1
            List.Insert(position, sheet)
            ' The new sheet becomes active without SheetActivate, whereas Excel raises that event
            ' when Add activates a new sheet.
            book.CurrentSheet = sheet
            Return sheet
        End Function

        ''' <summary>A sheet at the end, as a book is built or read; the first one becomes the active sheet.</summary>
        Friend Function Append(name As String) As Worksheet
            Dim sheet = New Worksheet(book, name, NewCodeName())
            List.Add(sheet)
            If book.CurrentSheet Is Nothing Then book.CurrentSheet = sheet
            Return sheet
        End Function

        Private Function NewCodeName() As String
            Dim n = 1
            While List.Any(Function(s) s.CodeName = "Sheet" & n)
                n += 1
            End While
            Return "Sheet" & n
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToList().GetEnumerator()
        End Function

    End Class

    Public Class Worksheet

        Public Const MaxRow As Integer = 1048576
        Public Const MaxColumn As Integer = 16384

        Private ReadOnly book As Workbook
        Private ReadOnly code As String
        Friend ReadOnly Store As New Dictionary(Of Long, CellData)
        Friend ReadOnly RowFormats As New Dictionary(Of Integer, String)
        Friend ReadOnly ColumnFormats As New Dictionary(Of Integer, String)
        Private ReadOnly liveRanges As New List(Of WeakReference(Of Range))
        Private pruneAt As Integer = 4096

        Friend Sub New(book As Workbook, name As String, codeName As String)
            Me.book = book
            Me.Name = name
            Visible = XlSheetVisibility.xlSheetVisible
            code = codeName
        End Sub

        ''' <summary>
        ''' Any text is taken; Excel refuses names over 31 characters, with characters such as : \ /
        ''' ? * [ ], or already used in the book.
        ''' </summary>
        Public Property Name As String

        ''' <summary>The name code uses for the sheet; it stays when the tab is renamed.</summary>
        Public ReadOnly Property CodeName As String
            Get
                Return code
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return book.Worksheets.List.IndexOf(Me) + 1
            End Get
        End Property

        Public ReadOnly Property Parent As Object
            Get
                Return book
            End Get
        End Property

        ''' <summary>
        ''' Any value is taken, even hiding the last visible sheet, which Excel refuses.
        ''' </summary>
        Public Property Visible As XlSheetVisibility

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxColumn, RangeKind.Cells)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxColumn, RangeKind.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxColumn, RangeKind.Columns)
            End Get
        End Property

        Public Function Range(Cell1 As Object) As Global.Microsoft.Office.Interop.Excel.Range
            Return AddressParser.Resolve(book.Application, CStr(Cell1), Me)
        End Function

        ''' <summary>The smallest range holding every cell with a value or a colour (A1 on an empty sheet).</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                If Store.Count = 0 Then Return New Range(Me, 1, 1, 1, 1, RangeKind.Cells)
                Dim rows = Store.Keys.Select(Function(k) CInt(k \ KeyBase))
                Dim cols = Store.Keys.Select(Function(k) CInt(k Mod KeyBase))
                Return New Range(Me, rows.Min(), cols.Min(), rows.Max(), cols.Max(), RangeKind.Cells)
            End Get
        End Property

        ''' <summary>Makes this the active sheet of the active book and raises the application's SheetActivate.</summary>
        Public Sub Activate()
            ' A hidden sheet is activated too, where Excel raises an error.
            book.Activate()
            If book.CurrentSheet Is Me Then Exit Sub
            book.CurrentSheet = Me
            book.Application.OnSheetActivate(Me)
        End Sub

#Region "Cells"

        Friend Const KeyBase As Long = 100000

        Friend Function Cell(row As Integer, column As Integer, create As Boolean) As CellData
            Dim data As CellData = Nothing
            If Store.TryGetValue(row * KeyBase + column, data) OrElse Not create Then Return data
            data = New CellData()
            Store(row * KeyBase + column) = data
            Return data
        End Function

        Friend Sub Drop(row As Integer, column As Integer)
            Dim data = Cell(row, column, False)
            If data IsNot Nothing AndAlso data.Value Is Nothing AndAlso data.NumberFormat Is Nothing AndAlso
               Not data.Fill.HasValue AndAlso Not data.FontColor.HasValue Then Store.Remove(row * KeyBase + column)
        End Sub

        Friend Function FormatOf(row As Integer, column As Integer) As String
            Dim data = Cell(row, column, False)
            If data IsNot Nothing AndAlso data.NumberFormat IsNot Nothing Then Return data.NumberFormat
            Dim format As String = Nothing
            If RowFormats.TryGetValue(row, format) OrElse ColumnFormats.TryGetValue(column, format) Then Return format
            Return "General"
        End Function

        Friend Sub Track(range As Range)
            liveRanges.Add(New WeakReference(Of Range)(range))
            If liveRanges.Count < pruneAt Then Exit Sub
            liveRanges.RemoveAll(Function(w) Not w.TryGetTarget(Nothing))
            pruneAt = Math.Max(4096, liveRanges.Count * 2)
        End Sub

        Private Iterator Function LiveRangeList() As IEnumerable(Of Range)
            For Each w In liveRanges.ToList()
                Dim target As Range = Nothing
                If w.TryGetTarget(target) Then Yield target
            Next
        End Function

        ''' <summary>Moves the cells from column first on count places right; live ranges move or widen.</summary>
        Friend Sub InsertColumns(first As Integer, count As Integer)
            ShiftColumns(Function(c) If(c >= first, c + count, c))
            For Each r In LiveRangeList()
                If r.C1 >= first Then
                    r.C1 = Math.Min(r.C1 + count, MaxColumn) : r.C2 = Math.Min(r.C2 + count, MaxColumn)
                ElseIf r.C2 >= first Then
                    r.C2 = Math.Min(r.C2 + count, MaxColumn)
                End If
            Next
        End Sub

        ''' <summary>Removes columns first..last; the cells right of them and live ranges move left.</summary>
        Friend Sub DeleteColumns(first As Integer, last As Integer)
            Dim count = last - first + 1
            ShiftColumns(Function(c) If(c > last, c - count, If(c >= first, -1, c)))
            For Each r In LiveRangeList()
                If r.C1 >= first AndAlso r.C2 <= last AndAlso r.C2 < MaxColumn Then
                    r.Deleted = True
                ElseIf r.C1 > last Then
                    r.C1 -= count : r.C2 -= count
                ElseIf r.C2 >= first AndAlso r.C2 < MaxColumn Then
                    r.C2 = Math.Max(first - 1, r.C2 - count)
                    If r.C1 >= first Then r.C1 = first
                End If
            Next
        End Sub

        Private Sub ShiftColumns(map As Func(Of Integer, Integer))
            Dim moved = Store.ToList()
            Store.Clear()
            For Each pair In moved
                Dim column = map(CInt(pair.Key Mod KeyBase))
                ' Cells pushed past the last column are dropped; Excel instead refuses an insert
                ' that would push non-empty cells off the sheet.
                If column > 0 AndAlso column <= MaxColumn Then Store((pair.Key \ KeyBase) * KeyBase + column) = pair.Value
            Next
            Dim formats = ColumnFormats.ToList()
            ColumnFormats.Clear()
            For Each pair In formats
                Dim column = map(pair.Key)
                If column > 0 AndAlso column <= MaxColumn Then ColumnFormats(column) = pair.Value
            Next
        End Sub

#End Region

    End Class

    Friend Class CellData
        Public Value As Object
        Public NumberFormat As String
        Public Fill As Integer?
        Public FontColor As Integer?
    End Class

End Namespace
