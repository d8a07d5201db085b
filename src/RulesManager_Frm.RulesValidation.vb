Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class RulesManager_Frm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes this sheet's row-1 block: the code name, the data range address, the category column's
    ''' header text and its address, so that PrepareForForms finds them again. Reapply is then offered.
    ''' </summary>
    Public Sub UpdateSettingsSheet()
        On Error Resume Next
        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = Globals.Ribbons.Ribbon1.SheetCodeName
        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value = Globals.Ribbons.Ribbon1.DataRange.Address
        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value = Globals.Ribbons.Ribbon1.ColumnRange.Cells(1, 1).Text
        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value = Globals.Ribbons.Ribbon1.ColumnRange.Address
        Globals.Ribbons.Ribbon1.Reapply_Btn.Enabled = True
    End Sub

    ''' <summary>
    ''' Edit, Up and Down act on exactly one ticked rule, which becomes RuleIndex; Delete Rule takes
    ''' any number of ticked rules.
    ''' </summary>
    Public Sub UpdateButtons()
        On Error Resume Next
        Dim TotalCheckBox As Integer
        Dim TickedRow As Integer
        For Checkbox As Integer = 0 To RulesGrid_Dgv.Rows.Count - 1
            If RulesGrid_Dgv(3, Checkbox).Value = True Then
                TotalCheckBox = TotalCheckBox + 1
                TickedRow = Checkbox
            End If
        Next Checkbox

        If TotalCheckBox = 1 Then RuleIndex = TickedRow
        EditRule_Btn.Enabled = (TotalCheckBox = 1)
        RuleUp_Btn.Enabled = (TotalCheckBox = 1)
        RuleDown_Btn.Enabled = (TotalCheckBox = 1)
        DeleteRule_Btn.Enabled = (TotalCheckBox > 0)
    End Sub

    ''' <summary>
    ''' Runs this sheet's rules (settings rows 2 to 1000, top first) over the data rows: the first rule
    ''' that matches a row gives its name to the category column, the Other rule's name goes where none
    ''' matches. Each listed rule's Status is the number of rows it categorised, or "Invalid" when a
    ''' column it names is no longer in the data range. A run that changes the column first keeps the
    ''' column's earlier values for Undo, and the sheet they came from.
    ''' </summary>
    Public Sub RulesValidation()
        On Error Resume Next
        If Globals.Ribbons.Ribbon1.DataRange Is Nothing Or Globals.Ribbons.Ribbon1.ColumnRange Is Nothing Or Globals.Ribbons.Ribbon1.SettingsSheet Is Nothing Then Exit Sub

        Dim Settings As Excel.Worksheet = Globals.Ribbons.Ribbon1.SettingsSheet
        Dim Index As Integer = Globals.Ribbons.Ribbon1.CategorySheetIndex
        Dim TotalRows As Long = Globals.Ribbons.Ribbon1.DataRange.Rows.Count - 1

        Dim RuleRows As New List(Of Integer)
        For RowNum = 2 To 1000
            If Settings.Cells(RowNum, Index).Value <> "" Then RuleRows.Add(RowNum)
        Next RowNum

        ' Columns are found by their header text in the data range's first row.
        Dim Headers As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        For ColNum = 1 To Globals.Ribbons.Ribbon1.DataRange.Columns.Count
            Dim Header As String = CellText(Globals.Ribbons.Ribbon1.DataRange.Cells(1, ColNum).Value)
            If Not Headers.ContainsKey(Header) Then Headers.Add(Header, ColNum)
        Next ColNum

        Dim Results(CInt(TotalRows)) As String
        Progress_Pnl.Visible = True
        For RuleNum = 0 To RuleRows.Count - 1
            Dim RowNum As Integer = RuleRows(RuleNum)
            Dim Rule(10) As Object
            For Offset = 0 To 10
                Rule(Offset) = Settings.Cells(RowNum, Index + Offset).Value
            Next Offset
            Dim Lookup As List(Of Object()) = Nothing
            If CellText(Rule(0)) = "RT5" Then Lookup = LookupRows(Rule)

            If Not RuleColumnsExist(Rule, Headers) Or (CellText(Rule(0)) = "RT5" And Lookup Is Nothing) Then
                RulesGrid_Dgv(2, RuleNum).Value = "Invalid"
            Else
                Dim Categorised As Integer = 0
                For DataRow = 1 To TotalRows
                    If Results(DataRow) Is Nothing Then
                        If RuleMatches(Rule, Headers, DataRow + 1, Lookup) Then
                            Results(DataRow) = CellText(Rule(1))
                            Categorised = Categorised + 1
                        End If
                    End If
                    UpdateProgressBar(RowNum, DataRow, RuleRows.Count, TotalRows)
                Next DataRow
                RulesGrid_Dgv(2, RuleNum).Value = Categorised
            End If
        Next RuleNum
        Progress_Pnl.Visible = False

        ' The Other rule, kept in row 1 of the block, takes every row no rule matched.
        Dim OtherName As String = ""
        If Settings.Cells(1, Index + 4).Value = "RT6" Then
            OtherName = CellText(Settings.Cells(1, Index + 5).Value)
            Dim OtherCount As Integer = 0
            For DataRow = 1 To TotalRows
                If Results(DataRow) Is Nothing Then OtherCount = OtherCount + 1
            Next DataRow
            RulesGrid_Dgv(2, RuleRows.Count).Value = OtherCount
        End If

        Dim Changed As Boolean = False
        For DataRow = 1 To TotalRows
            If CellText(Globals.Ribbons.Ribbon1.ColumnRange.Cells(DataRow + 1, 1).Value) <> If(Results(DataRow), OtherName) Then Changed = True
        Next DataRow
        If Not Changed Then Exit Sub

        ' Undo reads the backup by key row - 2, from row 2 of the category column.
        Globals.Ribbons.Ribbon1.LastSheetCodeName = Globals.Ribbons.Ribbon1.SheetCodeName
        Globals.Ribbons.Ribbon1.LastWorkbookName = Globals.Ribbons.Ribbon1.ActvWorkbook.Name
        Globals.Ribbons.Ribbon1.CatColBackup.Clear()
        For Curr = 2 To Globals.Ribbons.Ribbon1.ColumnRange.Rows.Count
            Globals.Ribbons.Ribbon1.CatColBackup.Add(CStr(Curr - 2), CellText(Globals.Ribbons.Ribbon1.ColumnRange.Cells(Curr, 1).Value))
        Next Curr
        For DataRow = 1 To TotalRows
            Globals.Ribbons.Ribbon1.ColumnRange.Cells(DataRow + 1, 1).Value = If(Results(DataRow), OtherName)
        Next DataRow
        Globals.Ribbons.Ribbon1.Undo_Btn.Enabled = True
        Globals.Ribbons.Ribbon1.Redo_Btn.Enabled = False
    End Sub

    Private Function CellText(ByVal Value As Object) As String
        If Value Is Nothing Then Return ""
        Return Value.ToString()
    End Function

    ''' <summary>
    ''' The data range columns a rule names: +3 for every kind, +7 for a second RT1/RT3 column, +4 for
    ''' RT4's second column, +6 for RT5's Column2.
    ''' </summary>
    Private Function RuleColumnsExist(ByVal Rule() As Object, ByVal Headers As Dictionary(Of String, Integer)) As Boolean
        If Not Headers.ContainsKey(CellText(Rule(3))) Then Return False
        Select Case CellText(Rule(0))
            Case "RT1", "RT3"
                If CellText(Rule(7)) <> "" AndAlso Not Headers.ContainsKey(CellText(Rule(7))) Then Return False
            Case "RT4"
                If Not Headers.ContainsKey(CellText(Rule(4))) Then Return False
            Case "RT5"
                If CellText(Rule(5)) = "Column2" AndAlso Not Headers.ContainsKey(CellText(Rule(6))) Then Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' The first and last column of each lookup row below the header, from the lookup range that
    ''' +8 (book, opened from the +7 folder when it is not open), +9 (sheet code name) and +10
    ''' (address) name. Nothing when the range cannot be found.
    ''' </summary>
    Private Function LookupRows(ByVal Rule() As Object) As List(Of Object())
        On Error GoTo NotFound
        Dim Book As Excel.Workbook = Nothing
        For Each OpenBook In Globals.ThisAddIn.Application.Workbooks
            If OpenBook.Name = CellText(Rule(8)) Then Book = OpenBook
        Next
        If Book Is Nothing Then
            Book = Globals.ThisAddIn.Application.Workbooks.Open(CellText(Rule(7)) & "\" & CellText(Rule(8)))
            ' Opening a book makes it the active one, so the ribbon's book and sheet come back.
            Globals.Ribbons.Ribbon1.ActvWorkbook.Activate()
            Globals.Ribbons.Ribbon1.ActvSheet.Activate()
        End If
        Dim LookupRange As Excel.Range = Nothing
        For Each Sht In Book.Worksheets
            If Sht.CodeName = CellText(Rule(9)) Then LookupRange = Sht.Range(CellText(Rule(10)))
        Next
        If LookupRange Is Nothing Then Return Nothing

        Dim Rows As New List(Of Object())
        For RowNum = 2 To LookupRange.Rows.Count
            Rows.Add(New Object() {LookupRange.Cells(RowNum, 1).Value, LookupRange.Cells(RowNum, LookupRange.Columns.Count).Value})
        Next RowNum
        Return Rows
NotFound:
        Return Nothing
    End Function

    ''' <summary>
    ''' Whether the rule matches data range row RowNum, by its kind, as SaveRule stored it.
    ''' </summary>
    Private Function RuleMatches(ByVal Rule() As Object, ByVal Headers As Dictionary(Of String, Integer), ByVal RowNum As Integer, ByVal Lookup As List(Of Object())) As Boolean
        On Error GoTo NoMatch
        Dim Cell As Excel.Range = Globals.Ribbons.Ribbon1.DataRange.Cells(RowNum, Headers(CellText(Rule(3))))
        Dim Match As Boolean
        Select Case CellText(Rule(0))
            Case "RT1"
                Match = ValueInList(Cell.Value, Rule(5)) = (CellText(Rule(4)) = "equal")
                If CellText(Rule(7)) <> "" Then
                    Dim Match2 As Boolean = ValueInList(Globals.Ribbons.Ribbon1.DataRange.Cells(RowNum, Headers(CellText(Rule(7)))).Value, Rule(9)) = (CellText(Rule(8)) = "equal")
                    Match = If(CellText(Rule(6)) = "And", Match And Match2, Match Or Match2)
                End If
            Case "RT2"
                Dim Colour As Object = If(CellText(Rule(4)) = "Font", Cell.Font.Color, Cell.Interior.Color)
                Dim Colours As New List(Of String)(CellText(Rule(6)).Split(","c))
                Match = Colours.Contains(CLng(Colour).ToString()) = (CellText(Rule(5)) = "equal")
            Case "RT3"
                Match = Compare(CellText(Rule(4)), Cell.Value, Rule(5))
                If CellText(Rule(7)) <> "" Then
                    Dim Match2 As Boolean = Compare(CellText(Rule(8)), Globals.Ribbons.Ribbon1.DataRange.Cells(RowNum, Headers(CellText(Rule(7)))).Value, Rule(9))
                    Match = If(CellText(Rule(6)) = "And", Match And Match2, Match Or Match2)
                End If
            Case "RT4"
                Dim Value2 As Object = Globals.Ribbons.Ribbon1.DataRange.Cells(RowNum, Headers(CellText(Rule(4)))).Value
                If CellText(Rule(5)) = "Condition" Then
                    Match = Compare(CellText(Rule(6)), Cell.Value, Value2)
                Else
                    Dim Result As Double
                    Select Case CellText(Rule(6))
                        Case "+" : Result = CDbl(Cell.Value) + CDbl(Value2)
                        Case "-" : Result = CDbl(Cell.Value) - CDbl(Value2)
                        Case "*" : Result = CDbl(Cell.Value) * CDbl(Value2)
                        Case "/"
                            If CDbl(Value2) = 0 Then Return False
                            Result = CDbl(Cell.Value) / CDbl(Value2)
                    End Select
                    Match = Compare(CellText(Rule(7)), Result, Rule(8))
                End If
            Case "RT5"
                Dim Found As Object() = Nothing
                For Each LookupRow In Lookup
                    If Compare("equals", LookupRow(0), Cell.Value) Then
                        Found = LookupRow
                        Exit For
                    End If
                Next
                Select Case CellText(Rule(4))
                    Case "can be found"
                        Match = Found IsNot Nothing
                    Case "cannot be found"
                        Match = Found Is Nothing
                    Case Else
                        If Found Is Nothing Then Return False
                        If CellText(Rule(5)) = "Column2" Then
                            Match = Compare(CellText(Rule(4)), Found(1), Globals.Ribbons.Ribbon1.DataRange.Cells(RowNum, Headers(CellText(Rule(6)))).Value)
                        ElseIf CellText(Rule(5)) = "Value" Then
                            Match = Compare(CellText(Rule(4)), Found(1), Rule(6))
                        End If
                End Select
        End Select
        Return Match
NoMatch:
        Return False
    End Function

    ''' <summary>
    ''' Whether a cell's text is one of the comma-joined values; "blank" stands for an empty cell.
    ''' </summary>
    Private Function ValueInList(ByVal Value As Object, ByVal List As Object) As Boolean
        For Each Item In CellText(List).Split(","c)
            If Item = "blank" And CellText(Value) = "" Then Return True
            If String.Equals(Item, CellText(Value), StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' A condition as the rule forms word it, between a cell's value and another value. Numbers and
    ''' dates compare as numbers and dates, text ignores case; what cannot be compared does not match.
    ''' </summary>
    Private Function Compare(ByVal Condition As String, ByVal Value1 As Object, ByVal Value2 As Object) As Boolean
        On Error GoTo NoMatch
        Dim Text1 As String = CellText(Value1)
        Dim Text2 As String = CellText(Value2)
        Dim Numbers As Boolean = IsNumeric(Value1) And IsNumeric(Value2)
        Dim Dates As Boolean = IsDate(Value1) And IsDate(Value2)
        Select Case Condition
            Case "equal", "equals", "value is equal"
                If Numbers Then Return CDbl(Value1) = CDbl(Value2)
                If Dates Then Return CDate(Value1) = CDate(Value2)
                Return String.Equals(Text1, Text2, StringComparison.OrdinalIgnoreCase)
            Case "not equal", "does not equal", "value is not equal"
                Return Not Compare("equal", Value1, Value2)
            Case "greater than", "is greater than", "number is greater than"
                Return Numbers AndAlso CDbl(Value1) > CDbl(Value2)
            Case "greater than or equal to", "is greater than or equal to", "number is greater than or equal to"
                Return Numbers AndAlso CDbl(Value1) >= CDbl(Value2)
            Case "less than", "is less than", "number is less than"
                Return Numbers AndAlso CDbl(Value1) < CDbl(Value2)
            Case "less than or equal to", "is less than or equal to", "is less than or equal", "number is less than or equal to"
                Return Numbers AndAlso CDbl(Value1) <= CDbl(Value2)
            Case "date is newer than"
                Return Dates AndAlso CDate(Value1) > CDate(Value2)
            Case "date is newer than or equal to"
                Return Dates AndAlso CDate(Value1) >= CDate(Value2)
            Case "date is older than"
                Return Dates AndAlso CDate(Value1) < CDate(Value2)
            Case "date is older than or equal to"
                Return Dates AndAlso CDate(Value1) <= CDate(Value2)
            Case "length is equal"
                Return Len(Text1) = Len(Text2)
            Case "length is not equal"
                Return Len(Text1) <> Len(Text2)
            Case "length is greater than"
                Return Len(Text1) > Len(Text2)
            Case "length is greater than or equal to"
                Return Len(Text1) >= Len(Text2)
            Case "length is less than"
                Return Len(Text1) < Len(Text2)
            Case "length is less than or equal to"
                Return Len(Text1) <= Len(Text2)
            Case "begins with"
                Return Text1.StartsWith(Text2, StringComparison.OrdinalIgnoreCase)
            Case "does not begin with"
                Return Not Text1.StartsWith(Text2, StringComparison.OrdinalIgnoreCase)
            Case "ends with"
                Return Text1.EndsWith(Text2, StringComparison.OrdinalIgnoreCase)
            Case "does not end with"
                Return Not Text1.EndsWith(Text2, StringComparison.OrdinalIgnoreCase)
            Case "contains"
                Return Text1.IndexOf(Text2, StringComparison.OrdinalIgnoreCase) >= 0
            Case "does not contain"
                Return Text1.IndexOf(Text2, StringComparison.OrdinalIgnoreCase) < 0
        End Select
NoMatch:
        Return False
    End Function

End Class
