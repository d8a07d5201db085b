' The form lists one category's rules in a grid and stores them in the settings worksheet. Each
' rule fills sheet row grid index + 2 across 11 columns starting at CategorySheetIndex, and the
' "Other" rule keeps three cells in row 1. Checkbox column 3 picks the rows that Edit and Delete
' act on, and the shared field RuleIndex holds the grid row being edited or moved. Editing opens
' NewRule_Frm on the rule's sheet row while this form is hidden, and each time the form becomes
' visible again the grid is reloaded through PopulateGrid. Delete, move up and move down write the
' sheet directly, then rebuild the grid and call UpdateButtons. Most handlers run under On Error
' Resume Next, so a failing statement is skipped and the rest of the handler still runs.
Partial Public Class RulesManager_Frm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only edits that end in checkbox column 3 are handled. Moving the current cell to column 0
    ''' and back to column 3, then calling CommitEdit, writes the pending checkbox value into the
    ''' cell before the rows are counted.
    ''' </summary>
    Private Sub RulesGrid_Dgv_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles RulesGrid_Dgv.CellEndEdit
        On Error Resume Next
        Dim TotalCheckBox As Integer
        If RulesGrid_Dgv.RowCount > 0 And e.ColumnIndex = 3 Then
            RulesGrid_Dgv.CurrentCell = RulesGrid_Dgv.Rows(RulesGrid_Dgv.CurrentRow.Index).Cells(0)
            RulesGrid_Dgv.CurrentCell.Selected = True
            RulesGrid_Dgv.CurrentCell = RulesGrid_Dgv.Rows(RulesGrid_Dgv.CurrentRow.Index).Cells(3)
            RulesGrid_Dgv.CurrentCell.Selected = True

            RulesGrid_Dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
            ' Counts checked rows across the whole grid. Edit needs exactly one checked row and
            ' Delete needs at least one, so two checked rows give Edit off and Delete on.
            For Checkbox As Integer = 0 To RulesGrid_Dgv.Rows.Count - 1
                If RulesGrid_Dgv(3, Checkbox).Value = True Then
                    TotalCheckBox = TotalCheckBox + 1
                End If
            Next Checkbox

            If TotalCheckBox = 0 Then
                EditRule_Btn.Enabled = False
                DeleteRule_Btn.Enabled = False
            ElseIf TotalCheckBox = 1 Then
                EditRule_Btn.Enabled = True
                DeleteRule_Btn.Enabled = True
            Else
                EditRule_Btn.Enabled = False
                DeleteRule_Btn.Enabled = True
            End If
            UpdateButtons()

        End If
    End Sub

    Private Sub EditRule_Btn_Click(sender As Object, e As EventArgs) Handles EditRule_Btn.Click
        On Error Resume Next
        ' If more than one row is checked, the loop leaves RuleIndex at the last checked row.
        For Checkbox As Integer = 0 To RulesGrid_Dgv.Rows.Count - 1
            If RulesGrid_Dgv(3, Checkbox).Value = True Then
                RuleIndex = Checkbox
            End If
        Next Checkbox

        Dim EditRule_Frm As New NewRule_Frm
        ' The form is hidden while the dialog is open, and the VisibleChanged handler reloads the
        ' grid when it is shown again.
        Me.Hide()
        EditRule_Frm.Owner = Me

        ' The edit form gets the rule's sheet row, so grid row 3 maps to sheet row 5. The Other
        ' rule, which lives in row 1, is passed as 0 instead.
        If RulesGrid_Dgv(1, RuleIndex).Value = "Other" Then
            EditRule_Frm.NewRuleRowNum = 0
        Else
            EditRule_Frm.NewRuleRowNum = RuleIndex + 2
        End If

        EditRule_Frm.EditMode = True
        EditRule_Frm.RulesList_Lvw.Enabled = False
        ' ShowDialog blocks until the edit form closes, so Dispose runs only after that.
        EditRule_Frm.ShowDialog(ParentForm)
        EditRule_Frm.Dispose()

    End Sub

    Private Sub RulesManager_Frm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        On Error Resume Next
        ' Reloading on every show keeps the grid in step with sheet changes made while the form
        ' was hidden.
        If Visible = True Then
            PopulateGrid()
        End If
    End Sub

    Private Sub RulesGrid_Dgv_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles RulesGrid_Dgv.CellMouseDoubleClick
        On Error Resume Next
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
            ' meaning user double-clicked on a column header or maybe the top left "select all" square
        Else
            ' A double-click edits the clicked row directly, whatever the checkboxes hold.
            RuleIndex = e.RowIndex

            Dim EditRule_Frm As New NewRule_Frm
            EditRule_Frm.Owner = Me
            If RulesGrid_Dgv(1, e.RowIndex).Value = "Other" Then
                EditRule_Frm.NewRuleRowNum = 0
            Else
                EditRule_Frm.NewRuleRowNum = RuleIndex + 2
            End If
            EditRule_Frm.EditMode = True
            EditRule_Frm.RulesList_Lvw.Enabled = False
            ' BeginInvoke queues delayedHide instead of calling it, so it runs from the message
            ' loop of the modal dialog opened on the next line, after that dialog exists.
            BeginInvoke(New MethodInvoker(AddressOf delayedHide))
            EditRule_Frm.ShowDialog()
            EditRule_Frm.Dispose()
        End If
    End Sub

    Private Sub DeleteRule_Btn_Click(sender As Object, e As EventArgs) Handles DeleteRule_Btn.Click
        On Error Resume Next
        Dim BlankRow As Integer
        Dim RowIndex As Integer

        ' This first pass only blanks the checked rules' cells, so grid indices still match sheet
        ' rows here; compaction follows. For Other, only its three cells in row 1, at offsets +4
        ' to +6, are cleared.
        For Checkbox As Integer = 0 To RulesGrid_Dgv.Rows.Count - 1
            If RulesGrid_Dgv(3, Checkbox).Value = True Then
                If RulesGrid_Dgv(1, Checkbox).Value = "Other" Then
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = ""
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value = ""
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Value = ""
                Else
                    For ColumnIndex = Globals.Ribbons.Ribbon1.CategorySheetIndex To Globals.Ribbons.Ribbon1.CategorySheetIndex + 10
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(Checkbox + 2, ColumnIndex).Value = ""
                    Next ColumnIndex
                End If
            End If
        Next Checkbox

        ' Sheet rows 2 to RowCount+1 hold the grid's rules. Each row moves up into the first blank
        ' rule row above it (its 11 cells copied, the source row then blanked), so the rules keep
        ' their order.
        For RuleRow = 2 To RulesGrid_Dgv.Rows.Count - 1 + 2
            For Row = 2 To RulesGrid_Dgv.Rows.Count - 1 + 2
                If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(Row, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = "" Then
                    BlankRow = Row
                    Exit For
                End If
            Next Row

            ' BlankRow is zero only until a blank row has been found. A row never moves down into
            ' a blank row below it.
            If BlankRow > 0 And BlankRow < RuleRow Then
                ' Example: rules sit in rows 2 to 4 and row 3 was deleted. RuleRow 2 and RuleRow 3
                ' both find blank row 3 and stay put. RuleRow 4 finds blank row 3 and moves into
                ' it, which leaves row 4 blank.
                For ColumnIndex = Globals.Ribbons.Ribbon1.CategorySheetIndex To Globals.Ribbons.Ribbon1.CategorySheetIndex + 10  'Loop through the columns
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(BlankRow, ColumnIndex).Value = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(RuleRow, ColumnIndex).Value
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(RuleRow, ColumnIndex).Value = ""
                Next ColumnIndex
            End If
        Next RuleRow

        ' The grid is rebuilt from the compacted sheet, so grid indices line up with sheet rows
        ' again.
        PopulateGrid()
        UpdateButtons()

    End Sub

    Private Sub CategoryName_Txt_Leave(sender As Object, e As EventArgs) Handles CategoryName_Txt.Leave
        On Error Resume Next
        ' An empty name reverts to the default "CATEGORY" when focus leaves the box.
        If CategoryName_Txt.Text = "" Then
            CategoryName_Txt.Text = "CATEGORY"
        End If
    End Sub

    Private Sub ColumnRange_Btn_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        ' A data range has to be chosen already before this one can be picked.
        If Globals.Ribbons.Ribbon1.DataRange Is Nothing Then
            MsgBox("Please select the data range!", MsgBoxStyle.OkCancel, Title:="CATEGORY")
            DataRange_Txt.Focus()

            Exit Sub
        Else
            ' The current range is kept so that a rejected pick can restore it.
            Dim OldDataRange As Microsoft.Office.Interop.Excel.Range = Globals.Ribbons.Ribbon1.DataRange
            hide()
            ' Type 8 makes Excel's InputBox return a Range chosen on the sheet. The form is hidden
            ' first so the user can reach the workbook, and shown again on every way out.
            Globals.Ribbons.Ribbon1.DataRange = Globals.ThisAddIn.Application.InputBox("Please select Data Range", "CATEGORY", Type:=8)

            If Globals.Ribbons.Ribbon1.DataRange Is Nothing Then
                Visible = True
                Exit Sub
            Else
                For ColumnIndex = 1 To Globals.Ribbons.Ribbon1.DataRange.Columns.Count
                    ' Every column in the first row of the chosen range must have a header label,
                    ' or the range is rejected and the one chosen before is kept.
                    If CStr(Globals.Ribbons.Ribbon1.DataRange.Cells(1, ColumnIndex).Value) = "" Then
                        MsgBox("Data Range should be organized and have labeled columns. Please check the data and try again!",
                               MsgBoxStyle.OkOnly,
                               Title:="CATEGORY")
                        Globals.Ribbons.Ribbon1.DataRange = OldDataRange
                        Visible = True
                        Exit Sub
                    End If
                Next ColumnIndex

                ' Writing the address into DataRange_Txt raises its TextChanged event, which
                ' re-enables Apply.
                If Globals.Ribbons.Ribbon1.DataRange.Address() <> "" Then
                    DataRange_Txt.Text = Globals.Ribbons.Ribbon1.DataRange.Address()
                End If

                Activate()

                Visible = True
            End If
        End If
    End Sub

    Private Sub RuleUp_Btn_Click(sender As Object, e As EventArgs) Handles RuleUp_Btn.Click
        On Error Resume Next
        ' Holds the 11 cells of the row above, keyed 0 to 10 by column offset, so they survive
        ' being overwritten. The values are stored as String.
        Dim TempRuleList As New Dictionary(Of Integer, String)
        Dim IndexCounter As Integer = 0

        If Globals.Ribbons.Ribbon1.SettingsSheet IsNot Nothing Then
            ' Row 0 is already at the top, and the Other rule (row 1 of the block) does not move.
            ' Otherwise the rule on sheet row RuleIndex+2 swaps with the one above it, e.g.
            ' RuleIndex 3 swaps sheet rows 5 and 4.
            If Not (RuleIndex = 0 OrElse RulesGrid_Dgv(1, RuleIndex).Value = "Other") Then
                For ColumnIndex = Globals.Ribbons.Ribbon1.CategorySheetIndex To Globals.Ribbons.Ribbon1.CategorySheetIndex + 10  'Loop through the columns
                    TempRuleList.Add(IndexCounter, Globals.Ribbons.Ribbon1.SettingsSheet.Cells(RuleIndex + 2 - 1, ColumnIndex).Value)
                    IndexCounter = IndexCounter + 1
                Next ColumnIndex

                ' The moving rule is copied up into the row above, and then the saved cells fill
                ' the row it left.
                For ColumnIndex = Globals.Ribbons.Ribbon1.CategorySheetIndex To Globals.Ribbons.Ribbon1.CategorySheetIndex + 10  'Loop through the columns
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(RuleIndex + 2 - 1, ColumnIndex).Value = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(RuleIndex + 2, ColumnIndex).Value
                Next ColumnIndex

                For ColumnIndex = 0 To TempRuleList.Count - 1
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(RuleIndex + 2, (Globals.Ribbons.Ribbon1.CategorySheetIndex + ColumnIndex)).Value = TempRuleList.Item(ColumnIndex)
                Next ColumnIndex

                ' After the reload the moved rule sits at RuleIndex - 1. Selecting and re-checking
                ' that row keeps it as the target of the next move and of Edit.
                PopulateGrid()

                RulesGrid_Dgv.Rows(RuleIndex - 1).Selected = True
                RuleIndex = RuleIndex - 1
                RulesGrid_Dgv(3, RuleIndex).Value = True
                UpdateButtons()
            End If
        End If
    End Sub

    Private Sub RuleDown_Btn_Click(sender As Object, e As EventArgs) Handles RuleDown_Btn.Click
        On Error Resume Next
        ' Holds the 11 cells of the row below, keyed by column offset, before that row is
        ' overwritten.
        Dim TempRuleList As New Dictionary(Of Integer, String)
        Dim IndexCounter As Integer = 0

        If Globals.Ribbons.Ribbon1.SettingsSheet IsNot Nothing Then
            ' The last stored rule cannot move down, neither into nor past the Other rule, which is
            ' listed last. Otherwise rows RuleIndex+2 and RuleIndex+3 swap the same way as in RuleUp.
            If Not (RuleIndex >= RulesGrid_Dgv.Rows.Count - 1 OrElse RulesGrid_Dgv(1, RuleIndex + 1).Value = "Other") Then
                For ColumnIndex = Globals.Ribbons.Ribbon1.CategorySheetIndex To Globals.Ribbons.Ribbon1.CategorySheetIndex + 10  'Loop through the columns
                    TempRuleList.Add(IndexCounter, Globals.Ribbons.Ribbon1.SettingsSheet.Cells(RuleIndex + 2 + 1, ColumnIndex).Value)
                    IndexCounter = IndexCounter + 1
                Next ColumnIndex

                ' The moving rule is copied down into the row below, and then the saved cells fill
                ' the row it left.
                For ColumnIndex = Globals.Ribbons.Ribbon1.CategorySheetIndex To Globals.Ribbons.Ribbon1.CategorySheetIndex + 10  'Loop through the columns
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(RuleIndex + 2 + 1, ColumnIndex).Value = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(RuleIndex + 2, ColumnIndex).Value
                Next ColumnIndex

                For ColumnIndex = 0 To TempRuleList.Count - 1
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(RuleIndex + 2, (Globals.Ribbons.Ribbon1.CategorySheetIndex + ColumnIndex)).Value = TempRuleList.Item(ColumnIndex)
                Next ColumnIndex

                PopulateGrid()

                ' The moved rule now sits at RuleIndex + 1, so it is selected and re-checked to
                ' stay the target of the buttons.
                RulesGrid_Dgv.Rows(RuleIndex + 1).Selected = True
                RuleIndex = RuleIndex + 1
                RulesGrid_Dgv(3, RuleIndex).Value = True
                UpdateButtons()
            End If
        End If
    End Sub

    Private Sub RulesManager_Frm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        On Error Resume Next
        ' Escape closes the form.
        If e.KeyCode = Keys.Escape Then
            Close()
        End If
    End Sub

    Private Sub Apply_Btn_Click(sender As Object, e As EventArgs) Handles Apply_Btn.Click
        On Error GoTo InvalidRange

        ' Both text boxes must be filled in before the three setup calls run, in this order.
        If CategoryName_Txt.Text = "" Then
            MsgBox("Please Enter Category Column header!", MsgBoxStyle.OkCancel, Title:="CATEGORY")
            CategoryName_Txt.Focus()

            Exit Sub
        End If

        If DataRange_Txt.Text = "" Then
            MsgBox("Please select the data range and the CATEGORY column range!", MsgBoxStyle.OkCancel, Title:="CATEGORY")
            DataRange_Txt.Focus()

            Exit Sub
        End If

        CreateSettingsSheet()
        CreateCategoryCol()
        UpdateSettingsSheet()

        ' Apply stays disabled until one of the three text boxes changes again.
        Apply_Btn.Enabled = False

        Exit Sub

' A runtime error in the setup calls jumps here. The message appears only when the typed range
' text differs from the address of the stored range.
InvalidRange:
        If DataRange_Txt.Text <> Globals.Ribbons.Ribbon1.DataRange.Address Then
            MsgBox("Please enter a valid excel range!", MsgBoxStyle.OkCancel, Title:="CATEGORY")
        End If
    End Sub

    Private Sub CategoryName_Txt_TextChanged(sender As Object, e As EventArgs) Handles CategoryName_Txt.TextChanged
        On Error Resume Next
        ' Any change to the category name re-enables Apply so it can be saved again.
        Apply_Btn.Enabled = True
    End Sub

    Private Sub DataRange_Txt_TextChanged(sender As Object, e As EventArgs) Handles DataRange_Txt.TextChanged
        On Error Resume Next
        Apply_Btn.Enabled = True
    End Sub

    Private Sub CategoryLocation_Txt_TextChanged(sender As Object, e As EventArgs) Handles CategoryLocation_Txt.TextChanged
        On Error Resume Next
        Apply_Btn.Enabled = True
    End Sub

    Private Sub Delete_Btn_Click(sender As Object, e As EventArgs) Handles Delete_Btn.Click
        On Error Resume Next
        If Globals.Ribbons.Ribbon1.SettingsSheetExists Then
            Dim answer = MsgBox("Are sure you want to delete all " & CategoryName_Txt.Text & " rules?" & vbCrLf &
                                vbCrLf & "If you pressed Yes all rules will be deleted but the Category Column won't be deleted.", MsgBoxStyle.YesNoCancel, "CATEGORY")
            ' Only Yes goes ahead; No and Cancel leave the rules untouched.
            If answer = vbYes Then
                ' Columns are deleted right to left, so the indices of columns not yet deleted
                ' stay the same. This clears this sheet's block, CategorySheetIndex to CategorySheetIndex+10.
                For ColumnIndex = Globals.Ribbons.Ribbon1.CategorySheetIndex + 10 To Globals.Ribbons.Ribbon1.CategorySheetIndex Step -1
                    ' Deleting whole columns shifts every column to their right 11 places to the
                    ' left in the settings sheet.
                    Globals.Ribbons.Ribbon1.SettingsSheet.Columns(ColumnIndex).delete()
                Next ColumnIndex
                ' Both stored ranges are cleared before the form closes, since this category's
                ' sheet block is gone.
                Globals.Ribbons.Ribbon1.DataRange = Nothing
                Globals.Ribbons.Ribbon1.ColumnRange = Nothing
                Me.Close()
            End If
        End If
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        ' Masking with Keys.KeyCode drops the modifier bits, so Shift+Enter and Ctrl+Enter are
        ' suppressed as well. Every other key still reaches the base handler.
        If (e.KeyData And Keys.KeyCode) = Keys.Enter Then
            'suppress enter key
        Else ' otherwise call base method
            MyBase.OnKeyDown(e)
        End If
    End Sub

    Private Sub RulesGrid_Dgv_KeyDown(sender As Object, e As KeyEventArgs) Handles RulesGrid_Dgv.KeyDown
        On Error Resume Next
        ' Leaves the handler when the grid has no usable current cell.
        If RulesGrid_Dgv.CurrentRow.Index < 0 OrElse RulesGrid_Dgv.CurrentCell.ColumnIndex < 0 Then
            Exit Sub
        ElseIf e.KeyCode = Keys.Enter Then
            ' Marking Enter as handled keeps the grid from processing it further, and the current
            ' row becomes the rule to edit, whatever the checkboxes hold.
            e.Handled = True
            RuleIndex = RulesGrid_Dgv.CurrentRow.Index

            Dim EditRule_Frm As New NewRule_Frm
            EditRule_Frm.Owner = Me
            If RulesGrid_Dgv(1, RulesGrid_Dgv.CurrentRow.Index).Value = "Other" Then
                EditRule_Frm.NewRuleRowNum = 0
            Else
                EditRule_Frm.NewRuleRowNum = RuleIndex + 2
            End If
            EditRule_Frm.EditMode = True
            EditRule_Frm.RulesList_Lvw.Enabled = False
            BeginInvoke(New MethodInvoker(AddressOf delayedHide))
            EditRule_Frm.ShowDialog()
            EditRule_Frm.Dispose()
        End If
    End Sub
End Class
