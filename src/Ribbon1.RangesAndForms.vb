' These ribbon handlers keep each worksheet's chosen data range and category column in a hidden
' sheet named "Category settings-do not delete". Each sheet owns an 11-column block on row 1 of
' that sheet: the sheet's code name sits in the block's first column, the data range address at
' +1, the category column's header text at +2 and the category column's address at +3.
' PrepareForForms syncs the in-memory DataRange and ColumnRange with the active sheet's block, and
' the buttons call it before opening a form. DataRange_Btn_Click asks for a range, checks its
' headers, creates the settings sheet on first use and writes the block. Every method runs under
' On Error Resume Next, so a failing statement is skipped and the next one runs.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Vbe.Interop
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class Ribbon1
    Inherits RibbonBase

    Public Sub PrepareForForms()
        ' A failing step, such as having no active workbook, is skipped, so the ribbon fields can
        ' keep values from an earlier call.
        On Error Resume Next
        Globals.Ribbons.Ribbon1.ActvWorkbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Globals.Ribbons.Ribbon1.ActvSheet = Globals.ThisAddIn.Application.ActiveSheet
        Globals.Ribbons.Ribbon1.ActiveSheetIndex = Globals.Ribbons.Ribbon1.ActvSheet.Index
        EnsureCodeName(Globals.Ribbons.Ribbon1.ActvWorkbook)
        ' The code name is the key because it stays the same when the user renames the sheet tab,
        ' so a renamed sheet still finds its block.
        SheetCodeName = Globals.Ribbons.Ribbon1.ActvWorkbook.Sheets(Globals.Ribbons.Ribbon1.ActiveSheetIndex).CodeName
        ' A backup kept from another sheet's run, in this book or another, is nothing of this sheet's to undo.
        If Globals.Ribbons.Ribbon1.LastSheetCodeName <> SheetCodeName OrElse Globals.Ribbons.Ribbon1.LastWorkbookName <> Globals.Ribbons.Ribbon1.ActvWorkbook.Name Then
            Globals.Ribbons.Ribbon1.Undo_Btn.Enabled = False
            Globals.Ribbons.Ribbon1.Redo_Btn.Enabled = False
        End If
        ' These are cleared before the search so that a settings sheet found in a previously
        ' active workbook is not reused for this one.
        SettingsSheetExists = False
        SheetCodeNameInSettings = ""
        Globals.Ribbons.Ribbon1.SettingsSheet = Nothing
        For Each itm In Globals.Ribbons.Ribbon1.ActvWorkbook.Worksheets
            If itm.Name = "Category settings-do not delete" Then
                Globals.Ribbons.Ribbon1.SettingsSheetExists = True
                Globals.Ribbons.Ribbon1.SettingsSheet = Globals.Ribbons.Ribbon1.ActvWorkbook.Worksheets("Category settings-do not delete")
                Exit For
            End If
        Next

        If Globals.Ribbons.Ribbon1.SettingsSheetExists Then
            ' Blocks start at columns 1, 12, 23 and so on up to 991, which gives 91 possible
            ' blocks. If no block matches, CategorySheetIndex keeps whatever value it had before.
            For i = 1 To 1000 Step 11
                If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, i).Value = SheetCodeName Then
                    SheetCodeNameInSettings = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, i).Value
                    Globals.Ribbons.Ribbon1.CategorySheetIndex = i
                    Exit For
                End If
            Next
            ' A category column the user has deleted is dropped from memory and from this block.
            If ColumnRangeDeleted(Globals.Ribbons.Ribbon1.ColumnRange) Then
                If Globals.Ribbons.Ribbon1.SettingsSheetExists AndAlso Not SheetCodeNameInSettings = "" Then
                    Globals.Ribbons.Ribbon1.ColumnRange = Nothing
                    ' This blanks the block's header text (+2) and the column address (+3). The
                    ' data range address (+1) is kept.
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value = ""
                    Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value = ""
                End If
            End If
            If Not SheetCodeNameInSettings = "" Then
                If SheetCodeName = SheetCodeNameInSettings Then

                    ' A data range held in memory for this sheet (of this workbook) wins and is saved.
                    ' Otherwise the saved address is reloaded.
                    If Not Globals.Ribbons.Ribbon1.DataRange Is Nothing AndAlso Globals.Ribbons.Ribbon1.DataRange.Parent.Codename = SheetCodeName AndAlso Globals.Ribbons.Ribbon1.DataRange.Parent.Parent.Name = Globals.Ribbons.Ribbon1.ActvWorkbook.Name Then
                        ' Range.Address called without arguments gives an absolute address with no
                        ' sheet part, such as "$A$1:$D$20". That is why the reload below adds the
                        ' sheet name in front.
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value = Globals.Ribbons.Ribbon1.DataRange.Address
                    Else
                        If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value <> "" Then
                            ' The saved address has no sheet part, so it is prefixed with the
                            ' quoted active sheet name. The quotes keep names with spaces valid, and
                            ' an apostrophe in the name is doubled inside them.
                            Globals.Ribbons.Ribbon1.DataRange = Globals.ThisAddIn.Application.Range("'" & Replace(Globals.Ribbons.Ribbon1.ActvSheet.Name, "'", "''") & "'!" & Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value)
                        End If
                    End If

                    ' The category column is handled like the data range: a column held in memory
                    ' for this sheet is saved, and otherwise the stored address is reloaded.
                    If Not Globals.Ribbons.Ribbon1.ColumnRange Is Nothing AndAlso Globals.Ribbons.Ribbon1.ColumnRange.Parent.Codename = SheetCodeName AndAlso Globals.Ribbons.Ribbon1.ColumnRange.Parent.Parent.Name = Globals.Ribbons.Ribbon1.ActvWorkbook.Name Then
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value = Globals.Ribbons.Ribbon1.ColumnRange.Address
                        ' The text of the column's top cell, which is its header label as
                        ' displayed, is stored beside the address.
                        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value = Globals.Ribbons.Ribbon1.ColumnRange.Cells(1, 1).Text
                    Else
                        If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value <> "" Then
                            Globals.Ribbons.Ribbon1.ColumnRange = Globals.ThisAddIn.Application.Range("'" & Replace(Globals.Ribbons.Ribbon1.ActvSheet.Name, "'", "''") & "'!" & Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value)
                        Else
                            ' A category column left over from another sheet is not this sheet's.
                            Globals.Ribbons.Ribbon1.ColumnRange = Nothing
                        End If
                    End If
                End If

            Else

                ' This sheet has no block yet, so it takes the first block whose code-name cell is
                ' blank. Nothing is written until a data range is chosen, and a data range or a
                ' category column left over from another sheet is dropped.
                Globals.Ribbons.Ribbon1.DataRange = Nothing
                Globals.Ribbons.Ribbon1.ColumnRange = Nothing
                ' If all 91 blocks are taken, no blank cell is found and CategorySheetIndex keeps
                ' its previous value.
                For i = 1 To 1000 Step 11
                    If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, i).Value = "" Then
                        Globals.Ribbons.Ribbon1.CategorySheetIndex = i
                        Exit For
                    End If
                Next
            End If
        Else
            ' Without a settings sheet, nothing is stored for this workbook, so no range from
            ' another sheet or workbook is carried over.
            Globals.Ribbons.Ribbon1.DataRange = Nothing
            Globals.Ribbons.Ribbon1.ColumnRange = Nothing
        End If
    End Sub
    ''' <summary>
    ''' This is a lighter form of PrepareForForms that reloads only the data range and leaves
    ''' ColumnRange and the undo and redo buttons as they are.
    ''' </summary>
    Public Sub UpdateRanges()
        On Error Resume Next
        Globals.Ribbons.Ribbon1.ActvWorkbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Globals.Ribbons.Ribbon1.ActvSheet = Globals.ThisAddIn.Application.ActiveSheet
        Globals.Ribbons.Ribbon1.ActiveSheetIndex = Globals.Ribbons.Ribbon1.ActvSheet.Index
        SheetCodeName = Globals.Ribbons.Ribbon1.ActvWorkbook.Sheets(Globals.Ribbons.Ribbon1.ActiveSheetIndex).CodeName
        SheetCodeNameInSettings = ""
        Globals.Ribbons.Ribbon1.SettingsSheet = Nothing
        For Each itm In Globals.Ribbons.Ribbon1.ActvWorkbook.Worksheets
            If itm.Name = "Category settings-do not delete" Then
                Globals.Ribbons.Ribbon1.SettingsSheetExists = True
                Globals.Ribbons.Ribbon1.SettingsSheet = Globals.Ribbons.Ribbon1.ActvWorkbook.Worksheets("Category settings-do not delete")
                Exit For
            End If
        Next
        ' The test is on the sheet object itself, because SettingsSheetExists is only ever set to
        ' True here and is never reset.
        If Not Globals.Ribbons.Ribbon1.SettingsSheet Is Nothing Then
            For i = 1 To 1000 Step 11
                If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, i).Value = SheetCodeName Then
                    SheetCodeNameInSettings = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, i).Value
                    Globals.Ribbons.Ribbon1.CategorySheetIndex = i
                    Exit For
                End If

            Next
            If Not SheetCodeNameInSettings = "" Then
                If SheetCodeName = SheetCodeNameInSettings Then
                    ' The stored address has no sheet part, so Application.Range resolves it
                    ' against the active sheet. That is the sheet whose block was just matched.
                    Globals.Ribbons.Ribbon1.DataRange = Globals.ThisAddIn.Application.Range(Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, CategorySheetIndex + 1).Value)
                Else
                    For i = 1 To 1000 Step 11
                        If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, i).Value = "" Then
                            Globals.Ribbons.Ribbon1.CategorySheetIndex = i
                            Exit For
                        End If
                    Next
                End If
            Else
                ' A sheet that has no block gets no data range.
                Globals.Ribbons.Ribbon1.DataRange = Nothing
            End If
        End If
    End Sub

    Private Sub ManageRules_Btn_Click(sender As Object, e As RibbonControlEventArgs) Handles ManageRules_Btn.Click
        On Error Resume Next
        ' State is refreshed first so that the rules manager sees the ranges that belong to the
        ' active sheet.
        Globals.Ribbons.Ribbon1.PrepareForForms()
        Globals.Ribbons.Ribbon1.RulesManager.ShowDialog(MyBase.Parent)
    End Sub

    Private Sub DataRange_Btn_Click(sender As Object, e As RibbonControlEventArgs) Handles DataRange_Btn.Click
        On Error Resume Next
        Globals.Ribbons.Ribbon1.PrepareForForms()
        Dim oldDataRange As Excel.Range
        If Globals.Ribbons.Ribbon1.SettingsSheetExists Then
            For i = 1 To 1000 Step 11
                If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, i).Value = SheetCodeName Then
                    Globals.Ribbons.Ribbon1.CategorySheetIndex = i
                    Exit For
                End If
            Next

            If SheetCodeName <> "" Then
                ' If the block at CategorySheetIndex belongs to this sheet, its saved range is
                ' reloaded and offered as the default selection.
                If SheetCodeName = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value Then
                    Globals.Ribbons.Ribbon1.DataRange = Globals.ThisAddIn.Application.Range(Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, CategorySheetIndex + 1).Value)
                    ' With Type:=8 the input box returns a Range. If the user cancels, it returns
                    ' False, the cast fails, and the error is skipped, so DataRange keeps its
                    ' earlier value.
                    Globals.Ribbons.Ribbon1.DataRange = CType(Globals.ThisAddIn.Application.InputBox("Please select Data Range", "CATEGORY", Globals.Ribbons.Ribbon1.DataRange.Address, Type:=8), Excel.Range)
                Else
                    ' A sheet with no block yet takes the first blank block and is asked for a
                    ' range with no default.
                    For i = 1 To 1000 Step 11
                        If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, i).Value = "" Then
                            Globals.Ribbons.Ribbon1.CategorySheetIndex = i
                            Exit For
                        End If
                    Next
                    Globals.Ribbons.Ribbon1.DataRange = CType(Globals.ThisAddIn.Application.InputBox("Please select Data Range", "CATEGORY", Type:=8), Excel.Range)
                End If
            End If
        Else
            ' A settings sheet created below is new, so this sheet's block starts at column 1.
            Globals.Ribbons.Ribbon1.CategorySheetIndex = 1
            If Globals.Ribbons.Ribbon1.DataRange Is Nothing Then
                Globals.Ribbons.Ribbon1.DataRange = CType(Globals.ThisAddIn.Application.InputBox("Please select Data Range", "CATEGORY", Type:=8), Excel.Range)
            Else
                Globals.Ribbons.Ribbon1.DataRange = CType(Globals.ThisAddIn.Application.InputBox("Please select Data Range", "CATEGORY", Globals.Ribbons.Ribbon1.DataRange, Type:=8), Excel.Range)

            End If
            If Not Globals.Ribbons.Ribbon1.DataRange Is Nothing Then
                ' The selection is kept so it can be restored after the settings sheet has been
                ' added and the user's sheet has been activated again.
                oldDataRange = Globals.Ribbons.Ribbon1.DataRange
            End If
        End If

        If Globals.Ribbons.Ribbon1.DataRange Is Nothing Then
            Exit Sub
        End If
        ' Every cell in the first row of the range must be non-blank. For example, A1:D20 with C1
        ' empty is rejected and DataRange is cleared.
        For i = 1 To Globals.Ribbons.Ribbon1.DataRange.Columns.Count Step 1

            If CStr(Globals.Ribbons.Ribbon1.DataRange.Cells(1, i).Value) = "" Then
                MsgBox("Data Range should be organized and have labeled columns. Please check the data and try again!", Buttons:=vbOKOnly, Title:="CATEGORY")
                Globals.Ribbons.Ribbon1.DataRange = Nothing
                Exit Sub
            End If
        Next
        If Globals.Ribbons.Ribbon1.SettingsSheetExists = False Then
            ' Worksheets.Add with the last worksheet as the "after" argument places the new sheet
            ' at the end, and Excel makes the new sheet active.
            Globals.Ribbons.Ribbon1.SettingsSheet = Globals.Ribbons.Ribbon1.ActvWorkbook.Worksheets.Add(, Globals.Ribbons.Ribbon1.ActvWorkbook.Worksheets(Globals.Ribbons.Ribbon1.ActvWorkbook.Worksheets.Count))
            Globals.Ribbons.Ribbon1.SettingsSheet.Name = "Category settings-do not delete"
            ' xlSheetHidden keeps the sheet out of view, but the user can still unhide it from
            ' Excel's own menu.
            Globals.Ribbons.Ribbon1.SettingsSheet.Visible = XlSheetVisibility.xlSheetHidden
            Globals.Ribbons.Ribbon1.ActiveSheetIndex = Globals.Ribbons.Ribbon1.ActvSheet.Index
            ' The sheet the user was on is made active again, because adding the settings sheet
            ' moved the focus to the new sheet.
            Globals.Ribbons.Ribbon1.ActvWorkbook.Sheets(Globals.Ribbons.Ribbon1.ActiveSheetIndex).Activate()
            Globals.Ribbons.Ribbon1.DataRange = oldDataRange
        End If

        ' The code name and the address are written last, after validation, so a rejected range
        ' leaves the block unchanged.
        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = Globals.Ribbons.Ribbon1.SheetCodeName
        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value = Globals.Ribbons.Ribbon1.DataRange.Address
        ' If the block has no category header text yet, PrepareForForms runs again and now finds
        ' the block just written, and then the rules manager opens.
        If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value = "" Then
            Globals.Ribbons.Ribbon1.PrepareForForms()
            Globals.Ribbons.Ribbon1.RulesManager.ShowDialog()
        End If


    End Sub

    Private Sub NewCategory_Btn_Click(sender As Object, e As RibbonControlEventArgs) Handles NewCategory_Btn.Click
        On Error Resume Next
        ' The data range comes from the refresh above. The new-rule form only opens when this
        ' sheet has a data range.
        Globals.Ribbons.Ribbon1.PrepareForForms()
        If Globals.Ribbons.Ribbon1.DataRange Is Nothing Then
            MsgBox("Please select Data Range first", Buttons:=vbOKOnly, Title:="CATEGORY")
            ' Without a data range, the user is sent to the rules manager instead of the new-rule
            ' form.
            Globals.Ribbons.Ribbon1.RulesManager.ShowDialog()
        Else
            Dim NewRule As New NewRule_Frm
            NewRule.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' This handler has no Handles clause. It writes the workbook name joined to "Sheet1", for
    ''' example "Book1.xlsxSheet1", into the code-name cell of the first block.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RibbonControlEventArgs)
        On Error Resume Next
        Globals.Ribbons.Ribbon1.ActvWorkbook = Globals.ThisAddIn.Application.ActiveWorkbook
        SheetCodeName = Globals.Ribbons.Ribbon1.ActvWorkbook.Name & "Sheet1"
        Globals.Ribbons.Ribbon1.SettingsSheet = Globals.Ribbons.Ribbon1.ActvWorkbook.Worksheets("Category settings-do not delete")
        Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, 1).Value = SheetCodeName
    End Sub
End Class
