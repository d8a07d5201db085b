''' <summary>
''' Tests the Rules Manager and the ribbon buttons around it through a Session over the Data sheet.
''' Each test builds a fresh Session, usually inserts a category column and writes rules, then opens
''' the manager with Manage or a ribbon click and drives its controls. Dialogs answers, in queue
''' order, the input boxes, message boxes and forms these open, and its Messages and Pending are
''' checked afterwards. Results are read back as sheet headers, column values, enabled buttons and
''' the four values from Block(): code name, data range, category name and category column.
''' </summary>
Public Class ManagerTests

    Private Shared ReadOnly Data As Object()() = {
        New Object() {"Name", "Kind", "Amount"},
        New Object() {"a", "x", 1},
        New Object() {"b", "y", 2},
        New Object() {"c", "x", 3}}

    <Fact>
    Public Sub Apply_inserts_the_category_column_where_chosen()
        ' Each choice puts the new column in its own place: 0 puts Group in A and shifts the data
        ' to B:D, and 1 appends it in D. Choices 2 and 3 put it in B or C, inside the data, so the
        ' data range widens to $A$1:$D$4.
        Dim cases = {
            New With {.Choice = 0, .Headers = "Group,Name,Kind,Amount", .Block = "Sheet1|$B$1:$D$4|Group|$A$1:$A$4"},
            New With {.Choice = 1, .Headers = "Name,Kind,Amount,Group", .Block = "Sheet1|$A$1:$C$4|Group|$D$1:$D$4"},
            New With {.Choice = 2, .Headers = "Name,Group,Kind,Amount", .Block = "Sheet1|$A$1:$D$4|Group|$B$1:$B$4"},
            New With {.Choice = 3, .Headers = "Name,Kind,Group,Amount", .Block = "Sheet1|$A$1:$D$4|Group|$C$1:$C$4"}}
        For Each c In cases
            Dim s As New Session(Data)
            s.AddCategoryColumn("A1:C4", "Group", c.Choice, 1)
            Assert.Equal(c.Headers, String.Join(",", {"A1", "B1", "C1", "D1"}.Select(Function(a) s.Sheet.Range(a).Text)))
            Assert.Equal(c.Block, String.Join("|", s.Block()))
            Assert.True(s.Button("Reapply_Btn").Enabled)
        Next
    End Sub

    <Fact>
    Public Sub Apply_with_an_empty_name_gives_its_message_and_inserts_nothing()
        Dim s As New Session(Data)
        ' Only one answer: OK on the message box that the empty name brings up, whose text
        ' Messages keeps.
        Using d As New Dialogs(Dialogs.Press("OK"))
            s.ChooseDataRange("A1:C4", Sub(f)
                                           Dialogs.Find(Of TextBox)(f, "CategoryName_Txt").Text = ""
                                           Dialogs.Click(f, "Apply_Btn")
                                           f.Close()
                                       End Sub)
            Assert.Equal({"Please Enter Category Column header!"}, d.Messages)
        End Using
        ' A1 still reads Name, so no column went in, and the settings sheet's D1 stays empty.
        Assert.Equal("Name", s.Sheet.Range("A1").Value)
        Assert.Null(s.Settings.Range("D1").Value)
    End Sub

    <Fact>
    Public Sub The_managers_range_box_refuses_an_unlabelled_range()
        Dim s As New Session(Data)
        ' Blanking the Kind header leaves column B unlabelled, so A1:C4 is refused.
        s.Sheet.Range("B1").Value = ""
        ' With no data range yet, the range box takes the focus and asks for a range at once.
        Using d As New Dialogs(Dialogs.Address("A1:C4"), Dialogs.Press("OK"), Dialogs.OnForm(Of CATEGORY.RulesManager_Frm)(Sub(f) f.Close()))
            ' The answers run in order: A1:C4 into the input box, OK on the refusal, then the
            ' manager is closed.
            s.Click("ManageRules_Btn")
            Assert.Equal({"Data Range should be organized And have labeled columns. Please check the data And try again!"}, d.Messages)
        End Using

        ' A range refused from the range button or the range box leaves the one chosen before to Apply.
        For Each way In {"DataRange_Btn", "DataRange_Txt"}
            ' For each way, the ribbon's Data Range first sets A1:C4 and opens the manager. Inside
            ' it, the second address A1:D4 takes in the empty D1 and is refused, and OK is
            ' pressed. All of this happens while the manager's act waits, since Dialogs dequeues
            ' an answer before running it.
            Dim t As New Session(Data)
            Using d As New Dialogs(Dialogs.Address("A1:C4"),
                                   Dialogs.OnForm(Of CATEGORY.RulesManager_Frm)(Sub(f)
                                                                                   If way = "DataRange_Btn" Then
                                                                                       Dialogs.Click(f, way)
                                                                                   Else
                                                                                       ' The name box takes the focus first, so that
                                                                                       ' focusing the range box is a real move into it.
                                                                                       Dialogs.Find(Of TextBox)(f, "CategoryName_Txt").Focus()
                                                                                       Dialogs.Find(Of TextBox)(f, way).Focus()
                                                                                   End If
                                                                                   Dialogs.Click(f, "Apply_Btn")
                                                                                   f.Close()
                                                                               End Sub),
                                   Dialogs.Address("A1:D4"), Dialogs.Press("OK"))
                t.Click("DataRange_Btn")
                Assert.Equal(0, d.Pending)
            End Using
            ' Apply used A1:C4, not A1:D4: the column named CATEGORY went in at A and the data
            ' moved to B:D.
            Assert.Equal({"Sheet1", "$B$1:$D$4", "CATEGORY", "$A$1:$A$4"}, t.Block())
        Next
    End Sub

    <Fact>
    Public Sub A_deleted_category_column_is_dropped_and_can_be_inserted_again()
        Dim s As New Session(Data)
        ' Group is appended in D, so deleting column 4 removes the category column itself.
        s.AddCategoryColumn("A1:C4", "Group")
        s.Sheet.Columns(4).Delete()
        Dim insertOffered = False
        s.Manage(Sub(f)
                     ' Read before Apply: the insert panel shows because the saved category column
                     ' is gone.
                     insertOffered = Dialogs.Find(Of Panel)(f, "CategoryColInsert_Pnl").Visible
                     Dialogs.Find(Of TextBox)(f, "CategoryName_Txt").Text = "Type"
                     Dialogs.Click(f, "Apply_Btn")
                     f.Close()
                 End Sub)
        Assert.True(insertOffered)
        ' Apply inserted Type at A, which shifts the data to B:D.
        Assert.Equal({"Sheet1", "$B$1:$D$4", "Type", "$A$1:$A$4"}, s.Block())
    End Sub

    ''' <summary>Ticks or unticks rules' boxes in the grid as a user does, ending each edit.</summary>
    Friend Shared Sub Tick(f As CATEGORY.RulesManager_Frm, ticked As Boolean, ParamArray rows As Integer())
        ' Column 3 holds the tick boxes. Each row is made the current cell, its editing value is
        ' set, the cell is marked dirty and the edit is ended. This commits the value as a user's
        ' click would, rather than only showing it.
        Dim grid = Dialogs.Find(Of DataGridView)(f, "RulesGrid_Dgv")
        For Each r In rows
            grid.CurrentCell = grid(3, r)
            DirectCast(grid.CurrentCell, DataGridViewCheckBoxCell).EditingCellFormattedValue = ticked
            grid.NotifyCurrentCellDirty(True)
            grid.EndEdit()
        Next
    End Sub

    Private Shared Function Enabled(f As Form) As String
        ' The names of the enabled rule buttons in this fixed order, joined by commas; an empty
        ' string when none is enabled.
        Return String.Join(",", {"EditRule_Btn", "DeleteRule_Btn", "RuleUp_Btn", "RuleDown_Btn"}.Where(Function(n) Dialogs.Find(Of Button)(f, n).Enabled))
    End Function

    <Fact>
    Public Sub Ticking_one_rule_enables_Up_and_Down_which_change_which_rule_wins()
        Dim s As New Session(Data)
        s.AddCategoryColumn("A1:C4", "Group")
        ' First matches Kind x (rows a and c) and Second matches Name a (row a), so row a matches
        ' both and the order decides it.
        s.Rule(2, "RT1", "First", "", "Kind", "equal", "x")
        s.Rule(3, "RT1", "Second", "", "Name", "equal", "a")
        Dim states As New List(Of String)
        s.Manage(Sub(f)
                     ' One ticked rule enables all four buttons; two ticked leave only Delete.
                     Tick(f, True, 1)
                     states.Add(Enabled(f))
                     Tick(f, True, 0)
                     states.Add(Enabled(f))
                     Tick(f, False, 0)
                     ' With Second alone ticked, Up moves it above First: row a now gets Second, b
                     ' matches neither and stays empty, and c gets First. Down puts First back on
                     ' top, so a gets First again.
                     Dialogs.Click(f, "RuleUp_Btn")
                     states.Add(String.Join(",", s.Column("D", 4)))
                     Dialogs.Click(f, "RuleDown_Btn")
                     states.Add(String.Join(",", s.Column("D", 4)))
                     f.Close()
                 End Sub)
        ' Reopened, the list has nothing ticked, so no rule button acts.
        s.Manage(Sub(f)
                     states.Add(Enabled(f))
                     f.Close()
                 End Sub)
        Assert.Equal({"EditRule_Btn,DeleteRule_Btn,RuleUp_Btn,RuleDown_Btn", "DeleteRule_Btn",
                      "Group,Second,,First", "Group,First,,First", ""}, states)
        Assert.Equal({"First", "Second"}, {s.Settings.Range("B2").Value, s.Settings.Range("B3").Value})
    End Sub

    ''' <summary>The rules A, B and C in rows 2 to 4 and the Other rule Rest, listed in grid rows 0 to 3.</summary>
    Private Shared Function ThreeRulesAndOther() As Session
        Dim s As New Session(Data)
        s.AddCategoryColumn("A1:C4", "Group")
        s.Rule(2, "RT1", "A", "", "Kind", "equal", "x")
        s.Rule(3, "RT1", "B", "", "Kind", "equal", "y")
        s.Rule(4, "RT1", "C", "", "Name", "equal", "c")
        s.OtherRule("Rest")
        Return s
    End Function

    ''' <summary>The stored rule names of rows 2 to 5, then the Other rule's.</summary>
    Private Shared Function Stored(s As Session) As String
        ' Four names from column B of rows 2 to 5, then F1; for example A,B,C,|Rest, where row 5
        ' is empty.
        Return String.Join(",", Enumerable.Range(2, 4).Select(Function(r) s.Settings.Cells(r, 2).Text)) & "|" & s.Settings.Range("F1").Text
    End Function

    ''' <summary>The manager with the rules of grid rows ticked and a button clicked.</summary>
    Private Shared Sub TickAndClick(s As Session, button As String, ParamArray rows As Integer())
        s.Manage(Sub(f)
                     Tick(f, True, rows)
                     Dialogs.Click(f, button)
                     f.Close()
                 End Sub)
    End Sub

    <Fact>
    Public Sub Up_and_Down_next_to_the_Other_rule_move_nothing()
        For Each button In {"RuleDown_Btn", "RuleUp_Btn"}
            Dim s = ThreeRulesAndOther()
            ' Down on C, the rule just above Rest; Up on Rest itself.
            TickAndClick(s, button, If(button = "RuleDown_Btn", 2, 3))
            Assert.Equal("A,B,C,|Rest", Stored(s))
        Next
    End Sub

    <Fact>
    Public Sub Delete_Rule_removes_the_ticked_rules_and_keeps_the_others_in_order()
        ' Ticking grid rows 0 and 3 deletes A and Rest: B and C move up to rows 2 and 3, and F1
        ' empties. Row 3 alone removes only the Other rule.
        Dim cases = {
            New With {.Rows = {0, 3}, .Stored = "B,C,,|"},
            New With {.Rows = {2}, .Stored = "A,B,,|Rest"},
            New With {.Rows = {3}, .Stored = "A,B,C,|"}}
        For Each c In cases
            Dim s = ThreeRulesAndOther()
            TickAndClick(s, "DeleteRule_Btn", c.Rows)
            Assert.Equal(c.Stored, Stored(s))
        Next
    End Sub

    <Fact>
    Public Sub Two_sheets_keep_their_own_blocks_and_Delete_after_Yes_clears_only_this_one()
        Dim s As New Session(Data)
        Dim first = s.Sheet
        s.AddCategoryColumn("A1:C4", "Group")
        Dim second = s.App.ActiveWorkbook.Worksheets.Add(After:=first)
        second.Activate()
        ' The second sheet gets one-column data, and then its own category column, Type, in B.
        Session.Fill(second, {New Object() {"Item"}, New Object() {"p"}, New Object() {"q"}})
        s.AddCategoryColumn("A1:A3", "Type")

        first.Activate()
        Assert.Equal("$A$1:$C$4", s.Ribbon.DataRange.Address)
        second.Activate()
        Assert.Equal("$A$1:$A$3", s.Ribbon.DataRange.Address)
        ' Block still reads the first sheet's values while the second is active, and L1 holds the
        ' second sheet's code name, so each sheet keeps its own block.
        Assert.Equal({"Sheet1", "$A$1:$C$4", "Group", "$D$1:$D$4"}, s.Block())
        Assert.Equal(second.CodeName, s.Settings.Range("L1").Value)

        first.Activate()
        Using d As New Dialogs(Dialogs.Press("Yes"))
            s.Manage(Sub(f) Dialogs.Click(f, "Delete_Btn"))
        End Using
        ' After Yes, Block reads the second sheet's values: its code name, A1:A3, and Type in B.
        Assert.Equal({second.CodeName, "$A$1:$A$3", "Type", "$B$1:$B$3"}, s.Block())
    End Sub

    <Fact>
    Public Sub A_second_sheet_with_no_block_has_no_data_range_and_New_Category_says_so()
        Dim s As New Session(Data)
        Dim first = s.Sheet
        Dim second = s.App.ActiveWorkbook.Worksheets.Add(After:=first)
        first.Activate()
        s.AddCategoryColumn("A1:C4", "Group")
        ' The second sheet has data but no block of its own.
        Session.Fill(second, Data)
        second.Activate()
        Assert.Null(s.Ribbon.DataRange)
        ' The manager, with no data range, asks for one at once.
        Using d As New Dialogs(Dialogs.Press("OK"), Dialogs.Address("A1:C4"), Dialogs.OnForm(Of CATEGORY.RulesManager_Frm)(Sub(f) f.Close()))
            ' The message comes first, then the manager's input box takes A1:C4.
            s.Click("NewCategory_Btn")
            Assert.Equal({"Please select Data Range first"}, d.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub A_second_workbook_keeps_its_own_settings_and_ranges()
        Dim s As New Session(Data)
        Dim bookA = s.App.ActiveWorkbook
        s.AddCategoryColumn("A1:C4", "Group")
        Dim bookB = s.App.Workbooks.Add()
        Dim otherB = bookB.Worksheets.Add(After:=s.Sheet)
        bookB.Worksheets(1).Activate()
        Session.Fill(s.Sheet, Data)
        ' The Rules Manager asks at once for book B's range; Apply gives book B its own settings sheet.
        Using d As New Dialogs(Dialogs.Address("A1:C4"),
                               Dialogs.OnForm(Of CATEGORY.RulesManager_Frm)(Sub(f)
                                                                               Dialogs.Find(Of TextBox)(f, "CategoryName_Txt").Text = "Type"
                                                                               Dialogs.Click(f, "Apply_Btn")
                                                                               f.Close()
                                                                           End Sub))
            ' Book B has no range yet, so the manager asks for one first; Apply then writes book
            ' B's block, which Block reads while book B is active.
            s.Click("ManageRules_Btn")
        End Using
        Assert.Equal({"Sheet1", "$B$1:$D$4", "Type", "$A$1:$A$4"}, s.Block())

        ' Back in book A, whose sheet has the same code name, its own block stays.
        otherB.Activate()
        bookA.Worksheets(1).Activate()
        ' Both workbooks' first sheets have the code name Sheet1, yet book A's block is unchanged.
        s.Manage(Sub(f) f.Close())
        Assert.Equal({"Sheet1", "$A$1:$C$4", "Group", "$D$1:$D$4"}, s.Block())

        ' Book B's second sheet has no block: Data Range there, cancelled, writes none.
        otherB.Activate()
        Using d As New Dialogs(Dialogs.CancelInput(), Dialogs.OnForm(Of CATEGORY.RulesManager_Frm)(Sub(f) f.Close()))
            s.Click("DataRange_Btn")
            ' One answer is left: the cancel took the input box, and no manager form appeared for
            ' the second answer.
            Assert.Equal(1, d.Pending)
        End Using
        ' L1, which held a second sheet's code name in the two-sheet test, stays empty here.
        Assert.Null(s.Settings.Range("L1").Value)
    End Sub

    <Fact>
    Public Sub Reapply_after_a_data_change_rewrites_the_column_and_disables_itself()
        Dim s As New Session(Data)
        s.AddCategoryColumn("A1:C4", "Group")
        s.Rule(2, "RT1", "X", "", "Kind", "equal", "x")
        ' Changing Kind in row b from y to x makes that row match X too, so Reapply rewrites all
        ' three rows to X and disables its button.
        s.Sheet.Range("B3").Value = "x"
        s.Click("Reapply_Btn")
        Assert.Equal("Group,X,X,X", String.Join(",", s.Column("D", 4)))
        Assert.False(s.Button("Reapply_Btn").Enabled)
    End Sub

End Class
