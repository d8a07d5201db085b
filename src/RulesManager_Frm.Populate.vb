Imports Microsoft.Office.Interop

Partial Public Class RulesManager_Frm
    Inherits System.Windows.Forms.Form

    Sub UpdateProgressBar(RuleNum As Integer, Current_Row As Long, NumOfRules As Integer, TotalRows As Long)
        ' Errors are skipped, so an out-of-range bar value, or a zero TotalRows (which makes
        ' the division fail), leaves only that one statement undone and the rule run goes on.
        On Error Resume Next
        ' The overall percentage treats RuleNum - 2 rules as done. For example, RuleNum 3,
        ' NumOfRules 4, TotalRows 100 and Current_Row 50 give (1*100 + 50) / 400 * 100 = 37.5,
        ' which is stored in the Long as 38.
        Dim CurrentRule As Integer = RuleNum - 1
        'Update Overall Rules Calculation Progress Bar
        OverallProgress = ((((CurrentRule - 1) * TotalRows) + Current_Row) / (NumOfRules * TotalRows)) * 100
        If OverallProgress >= 100 Then
            OverallProgress_Prb.Value = 100
            Application.DoEvents()
            'Increase Rule Progress Bar to maximum position
            RuleProgress_Prb.PerformStep()
            'Refresh Rule Progress Bar
            RuleProgress_Prb.Refresh()
            ' The panel is hidden only once the overall figure reaches 100, after the bars are
            ' set to full.
            Progress_Pnl.Visible = False
        Else
            'Update Rule Progress bar
            RuleProgress_Prb.Value = (Current_Row / TotalRows) * 100
            ' DoEvents lets the form repaint while the rules run on the UI thread, and clicks
            ' on the form can also be handled during these calls.
            Application.DoEvents()
            'Update Rule Progress Label
            RuleProgress_Lbl.Text = "Rule " & CurrentRule
            'Refresh Rule Progress Bar
            RuleProgress_Prb.Refresh()
            'Update Overall Progress bar
            OverallProgress_Prb.Value = OverallProgress
            Application.DoEvents()
            'Refresh Overall Progress Bar
            OverallProgress_Prb.Refresh()
        End If
    End Sub

    Private Function GetInfoFromClosedFile(ByVal wbPath As String, _
                                           ByVal wbName As String, _
                                           ByVal wsName As String, _
                                           ByVal cellRef As String)
        On Error Resume Next
        Dim args As String
        ' cellRef is read as an A1 reference and turned into an absolute R1C1 address, so C2
        ' becomes R2C3. ExecuteExcel4Macro needs R1C1 style.
        args = "'" & wbPath & "\[" & wbName & _
                 "]" & wsName & "'!" & _
                 Globals.ThisAddIn.Application.Range(cellRef).Address(True, True, Excel.XlReferenceStyle.xlR1C1)
        ' This evaluates a reference of the form 'path\[name]sheet'!R2C3 and reads the cell
        ' without opening the workbook. On any error the function returns Nothing.
        GetInfoFromClosedFile = Globals.ThisAddIn.Application.ExecuteExcel4Macro(args)
    End Function

    Private Function GetInfoFromClosedWB(ByVal WBPath As String)
        On Error Resume Next
        Dim WB As Excel.Workbook
        WB = Globals.ThisAddIn.Application.Workbooks.Open(WBPath)
        For Each ws In WB.Worksheets()
        Next
    End Function

    Private Sub Ok_Btn_Click(sender As Object, e As EventArgs) Handles Ok_Btn.Click
        ' Any error in the three steps below jumps to the handler, so the form stays open. The
        ' message shows only when the textbox no longer matches the stored range.
        On Error GoTo InvalidRange
        ' Apply_Btn is enabled at the end of PopulateGrid. While it is disabled, this button
        ' just closes the form.
        If Apply_Btn.Enabled = True Then
            If CategoryName_Txt.Text = "" Then
                ' The OkCancel result is not read, so either button returns to the form.
                MsgBox("Please Enter Category Column header!", MsgBoxStyle.OkCancel, "CATEGORY")
                CategoryName_Txt.Focus()
                Exit Sub
            End If
            If DataRange_Txt.Text = "" Then
                MsgBox("Please select the data range and the CATEGORY column range!", MsgBoxStyle.OkCancel, "CATEGORY")
                DataRange_Txt.Focus()
                Exit Sub
            Else
                'data range can now be used to copy and paste
                CreateSettingsSheet()
                'Create a new column with category rules
                CreateCategoryCol()
                'Update Settings Sheet
                UpdateSettingsSheet()
            End If
        End If
        Me.Close()
        Exit Sub
