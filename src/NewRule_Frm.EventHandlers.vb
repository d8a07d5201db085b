' Event handlers for the rule form, which builds a new rule or edits a saved one from columns of
' the ribbon's DataRange. Load runs EditRule when EditMode is set and then works out CatColumnPos,
' which the RT1 value filters later use to map combo positions to DataRange columns. The RT1 to
' RT5 panels each have their own controls: text boxes filter or enter values, dropdown lists open
' and close, and "cancel filter" buttons appear only while there is something to clear. RT5 lets
' the user pick a lookup range in Excel with the form hidden. Both save buttons set KeepOpen and
' then call SaveRule or SaveEditRule depending on EditMode.
Partial Public Class NewRule_Frm
    Inherits Form

    'CONTROL AND PARAMETERS BETWEEN OTHER WINDOWS

    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click

        Close()
    End Sub

    Private Sub NewRule_Frm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        On Error Resume Next

        'upload saved change of rule
        If EditMode = True Then
            ' EditRule runs before CatColumnPos is set below, so it cannot rely on the value this
            ' Load computes.
            EditRule()
        End If

        ' define the current category column position
        If Not Globals.Ribbons.Ribbon1.ColumnRange Is Nothing Then
            ' CatColumnPos is the 1-based position of the category column inside DataRange, or 0
            ' when that column lies outside it.
            If Globals.Ribbons.Ribbon1.ColumnRange.Column < Globals.Ribbons.Ribbon1.DataRange.Column Then
                CatColumnPos = 0
            ElseIf Globals.Ribbons.Ribbon1.ColumnRange.Column > Globals.Ribbons.Ribbon1.DataRange.Column + Globals.Ribbons.Ribbon1.DataRange.Columns.Count - 1 Then
                CatColumnPos = 0
            Else
                ' For example, DataRange starting at column C (3) and ColumnRange at column E (5)
                ' gives 5 - 3 + 1 = 3, the third data column.
                CatColumnPos = Globals.Ribbons.Ribbon1.ColumnRange.Column - Globals.Ribbons.Ribbon1.DataRange.Column + 1
            End If
        Else
            CatColumnPos = 0
        End If

    End Sub

    Private Sub SaveKeepOpen_Btn_Click(sender As Object, e As EventArgs) Handles SaveKeepOpen_Btn.Click

        On Error Resume Next

        ' If nothing is selected, SelectedIndices(0) fails and the error is skipped, so
        ' selectedIndex stays 0 and the first rule is selected again afterwards.
        Dim selectedIndex As Integer
        If RulesList_Lvw.SelectedItems IsNot Nothing Then
            selectedIndex = RulesList_Lvw.SelectedIndices(0)
        End If

        ' KeepOpen is set to True before the save call, which is what sets this button apart from
        ' Save_Btn.
        KeepOpen = True
        If EditMode = False Then
            SaveRule()
        Else
            SaveEditRule()
        End If
        ' After saving, the rules list is unlocked and the earlier rule is selected again.
        RulesList_Lvw.Enabled = True
        RulesList_Lvw.SelectedItems.Clear()
        RulesList_Lvw.Items.Item(selectedIndex).Selected = True
        ' Setting EditMode to False means the next save from this form goes through SaveRule and
        ' creates a new rule.
        EditMode = False
    End Sub

    ' TYPE 2 ITEMS

    Private Sub RT2Value_Btn_Click(sender As Object, e As EventArgs) Handles RT2Value_Btn.Click

        On Error Resume Next

        ' The colour dropdown only makes sense once cell colour or font colour has been chosen,
        ' because PopulateRT2Colors depends on that choice.
        If RT2ColorType_Cbx.SelectedItem = Nothing Then
            MsgBox("Please select the type: cell color or font color", , "CATEGORY")
        ElseIf RulesList_Lvw.Items(1).Selected Then
            If RT2ColorSelection_Lvw.Visible = True Then
                RT2ColorSelection_Lvw.Visible = False
            Else
                RT2ColorSelection_Lvw.Visible = True
            End If
        End If

    End Sub

    Private Sub RT2ColorType_Cbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RT2ColorType_Cbx.SelectedIndexChanged

        On Error Resume Next
        ' The colour list depends on both the colour type and the column, so a change to either
        ' one rebuilds it.
        PopulateRT2Colors()
    End Sub

    Private Sub RT2Column_Cbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RT2Column_Cbx.SelectedIndexChanged

        On Error Resume Next
        PopulateRT2Colors()

    End Sub

    Private Sub RT2ValueCancelFilter_Btn_Click(sender As Object, e As EventArgs) Handles RT2ValueCancelFilter_Btn.Click


        On Error Resume Next
        ' Rebuilding the list through PopulateRT2Colors clears the current picks, and the button
        ' hides itself because there is nothing left to cancel.
        PopulateRT2Colors()
        RT2ValueCancelFilter_Btn.Visible = False

    End Sub

    Private Sub RT2Value_Txt_Enter(sender As Object, e As EventArgs) Handles RT2Value_Txt.Enter

        On Error Resume Next


        If RT2ColorType_Cbx.SelectedItem = Nothing Then
            MsgBox("Please select the type: cell color or font color", , "CATEGORY")
        ElseIf RulesList_Lvw.Items(1).Selected Then
            If RT2ColorSelection_Lvw.Visible = True Then
                RT2ColorSelection_Lvw.Visible = False
            Else
                RT2ColorSelection_Lvw.Visible = True
            End If
        End If

    End Sub


    Private Sub RT2ColorSelection_Lvw_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles RT2ColorSelection_Lvw.ItemSelectionChanged

        On Error Resume Next

        ' Highlighting is removed at once, so only check marks count as a choice. The cancel
        ' button is shown if any item is checked and hidden if none is.
        e.Item.Selected = False
        For i = 0 To RT2ColorSelection_Lvw.Items.Count - 1
            If RT2ColorSelection_Lvw.Items(i).Checked = True Then
                RT2ValueCancelFilter_Btn.Visible = True
                Exit Sub
            End If
        Next
        RT2ValueCancelFilter_Btn.Visible = False

    End Sub

    Private Sub RT2_Pnl_Click(sender As Object, e As EventArgs) Handles RT2_Pnl.Click
        On Error Resume Next
        ' Clicking the empty panel closes the colour dropdown.
        RT2ColorSelection_Lvw.Visible = False
    End Sub

    Private Sub RT2ColorSelection_Lvw_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RT2ColorSelection_Lvw.SelectedIndexChanged
        On Error Resume Next

        If RT2ColorSelection_Lvw.SelectedItems.Count > 0 Then
            RT2ValueCancelFilter_Btn.Visible = True
        End If

    End Sub


    ' TYPE 3 ITEMS


    Private Sub RT3Value1_Txt_TextChanged(sender As Object, e As EventArgs) Handles RT3Value1_Txt.TextChanged

        On Error Resume Next

        ' The cancel button is visible exactly while the box holds text. Clearing the text in the
        ' click handler below fires this handler again.
        If RT3Value1_Txt.Text = "" Then
            RT3ValueCancelFilter1_Btn.Visible = False
        Else
            RT3ValueCancelFilter1_Btn.Visible = True
        End If
    End Sub

    Private Sub RT3ValueCancelFilter1_Btn_Click(sender As Object, e As EventArgs) Handles RT3ValueCancelFilter1_Btn.Click

        On Error Resume Next

        RT3Value1_Txt.Text = ""
        RT3ValueCancelFilter1_Btn.Visible = False
    End Sub


    ' TYPE 4 ITEMS

    Private Sub RT4Value_Txt_TextChanged(sender As Object, e As EventArgs) Handles RT4Value_Txt.TextChanged

        On Error Resume Next

        ' Same rule as the RT3 boxes: the cancel button is shown only while RT4Value_Txt is not
        ' empty.
        If RT4Value_Txt.Text = "" Then
            RT4ValueCancelFilter_Btn.Visible = False
        Else
            RT4ValueCancelFilter_Btn.Visible = True
        End If
    End Sub

    Private Sub RT4ValueCancelFilter_Btn_Click(sender As Object, e As EventArgs) Handles RT4ValueCancelFilter_Btn.Click

        On Error Resume Next
        RT4Value_Txt.Text = ""
        RT4ValueCancelFilter_Btn.Visible = False
    End Sub
    ' TYPE 5 ITEMS

    Private Sub RT5ValueCancelFilter_Btn_Click(sender As Object, e As EventArgs) Handles RT5ValueCancelFilter_Btn.Click

        On Error Resume Next
        RT5Value_Txt.Text = ""
        RT5ValueCancelFilter_Btn.Visible = False
    End Sub

    Private Sub RT5Value_Txt_TextChanged(sender As Object, e As EventArgs) Handles RT5Value_Txt.TextChanged

        On Error Resume Next
        ' Same rule for RT5: the cancel button is shown only while RT5Value_Txt is not empty.
        If RT5Value_Txt.Text = "" Then
            RT5ValueCancelFilter_Btn.Visible = False
        Else
            RT5ValueCancelFilter_Btn.Visible = True
        End If
    End Sub

    Private Sub RT5Value_Rbt_CheckedChanged(sender As Object, e As EventArgs) Handles RT5Value_Rbt.CheckedChanged

        On Error Resume Next
        ' A typed value and a second column are exclusive, so the option that is checked enables
        ' its own control and disables the other.
        If RT5Value_Rbt.Checked = True Then
            RT5Value_Txt.Enabled = True
            RT5Value_Txt.Focus()
            RT5Column2_Cbx.Enabled = False
        Else
            RT5Value_Txt.Enabled = False
            RT5Column2_Cbx.Enabled = True
        End If
    End Sub

    Private Sub RT5LookupRange_Btn_Click(sender As Object, e As EventArgs) Handles RT5LookupRange_Btn.Click
        ' Cancelling the InputBox returns False instead of a range, so a following line fails and
        ' control jumps to ShowForm, which shows the form again instead of leaving it hidden.
        On Error GoTo ShowForm
        If LookupRange Is Nothing Then
            ' delayedHide is queued with BeginInvoke rather than called inline, so it runs from
            ' the form's message loop while Excel's InputBox is up.
            Me.BeginInvoke(New MethodInvoker(AddressOf delayedHide))
            ' Type:=8 makes Excel's InputBox return a Range reference to the cells the user
            ' selects.
            LookupRange = Globals.ThisAddIn.Application.InputBox("Please select the lookup Range", "CATEGORY", Type:=8)
            ' A Range's parent is its worksheet, and the worksheet's parent is its workbook, so
            ' this finds the workbook that holds the selection.
            LookupRangeWB = Globals.ThisAddIn.Application.Workbooks(LookupRange.parent.parent.Name)
            EnsureCodeName(LookupRangeWB)
            ' The sheet's CodeName is stored after EnsureCodeName has been called on its workbook.
            LookupRangeSheet = LookupRange.parent.Codename
        Else
            'AutoClose Form and dont display it
            Me.BeginInvoke(New MethodInvoker(AddressOf delayedHide))
            ' The previous range is offered as the default, written as Sheet!Address, so the user
            ' can confirm it or change it.
            LookupRange = Globals.ThisAddIn.Application.InputBox("Please select the lookup Range", "CATEGORY", LookupRange.parent.name & "!" & LookupRange.Address, Type:=8)
            LookupRangeWB = Globals.ThisAddIn.Application.Workbooks(LookupRange.parent.parent.Name)
            EnsureCodeName(LookupRangeWB)
            LookupRangeSheet = LookupRange.parent.Codename
        End If

        ' Picking a range may have switched to another workbook, so the ribbon's own workbook and
        ' sheet are activated again before the form comes back.
        With Globals.Ribbons.Ribbon1
            .ActvWorkbook.Activate()
            .ActvSheet.Activate()
        End With
        Me.Show()

        If LookupRange Is Nothing Then Exit Sub
        ' Every cell in the first row must hold a label. One empty header cell rejects the whole
        ' range.
        For i = 1 To LookupRange.Columns.Count
            If CStr(LookupRange.Cells(1, i).Value) = "" Then
                MsgBox("Lookup Range should be organized and have labeled columns. Please check the data and try again!", , "CATEGORY")
                Exit Sub
            End If
        Next

        ' A workbook that has never been saved has an empty Path. Such a range is refused and the
        ' text box and labels are cleared.
        If LookupRange.parent.Parent.Path = "" Then
            MsgBox("Please save the workbook containing the Lookup Range and then try again!",, "CATEGORY")

            RT5LookupRange_Txt.Text = ""
            LookupCol1_Lbl.Text = ""
            LookupCol2_Lbl.Text = ""
            Exit Sub
        ElseIf LookupRange.Address <> "" Then
            ' A range in another workbook is written as an external reference such as
            ' '[Book2.xlsx]Sheet1'!$A$1:$C$10. A range in the active workbook is written as
            ' Sheet1!$A$1:$C$10.
            If LookupRange.parent.parent.Name <> Globals.Ribbons.Ribbon1.ActvWorkbook.Name Then
                RT5LookupRange_Txt.Text = "'[" & LookupRange.parent.parent.Name & "]" & LookupRange.parent.Name & "'!" & LookupRange.Address
            Else
                RT5LookupRange_Txt.Text = LookupRange.parent.Name & "!" & LookupRange.Address
            End If
            ' The found / cannot-be-found conditions show only the first column's header. Other
            ' conditions also show the header of the last column.
            If RT5Condition2_Cbx.Text = "can be found" Or RT5Condition2_Cbx.Text = "cannot be found" Then
                LookupCol1_Lbl.Text = LookupRange.Cells(1, 1).value
            Else
                LookupCol1_Lbl.Text = LookupRange.Cells(1, 1).value
                LookupCol2_Lbl.Text = LookupRange.Cells(1, LookupRange.Columns.Count).value
            End If
        Else
            LookupCol1_Lbl.Text = ""
            LookupCol2_Lbl.Text = ""
            Exit Sub
        End If

        ' Exiting here keeps a successful run from falling into ShowForm.
        Exit Sub

