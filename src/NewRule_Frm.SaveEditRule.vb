' Checks the inputs of whichever rule type is selected in RulesList_Lvw and writes that rule into
' the settings sheet. The row is NewRuleRowNum, and the columns are counted from
' CategorySheetIndex. SaveEditRule picks a branch by which of the first six list items is
' selected. It tests the required fields in a fixed order, stops at the first missing one with a
' message and the field left for correction, and otherwise writes the cells and calls the matching
' Clear routine. The lookup-range rule also keeps LookupRange, LookupRangeWB and LookupRangeSheet
' on the form between saves. After a save the form closes unless KeepOpen is set.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class NewRule_Frm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' NewRuleRowNum must already name the target row before this runs, because the first five
    ''' branches write only to that row. If none of the first six list items is selected, no branch
    ''' runs and control goes straight to the close step.
    ''' </summary>
    Public Sub SaveEditRule()
        ' While the row is prepared any failing statement is skipped and the next one runs: the
        ' Other rule (row 0 here) is written to row 1.
        On Error Resume Next
        If Globals.Ribbons.Ribbon1.SettingsSheet IsNot Nothing Then
            ' The text format "@" makes Excel keep what is written as typed text: "007" stays
            ' "007" and "1,2" is not read as a number. It is set before any value is written, so
            ' every cell written below takes it.
            Globals.Ribbons.Ribbon1.SettingsSheet.Rows(NewRuleRowNum).numberformat = "@"
        End If
        ' From here a failed read or write stops the save with a message, and the input stays on
        ' the form instead of being cleared as if saved.
        On Error GoTo SaveFailed
        ' The first rule type needs a name, a column, a condition and at least one checked value
        ' in RT1Value1_Lbx. A second column with its own condition and values is optional.
        If RulesList_Lvw.Items(0).Selected = True Then
            If RT1Name_Txt.Text = "" Then
                MsgBox("Please enter the name of the rule as how you want it to appear in the Catgeory column", MsgBoxStyle.OkOnly, "CATEGORY")
                RT1Name_Txt.Focus()
                Exit Sub
            End If
            If RT1Column1_Cbx.SelectedItem = Nothing Then
                MsgBox("Please select the column name related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            End If
            If RT1Condition1_Cbx.SelectedItem = Nothing Then
                MsgBox("Please select the condition related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            End If
            ' The loop jumps to label 10 at the first checked item. Reaching the message after the
            ' loop means nothing was checked, which includes a list with no items.
            For RTVal = 0 To RT1Value1_Lbx.Items.Count - 1
                If RT1Value1_Lbx.GetItemChecked(RTVal) = True Then
                    GoTo 10
                End If
            Next
            MsgBox("Please select the values related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
            Exit Sub
10:

            ' A second column counts as chosen only when it has a selection whose index is not 0.
            ' With no selection, or index 0 selected, the column 2 checks are skipped.
            If RT1Column2_Cbx.SelectedItem IsNot Nothing Then
                If RT1Column2_Cbx.SelectedIndex <> 0 Then
                    If RT1Condition2_Cbx.SelectedItem = Nothing Then
                        MsgBox("Please select column 2 condition related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                        Exit Sub
                    End If
                    For RTVal2 = 0 To RT1Value2_Lbx.Items.Count - 1
                        If RT1Value2_Lbx.GetItemChecked(RTVal2) = True Then
                            GoTo 15
                        End If
                    Next
                    MsgBox("Please select column 2 values related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                    Exit Sub
                End If
            End If
15:
            If Globals.Ribbons.Ribbon1.SettingsSheet IsNot Nothing Then
                ' Layout for this type: +1 name, +2 description, +3 first column, +4 first
                ' condition and +5 the comma-joined checked values. The second condition, when
                ' present, goes in +6 to +9.
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value = RT1Name_Txt.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value = RT1Desc_Rtx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value = RT1Column1_Cbx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = RT1Condition1_Cbx.Text
                ' The values cell is emptied before the join loop, so that editing an existing
                ' rule replaces its old list instead of appending to it.
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = Nothing
                For RTVal = 0 To RT1Value1_Lbx.Items.Count - 1
                    If RT1Value1_Lbx.GetItemChecked(RTVal) = True Then
                        ' An emptied cell reads back as Nothing, so the first checked item is
                        ' written alone and each later one is appended after a comma. For example,
                        ' checked items A and C give "A" and then "A,C".
                        If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value Is Nothing Then
                            Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = RT1Value1_Lbx.GetItemText(RT1Value1_Lbx.Items(RTVal))
                        Else
                            Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = _
                                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value & "," & _
                                RT1Value1_Lbx.GetItemText(RT1Value1_Lbx.Items(RTVal))
                        End If
                    End If
                Next

                ' This write test looks only for a selection, so it also runs when index 0 is
                ' selected, which the checks above treated as no second column. +6 holds "And"
                ' when RT1And_Rtn is checked and "Or" otherwise.
                If RT1Column2_Cbx.SelectedItem IsNot Nothing Then
                    If RT1And_Rtn.Checked = True Then
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = "And"
                    Else
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = "Or"
                    End If
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 7).Value = RT1Column2_Cbx.Text
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 8).Value = RT1Condition2_Cbx.Text
                    ' Cell +9 is emptied before its join loop for the same reason as +5, and the
                    ' loop below fills it the same way.
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 9).Value = Nothing
                    For RTVal = 0 To RT1Value2_Lbx.Items.Count - 1
                        If RT1Value2_Lbx.GetItemChecked(RTVal) = True Then
                            If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 9).Value Is Nothing Then
                                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 9).Value = RT1Value2_Lbx.GetItemText(RT1Value2_Lbx.Items(RTVal))
                            Else
                                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 9).Value = _
                            Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 9).Value & "," & _
                            RT1Value2_Lbx.GetItemText(RT1Value2_Lbx.Items(RTVal))
                            End If
                        End If
                    Next
                End If
            End If
            ' ClearRT1 resets the inputs only after the writes finish, because an error jumps to
            ' SaveFailed before this call.
            Call ClearRT1()

        ElseIf RulesList_Lvw.Items(1).Selected = True Then
            ' The colour rule type needs a name, a column, a colour type (cell or font, going by
            ' the prompt), a condition and at least one checked colour in RT2ColorSelection_Lvw.
            If RT2Name_Txt.Text = "" Then
                MsgBox("Please enter the name of the rule as how you want it to appear in the Catgeory column", MsgBoxStyle.OkOnly, "CATEGORY")
                RT2Name_Txt.Focus()
                Exit Sub
            End If
            If RT2Column_Cbx.SelectedItem = Nothing Then
                MsgBox("Please select the column name related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            End If
            If RT2ColorType_Cbx.SelectedItem = Nothing Then
                MsgBox("Please select the type: cell color or font color", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            End If
            If RT2Condition_Cbx.SelectedItem = Nothing Then
                MsgBox("Please select the condition related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            End If
            ' ColorCode holds the Win32 value of each checked colour in turn while the list is
            ' joined into one cell.
            Dim ColorCode As Integer
            ' The same early-jump pattern as the first branch is used: label 20 is reached at the
            ' first checked colour, and otherwise the message shows.
            For ColorNum = 0 To RT2ColorSelection_Lvw.Items.Count - 1
                If RT2ColorSelection_Lvw.Items(ColorNum).Checked = True Then
                    GoTo 20
                End If
            Next
            MsgBox("Please select the colors from the color dropdown box!", MsgBoxStyle.OkOnly, "CATEGORY")
            Exit Sub
20:

            If Globals.Ribbons.Ribbon1.SettingsSheet IsNot Nothing Then
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value = RT2Name_Txt.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value = RT2Desc_Rtx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value = RT2Column_Cbx.Text
                ' This type's layout differs from the first one: +4 holds the colour type, +5 the
                ' condition and +6 the joined colour codes.
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = RT2ColorType_Cbx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = RT2Condition_Cbx.Text
                ' Cell +6 starts as an empty string and every checked colour is appended after a
                ' comma, so the stored text begins with a comma. For example, red then blue gives
                ' ",255,16711680".
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = ""
                For ColorNum = 0 To RT2ColorSelection_Lvw.Items.Count - 1
                    If RT2ColorSelection_Lvw.Items(ColorNum).Checked = True Then
                        ' ToWin32 packs the colour as red + green*256 + blue*65536, so pure red
                        ' gives 255.
                        ColorCode = System.Drawing.ColorTranslator.ToWin32(RT2ColorSelection_Lvw.Items(ColorNum).BackColor)
                        ' The value saved is taken from the list item's BackColor, so the colour
                        ' shown behind each item is the one recorded.
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = _
                            Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value & "," & _
                            ColorCode.ToString
                    End If
                Next
            End If
            ' ClearRT2 is reached only when no statement in the write block raised an error.
            Call ClearRT2()

        ElseIf RulesList_Lvw.Items(2).Selected = True Then
            ' The third rule type mirrors the first, except that the values are typed into text
            ' boxes rather than checked in lists.
            If RT3Name_Txt.Text = "" Then
                MsgBox("Please enter the name of the rule as how you want it to appear in the Catgeory column", MsgBoxStyle.OkOnly, "CATEGORY")
                RT3Name_Txt.Focus()
                Exit Sub
            End If
            If RT3Column1_Cbx.SelectedItem = Nothing Then
                MsgBox("Please select the column name related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            End If
            If RT3Condition1_Cbx.SelectedItem = Nothing Then
                MsgBox("Please select the condition related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            End If
            If RT3Value1_Txt.Text = "" Then
                MsgBox("Please select the values related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                RT3Value1_Txt.Focus()
                Exit Sub
            End If

            ' The optional second column uses the same rule as the first type: index 0 or no
            ' selection means there is none, so its condition and value are not required.
            If RT3Column2_Cbx.SelectedItem IsNot Nothing Then
                If RT3Column2_Cbx.SelectedIndex <> 0 Then
                    If RT3Condition2_Cbx.SelectedItem = Nothing Then
                        MsgBox("Please select column 2 condition related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                        Exit Sub
                    End If
                    If RT3Value2_Txt.Text = "" Then
                        MsgBox("Please select column 2 values related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                        RT3Value2_Txt.Focus()
                        Exit Sub
                    End If
                End If
            End If

            If Globals.Ribbons.Ribbon1.SettingsSheet IsNot Nothing Then
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value = RT3Name_Txt.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value = RT3Desc_Rtx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value = RT3Column1_Cbx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = RT3Condition1_Cbx.Text
                ' The value text is stored exactly as typed. Because of the text format set at the
                ' top, an entry such as "1,2" stays a string.
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = RT3Value1_Txt.Text

                ' As in the first branch, this write test only needs a selection, so index 0 also
                ' writes "And" or "Or" in +6 and the column 2 cells in +7 to +9.
                If RT3Column2_Cbx.SelectedItem IsNot Nothing Then
                    If RT3And_Rbn.Checked = True Then
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = "And"
                    Else
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = "Or"
                    End If
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 7).Value = RT3Column2_Cbx.Text
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 8).Value = RT3Condition2_Cbx.Text
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 9).Value = RT3Value2_Txt.Text
                End If
            End If
            ' The inputs are cleared only after every write has succeeded.
            Call ClearRT3()

        ElseIf RulesList_Lvw.Items(3).Selected = True Then
            ' The fourth rule type compares two columns. It needs a name, both column names, and
            ' at least a condition or an operator.
            If RT4Name_Txt.Text = "" Then
                MsgBox("Please enter the name of the rule as how you want it to appear in the Catgeory column", MsgBoxStyle.OkOnly, "CATEGORY")
                RT4Name_Txt.Focus()
                Exit Sub
            End If
            If RT4Column1_Cbx.SelectedItem = Nothing Then
                MsgBox("Please select column 1 name related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            End If
            If RT4Column2_Cbx.SelectedItem = Nothing Then
                MsgBox("Please select column 2 name related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            End If
            ' The save stops only when both the condition and the operator are missing. One of
            ' them alone passes this test, and the mode checks follow.
            If RT4Condition1_Cbx.SelectedItem = Nothing AndAlso RT4Operator_Cbx.SelectedItem = Nothing Then
                MsgBox("Please select the condition or the operator related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            End If
            ' In operation mode the operator and the expected result are both required. In that
            ' case having a condition alone is not enough.
            If RT4OperationComp_Rbn.Checked Then
                If RT4Operator_Cbx.SelectedItem Is Nothing Then
                    MsgBox("Please select the operator that should be applied to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                    RT4Value_Txt.Focus()
                    Exit Sub
                End If
                If RT4Value_Txt.Text = "" Then
                    MsgBox("Please select the expected outcome from this operation related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                    RT4Value_Txt.Focus()
                    Exit Sub
                End If
            End If
            If Globals.Ribbons.Ribbon1.SettingsSheet IsNot Nothing Then
                ' This type writes its code "RT4" into the base column itself. The first three
                ' branches leave that column untouched here.
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = "RT4"
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value = RT4Name_Txt.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value = RT4Desc_Rtx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value = RT4Column1_Cbx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = RT4Column2_Cbx.Text
                ' Cell +5 records the mode. Direct comparison stores the condition in +6. Any
                ' other state stores the operator in +6, RT4Condition2_Cbx in +7 and the expected
                ' value in +8.
                If RT4DirectComp_Rbn.Checked Then
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = "Condition"
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = RT4Condition1_Cbx.Text
                Else
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = "Operator"
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = RT4Operator_Cbx.Text
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 7).Value = RT4Condition2_Cbx.Text
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 8).Value = RT4Value_Txt.Text
                End If
            End If
            ' ClearRT4 runs only on a completed write.
            Call ClearRT4()

        ElseIf RulesList_Lvw.Items(4).Selected = True Then
            ' The fifth rule type checks a column against a lookup range. It needs a name, column
            ' 1 and a lookup range, with further fields depending on the condition and radio
            ' choices.
            If RT5Name_Txt.Text = "" Then
                MsgBox("Please enter the name of the rule as how you want it to appear in the Catgeory column", MsgBoxStyle.OkOnly, "CATEGORY")
                RT5Name_Txt.Focus()
                Exit Sub
            End If
            If RT5Column1_Cbx.SelectedItem = Nothing Then
                MsgBox("Please select column 1 name related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            End If
            ' Column 2 is required only when its radio button is checked. With the value option,
            ' no column 2 is needed.
            If RT5Column2_Rbt.Checked AndAlso RT5Column2_Cbx.SelectedItem = Nothing Then
                MsgBox("Please select column 2 name related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            End If
            ' Index 0 of the first condition switches to a two-part rule. RT5Condition2_Cbx must
            ' then be chosen, together with either column 2 or a value depending on the checked
            ' radio.
            If RT5Condition1_Cbx.SelectedIndex = 0 Then
                If RT5Condition2_Cbx.SelectedItem IsNot Nothing Then
                    If RT5Column2_Rbt.Checked Then
                        If RT5Column2_Cbx.SelectedItem = Nothing Then
                            MsgBox("Please select column 2 name related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                            Exit Sub
                        End If
                    Else
                        If RT5Value_Rbt.Checked Then
                            If RT5Value_Txt.Text = "" Then
                                MsgBox("Please select the expected outcome from this operation related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                                RT5Value_Txt.Focus()
                                Exit Sub
                            End If
                        End If
                    End If
                Else
                    MsgBox("Please select the condition for column 2 comparison related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                    Exit Sub
                End If
            End If
            ' This check applies whenever the value option is checked, whatever the first
            ' condition is, so a value rule always has non-empty text.
            If RT5Value_Rbt.Checked Then
                If RT5Value_Txt.Text = "" Then
                    MsgBox("Please select the expected outcome from this operation related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                    RT5Value_Txt.Focus()
                    Exit Sub
                End If

            End If

            ' The lookup text must be non-empty and pass CheckRangeValidity before
            ' Application.Range is used to resolve it.
            If RT5LookupRange_Txt.Text = "" Then
                MsgBox("Please select the lookup range related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                RT5LookupRange_Txt.Focus()
                Exit Sub
            Else
                '-- check the validity of the range
                If Not CheckRangeValidity(RT5LookupRange_Txt.Text) Then
                    MsgBox("Please enter a valid lookup range!", MsgBoxStyle.OkOnly, "CATEGORY")
                    RT5LookupRange_Txt.Focus()
                    Exit Sub
                Else
                    ' LookupRangeCheck holds the range just resolved. The cached LookupRange is
                    ' replaced only on the first save or when the new range differs.
                    LookupRangeCheck = Globals.ThisAddIn.Application.Range(RT5LookupRange_Txt.Text)
                    ' On the first save the cache is filled. Parent is the worksheet and
                    ' Parent.Parent the workbook, which is then fetched by name from Workbooks.
                    If LookupRange Is Nothing Then
                        LookupRange = LookupRangeCheck
                        LookupRangeWB = Globals.ThisAddIn.Application.Workbooks.Item(LookupRange.Parent.parent.Name)
                        ' EnsureCodeName is called for the workbook before the sheet's code name
                        ' is read. The stored sheet reference is the code name, not the tab
                        ' caption.
                        Call EnsureCodeName(LookupRangeWB)
                        LookupRangeSheet = LookupRange.Parent.Codename
                    Else
                        ' The cache is rebuilt if the address, the sheet code name or the workbook
                        ' name differs. Saving again with the same range skips the EnsureCodeName
                        ' call.
                        If LookupRangeCheck.Address() <> LookupRange.Address() _
                            Or LookupRangeCheck.Parent.codename <> LookupRange.Parent.codename _
                            Or LookupRangeCheck.Parent.parent.name <> LookupRange.Parent.parent.name Then
                            LookupRange = LookupRangeCheck
                            LookupRangeWB = Globals.ThisAddIn.Application.Workbooks.Item(LookupRange.Parent.parent.Name)
                            Call EnsureCodeName(LookupRangeWB)
                            LookupRangeSheet = LookupRange.Parent.Codename
                        End If
                    End If
                End If

            End If
            If Globals.Ribbons.Ribbon1.SettingsSheet IsNot Nothing Then
                ' Like RT4, this type stores its code in the base column. Layout: +1 name, +2
                ' description, +3 column 1, +4 condition and +7 to +10 the lookup location.
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = "RT5"
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value = RT5Name_Txt.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value = RT5Desc_Rtx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value = RT5Column1_Cbx.Text
                ' Cells +5 and +6 are blanked first, so a rule saved without a second condition
                ' leaves no mode or operand from an earlier save in that row.
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = ""
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = ""
                ' When the second condition is chosen, its text goes in +4 instead of the first
                ' condition. +5 then records "Column2" or "Value" as the kind of operand, and +6
                ' holds the operand itself.
                If RT5Condition2_Cbx.SelectedItem IsNot Nothing Then
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = RT5Condition2_Cbx.Text
                    If RT5Column2_Rbt.Checked = True Then
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = "Column2"
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = RT5Column2_Cbx.Text
                    End If
                    ' This is tested after the column 2 option, so if both radios reported
                    ' Checked, the value entries would overwrite the column 2 ones.
                    If RT5Value_Rbt.Checked Then
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = "Value"
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = RT5Value_Txt.Text
                    End If
                Else
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = RT5Condition1_Cbx.Text
                End If
                ' Empty lookup text already ended the save above, so at this point this test
                ' always passes.
                If RT5LookupRange_Txt.Text <> "" Then
                    ' Cell +7 gets the workbook's folder path, which Excel returns as an empty
                    ' string for a workbook never saved. Cell +8 gets the workbook name and +9 the
                    ' sheet code name.
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 7).Value = LookupRange.Parent.Parent.Path
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 8).Value = LookupRange.Parent.Parent.Name
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 9).Value = LookupRangeSheet
                    ' Address with no arguments gives the absolute A1 form, for example
                    ' "$A$1:$B$10", without the sheet or workbook name. Those two are stored
                    ' separately in +8 and +9.
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 10).Value = LookupRange.Address
                End If
            End If
            Call ClearRT5()

        ElseIf RulesList_Lvw.Items(5).Selected = True Then
            ' The sixth rule type needs only a name; the description may be empty.
            If RT6Name_Txt.Text = "" Then
                MsgBox("Please enter the name of the rule as how you want it to appear in the Catgeory column", MsgBoxStyle.OkOnly, "CATEGORY")
                RT6Name_Txt.Focus()
                Exit Sub
            End If
            If Globals.Ribbons.Ribbon1.SettingsSheet IsNot Nothing Then
                ' This branch writes to the fixed row 1, not NewRuleRowNum. Its code, name and
                ' description sit four columns to the right of where the RT4 and RT5 branches put
                ' theirs.
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = "RT6" 'RT Code
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = RT6Name_Txt.Text 'RT Name
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = RT6Desc_Rtx.Text 'RT Description
            End If
            Call ClearRT6()
        End If
        ' Each validation failure leaves through Exit Sub before this point, so the form stays
        ' open for correction. Only a completed branch, or no selected branch at all, can close
        ' it.
        If Not KeepOpen Then Me.Close()
        ' Exit Sub keeps a successful save from falling through into the SaveFailed handler.
        Exit Sub

' The handler shows the message and the method ends. Any cells written before the failing
' statement keep their new values, because nothing here puts back the earlier contents.
SaveFailed:
        MsgBox("The rule could not be saved. Please check the data and try again!", MsgBoxStyle.OkOnly, "CATEGORY")
    End Sub
End Class
