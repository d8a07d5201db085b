Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Checks how stored rules classify data rows. Each test writes rule rows into Settings, lists them
''' through the rules manager and reads the category column the run fills in. AssertMatches runs one
''' rule at a time by overwriting Settings row 2 and collecting the data rows marked "Hit", so each
''' case's expected string is a list of 1-based data rows. Other tests cover the manager grid's
''' counts, skipping a rule that names a missing column, and when Undo and Redo are offered across
''' sheets and workbooks.
''' </summary>
Public Class RulesTests

    ''' <summary>
    ''' Row 4 has a blank Name and a zero Qty. Qty is greater than Price in rows 1 and 2, smaller in
    ''' row 3 and equal in row 4.
    ''' </summary>
    Private Shared ReadOnly Data As Object()() = {
        New Object() {"Name", "Qty", "Price", "Date", "Code"},
        New Object() {"apple", 5, 2, #1/10/2026#, "AB-1"},
        New Object() {"Banana", 10, 4, #3/5/2026#, "CD-2"},
        New Object() {Nothing, 0, 3, #12/31/2025#, "AB-3"},
        New Object() {"cherry", 7, 7, #2/1/2026#, "EF-4"}}

    ''' <summary>A sheet with the data in A1:E5 and its category column "Group" in F.</summary>
    Private Shared Function Categorised() As Session
        Dim s As New Session(Data)
        s.AddCategoryColumn("A1:E5", "Group")
        Return s
    End Function

    ''' <summary>Each rule alone, run by listing it in the Rules Manager: the rows it names "Hit"
    ''' (1-based data rows).</summary>
    Private Shared Sub AssertMatches(s As Session, cases As IEnumerable(Of Tuple(Of Object(), String)))
        For Each c In cases
            ' Each case overwrites rule row 2, so only one rule applies per run.
            s.Rule(2, c.Item1)
            s.Manage(Sub(f) f.Close())
            ' Data rows 1 to 4 sit in sheet rows 2 to 5, and column 6 is F, the category column.
            Dim hits = Enumerable.Range(1, 4).Where(Function(r) s.Sheet.Cells(r + 1, 6).Text = "Hit")
            ' Assert.True carries a message so that a failure shows the rule's cells and the rows
            ' it actually hit.
            Assert.True(c.Item2 = String.Join(",", hits), String.Join("|", c.Item1) & " gave " & String.Join(",", hits))
        Next
    End Sub

    Private Shared Function Cases(ParamArray pairs As Object()) As IEnumerable(Of Tuple(Of Object(), String))
        ' Pairs each set of rule cells with its expected rows. An odd trailing argument is dropped
        ' by the integer division.
        Return Enumerable.Range(0, pairs.Length \ 2).Select(Function(i) Tuple.Create(DirectCast(pairs(2 * i), Object()), CStr(pairs(2 * i + 1))))
    End Function

    <Fact>
    Public Sub Listing_the_rules_fills_the_category_column()
        Dim s = Categorised()
        s.Rule(2, "RT1", "Fruit A", "", "Name", "equal", "apple,cherry")
        s.OtherRule("Rest")
        Dim status As String = Nothing
        s.Manage(Sub(f)
                     Dim grid = Dialogs.Find(Of DataGridView)(f, "RulesGrid_Dgv")
                     ' Cell 0 of a grid row is the rule name, and cell 2 is its count of rows
                     ' named or "Invalid".
                     status = String.Join(",", grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value & "=" & r.Cells(2).Value))
                     f.Close()
                 End Sub)
        ' Apple and cherry match Fruit A, while Banana and the blank Name fall to the Rest rule.
        Assert.Equal("Group,Fruit A,Rest,Rest,Fruit A", String.Join(",", s.Column("F", 5)))
        Assert.Equal("Fruit A=2,Rest=2", status)
    End Sub

    <Fact>
    Public Sub Undo_and_Redo_give_back_the_column_from_before_the_run()
        Dim s = Categorised()
        s.Rule(2, "RT1", "Fruit A", "", "Name", "equal", "apple")
        s.Click("Reapply_Btn")
        ' There is no Other rule, so the rows that Fruit A does not match stay empty.
        Assert.Equal("Group,Fruit A,,,", String.Join(",", s.Column("F", 5)))
        Assert.True(s.Button("Undo_Btn").Enabled)

        s.Click("Undo_Btn")
        ' Undo restores the empty column. After that, Undo is off and Redo is on.
        Assert.Equal("Group,,,,", String.Join(",", s.Column("F", 5)))
        Assert.False(s.Button("Undo_Btn").Enabled)
        Assert.True(s.Button("Redo_Btn").Enabled)

        s.Click("Redo_Btn")
        Assert.Equal("Group,Fruit A,,,", String.Join(",", s.Column("F", 5)))
        Assert.True(s.Button("Undo_Btn").Enabled)
        Assert.False(s.Button("Redo_Btn").Enabled)
    End Sub

    <Fact>
    Public Sub Undo_stays_with_the_sheet_whose_run_it_can_give_back()
        Dim s = Categorised()
        Dim first = s.Sheet
        s.Rule(2, "RT1", "Fruit A", "", "Name", "equal", "apple")
        s.Manage(Sub(f) f.Close())
        ' Listed again on the same sheet, the rules change nothing and Undo still gives the run back.
        s.Manage(Sub(f) f.Close())
        Assert.True(s.Button("Undo_Btn").Enabled)

        Dim second = s.App.ActiveWorkbook.Worksheets.Add(After:=first)
        second.Activate()
        Session.Fill(second, {New Object() {"Item"}, New Object() {"p"}, New Object() {"q"}})
        s.AddCategoryColumn("A1:A3", "Type")
        ' The second sheet's block starts at column 12; its Other rule names every row.
        s.Settings.Cells(1, 12 + 4).Value = "RT6"
        s.Settings.Cells(1, 12 + 5).Value = "All"
        s.Manage(Sub(f) f.Close())
        ' B is the second sheet's category column, next to its one data column.
        Assert.Equal("Type,All,All", String.Join(",", s.Column("B", 3)))

        first.Activate()
        ' After the second sheet's run, listing on the first sheet changes nothing there and
        ' leaves Undo off. Clicking Undo anyway must leave the first sheet's column alone.
        s.Manage(Sub(f) f.Close())
        Assert.False(s.Button("Undo_Btn").Enabled)
        s.Click("Undo_Btn")
        Assert.Equal("Group,Fruit A,,,", String.Join(",", s.Column("F", 5)))

        ' A run on the second sheet again, then Data Range on the first, cancelled: no rules run there.
        second.Activate()
        s.Settings.Cells(1, 12 + 5).Value = "Rest"
        s.Manage(Sub(f) f.Close())
        Assert.True(s.Button("Undo_Btn").Enabled)
        first.Activate()
        ' CancelInput answers the range prompt with Cancel.
        Using d As New Dialogs(Dialogs.CancelInput())
            s.Click("DataRange_Btn")
        End Using
        Assert.False(s.Button("Undo_Btn").Enabled)
        s.Click("Undo_Btn")
        Assert.Equal("Group,Fruit A,,,", String.Join(",", s.Column("F", 5)))

        ' A run in another book whose sheet has the same code name, then Manage Rules on the first.
        s.App.Workbooks.Add()
        ' Workbooks.Add makes the new book active, and s.Sheet now gives that book's sheet, which
        ' shares the first sheet's code name.
        Assert.Equal(first.CodeName, s.Sheet.CodeName)
        Session.Fill(s.Sheet, {New Object() {"Item"}, New Object() {"p"}, New Object() {"q"}})
        s.AddCategoryColumn("A1:A3", "Type")
        s.OtherRule("All")
        s.Manage(Sub(f) f.Close())
        Assert.True(s.Button("Undo_Btn").Enabled)
        first.Activate()
        s.Manage(Sub(f) f.Close())
        ' Undo is told apart by workbook too, not by code name alone.
        Assert.False(s.Button("Undo_Btn").Enabled)
        s.Click("Undo_Btn")
        Assert.Equal("Group,Fruit A,,,", String.Join(",", s.Column("F", 5)))
    End Sub

    <Fact>
    Public Sub Cell_value_rules_match_listed_values_and_blank()
        ' APPLE matches apple whatever the case, and blank matches the empty Name in row 3. And
        ' needs both conditions to hold; Or needs either.
        AssertMatches(Categorised(), Cases(
            New Object() {"RT1", "Hit", "", "Name", "equal", "APPLE,blank"}, "1,3",
            New Object() {"RT1", "Hit", "", "Name", "not equal", "apple,blank"}, "2,4",
            New Object() {"RT1", "Hit", "", "Name", "equal", "apple,Banana", "And", "Code", "equal", "CD-2"}, "2",
            New Object() {"RT1", "Hit", "", "Name", "equal", "apple", "Or", "Qty", "equal", "7"}, "1,4"))
    End Sub

    <Fact>
    Public Sub Colour_rules_match_fill_or_font_colour_with_no_fill_as_white()
        Dim s = Categorised()
        s.Sheet.Range("A2").Interior.Color = 255
        s.Sheet.Range("A3").Interior.Color = 65280
        s.Sheet.Range("A5").Font.Color = 255
        ' The A2 red fill is row 1, the A3 green fill is row 2, and the A5 red font is row 4.
        ' Unfilled cells count as 16777215 (white), so the third case takes rows 3 and 4 along
        ' with the green row 2.
        AssertMatches(s, Cases(
            New Object() {"RT2", "Hit", "", "Name", "Cell", "equal", ",255"}, "1",
            New Object() {"RT2", "Hit", "", "Name", "Cell", "not equal", ",255"}, "2,3,4",
            New Object() {"RT2", "Hit", "", "Name", "Cell", "equal", ",16777215,65280"}, "2,3,4",
            New Object() {"RT2", "Hit", "", "Name", "Font", "equal", ",255"}, "4"))
    End Sub

    <Fact>
    Public Sub Text_rules_compare_text_ignoring_case_and_numbers_as_numbers()
        ' Qty 10 counts as greater than 5 because it is compared as a number; as text, "10" sorts
        ' before "5". Row 3's blank Name does not end with y, and its Qty of 0 is below 1.
        AssertMatches(Categorised(), Cases(
            New Object() {"RT3", "Hit", "", "Name", "begins with", "b"}, "2",
            New Object() {"RT3", "Hit", "", "Code", "contains", "ab"}, "1,3",
            New Object() {"RT3", "Hit", "", "Qty", "is greater than", "5"}, "2,4",
            New Object() {"RT3", "Hit", "", "Qty", "is less than or equal to", "5"}, "1,3",
            New Object() {"RT3", "Hit", "", "Name", "does not end with", "y"}, "1,2,3",
            New Object() {"RT3", "Hit", "", "Code", "begins with", "AB", "And", "Qty", "is less than", "1"}, "3",
            New Object() {"RT3", "Hit", "", "Name", "equals", "cherry", "Or", "Code", "ends with", "-2"}, "2,4"))
    End Sub

    <Fact>
    Public Sub Two_column_rules_compare_the_columns_or_an_operation_on_them()
        Dim s = Categorised()
        ' Puts a date in row 3's Code. Row 3's Date is older than it, and every other Code is
        ' text.
        s.Sheet.Range("E4").Value = #1/1/2026#
        ' Qty * Price gives 10, 40, 0 and 49. Qty - Price gives 3, 6, -3 and 0. Qty / Price gives
        ' 2.5, 2.5, 0 and 1, where only 0 is below 1.
        AssertMatches(s, Cases(
            New Object() {"RT4", "Hit", "", "Qty", "Price", "Condition", "number is greater than"}, "1,2",
            New Object() {"RT4", "Hit", "", "Qty", "Price", "Condition", "value is equal"}, "4",
            New Object() {"RT4", "Hit", "", "Name", "Code", "Condition", "length is greater than"}, "1,2,4",
            New Object() {"RT4", "Hit", "", "Date", "Code", "Condition", "date is older than"}, "3",
            New Object() {"RT4", "Hit", "", "Qty", "Price", "Operator", "*", "equal", "49"}, "4",
            New Object() {"RT4", "Hit", "", "Qty", "Price", "Operator", "-", "greater than", "3"}, "2",
            New Object() {"RT4", "Hit", "", "Qty", "Price", "Operator", "/", "less than", "1"}, "3"))
    End Sub

    ''' <summary>The last case's lookup book is not open: it is opened from its folder.</summary>
    <Fact>
    Public Sub Lookup_rules_find_the_value_in_the_lookup_range()
        Dim s = Categorised()
        Dim dataSheet = s.Sheet
        Dim prices = s.App.ActiveWorkbook.Worksheets.Add(After:=dataSheet)
        ' Lookup range A1:B4 holds Apple, banana and kiwi, with 3, 4 and 9 under List.
        Session.Fill(prices, {New Object() {"Fruit", "List"}, New Object() {"Apple", 3}, New Object() {"banana", 4}, New Object() {"kiwi", 9}})
        dataSheet.Activate()
        Dim book = s.App.ActiveWorkbook.Name
        ' Found ignores case (apple, Banana). "Value 3.5" compares the looked-up figure, so only
        ' banana's 4 passes. "Column2 Qty" compares that figure with the row's Qty: 3 < 5 and 4 <
        ' 10.
        AssertMatches(s, Cases(
            New Object() {"RT5", "Hit", "", "Name", "can be found", "", "", "", book, prices.CodeName, "$A$1:$B$4"}, "1,2",
            New Object() {"RT5", "Hit", "", "Name", "cannot be found", "", "", "", book, prices.CodeName, "$A$1:$B$4"}, "3,4",
            New Object() {"RT5", "Hit", "", "Name", "is greater than", "Value", "3.5", "", book, prices.CodeName, "$A$1:$B$4"}, "2",
            New Object() {"RT5", "Hit", "", "Name", "is less than", "Column2", "Qty", "", book, prices.CodeName, "$A$1:$B$4"}, "1,2",
            New Object() {"RT5", "Hit", "", "Name", "cannot be found", "", "", StartTests.SampleFolder(), "sample.xlsx", "Sheet2", "$A$1:$B$5"}, "1,2,3,4"))
        ' Opening the lookup book from its folder must still leave the data book active
        ' afterwards.
        Assert.Equal("Book1", s.App.ActiveWorkbook.Name)
    End Sub

    <Fact>
    Public Sub A_rule_naming_a_missing_column_is_skipped_as_Invalid()
        Dim s = Categorised()
        ' Colour is not a header of A1:E5.
        s.Rule(2, "RT1", "Gone", "", "Colour", "equal", "red")
        s.Rule(3, "RT3", "Bs", "", "Name", "begins with", "b")
        Dim status As String = Nothing
        s.Manage(Sub(f)
                     Dim grid = Dialogs.Find(Of DataGridView)(f, "RulesGrid_Dgv")
                     status = String.Join(",", grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(2).Value))
                     f.Close()
                 End Sub)
        ' The rule naming Colour is listed as "Invalid" and skipped, and the next rule still runs:
        ' Banana gets Bs.
        Assert.Equal("Invalid,1", status)
        Assert.Equal("Group,,Bs,,", String.Join(",", s.Column("F", 5)))
    End Sub

End Class