ShowForm:
        Me.Show()

    End Sub

    Private Sub RT2Value_Txt_GotFocus(sender As Object, e As EventArgs)

        On Error Resume Next

        ' Same check and toggle as RT2Value_Btn_Click. This handler has no Handles clause, so it
        ' runs only if it is attached to an event elsewhere.
        If RT2ColorType_Cbx.SelectedItem = Nothing Then
            MsgBox("Please select the type: cell color or font color", , "CATEGORY")
        ElseIf RulesList_Lvw.Items(1).Selected Then
            If RT2ColorSelection_Lvw.Visible = True Then
                RT2ColorSelection_Lvw.Visible = False
            Else
                RT2ColorSelection_Lvw.Visible = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Reads a single cell from a workbook file by evaluating an external reference with
    ''' ExecuteExcel4Macro. If anything fails, the skipped error leaves the function returning
    ''' Nothing.
    ''' </summary>
    Private Function GetInfoFromClosedFile(wbPath As String,
                                           wbName As String,
                                           wsName As String,
                                           cellRef As String) _
                                           As Object

        Dim arg As String

        On Error Resume Next

        ' Build argument
        arg = "'" & wbPath & "[" & wbName & "]" _
                  & wsName & "'!" & Globals.ThisAddIn.Application.Range(cellRef).Address(True, True, Microsoft.Office.Interop.Excel.XlReferenceStyle.xlR1C1)

        ' Execute XLM function and return value
        GetInfoFromClosedFile = Globals.ThisAddIn.Application.ExecuteExcel4Macro(arg)

    End Function

    Private Sub RT5Column2_Rbt_CheckedChanged(sender As Object, e As EventArgs) Handles RT5Column2_Rbt.CheckedChanged

        On Error Resume Next

        If RT5Column2_Rbt.Checked = True Then
            RT5Column2_Cbx.Enabled = True

        Else
            RT5Column2_Cbx.Enabled = False

        End If

    End Sub

    Private Sub Save_Btn_Click(sender As Object, e As EventArgs) Handles Save_Btn.Click


        On Error Resume Next

        ' KeepOpen is set to False before saving, which is what sets this button apart from
        ' SaveKeepOpen_Btn.
        KeepOpen = False
        If EditMode = False Then
            SaveRule()
        Else
            SaveEditRule()
        End If

    End Sub

    Private Sub RT1Value2_Btn_Click(sender As Object, e As EventArgs) Handles RT1Value2_Btn.Click

        On Error Resume Next
        ' The RT1 second-value list opens or closes only while the first entry of the rules list
        ' is selected.
        If RulesList_Lvw.Items(0).Selected = True Then
            If RT1Value2_Lbx.Visible = True Then
                RT1Value2_Lbx.Visible = False
            Else
                RT1Value2_Lbx.Visible = True
            End If
        End If
    End Sub

    Private Sub NewRule_Frm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        On Error Resume Next

        If e.KeyCode = Keys.Escape Then

            ' GIVE USER AN OPTION IN CASE HE/SHE KEEP IT BY MISTAKE
            ' No and Cancel both keep the form open.
            If MsgBox("Are you sure you want to quit and close the Rule Form?", vbYesNoCancel, "CATEGORY") = vbYes Then
                ' Only Yes closes the form.
                Close()
            End If

        End If

    End Sub

    ' RULES PART 1: FIRST VALUE


    Private Sub RT1Value1_Txt_TextChanged(sender As Object, e As EventArgs) Handles RT1Value1_Txt.TextChanged

        On Error Resume Next
        Dim blank As Boolean
        blank = False

        If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing And RT1Column1_Cbx.SelectedItem IsNot Nothing Then
            RT1Value1_Lbx.Items.Clear()
            ' Starts at row 2 because row 1 of DataRange holds the headers. The combo leaves out
            ' the category column, so from its position on the column is one further right, as
            ' in PopulateRT1Values1.
            Dim rCol As Integer = RT1Column1_Cbx.SelectedIndex + 1
            ' Example: with CatColumnPos = 2, SelectedIndex 1 gives rCol 2, which becomes column
            ' 3. SelectedIndex 0 stays at column 1.
            If CatColumnPos <> 0 And rCol >= CatColumnPos Then rCol = rCol + 1
            For i = 2 To Globals.Ribbons.Ribbon1.DataRange.Rows.Count
                ' Empty cells read as Nothing. They are not listed as values but set the flag that
                ' later adds a "blank" entry.
                If Globals.Ribbons.Ribbon1.DataRange.Cells(i, rCol).value Is Nothing Then
                    blank = True
                End If
                If Globals.Ribbons.Ribbon1.DataRange.Cells(i, rCol).value IsNot Nothing Then
                    ' InStr with CompareMethod.Text matches case-insensitively. An empty filter
                    ' returns the start position, so every non-empty value is listed.
                    If InStr(Globals.Ribbons.Ribbon1.DataRange.Cells(i, rCol).value, RT1Value1_Txt.Text, CompareMethod.Text) <> 0 Then
                        RT1Value1_Lbx.Items.Add(Globals.Ribbons.Ribbon1.DataRange.Cells(i, rCol).value)
                    End If
                End If
            Next i

            ' Removes duplicates by their ToString text and keeps the first occurrence. k counts
            ' down so that RemoveAt does not shift items still to be compared with item j.
            For j = 0 To RT1Value1_Lbx.Items.Count - 2
                For k = RT1Value1_Lbx.Items.Count - 1 To j + 1 Step -1
                    If RT1Value1_Lbx.Items.Item(j).ToString = RT1Value1_Lbx.Items.Item(k).ToString Then
                        RT1Value1_Lbx.Items.RemoveAt(k)
                    End If
                Next k
            Next j

            If RT1Value1_Txt.Text = "" Then
                ' "blank" is offered only when there is no filter text, because empty cells cannot
                ' match typed text.
                If blank Then RT1Value1_Lbx.Items.Add("blank")
            Else
                RT1ValueCancelFilter1_Btn.Visible = True
            End If

        End If

    End Sub
    Private Sub RT1_Pnl_MouseClick(sender As Object, e As MouseEventArgs) Handles RT1_Pnl.MouseClick

        On Error Resume Next
        RT1Value1_Lbx.Visible = False
        RT1Value2_Lbx.Visible = False

    End Sub

    ' RULES PART 1: SECOND VALUE

    Private Sub RT1Value2_Txt_TextChanged(sender As Object, e As EventArgs) Handles RT1Value2_Txt.TextChanged

        On Error Resume Next
        Dim blank As Boolean
        blank = False

        If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing And RT1Column2_Cbx.SelectedItem IsNot Nothing Then

            RT1Value2_Lbx.Items.Clear()

            ' Same filling as the first value list, but for the second column combo and its list,
            ' whose first item is empty, so SelectedIndex is already the column, as in
            ' PopulateRT1Values2.
            Dim rCol As Integer = RT1Column2_Cbx.SelectedIndex
            ' Example: with CatColumnPos = 2, SelectedIndex 2 becomes column 3, while
            ' SelectedIndex 1 stays at column 1.
            If CatColumnPos <> 0 And rCol >= CatColumnPos Then rCol = rCol + 1
            For i = 2 To Globals.Ribbons.Ribbon1.DataRange.Rows.Count
                If Globals.Ribbons.Ribbon1.DataRange.Cells(i, rCol).value Is Nothing Then
                    blank = True
                End If
                If Globals.Ribbons.Ribbon1.DataRange.Cells(i, rCol).value IsNot Nothing Then
                    If InStr(Globals.Ribbons.Ribbon1.DataRange.Cells(i, rCol).value, RT1Value2_Txt.Text, CompareMethod.Text) <> 0 Then
                        RT1Value2_Lbx.Items.Add(Globals.Ribbons.Ribbon1.DataRange.Cells(i, rCol).value)
                    End If
                End If
            Next i

            For j = 0 To RT1Value2_Lbx.Items.Count - 2
                For k = RT1Value2_Lbx.Items.Count - 1 To j + 1 Step -1
                    If RT1Value2_Lbx.Items.Item(j).ToString = RT1Value2_Lbx.Items.Item(k).ToString Then
                        RT1Value2_Lbx.Items.RemoveAt(k)
                    End If
                Next k
            Next j

            If RT1Value2_Txt.Text = "" Then
                ' As with the first list, "blank" appears only when the filter is empty and the
                ' column has at least one empty cell.
                If blank Then RT1Value2_Lbx.Items.Add("blank")
            Else
                RT1ValueCancelFilter2_Btn.Visible = True
            End If

        End If

    End Sub


    ' RULES PART 3: SECOND VALUE

    Private Sub RT3Value2_Txt_TextChanged(sender As Object, e As EventArgs) Handles RT3Value2_Txt.TextChanged

        On Error Resume Next

        If RT3Value2_Txt.Text = "" Then
            RT3ValueCancelFilter2_Btn.Visible = False
        Else
            RT3ValueCancelFilter2_Btn.Visible = True
        End If
    End Sub

    Private Sub RT3ValueCancelFilter2_Btn_Click(sender As Object, e As EventArgs) Handles RT3ValueCancelFilter2_Btn.Click

        On Error Resume Next

        ' Clearing the text fires RT3Value2_Txt_TextChanged, which also hides the button.
        RT3Value2_Txt.Text = ""
        RT3ValueCancelFilter2_Btn.Visible = False
    End Sub


    ' RULES PART 1: SECOND VALUE


    Private Sub RT1Value2_Lbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RT1Value2_Lbx.SelectedIndexChanged

        On Error Resume Next

        ' Picking a value from the list shows the cancel button. Deselecting does not hide it.
        If Not RT1Value2_Lbx.SelectedItem Is Nothing Then
            RT1ValueCancelFilter2_Btn.Visible = True
        End If
    End Sub
    Private Sub RT1Value1_Txt_Enter(sender As Object, e As EventArgs) Handles RT1Value1_Txt.Enter

        On Error Resume Next
        ' Entering the first-value box opens its list of column values right away.
        RT1Value1_Lbx.Visible = True

    End Sub

    ' RULES PART 4: RULE TYPES
    Private Sub RT4DirectComp_Rbn_CheckedChanged(sender As Object, e As EventArgs) Handles RT4DirectComp_Rbn.CheckedChanged

        On Error Resume Next
        ' Direct comparison uses only Condition1. The operator, value and Condition2 are cleared
        ' and disabled, and their labels are greyed with InactiveCaption.
        If RT4DirectComp_Rbn.Checked Then

            RT4Condition1_Cbx.Enabled = True
            RT4Operator_Cbx.Enabled = False
            RT4Value_Txt.Text = ""
            RT4Value_Txt.Enabled = False
            RT4Condition2_Cbx.Enabled = False
            RT4Condition2_Cbx.SelectedItem = Nothing
            RT4Operator_Cbx.SelectedItem = Nothing
            RT4ValueCancelFilter_Btn.Enabled = False
            RT4Condition1_Lbl.BackColor = Color.Transparent
            RT4Operator_Lbl.BackColor = Color.FromKnownColor(KnownColor.InactiveCaption)
            RT4Condition2_Lbl.BackColor = Color.FromKnownColor(KnownColor.InactiveCaption)
            RT4Value_Lbl.BackColor = Color.FromKnownColor(KnownColor.InactiveCaption)
        Else

            ' Operator mode reverses this: Condition1 is cleared and greyed, and the operator,
            ' Condition2 and value controls are enabled.
            RT4Condition1_Lbl.BackColor = Color.FromKnownColor(KnownColor.InactiveCaption)
            RT4Operator_Lbl.BackColor = Color.Transparent
            RT4Condition2_Lbl.BackColor = Color.Transparent
            RT4Value_Lbl.BackColor = Color.Transparent
            RT4Condition2_Cbx.Enabled = True
            RT4Operator_Cbx.Enabled = True
            RT4Value_Txt.Enabled = True
            RT4Condition1_Cbx.Enabled = False
            RT4Condition1_Cbx.SelectedItem = Nothing
            RT4ValueCancelFilter_Btn.Enabled = True
        End If
    End Sub

    Private Sub RT1Value2_Txt_Enter(sender As Object, e As EventArgs) Handles RT1Value2_Txt.Enter

        On Error Resume Next
        ' Entering the second-value box opens its list, just as for the first value.
        RT1Value2_Lbx.Visible = True

    End Sub


End Class