InvalidRange:
        If DataRange_Txt.Text <> Globals.Ribbons.Ribbon1.DataRange.Address Then
            MsgBox("Please enter a valid excel range!", MsgBoxStyle.OkCancel, "CATEGORY")
        End If
    End Sub

    Private Sub RulesManager_Frm_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        On Error Resume Next
        ' This refreshes the textbox from the stored range when the form gets focus back.
        If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing Then
            DataRange_Txt.Text = Globals.Ribbons.Ribbon1.DataRange.Address
        End If
    End Sub

    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click
        Me.Close()
    End Sub

    Sub PopulateColumnsList()
        'This sub wiil populate the columns available in the data range based on the Category insert options.
        On Error Resume Next
        'If category insert option is set at the data range, then populate the columns of the data range
        If CategoryInsertOptions_Cbx.SelectedIndex = 2 Or CategoryInsertOptions_Cbx.SelectedIndex = 3 Then
            ' The list is cleared first because this runs again on each option change and
            ' after a new range is picked. It holds the first-row headers of the data range.
            ColumnsList_Cbx.Items.Clear()
            ColumnsList_Cbx.Visible = True

            If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing Then
                Dim nCols As Integer = Globals.Ribbons.Ribbon1.DataRange.Columns.Count
                For colCyc = 1 To nCols
                    If Globals.Ribbons.Ribbon1.DataRange.Cells(1, colCyc) IsNot Nothing Then
                        ColumnsList_Cbx.Items.Add(Globals.Ribbons.Ribbon1.DataRange.Cells(1, colCyc).value)
                    End If
                Next colCyc
            End If
        ElseIf CategoryInsertOptions_Cbx.SelectedIndex = 1 Then 'If cat location is newly added column, focus on column name text box
            ColumnsList_Cbx.Visible = False
            CategoryLocation_Txt.Focus()
        Else
            ColumnsList_Cbx.Visible = False
        End If
    End Sub

    Private Sub CategoryInsertOptions_Cbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CategoryInsertOptions_Cbx.SelectedIndexChanged
        On Error Resume Next
        PopulateColumnsList()
    End Sub

    Private Sub DataRange_Txt_Enter(sender As Object, e As EventArgs) Handles DataRange_Txt.Enter
        On Error GoTo ShowForm
        Dim OldDataRange As Excel.Range = Globals.Ribbons.Ribbon1.DataRange
        'Checks if DataRange is defined and retains the range if existing.
        If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing Then
            ' BeginInvoke queues delayedHide on the form's message queue instead of running it
            ' here, so it does not run before the InputBox call below starts.
            Me.BeginInvoke(New MethodInvoker(AddressOf delayedHide))
            ' Type 8 makes the input box return a Range. Cancel returns False instead, and the
            ' error that follows jumps to ShowForm.
            Globals.Ribbons.Ribbon1.DataRange = Globals.ThisAddIn.Application.InputBox _
            ("Please select Data Range", "CATEGORY", Globals.Ribbons.Ribbon1.DataRange.Address, , , , , 8)
        Else
            Me.BeginInvoke(New MethodInvoker(AddressOf delayedHide))
            Globals.Ribbons.Ribbon1.DataRange = Globals.ThisAddIn.Application.InputBox _
            ("Please select Data Range", "CATEGORY", , , , , , 8)
        End If

        If Globals.Ribbons.Ribbon1.DataRange Is Nothing Then
            GoTo ShowForm
        Else
            Dim nCols As Integer = Globals.Ribbons.Ribbon1.DataRange.Columns.Count
            For colCyc = 1 To nCols
                ' Every column needs a header in the first row. When this check fails, the range
                ' chosen before is put back, so DataRange, the textbox and Delete_Btn keep their
                ' old state.
                If CStr(Globals.Ribbons.Ribbon1.DataRange.Cells(1, colCyc).Value) = "" Then
                    MsgBox("Data Range should be organized And have labeled columns. Please check the data And try again!", MsgBoxStyle.OkOnly, "CATEGORY")
                    Globals.Ribbons.Ribbon1.DataRange = OldDataRange
                    GoTo ShowForm
                End If
            Next
            If Globals.Ribbons.Ribbon1.DataRange.Address <> "" Then
                'change the forecolor to black when the DataRange_Txt box is populated with ribbon1.datarange information
                DataRange_Txt.ForeColor = Color.Black
                'and put back the address in the textbox
                DataRange_Txt.Text = Globals.Ribbons.Ribbon1.DataRange.Address
            End If
            'enable delete button at this point since an invalid range will cause the sub to end and not reach this
            Delete_Btn.Enabled = True
            If CategoryInsertOptions_Cbx.SelectedIndex = 2 Or CategoryInsertOptions_Cbx.SelectedIndex = 3 Then
                PopulateColumnsList()
            End If
        End If
