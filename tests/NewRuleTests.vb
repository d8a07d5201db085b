Imports CATEGORY

''' <summary>
''' Tests the new-rule and edit-rule forms by clicking buttons on a Session and answering each form
''' or message box that opens with a queued Dialogs answer, in the order they appear. Categorised
''' builds the shared starting state: a three-row data block with a category column, plus a "Prices"
''' sheet for lookup rules. Saved rules are read back three ways: from the Settings sheet one row at
''' a time through Row, from the rules manager's grid, and from the category column the run fills
''' in. The edit tests first write rule rows straight into Settings, then check that the form shows
''' them and saves them back to the same row.
''' </summary>
Public Class NewRuleTests

    ''' <summary>
    ''' Header plus three rows. Kind holds x twice, so two rules can name the same row.
    ''' </summary>
    Private Shared ReadOnly Data As Object()() = {
        New Object() {"Name", "Kind", "Amount"},
        New Object() {"apple", "x", 1},
        New Object() {"pear", "y", 2},
        New Object() {"plum", "x", 3}}

    ''' <summary>Data in A1:C4 with its category column "Group" in D, and a lookup sheet "Prices".</summary>
    Private Shared Function Categorised() As Session
        Dim s As New Session(Data)
        Dim dataSheet = s.Sheet
        s.AddCategoryColumn("A1:C4", "Group")
        Dim prices = s.App.ActiveWorkbook.Worksheets.Add(After:=dataSheet)
        prices.Name = "Prices"
        ' The lookup range Prices!A1:B3 holds apple but neither pear nor plum. It also holds kiwi,
        ' which is not in the data.
        Session.Fill(prices, {New Object() {"Fruit", "Price"}, New Object() {"apple", 3}, New Object() {"kiwi", 4}})
        ' Worksheets.Add left "Prices" active, so the data sheet is made active again before any
        ' form is opened on it.
        dataSheet.Activate()
        Return s
    End Function

    ''' <summary>
    ''' Shorthand for looking up a named control of a given type on an open form.
    ''' </summary>
    Private Shared Function Control(Of T As Control)(f As Form, name As String) As T
        Return Dialogs.Find(Of T)(f, name)
    End Function

    Private Shared Sub Pick(f As Form, combo As String, text As String)
        Dim box = Control(Of ComboBox)(f, combo)
        ' FindStringExact gives -1 when no item matches, and SelectedIndex -1 clears the
        ' selection. A misspelt item therefore leaves the box empty instead of failing here.
        box.SelectedIndex = box.FindStringExact(text)
    End Sub

    ''' <summary>Fills the form for one rule of each kind, saving each with Save &amp; Keep Open.</summary>
    Private Shared Sub SaveOneOfEachKind(f As NewRule_Frm, s As Session)
        ' Items 0 to 5 of the list pick the RT1 to RT6 panels in turn, and each panel's controls
        ' carry that RTn prefix. Save & Keep Open leaves the form up for the next rule.
        Dim kinds = Control(Of ListView)(f, "RulesList_Lvw")
        kinds.Items(0).Selected = True
        Control(Of TextBox)(f, "RT1Name_Txt").Text = "Xs"
        Pick(f, "RT1Column1_Cbx", "Kind")
        Dim values = Control(Of CheckedListBox)(f, "RT1Value1_Lbx")
        ' The item is both selected and checked, and the expected value list "x" in Settings row 2
        ' comes from the checked item.
        values.SelectedIndex = values.FindStringExact("x")
        values.SetItemChecked(values.SelectedIndex, True)
        Dialogs.Click(f, "SaveKeepOpen_Btn")

        kinds.Items(1).Selected = True
        Control(Of TextBox)(f, "RT2Name_Txt").Text = "Red"
        Pick(f, "RT2Column_Cbx", "Name")
        Pick(f, "RT2ColorType_Cbx", "Cell")
        Pick(f, "RT2Condition_Cbx", "equal")
        For Each item As ListViewItem In Control(Of ListView)(f, "RT2ColorSelection_Lvw").Items
            ' ToWin32 gives the colour as 0x00BBGGRR, so 255 is pure red, the fill put on A3. The
            ' colour entries carry no text, and the ticked one is stored as ",255".
            If Drawing.ColorTranslator.ToWin32(item.BackColor) = 255 AndAlso item.Text = "" Then item.Checked = True
        Next
        Dialogs.Click(f, "SaveKeepOpen_Btn")

        kinds.Items(2).Selected = True
        Control(Of TextBox)(f, "RT3Name_Txt").Text = "Ps"
        Pick(f, "RT3Column1_Cbx", "Name")
        Pick(f, "RT3Condition1_Cbx", "begins with")
        Control(Of TextBox)(f, "RT3Value1_Txt").Text = "p"
        Dialogs.Click(f, "SaveKeepOpen_Btn")

        ' Amount + Amount greater than 4 holds only for plum (3 + 3 = 6). Plum is already named by
        ' Xs, though, so Big names no row in the category column.
        kinds.Items(3).Selected = True
        Control(Of TextBox)(f, "RT4Name_Txt").Text = "Big"
        Pick(f, "RT4Column1_Cbx", "Amount")
        Pick(f, "RT4Column2_Cbx", "Amount")
        Control(Of RadioButton)(f, "RT4OperationComp_Rbn").Checked = True
        Pick(f, "RT4Operator_Cbx", "+")
        Pick(f, "RT4Condition2_Cbx", "greater than")
        Control(Of TextBox)(f, "RT4Value_Txt").Text = "4"
        Dialogs.Click(f, "SaveKeepOpen_Btn")

        kinds.Items(4).Selected = True
        Control(Of TextBox)(f, "RT5Name_Txt").Text = "Priced"
        Pick(f, "RT5Column1_Cbx", "Name")
        Pick(f, "RT5Condition1_Cbx", "can be found")
        ' The range is given by tab name, but Settings row 6 stores it as book, sheet code name
        ' and address.
        Control(Of TextBox)(f, "RT5LookupRange_Txt").Text = "Prices!$A$1:$B$3"
        Dialogs.Click(f, "SaveKeepOpen_Btn")

        kinds.Items(5).Selected = True
        ' The RT6 rule needs only a name. It is written to E1:F1, not to a rule row.
        Control(Of TextBox)(f, "RT6Name_Txt").Text = "Rest"
        Dialogs.Click(f, "SaveKeepOpen_Btn")
        ' The form must still be open after the last Save & Keep Open; only Cancel closes it.
        Assert.True(f.Visible)
        Dialogs.Click(f, "Cancel_Btn")
    End Sub

    Private Shared Function Row(s As Session, r As Integer) As String
        ' Joins the first 11 cells of Settings row r with "|" and trims trailing separators,
        ' keeping inner blanks. For example, RT1, Xs, empty, Kind, equal, x and five empty cells
        ' give "RT1|Xs||Kind|equal|x".
        Return String.Join("|", Enumerable.Range(1, 11).Select(Function(c) s.Settings.Cells(r, c).Text)).TrimEnd("|"c)
    End Function

    <Fact>
    Public Sub New_Category_saves_a_rule_of_each_kind_and_brings_up_the_manager_with_them()
        Dim s = Categorised()
        ' A3 (pear) gets the red fill that the Red rule looks for.
        s.Sheet.Range("A3").Interior.Color = 255
        Dim listed As String = Nothing
        ' The answers are used in order: first the new-rule form, then the rules manager that
        ' opens after it.
        Using d As New Dialogs(Dialogs.OnForm(Of NewRule_Frm)(Sub(f) SaveOneOfEachKind(f, s)),
                               Dialogs.OnForm(Of RulesManager_Frm)(Sub(f)
                                                                      listed = String.Join(",", Control(Of DataGridView)(f, "RulesGrid_Dgv").Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value))
                                                                      f.Close()
                                                                  End Sub))
            s.Click("NewCategory_Btn")
            ' Expects every queued answer to have been used, so both forms opened.
            Assert.Equal(0, d.Pending)
        End Using
        ' Each saved rule takes the next Settings row from row 2 on, in save order. The third cell
        ' is empty in every saved rule.
        Assert.Equal("RT1|Xs||Kind|equal|x", Row(s, 2))
        Assert.Equal("RT2|Red||Name|Cell|equal|,255", Row(s, 3))
        Assert.Equal("RT3|Ps||Name|begins with|p", Row(s, 4))
        Assert.Equal("RT4|Big||Amount|Amount|Operator|+|greater than|4", Row(s, 5))
        ' The lookup range "Prices!$A$1:$B$3" is kept as book, sheet code name and address in the
        ' last three of the 11 cells.
        Assert.Equal("RT5|Priced||Name|can be found||||Book1|Sheet3|$A$1:$B$3", Row(s, 6))
        Assert.Equal("RT6|Rest", String.Join("|", s.Settings.Range("E1").Text, s.Settings.Range("F1").Text))
        Assert.Equal("Xs,Red,Ps,Big,Priced,Rest", listed)
        ' Rules are tried in save order, and the first match names the row. Plum matches Xs, Ps
        ' and Big but gets Xs; pear matches Red and Ps and gets Red; apple gets Xs.
        Assert.Equal("Group,Xs,Red,Xs", String.Join(",", s.Column("D", 4)))
    End Sub

    <Fact>
    Public Sub A_rule_failing_its_input_checks_is_not_saved()
        ' Each case fills the form up to the point where one input check fails, and gives the
        ' message box text that check should raise.
        Dim cases = {
            New With {.Fill = CType(Sub(f As Form) Control(Of ListView)(f, "RulesList_Lvw").Items(2).Selected = True, Action(Of Form)),
                      .Message = "Please enter the name of the rule as how you want it to appear in the Catgeory column"},
            New With {.Fill = CType(Sub(f As Form)
                                        ' A colour rule with everything filled in except a ticked
                                        ' colour.
                                        Control(Of ListView)(f, "RulesList_Lvw").Items(1).Selected = True
                                        Control(Of TextBox)(f, "RT2Name_Txt").Text = "NoColour"
                                        Pick(f, "RT2Column_Cbx", "Name")
                                        Pick(f, "RT2ColorType_Cbx", "Cell")
                                        Pick(f, "RT2Condition_Cbx", "equal")
                                    End Sub, Action(Of Form)),
                      .Message = "Please select the colors from the color dropdown box!"}}
        For Each c In cases
            ' A fresh session per case, so a rule saved by one case cannot leak into the next.
            Dim s = Categorised()
            Using d As New Dialogs(Dialogs.OnForm(Of NewRule_Frm)(Sub(f)
                                                                      c.Fill.Invoke(f)
                                                                      ' Save is expected to raise the message box, which
                                                                      ' Press("OK") answers, and to leave the form open
                                                                      ' for Cancel.
                                                                      Dialogs.Click(f, "Save_Btn")
                                                                      Dialogs.Click(f, "Cancel_Btn")
                                                                  End Sub),
                                   Dialogs.Press("OK"),
                                   Dialogs.OnForm(Of RulesManager_Frm)(Sub(f) f.Close()))
                s.Click("NewCategory_Btn")
                Assert.Equal({c.Message}, d.Messages)
            End Using
            ' Nothing may be written to the first rule row.
            Assert.Null(s.Settings.Range("A2").Value)
        Next
    End Sub

    <Fact>
    Public Sub A_rule_that_cannot_be_written_says_so_and_stays_on_the_form()
        Dim s = Categorised()
        ' Rows 2 to 1000 of the block are all taken, so no row is left for a new rule.
        For r = 2 To 1000
            s.Settings.Cells(r, 1).Value = "RT1"
        Next
        Dim kept As String = Nothing
        Using d As New Dialogs(Dialogs.OnForm(Of NewRule_Frm)(Sub(f)
                                                                  Control(Of ListView)(f, "RulesList_Lvw").Items(2).Selected = True
                                                                  Control(Of TextBox)(f, "RT3Name_Txt").Text = "Ps"
                                                                  Pick(f, "RT3Column1_Cbx", "Name")
                                                                  Pick(f, "RT3Condition1_Cbx", "begins with")
                                                                  Control(Of TextBox)(f, "RT3Value1_Txt").Text = "p"
                                                                  Dialogs.Click(f, "Save_Btn")
                                                                  ' Captured before Cancel: after the failed save, the
                                                                  ' form must still be shown with the typed name
                                                                  ' intact.
                                                                  kept = f.Visible & " " & Control(Of TextBox)(f, "RT3Name_Txt").Text
                                                                  Dialogs.Click(f, "Cancel_Btn")
                                                              End Sub),
                               Dialogs.Press("OK"),
                               Dialogs.OnForm(Of RulesManager_Frm)(Sub(f) f.Close()))
            s.Click("NewCategory_Btn")
            Assert.Equal({"The rule could not be saved. Please check the data and try again!"}, d.Messages)
        End Using
        Assert.Equal("True Ps", kept)
    End Sub

    <Fact>
    Public Sub The_value_lists_filter_the_chosen_column_and_offer_blank_without_a_filter()
        Dim s = Categorised()
        ' Clearing pear's Kind leaves the column with x, a blank and x again.
        s.Sheet.Range("B3").Value = Nothing
        Dim lists As New List(Of String)
        Using d As New Dialogs(Dialogs.OnForm(Of NewRule_Frm)(Sub(f)
                                                                  Control(Of ListView)(f, "RulesList_Lvw").Items(0).Selected = True
                                                                  ' Both value lists of the RT1 panel are checked the
                                                                  ' same way, against the same column.
                                                                  For Each n In {"1", "2"}
                                                                      Pick(f, "RT1Column" & n & "_Cbx", "Kind")
                                                                      For Each filterText In {"x", ""}
                                                                          ' Setting the filter text refreshes the list. "x"
                                                                          ' keeps only x, while an empty filter lists x once
                                                                          ' and shows the empty cell as blank.
                                                                          Control(Of TextBox)(f, "RT1Value" & n & "_Txt").Text = filterText
                                                                          lists.Add(String.Join(",", Control(Of CheckedListBox)(f, "RT1Value" & n & "_Lbx").Items.Cast(Of Object)()))
                                                                      Next
                                                                  Next
                                                                  Dialogs.Click(f, "Cancel_Btn")
                                                              End Sub),
                               Dialogs.OnForm(Of RulesManager_Frm)(Sub(f) f.Close()))
            s.Click("NewCategory_Btn")
        End Using
        Assert.Equal({"x", "x,blank", "x", "x,blank"}, lists)
    End Sub

    <Fact>
    Public Sub The_outcome_box_takes_a_negative_fraction_typed_key_by_key()
        Dim s = Categorised()
        Dim typed As String = Nothing
        Using d As New Dialogs(Dialogs.OnForm(Of NewRule_Frm)(Sub(f)
                                                                  Control(Of ListView)(f, "RulesList_Lvw").Items(3).Selected = True
                                                                  Control(Of RadioButton)(f, "RT4OperationComp_Rbn").Checked = True
                                                                  Dim box = Control(Of TextBox)(f, "RT4Value_Txt")
                                                                  ' OnKeyPress is protected on Control, so it is
                                                                  ' reached by reflection to run the box's key filter
                                                                  ' as a real key press would.
                                                                  Dim onKeyPress = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                                  For Each key In "-0.5"
                                                                      Dim press As New KeyPressEventArgs(key)
                                                                      onKeyPress.Invoke(box, {press})
                                                                      ' A key left unhandled is inserted at the caret, the
                                                                      ' way the TextBox would insert it. A handled key
                                                                      ' counts as rejected.
                                                                      If Not press.Handled Then box.SelectedText = key
                                                                  Next
                                                                  typed = box.Text
                                                                  Dialogs.Click(f, "Cancel_Btn")
                                                              End Sub),
                               Dialogs.OnForm(Of RulesManager_Frm)(Sub(f) f.Close()))
            s.Click("NewCategory_Btn")
        End Using
        ' Each of '-', '0', '.' and '5' must get through the filter for the text to end as "-0.5".
        Assert.Equal("-0.5", typed)
    End Sub

    <Fact>
    Public Sub New_Category_without_a_data_range_says_so_and_opens_the_manager()
        ' No AddCategoryColumn call here, so the sheet has no data range yet.
        Dim s As New Session(Data)
        Dim managerShown = False
        ' Answers in order: the message box, then the range prompt (given A1:C4), then the rules
        ' manager.
        Using d As New Dialogs(Dialogs.Press("OK"), Dialogs.Address("A1:C4"),
                               Dialogs.OnForm(Of RulesManager_Frm)(Sub(f)
                                                                      managerShown = True
                                                                      f.Close()
                                                                  End Sub))
            s.Click("NewCategory_Btn")
            Assert.Equal({"Please select Data Range first"}, d.Messages)
        End Using
        Assert.True(managerShown)
    End Sub

    ''' <summary>Edit Rule... on the rule in grid row index, renamed in the form that opens.</summary>
    Private Shared Function EditAndRename(s As Session, index As Integer, check As Action(Of NewRule_Frm)) As Dialogs.Answer()
        ' Three answers. The first ticks grid row index and presses Edit Rule. The second runs
        ' check on the filled form and renames the rule. The third closes the manager.
        Return {
            Dialogs.OnForm(Of RulesManager_Frm)(Sub(f)
                                                   ManagerTests.Tick(f, True, index)
                                                   Dialogs.Click(f, "EditRule_Btn")
                                               End Sub),
            Dialogs.OnForm(Of NewRule_Frm)(Sub(f)
                                              check(f)
                                              ' The first visible name box among the RT1, RT5 and
                                              ' RT6 panels is renamed. First throws when none is
                                              ' visible, so index must point at an RT1, RT5 or RT6
                                              ' rule.
                                              Dim box = {"RT1Name_Txt", "RT5Name_Txt", "RT6Name_Txt"}.Select(Function(n) Control(Of TextBox)(f, n)).First(Function(t) t.Visible)
                                              box.Text = "Renamed"
                                              Dialogs.Click(f, "Save_Btn")
                                          End Sub),
            Dialogs.OnForm(Of RulesManager_Frm)(Sub(f) f.Close())}
    End Function

    <Fact>
    Public Sub Edit_Rule_opens_the_rule_filled_in_and_saves_it_back_in_place()
        Dim s = Categorised()
        ' Grid rows 0, 1 and 2 used below are, in order, this RT1 rule, the RT5 rule in row 3 and
        ' the Rest rule.
        s.Rule(2, "RT1", "Xs", "about x", "Kind", "not equal", "y", "Or", "Name", "equal", "pear,plum")
        s.Rule(3, "RT5", "Priced", "", "Name", "is greater than", "Value", "3.5", "", "Book1", "Sheet3", "$A$1:$B$3")
        s.OtherRule("Rest")
        ' The rows are kept whole so the check can confirm the save changed only the name and
        ' stayed in the same row.
        Dim before2 = Row(s, 2), before3 = Row(s, 3)

        Using d As New Dialogs(EditAndRename(s, 0, Sub(f)
                                                      Assert.Equal("Xs", Control(Of TextBox)(f, "RT1Name_Txt").Text)
                                                      Assert.Equal("Kind", Control(Of ComboBox)(f, "RT1Column1_Cbx").Text)
                                                      ' A rule with two conditions fills both value lists.
                                                      ' The first gets "y", and the comma list "pear,plum"
                                                      ' is split into two checked items in the second.
                                                      Assert.Equal({"y"}, Control(Of CheckedListBox)(f, "RT1Value1_Lbx").CheckedItems.Cast(Of Object).Select(Function(v) CStr(v)))
                                                      Assert.Equal({"pear", "plum"}, Control(Of CheckedListBox)(f, "RT1Value2_Lbx").CheckedItems.Cast(Of Object).Select(Function(v) CStr(v)))
                                                  End Sub))
            s.Click("ManageRules_Btn")
            Assert.Equal(0, d.Pending)
        End Using
        Assert.Equal(before2.Replace("|Xs|", "|Renamed|"), Row(s, 2))

        Using d As New Dialogs(EditAndRename(s, 1, Sub(f)
                                                      Assert.Equal("is greater than", Control(Of ComboBox)(f, "RT5Condition2_Cbx").Text)
                                                      Assert.Equal("3.5", Control(Of TextBox)(f, "RT5Value_Txt").Text)
                                                      ' The stored book, sheet code name and address come
                                                      ' back as tab name plus address. The second header
                                                      ' of the lookup range, "Price", labels its second
                                                      ' column.
                                                      Assert.Equal("Prices!$A$1:$B$3", Control(Of TextBox)(f, "RT5LookupRange_Txt").Text)
                                                      Assert.Equal("Price", Control(Of Label)(f, "LookupCol2_Lbl").Text)
                                                  End Sub))
            s.Click("ManageRules_Btn")
        End Using
        Assert.Equal(before3.Replace("|Priced|", "|Renamed|"), Row(s, 3))

        Using d As New Dialogs(EditAndRename(s, 2, Sub(f) Assert.Equal("Rest", Control(Of TextBox)(f, "RT6Name_Txt").Text)))
            s.Click("ManageRules_Btn")
        End Using
        ' The Rest rule keeps its place in F1.
        Assert.Equal("Renamed", s.Settings.Range("F1").Value)
    End Sub

    <Fact>
    Public Sub Edit_Rule_on_a_colour_rule_with_an_empty_colour_list_ticks_no_colour()
        Dim s = Categorised()
        s.Sheet.Range("A3").Interior.Color = 255
        ' Nothing as the colour list, so the stored rule names no colour.
        s.Rule(2, "RT2", "NoColour", "", "Name", "Cell", "equal", Nothing)
        Dim ticked As String = Nothing
        Using d As New Dialogs(Dialogs.OnForm(Of RulesManager_Frm)(Sub(f)
                                                                      ManagerTests.Tick(f, True, 0)
                                                                      Dialogs.Click(f, "EditRule_Btn")
                                                                  End Sub),
                               Dialogs.OnForm(Of NewRule_Frm)(Sub(f)
                                                                  Dim colours = Control(Of ListView)(f, "RT2ColorSelection_Lvw")
                                                                  ticked = colours.CheckedItems.Count & " of " & colours.Items.Count
                                                                  Dialogs.Click(f, "Cancel_Btn")
                                                              End Sub),
                               Dialogs.OnForm(Of RulesManager_Frm)(Sub(f) f.Close()))
            s.Click("ManageRules_Btn")
            Assert.Equal(0, d.Pending)
        End Using
        ' Name has two fills, red on A3 and none elsewhere. Two entries are offered, and none of
        ' them is ticked.
        Assert.Equal("0 of 2", ticked)
    End Sub

End Class
