' STAND-IN for Excel's Range, Interior and Font (Microsoft.Office.Interop.Excel) and for Excel's
' reading of A1 addresses. A Range is live: it follows the cells when columns are inserted or
' deleted on its sheet. Cell values are typed as Excel types them: numbers Double, dates Date,
' text String, an empty cell Nothing.
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' Each Range is a rectangle of rows R1 to R2 and columns C1 to C2 on one sheet. Its kind
    ''' decides how one index and Count read that rectangle. Every new Range registers with its
    ''' sheet, so column inserts and deletes can rewrite its bounds. AddressParser turns A1 text
    ''' into such rectangles.
    ''' </summary>
    Friend Enum RangeKind
        Cells
        Rows
        Columns
    End Enum

    Public Class Range

        Friend ReadOnly Sheet As Worksheet
        Friend R1, C1, R2, C2 As Integer
        Friend Deleted As Boolean
        Private ReadOnly kind As RangeKind

        Friend Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, kind As RangeKind)
            If r1 < 1 OrElse c1 < 1 OrElse r2 > Worksheet.MaxRow OrElse c2 > Worksheet.MaxColumn OrElse r1 > r2 OrElse c1 > c2 Then
                Throw New ArgumentException("The range lies outside the sheet.")
            End If
            Me.Sheet = sheet
            Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2
            Me.kind = kind
            sheet.Track(Me)
        End Sub

        ''' <summary>Cells(row, column) counts from the range's first cell (0 or less reaches before it);
        ''' on Rows or Columns one index gives that row or column of the range.</summary>
        Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Range
            Get
                Dim i = CInt(RowIndex)
                If ColumnIndex Is Nothing Then
                    Select Case kind
                        Case RangeKind.Rows
                            Return New Range(Sheet, R1 + i - 1, C1, R1 + i - 1, C2, RangeKind.Cells)
                        Case RangeKind.Columns
                            Return New Range(Sheet, R1, C1 + i - 1, R2, C1 + i - 1, RangeKind.Cells)
                        Case Else
                            Dim width = C2 - C1 + 1
                            Return New Range(Sheet, R1 + (i - 1) \ width, C1 + (i - 1) Mod width, R1 + (i - 1) \ width, C1 + (i - 1) Mod width, RangeKind.Cells)
                    End Select
                End If
                Dim row = R1 + i - 1, column = C1 + CInt(ColumnIndex) - 1
                Return New Range(Sheet, row, column, row, column, RangeKind.Cells)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Sheet, R1, C1, R2, C2, RangeKind.Cells)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Sheet, R1, C1, R2, C2, RangeKind.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Sheet, R1, C1, R2, C2, RangeKind.Columns)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, 1, C1, Worksheet.MaxRow, C2, RangeKind.Columns)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Select Case kind
                    Case RangeKind.Rows
                        Return R2 - R1 + 1
                    Case RangeKind.Columns
                        Return C2 - C1 + 1
                    Case Else
                        Return (R2 - R1 + 1) * (C2 - C1 + 1)
                End Select
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return R1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return C1
            End Get
        End Property

        Public ReadOnly Property Parent As Object
            Get
                Return Sheet
            End Get
        End Property

        ''' <summary>The first cell's value; setting it types text as Excel would (unless the format is "@")
        ''' and writes every cell of the range.</summary>
        Public Property Value As Object
            Get
                ' Only the first cell is read, even for a multi-cell range, where Excel returns a
                ' two-dimensional array of every cell's value.
                Dim data = Sheet.Cell(R1, C1, False)
                Return If(data Is Nothing, Nothing, data.Value)
            End Get
            Set(value As Object)
                ' An array is not spread over the cells as Excel spreads it: Typed turns it into
                ' its ToString text, and every cell gets that same text.
                For Each pair In CellList()
                    Sheet.Cell(pair.Key, pair.Value, True).Value = Typed(value, Sheet.FormatOf(pair.Key, pair.Value))
                    Sheet.Drop(pair.Key, pair.Value)
                Next
            End Set
        End Property

        ''' <summary>The first cell's value as it is shown.</summary>
        Public ReadOnly Property Text As String
            Get
                ' NumberFormat is not applied: numbers show up to ten significant digits and dates
                ' in the current culture's short form, where Excel's Text follows the cell's
                ' format.
                Dim v = Value
                If v Is Nothing Then Return ""
                If TypeOf v Is Double Then Return DirectCast(v, Double).ToString("G10", CultureInfo.CurrentCulture)
                If TypeOf v Is Date Then
                    Dim d = DirectCast(v, Date)
                    Return If(d.TimeOfDay = TimeSpan.Zero, d.ToString("d", CultureInfo.CurrentCulture), d.ToString("g", CultureInfo.CurrentCulture))
                End If
                If TypeOf v Is Boolean Then Return If(DirectCast(v, Boolean), "TRUE", "FALSE")
                Return CStr(v)
            End Get
        End Property

        ''' <summary>A whole row or column keeps its format for all its cells, present and future.</summary>
        Public Property NumberFormat As Object
            Get
                ' Gives the first cell's format even where the cells' formats differ; Excel gives
                ' Null then.
                Return Sheet.FormatOf(R1, C1)
            End Get
            Set(value As Object)
                Dim format = CStr(value)
                If C1 = 1 AndAlso C2 = Worksheet.MaxColumn Then
                    For r = R1 To R2
                        Sheet.RowFormats(r) = format
                        For Each key In Sheet.Store.Keys.Where(Function(k) k \ Worksheet.KeyBase = r).ToList()
                            Sheet.Store(key).NumberFormat = Nothing
                        Next
                    Next
                ElseIf R1 = 1 AndAlso R2 = Worksheet.MaxRow Then
                    ' Cells in these columns that carry their own format keep it, because FormatOf
                    ' checks the cell first; Excel reformats every cell of a formatted column.
                    For c = C1 To C2
                        Sheet.ColumnFormats(c) = format
                    Next
                Else
                    For Each pair In CellList()
                        Sheet.Cell(pair.Key, pair.Value, True).NumberFormat = format
                    Next
                End If
            End Set
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        ''' <summary>"$B$2:$D$20", "D$2", "R2C4", "$B:$B"; a deleted range raises error 424 as Excel's does.</summary>
        Public ReadOnly Property Address(Optional RowAbsolute As Object = True, Optional ColumnAbsolute As Object = True,
                                         Optional ReferenceStyle As XlReferenceStyle = XlReferenceStyle.xlA1,
                                         Optional External As Object = False, Optional RelativeTo As Object = Nothing) As String
            Get
                If Deleted Then Throw New System.Runtime.InteropServices.COMException("Object required", &H800A01A8)
                ' External and RelativeTo are ignored. No book or sheet prefix is added, and
                ' relative R1C1 offsets count from row 1 and column 1, with R[0] and C[0] written
                ' out.
                Dim rowAbs = CBool(RowAbsolute), colAbs = CBool(ColumnAbsolute)
                Dim wholeColumns = R1 = 1 AndAlso R2 = Worksheet.MaxRow, wholeRows = C1 = 1 AndAlso C2 = Worksheet.MaxColumn
                Dim first, last As String
                If ReferenceStyle = XlReferenceStyle.xlR1C1 Then
                    first = R1C1(R1, C1, rowAbs, colAbs, wholeColumns, wholeRows)
                    last = R1C1(R2, C2, rowAbs, colAbs, wholeColumns, wholeRows)
                Else
                    first = A1(R1, C1, rowAbs, colAbs, wholeColumns, wholeRows)
                    last = A1(R2, C2, rowAbs, colAbs, wholeColumns, wholeRows)
                End If
                Return If(first = last AndAlso Not wholeColumns AndAlso Not wholeRows, first, first & ":" & last)
            End Get
        End Property

        ''' <summary>Inserts whole columns before this range's columns; the cells there move right.</summary>
        Public Function Insert(Optional Shift As Object = Nothing, Optional CopyOrigin As Object = Nothing) As Object
            If R1 <> 1 OrElse R2 <> Worksheet.MaxRow Then Throw New NotSupportedException("The stand-in inserts whole columns only.")
            ' The new columns start with no format, whereas Excel by default copies the format of
            ' the column to their left.
            Sheet.InsertColumns(C1, C2 - C1 + 1)
            Return True
        End Function

        ''' <summary>Deletes whole columns; the cells right of them move left.</summary>
        Public Function Delete(Optional Shift As Object = Nothing) As Object
            If R1 <> 1 OrElse R2 <> Worksheet.MaxRow Then Throw New NotSupportedException("The stand-in deletes whole columns only.")
            Sheet.DeleteColumns(C1, C2)
            Return True
        End Function

        Friend Iterator Function CellList() As IEnumerable(Of KeyValuePair(Of Integer, Integer))
            For r = R1 To R2
                For c = C1 To C2
                    Yield New KeyValuePair(Of Integer, Integer)(r, c)
                Next
            Next
        End Function

        ''' <summary>What a cell holds when it is given this value: text that reads as a number or a date
        ''' becomes one unless the format is text ("@"); empty text empties the cell.</summary>
        Friend Shared Function Typed(value As Object, format As String) As Object
            If value Is Nothing Then Return Nothing
            If TypeOf value Is Date OrElse TypeOf value Is Boolean OrElse TypeOf value Is Double Then Return value
            If TypeOf value Is String Then
                Dim s = CStr(value)
                If s = "" Then Return Nothing
                If format = "@" Then Return s
                Dim number As Double
                ' Only plain numbers and all-digit dates convert: text such as "TRUE" or "10%"
                ' stays text, where Excel converts it as typed input.
                If Double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, number) Then Return number
                Dim d As Date
                If Regex.IsMatch(s, "^\d{1,4}[-/.]\d{1,2}[-/.]\d{1,4}$") AndAlso Date.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then Return d
                Return s
            End If
            If IsNumeric(value) Then Return CDbl(value)
            Return value.ToString()
        End Function

        Public Shared Function ColumnLetters(column As Integer) As String
            Dim s = ""
            While column > 0
                s = Chr(65 + (column - 1) Mod 26) & s
                column = (column - 1) \ 26
            End While
            Return s
        End Function

        Private Shared Function A1(row As Integer, column As Integer, rowAbs As Boolean, colAbs As Boolean, wholeColumns As Boolean, wholeRows As Boolean) As String
            Dim c = If(colAbs, "$", "") & ColumnLetters(column), r = If(rowAbs, "$", "") & row
            If wholeColumns AndAlso Not wholeRows Then Return c
            If wholeRows AndAlso Not wholeColumns Then Return r
            Return c & r
        End Function

        Private Shared Function R1C1(row As Integer, column As Integer, rowAbs As Boolean, colAbs As Boolean, wholeColumns As Boolean, wholeRows As Boolean) As String
            Dim r = "R" & If(rowAbs, CStr(row), "[" & (row - 1) & "]"), c = "C" & If(colAbs, CStr(column), "[" & (column - 1) & "]")
            If wholeColumns AndAlso Not wholeRows Then Return c
            If wholeRows AndAlso Not wholeColumns Then Return r
            Return r & c
        End Function

    End Class

    ''' <summary>A range's fill. Color is the Win32 colour number (white where there is no fill);
    ''' ColorIndex is xlColorIndexNone where there is no fill, else xlColorIndexAutomatic.</summary>
    Public Class Interior
        Private ReadOnly range As Range

        Friend Sub New(range As Range)
            Me.range = range
        End Sub

        Public Property Color As Object
            Get
                Dim data = range.Sheet.Cell(range.R1, range.C1, False)
                Return CDbl(If(data Is Nothing OrElse Not data.Fill.HasValue, &HFFFFFF, data.Fill.Value))
            End Get
            Set(value As Object)
                For Each pair In range.CellList()
                    range.Sheet.Cell(pair.Key, pair.Value, True).Fill = CInt(value)
                Next
            End Set
        End Property

        Public Property ColorIndex As Object
            Get
                Dim data = range.Sheet.Cell(range.R1, range.C1, False)
                ' A filled cell gives xlColorIndexAutomatic here, where Excel gives the palette
                ' index nearest the fill.
                Return CInt(If(data Is Nothing OrElse Not data.Fill.HasValue, XlColorIndex.xlColorIndexNone, XlColorIndex.xlColorIndexAutomatic))
            End Get
            Set(value As Object)
                ' Any index other than xlColorIndexNone is silently ignored, where Excel fills the
                ' cells with that palette colour.
                If CInt(value) <> XlColorIndex.xlColorIndexNone Then Exit Property
                For Each pair In range.CellList()
                    Dim data = range.Sheet.Cell(pair.Key, pair.Value, False)
                    If data IsNot Nothing Then data.Fill = Nothing : range.Sheet.Drop(pair.Key, pair.Value)
                Next
            End Set
        End Property
    End Class

    ''' <summary>A range's font colour: Color is the Win32 colour number (0, black, by default);
    ''' ColorIndex is always xlColorIndexAutomatic, as a font never has "no colour".</summary>
    Public Class Font
        Private ReadOnly range As Range

        Friend Sub New(range As Range)
            Me.range = range
        End Sub

        Public Property Color As Object
            Get
                Dim data = range.Sheet.Cell(range.R1, range.C1, False)
                Return CDbl(If(data Is Nothing OrElse Not data.FontColor.HasValue, 0, data.FontColor.Value))
            End Get
            Set(value As Object)
                For Each pair In range.CellList()
                    range.Sheet.Cell(pair.Key, pair.Value, True).FontColor = CInt(value)
                Next
            End Set
        End Property

        Public ReadOnly Property ColorIndex As Object
            Get
                ' A fixed value: Excel gives the palette index of a set font colour and lets
                ' ColorIndex be written.
                Return CInt(XlColorIndex.xlColorIndexAutomatic)
            End Get
        End Property
    End Class

    ''' <summary>Reads "A1", "$B$2:$D$20", "B2 : B20", "$B:$B", "'My sheet'!A1:B2" and
    ''' "'[Book.xlsx]Sheet1'!$A$1:$B$5" as Excel does.</summary>
    Friend Module AddressParser

        Private ReadOnly Part As New Regex("^(\$?)([A-Za-z]{1,3})?(\$?)(\d+)?$")

        ''' <summary>
        ''' Names and unions such as "A1,C3" are refused with ArgumentException; Excel accepts them,
        ''' and raises COMException for bad text.
        ''' </summary>
        Function Resolve(app As Application, text As String, sheet As Worksheet) As Range
            text = If(text, "").Trim()
            Dim bang = text.LastIndexOf("!"c)
            If bang >= 0 Then
                Dim sheetPart = text.Substring(0, bang).Trim()
                text = text.Substring(bang + 1)
                If sheetPart.Length > 1 AndAlso sheetPart.StartsWith("'") AndAlso sheetPart.EndsWith("'") Then
                    sheetPart = sheetPart.Substring(1, sheetPart.Length - 2).Replace("''", "'")
                End If
                Dim book = If(sheet Is Nothing, app.ActiveWorkbook, DirectCast(sheet.Parent, Workbook))
                If sheetPart.StartsWith("[") AndAlso sheetPart.Contains("]") Then
                    Dim close = sheetPart.IndexOf("]"c)
                    book = app.Workbooks(sheetPart.Substring(1, close - 1))
                    sheetPart = sheetPart.Substring(close + 1)
                End If
                sheet = book.Worksheets(sheetPart)
            End If
            If sheet Is Nothing Then Throw New ArgumentException("There is no active sheet.")

            Dim parts = text.Split(":"c)
            If parts.Length > 2 Then Throw New ArgumentException("Not a range: " & text)
            Dim first = Part.Match(parts(0).Trim()), last = Part.Match(parts(parts.Length - 1).Trim())
            If Not first.Success OrElse Not last.Success Then Throw New ArgumentException("Not a range: " & text)
            Dim hasColumn = first.Groups(2).Success, hasRow = first.Groups(4).Success
            If hasColumn <> last.Groups(2).Success OrElse hasRow <> last.Groups(4).Success OrElse
               Not (hasColumn OrElse hasRow) OrElse (parts.Length = 1 AndAlso Not (hasColumn AndAlso hasRow)) Then
                Throw New ArgumentException("Not a range: " & text)
            End If
            Dim r1 = 1, r2 = Worksheet.MaxRow, c1 = 1, c2 = Worksheet.MaxColumn
            If hasRow Then r1 = CInt(first.Groups(4).Value) : r2 = CInt(last.Groups(4).Value)
            If hasColumn Then c1 = ColumnNumber(first.Groups(2).Value) : c2 = ColumnNumber(last.Groups(2).Value)
            Return New Range(sheet, Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2), RangeKind.Cells)
        End Function

        Function ColumnNumber(letters As String) As Integer
            Dim n = 0
            For Each ch In letters.ToUpperInvariant()
                n = n * 26 + (AscW(ch) - 64)
            Next
            Return n
        End Function

    End Module

End Namespace
