' Saves the rule entered on the form as one row of the settings worksheet held by Ribbon1, then
' clears that rule type's controls and closes the form unless KeepOpen is set. SaveRule first gets
' a target row, creating the settings sheet when none is loaded. It then picks a branch by which
' RulesList_Lvw item is selected, the six items mapping to types RT1 to RT6. Each branch checks
' its own controls, stops with a message at the first gap, and writes its type code into column
' CategorySheetIndex with its fields in the columns after it. The first five types use row
' NewRuleRowNum, while the Other type (RT6) is kept in row 1 at offsets 4 to 6, and lookup rules
' also refresh the form's cached LookupRange, LookupRangeWB and LookupRangeSheet.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class NewRule_Frm
    Inherits System.Windows.Forms.Form


#Region "Methods"

    ''' <summary>
    ''' Checks and writes the rule for whichever RulesList_Lvw item is selected; every validation
    ''' failure exits early with the controls untouched, and only a completed branch calls its
    ''' ClearRTn method. The row is prepared before any check runs, so a rejected entry still leaves
    ''' row NewRuleRowNum formatted as text.
    ''' </summary>
    Sub SaveRule()

        ' While the row is prepared a failing interop call does not stop the method: execution moves
        ' on to the next statement. The Other rule, written to row 1, needs no free row.
        On Error Resume Next
        ' When a settings sheet is already loaded, GetNewRuleRowNum is relied on to set
        ' NewRuleRowNum, which every write below uses as the target row.
        If Not Globals.Ribbons.Ribbon1.SettingsSheet Is Nothing Then
            ' Create a new row for the new rule
            GetNewRuleRowNum()
            ' The text format "@" makes Excel keep what is written as typed, so values such as
            ' "007" or "1/2" are not turned into numbers or dates.
            Globals.Ribbons.Ribbon1.SettingsSheet.Rows(NewRuleRowNum).numberformat = "@"
        Else
            ' The RulesManager_Frm instance is used only for CreateSettingsSheet, which is relied
            ' on to fill Globals.Ribbons.Ribbon1.SettingsSheet before the row is formatted.
            Dim Rulesmgr_Frm As New RulesManager_Frm
            Rulesmgr_Frm.CreateSettingsSheet()
            ' On a new sheet the first rule goes in row 2, since row 1 is where the Other rule's
            ' cells are written.
            NewRuleRowNum = 2
            Globals.Ribbons.Ribbon1.SettingsSheet.Rows(NewRuleRowNum).numberformat = "@"
        End If
        ' From here a failed read or write stops the save with a message, and the input stays on
        ' the form instead of being cleared as if saved.
        On Error GoTo SaveFailed

        ' The selected item index chooses the rule type: 0 is RT1, 1 is RT2, and so on up to 5 for
        ' RT6. If none of them is selected, nothing is written, but the KeepOpen check at the end
        ' still runs.
        If RulesList_Lvw.Items.Item(0).Selected Then
            ' The name is the first check, so an empty name is reported before any other missing
            ' field.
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
            ' At least one value must be checked; all checked values are later joined into a
            ' single cell.
            If RT1Value1_Lbx.CheckedItems.Count = 0 Then
                MsgBox("Please select the values related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            End If

            ' The second column is optional. It is validated only when an entry other than the
            ' first is selected, so index 0 counts as no second column for these checks.
            If Not RT1Column2_Cbx.SelectedItem Is Nothing Then
                If RT1Column2_Cbx.SelectedIndex <> 0 Then
                    If RT1Condition2_Cbx.SelectedItem = Nothing Then
                        MsgBox("Please select column 2 condition related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                        Exit Sub
                    End If
                    If RT1Value2_Lbx.CheckedItems.Count = 0 Then
                        MsgBox("Please select column 2 values related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                        Exit Sub
                    End If
                End If
            End If

            ' This check repeats the guard because the sheet may still be Nothing if creating it
            ' failed while errors were being skipped; in that case nothing is written but ClearRT1
            ' still runs.
            If Not Globals.Ribbons.Ribbon1.SettingsSheet Is Nothing Then

                ' RT1 layout: offset 0 type code, 1 name, 2 description, 3 column, 4 condition, 5
                ' values, 6 And/Or, 7 to 9 the second column, condition and values.
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = "RT1"
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value = RT1Name_Txt.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value = RT1Desc_Rtx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value = RT1Column1_Cbx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = RT1Condition1_Cbx.Text

                ' Checked values are joined with commas in item order. With items A, B, C and only
                ' A and C checked, the empty cell first receives "A", then becomes "A,C".
                For i As Integer = 0 To RT1Value1_Lbx.Items.Count - 1
                    If RT1Value1_Lbx.GetItemChecked(i) Then
                        If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value Is Nothing Then
                            Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = RT1Value1_Lbx.GetItemText(RT1Value1_Lbx.Items(i))
                        Else
                            Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value & "," & RT1Value1_Lbx.GetItemText(RT1Value1_Lbx.Items(i))
                        End If
                    End If
                Next i

                ' The second clause is written whenever any column 2 entry is selected, index 0
                ' included; when none is selected, offsets 6 to 9 are not written.
                If Not RT1Column2_Cbx.SelectedItem Is Nothing Then
                    ' RT1And_Rtn chooses "And"; any other state of the radio buttons stores "Or".
                    If RT1And_Rtn.Checked = True Then
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = "And"
                    Else
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = "Or"
                    End If
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 7).Value = RT1Column2_Cbx.Text
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 8).Value = RT1Condition2_Cbx.Text
                    ' This uses the same comma joining as the first value list, but into offset 9.
                    For i As Integer = 0 To RT1Value2_Lbx.Items.Count - 1
                        If RT1Value2_Lbx.GetItemChecked(i) Then
                            If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 9).Value Is Nothing Then
                                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 9).Value = RT1Value2_Lbx.GetItemText(RT1Value2_Lbx.Items(i))
                            Else
                                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 9).Value = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 9).Value & "," & RT1Value2_Lbx.GetItemText(RT1Value2_Lbx.Items(i))
                            End If
                        End If
                    Next i
                End If
            End If

            ' The RT1 controls are reset only after the row is written, so the next rule of this
            ' type starts empty.
            ClearRT1()

        ElseIf RulesList_Lvw.Items.Item(1).Selected Then


            If RT2Name_Txt.Text = "" Then
                MsgBox("Please enter the name of the rule as how you want it to appear in the Catgeory column", MsgBoxStyle.OkOnly, "CATEGORY")
                RT2Name_Txt.Focus()
                Exit Sub
            End If
            ' An RT2 rule needs a column, a color type, a condition and at least one checked
            ' color. There is no second clause.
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
            ' The write happens in the Else part, so the sheet is touched only once a color is
            ' checked.
            If RT2ColorSelection_Lvw.CheckedItems.Count = 0 Then
                MsgBox("Please select the colors from the color dropdown box!", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            Else

                If Not Globals.Ribbons.Ribbon1.SettingsSheet Is Nothing Then
                    ' RT2 layout: offset 0 type code, 1 name, 2 description, 3 column, 4 color
                    ' type, 5 condition, 6 color codes.
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = "RT2"
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value = RT2Name_Txt.Text
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value = RT2Desc_Rtx.Text
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value = RT2Column_Cbx.Text
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = RT2ColorType_Cbx.Text
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = RT2Condition_Cbx.Text
                    ' Each checked color item's BackColor is saved, not its text. The item's fill
                    ' is the color the rule stands for.
                    For i As Integer = 0 To RT2ColorSelection_Lvw.Items.Count - 1 Step 1
                        If RT2ColorSelection_Lvw.Items.Item(i).Checked = True Then
                            Dim ColorCode As Integer
                            ' ToWin32 packs the color as red + green*256 + blue*65536. This is the
                            ' same layout Excel uses for its Color properties. Pure red (255,0,0)
                            ' gives 255, and pure blue gives 16711680.
                            ColorCode = ColorTranslator.ToWin32(RT2ColorSelection_Lvw.Items.Item(i).BackColor)

                            ' A comma is prepended even for the first code, because the cell is
                            ' not tested for emptiness. With red and blue checked on an empty
                            ' cell, the result is ",255,16711680".
                            Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value & "," & ColorCode.ToString
                        End If
                    Next
                End If

            End If

            ' The RT2 controls are cleared even when no settings sheet was available to write to.
            ClearRT2()

        ElseIf RulesList_Lvw.Items.Item(2).Selected Then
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
            ' RT3 takes a typed value in a text box instead of a checked list, so it is stored as
            ' entered without any joining.
            If RT3Value1_Txt.Text = "" Then
                MsgBox("Please select the values related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                RT3Value1_Txt.Focus()
                Exit Sub
            End If

            ' As with RT1, the second column's condition and value are required only when an entry
            ' past index 0 is chosen.
            If Not RT3Column2_Cbx.SelectedItem Is Nothing Then
                If RT3Column2_Cbx.SelectedIndex <> 0 Then
                    If RT3Condition2_Cbx.SelectedItem = Nothing Then
                        MsgBox("Please select column 2 condition related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                        Exit Sub
                    End If
                    If RT3Value2_Txt.Text = "" Then
                        MsgBox("Please select column 2 values related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                        Exit Sub
                    End If
                End If
            End If


            If Not Globals.Ribbons.Ribbon1.SettingsSheet Is Nothing Then
                ' RT3 layout matches RT1: offset 5 holds the typed value, 6 And/Or, and 7 to 9 the
                ' second column, condition and value.
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = "RT3"
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value = RT3Name_Txt.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value = RT3Desc_Rtx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value = RT3Column1_Cbx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = RT3Condition1_Cbx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = RT3Value1_Txt.Text
                ' The second clause is written when any column 2 entry is selected, including
                ' index 0.
                If Not RT3Column2_Cbx.SelectedItem Is Nothing Then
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




            ClearRT3()

        ElseIf RulesList_Lvw.Items.Item(3).Selected Then
            ' RT4 compares two columns, so both column names are required, together with either a
            ' condition or an operator.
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
            ' This passes if either list has a selection. The operator-specific checks below apply
            ' only when the operation mode is on.
            If RT4Condition1_Cbx.SelectedItem = Nothing AndAlso RT4Operator_Cbx.SelectedItem = Nothing Then
                MsgBox("Please select the condition or the operator related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            End If
            ' In operation mode both the operator and the expected result text must be set. Direct
            ' comparison needs neither.
            If RT4OperationComp_Rbn.Checked = True Then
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


            If Not Globals.Ribbons.Ribbon1.SettingsSheet Is Nothing Then
                ' RT4 layout: offset 0 type code, 1 name, 2 description, 3 first column, 4 second
                ' column, 5 mode word, 6 condition or operator.
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = "RT4"
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value = RT4Name_Txt.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value = RT4Desc_Rtx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value = RT4Column1_Cbx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = RT4Column2_Cbx.Text

                ' Direct mode stores "Condition" and the chosen condition. Any other mode stores
                ' "Operator" plus offsets 7 and 8, the condition applied to the result and the
                ' expected value.
                If RT4DirectComp_Rbn.Checked = True Then
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = "Condition"
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = RT4Condition1_Cbx.Text
                Else
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = "Operator"
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = RT4Operator_Cbx.Text
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 7).Value = RT4Condition2_Cbx.Text
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 8).Value = RT4Value_Txt.Text
                End If
            End If

            ClearRT4()

        ElseIf RulesList_Lvw.Items.Item(4).Selected Then
            ' RT5 checks a column against a lookup range given as an address typed into
            ' RT5LookupRange_Txt.
            If RT5Name_Txt.Text = "" Then
                MsgBox("Please enter the name of the rule as how you want it to appear in the Catgeory column", MsgBoxStyle.OkOnly, "CATEGORY")
                RT5Name_Txt.Focus()
                Exit Sub
            End If
            If RT5Column1_Cbx.SelectedItem = Nothing Then
                MsgBox("Please select column 1 name related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                Exit Sub
            End If
            ' When the first condition entry is chosen, a column 2 condition is required, and then
            ' either a column 2 name or a value, depending on which radio button is checked.
            If RT5Condition1_Cbx.SelectedIndex = 0 Then
                If Not RT5Condition2_Cbx.SelectedItem Is Nothing Then
                    If RT5Column2_Rbt.Checked = True Then
                        If RT5Column2_Cbx.SelectedItem = Nothing Then
                            MsgBox("Please select column 2 name related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                            Exit Sub
                        End If
                    ElseIf RT5Value_Rbt.Checked = True Then
                        If RT5Value_Txt.Text = "" Then
                            MsgBox("Please select the expected outcome from this operation related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                            RT5Value_Txt.Focus()
                            Exit Sub
                        End If
                    End If
                Else
                    MsgBox("Please select the condition for column 2 comparison related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                    Exit Sub
                End If
            End If

            ' Both the empty check and CheckRangeValidity must pass before the address is given to
            ' Excel.
            If RT5LookupRange_Txt.Text = "" Then
                MsgBox("Please select the lookup range related to this rule!", MsgBoxStyle.OkOnly, "CATEGORY")
                RT5LookupRange_Txt.Focus()
                Exit Sub
            End If

            If CheckRangeValidity(RT5LookupRange_Txt.Text) = False Then
                MsgBox("Please enter a valid lookup range!", MsgBoxStyle.OkOnly, "CATEGORY")
                RT5LookupRange_Txt.Focus()
                Exit Sub
            End If

            ' Application.Range resolves the typed address. If Excel cannot resolve it, the error
            ' goes to SaveFailed and the form keeps its input.
            LookupRangeCheck = Globals.ThisAddIn.Application.Range(RT5LookupRange_Txt.Text)

            ' LookupRange is kept between saves. It is replaced only when the workbook name, sheet
            ' code name or address differs, so saving again with the same range reuses the cached
            ' workbook and sheet values.
            If LookupRange Is Nothing Then
                LookupRange = LookupRangeCheck
                LookupRangeWB = Globals.ThisAddIn.Application.Workbooks.Item(LookupRange.Parent.parent.Name)
                ' EnsureCodeName runs on the workbook before the sheet's CodeName is read, and
                ' LookupRangeSheet keeps that CodeName, not the tab name.
                EnsureCodeName(LookupRangeWB)
                LookupRangeSheet = LookupRange.Parent.Codename
            ElseIf LookupRangeCheck.Address <> LookupRange.Address Or LookupRangeCheck.Parent.codename <> LookupRange.Parent.codename Or LookupRangeCheck.Parent.parent.name <> LookupRange.Parent.parent.name Then
                LookupRange = LookupRangeCheck
                LookupRangeWB = Globals.ThisAddIn.Application.Workbooks.Item(LookupRange.Parent.parent.Name)
                EnsureCodeName(LookupRangeWB)
                LookupRangeSheet = LookupRange.Parent.Codename
            End If

            If Not Globals.Ribbons.Ribbon1.SettingsSheet Is Nothing Then
                ' RT5 layout: offset 0 type code, 1 name, 2 description, 3 column, 4 condition, 5
                ' "Column2" or "Value", 6 column name or value, 7 to 10 workbook path, workbook
                ' name, sheet code name and address.
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = "RT5"
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value = RT5Name_Txt.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value = RT5Desc_Rtx.Text
                Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value = RT5Column1_Cbx.Text

                ' A selected column 2 condition takes precedence: it is stored at offset 4 in
                ' place of the first condition, and only then are offsets 5 and 6 written.
                If Not RT5Condition2_Cbx.SelectedItem Is Nothing Then
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = RT5Condition2_Cbx.Text
                    If RT5Column2_Rbt.Checked = True Then
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = "Column2"
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = RT5Column2_Cbx.Text
                    End If
                    If RT5Value_Rbt.Checked = True Then
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = "Value"
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = RT5Value_Txt.Text
                    End If
                Else
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = RT5Condition1_Cbx.Text
                End If

                ' The empty check above already exited, so here the lookup location is always
                ' written from the cached LookupRange and LookupRangeSheet.
                If Not RT5LookupRange_Txt.Text = "" Then
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 7).Value = LookupRange.Parent.Parent.Path
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 8).Value = LookupRange.Parent.Parent.Name
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 9).Value = LookupRangeSheet
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + 10).Value = LookupRange.Address
                End If
            End If

            ClearRT5()

        Else
            ' The Other rule (RT6) needs only a name. There can be only one, since it always goes
            ' in row 1 rather than in NewRuleRowNum.
            If RulesList_Lvw.Items.Item(5).Selected Then
                If RT6Name_Txt.Text = "" Then
                    MsgBox("Please enter the name of the rule as how you want it to appear in the Catgeory column", MsgBoxStyle.OkOnly, "CATEGORY")
                    RT6Name_Txt.Focus()
                    Exit Sub
                End If

                If Not Globals.Ribbons.Ribbon1.SettingsSheet Is Nothing Then
                    ' An empty cell compares equal to "" in Visual Basic, so a blank offset 4 in
                    ' row 1 means no Other rule is stored yet.
                    If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value <> "" Then
                        ' Both No and Cancel keep the existing Other rule, and the entry stays
                        ' on the form.
                        If MsgBox("An Other rule already exists! Would you like to replace it by this rule?", MsgBoxStyle.YesNoCancel, "CATEGORY") = MsgBoxResult.Yes Then
                            ' Replacing overwrites the type code, name and description in row 1 at
                            ' offsets 4, 5 and 6.
                            Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = "RT6"
                            Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = RT6Name_Txt.Text
                            Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = RT6Desc_Rtx.Text
                        Else
                            Exit Sub
                        End If
                    Else
                        ' With no Other rule present, the same three cells are written without
                        ' asking.
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = "RT6"
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = RT6Name_Txt.Text
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = RT6Desc_Rtx.Text
                    End If
                End If

                ClearRT6()
            End If
        End If

        ' With KeepOpen set, the form stays open after a successful save so another rule can be
        ' entered.
        If KeepOpen = False Then Me.Close()
        ' Without this exit a successful save would fall through into the failure message.
        Exit Sub

' Any error after the second On Error line ends here. Controls are not cleared and the form stays
' open, whatever KeepOpen is set to.
SaveFailed:
        MsgBox("The rule could not be saved. Please check the data and try again!", MsgBoxStyle.OkOnly, "CATEGORY")
    End Sub

#End Region

End Class
