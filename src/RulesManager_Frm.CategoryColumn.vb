' Lets the rules form place a category column beside the selected Excel data range and record
' where it went. PrepareCategoryCol turns the insert-option and column drop-downs into a 1-based
' column index, previews the column range and the data range as they would be after insertion, and
' shows both addresses. CreateCategoryCol either reuses an existing ColumnRange or inserts a real
' worksheet column, then writes the header text. Positions are shared through Ribbon1 (DataRange,
' ColumnRange, SettingsSheet) and row 1 of a hidden settings sheet, where column
' CategorySheetIndex holds a sheet code name, +1 the data range address and +3 the category column
' address. CreateSettingsSheet is expected to run first, since the create paths write into
' SettingsSheet.
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools
Imports Excel = Microsoft.Office.Interop.Excel
Imports Office = Microsoft.Office.Core
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports Microsoft.Vbe.Interop

Partial Public Class RulesManager_Frm
    Inherits System.Windows.Forms.Form

    Public Sub PrepareCategoryCol()
        ' Any failing statement is skipped and the next one runs, so a missing DataRange or bad
        ' address silently leaves fields and text boxes partly updated.
        On Error Resume Next
        ' Options map to a 1-based position within DataRange: 0 puts the column first (1), 1 after
        ' the last column (Columns.Count + 1), 2 before the picked column (SelectedIndex + 1), 3
        ' after it (SelectedIndex + 2). With picked index 2, option 2 gives 3 and option 3 gives
        ' 4; the index-0 branches give the same values the formulas would.
        If CategoryInsertOptions_Cbx.SelectedIndex = 0 Then
            CategoryCol = 1
        ElseIf CategoryInsertOptions_Cbx.SelectedIndex = 1 Then
            CategoryCol = Globals.Ribbons.Ribbon1.DataRange.Columns.Count + 1
        ElseIf CategoryInsertOptions_Cbx.SelectedIndex = 2 Then
            If ColumnsList_Cbx.Text <> "" Then
                If ColumnsList_Cbx.SelectedIndex = 0 Then
                    CategoryCol = 1
                Else
                    CategoryCol = ColumnsList_Cbx.SelectedIndex + 1
                End If
            Else
                ' The OK/Cancel answer is not read; either button leaves CategoryCol, ColumnRange
                ' and DataRange as they were.
                MsgBox("Please select from the dropdown list the name of the column before which the Category column you want to be inserted!", MsgBoxStyle.OkCancel, "CATEGORY")
                Exit Sub
            End If
        ElseIf CategoryInsertOptions_Cbx.SelectedIndex = 3 Then
            If ColumnsList_Cbx.Text <> "" Then
                If ColumnsList_Cbx.SelectedIndex = 0 Then
                    CategoryCol = 2
                Else
                    CategoryCol = ColumnsList_Cbx.SelectedIndex + 2
                End If
            Else
                MsgBox("Please select from the dropdown list the name of the column after which the Category column you want to be inserted!", MsgBoxStyle.OkCancel, "CATEGORY")
                Exit Sub
            End If
        End If
        ' The column spans the same rows as DataRange: the last row is Row + Rows.Count - 1, so
        ' data starting at row 3 with 10 rows ends at row 12.
        Globals.Ribbons.Ribbon1.ColumnRange = Globals.ThisAddIn.Application.Range(Col_Letter(CategoryCol) & Globals.Ribbons.Ribbon1.DataRange.Row & " : " & Col_Letter(CategoryCol) & Globals.Ribbons.Ribbon1.DataRange.Rows.Count + Globals.Ribbons.Ribbon1.DataRange.Row - 1)
        If CategoryInsertOptions_Cbx.SelectedIndex = 0 Then
            ' With the column placed first, DataRange starts one column to the right and ends at
            ' column Columns.Count + 1, both counted from its first column as Col_Letter counts.
            Globals.Ribbons.Ribbon1.DataRange = Globals.ThisAddIn.Application.Range(Col_Letter(2) & Globals.Ribbons.Ribbon1.DataRange.Row & " : " & Col_Letter(Globals.Ribbons.Ribbon1.DataRange.Columns.Count + 1) & Globals.Ribbons.Ribbon1.DataRange.Rows.Count + Globals.Ribbons.Ribbon1.DataRange.Row - 1)
        Else
            ' Options 2 and 3 widen DataRange by one column from its first column, unless the
            ' category lands just past the last column (5 columns, option 3 on picked index 4
            ' gives CategoryCol 6), when the data keeps its width. Option 1 leaves DataRange
            ' unchanged.
            If CategoryInsertOptions_Cbx.SelectedIndex > 1 Then
                If CategoryCol <> Globals.Ribbons.Ribbon1.DataRange.Columns.Count + 1 Then
                    Globals.Ribbons.Ribbon1.DataRange = Globals.ThisAddIn.Application.Range(Col_Letter(1) & Globals.Ribbons.Ribbon1.DataRange.Row & " : " & Col_Letter(Globals.Ribbons.Ribbon1.DataRange.Columns.Count + 1) & Globals.Ribbons.Ribbon1.DataRange.Rows.Count + Globals.Ribbons.Ribbon1.DataRange.Row - 1)
                End If
            End If
        End If
        DataRange_Txt.Text = Globals.Ribbons.Ribbon1.DataRange.Address
        CategoryLocation_Txt.Text = Globals.Ribbons.Ribbon1.ColumnRange.Address
    End Sub

    ''' <summary>
    ''' When ColumnRange is already set, as PrepareCategoryCol leaves it, no column is inserted and
    ''' only the header and stored address are refreshed; otherwise the same option mapping runs and
    ''' a worksheet column is inserted.
    ''' </summary>
    Public Sub CreateCategoryCol()
        On Error Resume Next
        If Globals.Ribbons.Ribbon1.ColumnRange IsNot Nothing Then
            ' The range is rebuilt from the column one left of ColumnRange.Column, over
            ' DataRange's rows.
            Globals.Ribbons.Ribbon1.ColumnRange = Globals.ThisAddIn.Application.Range(CatCol_Letter(Globals.Ribbons.Ribbon1.ColumnRange.Column - 1) & Globals.Ribbons.Ribbon1.DataRange.Row & " : " & CatCol_Letter(Globals.Ribbons.Ribbon1.ColumnRange.Column - 1) & Globals.Ribbons.Ribbon1.DataRange.Rows.Count + Globals.Ribbons.Ribbon1.DataRange.Row - 1)

            CategoryLocation_Txt.Text = Globals.Ribbons.Ribbon1.ColumnRange.Address

            ' Column CategorySheetIndex + 3 of settings row 1 keeps the category column address
            ' for later use.
            Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value = Globals.Ribbons.Ribbon1.ColumnRange.Address
            Globals.Ribbons.Ribbon1.ColumnRange.Cells(1, 1).value = CategoryName_Txt.Text
        Else

            If CategoryInsertOptions_Cbx.SelectedIndex = 0 Then
                CategoryCol = 1
            ElseIf CategoryInsertOptions_Cbx.SelectedIndex = 1 Then
                CategoryCol = Globals.Ribbons.Ribbon1.DataRange.Columns.Count + 1
            ElseIf CategoryInsertOptions_Cbx.SelectedIndex = 2 Then
                If ColumnsList_Cbx.Text <> "" Then
                    If ColumnsList_Cbx.SelectedIndex = 0 Then
                        CategoryCol = 1
                    Else
                        CategoryCol = ColumnsList_Cbx.SelectedIndex + 1
                    End If
                Else
                    MsgBox("Please select from the dropdown list the name of the column before which the Category column you want to be inserted!", MsgBoxStyle.OkCancel, "CATEGORY")
                    Exit Sub
                End If
            ElseIf CategoryInsertOptions_Cbx.SelectedIndex = 3 Then
                If ColumnsList_Cbx.Text <> "" Then
                    If ColumnsList_Cbx.SelectedIndex = 0 Then
                        CategoryCol = 2
                    Else
                        CategoryCol = ColumnsList_Cbx.SelectedIndex + 2
                    End If
                Else
                    MsgBox("Please select from the dropdown list the name of the column after which the Category column you want to be inserted!", MsgBoxStyle.OkCancel, "CATEGORY")
                    Exit Sub
                End If
            End If

            ' Columns(CategoryCol) is counted within DataRange, so the whole sheet column at that
            ' position is inserted and cells from there shift right; CategoryCol = Columns.Count +
            ' 1 targets the first column past the data.
            Globals.Ribbons.Ribbon1.DataRange.Columns(CategoryCol).EntireColumn.Insert()
            If CategoryCol = 1 Then CategoryCol -= 1
            Globals.Ribbons.Ribbon1.ColumnRange = Globals.ThisAddIn.Application.Range(Col_Letter(CategoryCol) & Globals.Ribbons.Ribbon1.DataRange.Row & " : " & Col_Letter(CategoryCol) & Globals.Ribbons.Ribbon1.DataRange.Rows.Count + Globals.Ribbons.Ribbon1.DataRange.Row - 1)

            CategoryLocation_Txt.Text = Globals.Ribbons.Ribbon1.ColumnRange.Address

            Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 3).Value = Globals.Ribbons.Ribbon1.ColumnRange.Address
            ' Only this inserting path stores the code name of the sheet at ActiveSheetIndex, in
            ' column CategorySheetIndex of settings row 1.
            Globals.Ribbons.Ribbon1.SheetCodeName = Globals.Ribbons.Ribbon1.ActvWorkbook.Sheets(Globals.Ribbons.Ribbon1.ActiveSheetIndex).CodeName
            Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = Globals.Ribbons.Ribbon1.SheetCodeName
            ' The first cell of ColumnRange is the header and receives the category name.
            Globals.Ribbons.Ribbon1.ColumnRange.Cells(1, 1).value = CategoryName_Txt.Text
        End If
    End Sub

    Public Sub CreateSettingsSheet()
        On Error Resume Next
        If Globals.Ribbons.Ribbon1.DataRange Is Nothing Then
            MsgBox("Please select the data range!", MsgBoxStyle.OkCancel, "CATEGORY")
            Exit Sub
        End If
        ' Nothing is done when SettingsSheet already exists, so repeated calls add no further
        ' sheets.
        If Globals.Ribbons.Ribbon1.SettingsSheet Is Nothing Then
            Dim DR As Excel.Range
            If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing Then DR = Globals.Ribbons.Ribbon1.DataRange
            ' Worksheets.Add with only the After argument appends the new sheet after the last
            ' worksheet; the fixed name and xlSheetHidden state keep it out of the normal tabs.
            Globals.Ribbons.Ribbon1.SettingsSheet = Globals.Ribbons.Ribbon1.ActvWorkbook.Worksheets.Add(, Globals.Ribbons.Ribbon1.ActvWorkbook.Worksheets(Globals.Ribbons.Ribbon1.ActvWorkbook.Worksheets.Count))
            Globals.Ribbons.Ribbon1.SettingsSheet.Name = "Category settings-do not delete"
            Globals.Ribbons.Ribbon1.SettingsSheet.Visible = Excel.XlSheetVisibility.xlSheetHidden
            If DR IsNot Nothing Then Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value = DR.Address
            ' Adding a sheet makes it active, so the sheet at ActiveSheetIndex is activated again
            ' before the code name is written.
            Globals.Ribbons.Ribbon1.ActvWorkbook.Sheets(Globals.Ribbons.Ribbon1.ActiveSheetIndex).Activate()
            Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = Globals.Ribbons.Ribbon1.SheetCodeName
            ' DataRange ends as the range saved in DR before the sheet was added.
            Globals.Ribbons.Ribbon1.DataRange = DR
        End If
    End Sub

    ''' <summary>
    ''' Reads wb.VBProject under On Error Resume Next: if Excel refuses the access, obj stays
    ''' Nothing and the result is False; True means the project object was obtained. No code name is
    ''' read or set here.
    ''' </summary>
    Private Function EnsureCodeName(ByVal wb As Excel.Workbook) As Boolean
        On Error Resume Next
        Dim obj As Microsoft.Vbe.Interop.VBProject
        obj = wb.VBProject
        If obj Is Nothing Then Return False
        Return True
    End Function
End Class