ShowForm:
        ' This is reached on success, on a failed header check and on any error, so the form
        ' is shown again in every case.
        MyBase.Show()
    End Sub

    Sub PopulateGrid()
        On Error Resume Next
        'resume setting dialog
        'Populate rules from worksheet
        'clear existing rules from the grid
        RulesGrid_Dgv.Rows.Clear()

        If Globals.Ribbons.Ribbon1.SettingsSheet Is Nothing Then
            GoTo PopulateGrid_a
        End If

        ' Ordinary rules come from rows 2 to 1000, so rules below row 1000 are not listed. The
        ' default rule, type RT6, is read from row 1 at CategorySheetIndex + 4, with its name
        ' at + 5, and is added after the loop so it always ends up last.
        Dim rowCyc As Integer
        'global: Ribbon1.CategorySheetIndex
        'repeat for rows starting at 2 until 1000 blank row
        For rowCyc = 2 To 1000
            ' The type code sits in column CategorySheetIndex and the rule name in the next
            ' column. Blank rows are skipped rather than ending the scan, and an unknown code
            ' leaves the description empty.
            If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(rowCyc, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value <> "" Then
                'if rule community cell is not blank in the settings sheet
                RulesGrid_Dgv.Rows.Add()
                'then add a new blank row on the settings form
                'add Rule Name in 1st column
                RulesGrid_Dgv.Item(0, RulesGrid_Dgv.Rows.Count - 1).Value = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(rowCyc, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value
                'add description based on rule in 2nd column
                If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(rowCyc, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = "RT1" Then
                    RulesGrid_Dgv.Item(1, RulesGrid_Dgv.Rows.Count - 1).Value = "Based on cell value"
                ElseIf Globals.Ribbons.Ribbon1.SettingsSheet.Cells(rowCyc, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = "RT2" Then
                    RulesGrid_Dgv.Item(1, RulesGrid_Dgv.Rows.Count - 1).Value = "Based on cell or font color"
                ElseIf Globals.Ribbons.Ribbon1.SettingsSheet.Cells(rowCyc, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = "RT3" Then
                    RulesGrid_Dgv.Item(1, RulesGrid_Dgv.Rows.Count - 1).Value = "Based on text in cell value"
                ElseIf Globals.Ribbons.Ribbon1.SettingsSheet.Cells(rowCyc, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = "RT4" Then
                    RulesGrid_Dgv.Item(1, RulesGrid_Dgv.Rows.Count - 1).Value = "Based on relationship between columns"
                ElseIf Globals.Ribbons.Ribbon1.SettingsSheet.Cells(rowCyc, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = "RT5" Then
                    RulesGrid_Dgv.Item(1, RulesGrid_Dgv.Rows.Count - 1).Value = "Based on lookup to another data range"
                End If
            End If
        Next rowCyc

        'check existence of default rule
        If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 4).Value = "RT6" Then
            'then add a new blank row on the settings form
            RulesGrid_Dgv.Rows.Add()
            'add Rule Name in 1st column
            RulesGrid_Dgv.Item(0, RulesGrid_Dgv.Rows.Count - 1).Value = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Value
            'add description as Other
            RulesGrid_Dgv.Item(1, RulesGrid_Dgv.Rows.Count - 1).Value = "Other"
        End If

' With no settings sheet the grid stays empty, but the column setup and enabling Apply_Btn still
' run.
PopulateGrid_a:
        'set column headers format
        RulesGrid_Dgv.Columns.Item(0).ReadOnly = True
        RulesGrid_Dgv.Columns.Item(1).ReadOnly = True
        RulesGrid_Dgv.Columns.Item(2).ReadOnly = True
        ' Column 3 is the only column the user can edit.
        RulesGrid_Dgv.Columns.Item(3).ReadOnly = False
        For Each column In RulesGrid_Dgv.Columns()
            column.HeaderCell.Style.BackColor = Color.PowderBlue
            column.HeaderCell.Style.ForeColor = Color.Black
        Next
        Edit_Delete.FlatStyle = FlatStyle.Standard
        ' RulesValidation runs only when at least one rule was listed.
        If RulesGrid_Dgv.Rows.Count > 0 Then
            ' Disable Selection in the DataGridView.
            RulesGrid_Dgv.ClearSelection()

            'now that the datagrid is populated... validate the rules
            RulesValidation()
        End If
        Apply_Btn.Enabled = True
        ' The rebuilt list has no ticks, so the rule buttons follow that.
        UpdateButtons()
    End Sub
End Class
