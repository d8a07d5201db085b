' Ribbon handlers that act on one category column: Reapply reruns rule validation and refreshes
' the settings sheet, Undo saves the column's current values into CatColRedo and writes
' CatColBackup back, and Redo writes CatColRedo back. Undo and Redo switch each other's Enabled
' state, so they alternate. Every handler uses On Error Resume Next, so a failing step is skipped
' silently.
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel
Partial Public Class Ribbon1
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    Private Function GetInfoFromClosedFile(ByVal wbPath As String, ByVal wbName As String, ByVal wsName As String, ByVal cellRef As String) As Object
        On Error Resume Next
        ' Builds an external reference for ExecuteExcel4Macro, e.g. path C:\d, book b.xlsx, sheet
        ' S and cell "A1" give 'C:\d\[b.xlsx]S'!R1C1.
        Dim str As String = "'" & wbPath & "\[" & wbName & "]" & wsName & "'!" & Globals.ThisAddIn.Application.Range(cellRef).Address(True, True, Excel.XlReferenceStyle.xlR1C1)
        GetInfoFromClosedFile = Globals.ThisAddIn.Application.ExecuteExcel4Macro(str)
    End Function

    Private Sub Reapply_Btn_Click(sender As Object, e As RibbonControlEventArgs) Handles Reapply_Btn.Click
        On Error Resume Next
        PrepareForForms()
        ' Reapply runs only when both DataRange and ColumnRange are set, and then disables itself.
        If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing Then
            If Globals.Ribbons.Ribbon1.ColumnRange IsNot Nothing Then
                RulesManager.RulesValidation()
                RulesManager.UpdateSettingsSheet()
                Reapply_Btn.Enabled = False
            Else
                Exit Sub
            End If
        End If
    End Sub

    Private Function EnsureCodeName(ByVal wb As Excel.Workbook) As Boolean
        On Error Resume Next
        Dim vbProj As Microsoft.Vbe.Interop.VBProject
        vbProj = wb.VBProject
        ' Returns True only when VBProject could be read; if access fails, vbProj stays Nothing.
        Return Not vbProj Is Nothing
    End Function

    Private Sub Button1_Click_1(sender As Object, e As RibbonControlEventArgs) Handles Button1.Click
        On Error Resume Next
        EnsureCodeName(Globals.ThisAddIn.Application.ActiveWorkbook)
        MsgBox(Globals.ThisAddIn.Application.ActiveSheet.CodeName)
    End Sub
    Private Sub Undo_Btn_Click(sender As Object, e As RibbonControlEventArgs) Handles Undo_Btn.Click
        On Error Resume Next
        Dim Maxrow As Integer
        Dim Curr As Integer
        ' Clearing first keeps entries from an earlier Undo out of the redo snapshot.
        CatColRedo.Clear()
        Maxrow = Globals.Ribbons.Ribbon1.ColumnRange.Rows.Count
        ' Row 1 is skipped; sheet row Curr is stored under index Curr - 2, so row 2 maps to 0,
        ' matching the Curr + 2 write-back below.
        For Curr = 2 To Maxrow
            If String.IsNullOrEmpty(Globals.Ribbons.Ribbon1.ColumnRange.Cells(Curr, 1).ToString()) Then
                Globals.Ribbons.Ribbon1.CatColRedo.Add(Curr - 2, "")
            Else
                CatColRedo.Add(Curr - 2, Globals.Ribbons.Ribbon1.ColumnRange.Cells(Curr, 1).Value)
            End If
        Next
        ' An empty backup gives -1, so the loop does not run.
        Dim DataRows = Globals.Ribbons.Ribbon1.CatColBackup.Count - 1
        For Curr = 0 To DataRows
            If String.IsNullOrEmpty(Globals.Ribbons.Ribbon1.CatColBackup(Curr)) Then
                Globals.Ribbons.Ribbon1.ColumnRange.Cells(Curr + 2, 1).Value = ""
            Else
                Globals.Ribbons.Ribbon1.ColumnRange.Cells(Curr + 2, 1).Value = Globals.Ribbons.Ribbon1.CatColBackup(Curr).ToString()
            End If
        Next
        ' Only Redo is enabled now, so Undo cannot run twice in a row.
        Undo_Btn.Enabled = False
        Redo_Btn.Enabled = True
    End Sub

    Private Sub Redo_Btn_Click(sender As Object, e As RibbonControlEventArgs) Handles Redo_Btn.Click
        On Error Resume Next
        Dim curr As Integer
        Dim DataRows = Globals.Ribbons.Ribbon1.CatColRedo.Count - 1
        For curr = 0 To DataRows
            If String.IsNullOrEmpty(Globals.Ribbons.Ribbon1.CatColRedo(curr)) Then
                Globals.Ribbons.Ribbon1.ColumnRange.Cells(curr + 2, 1).Value = ""
            Else
                Globals.Ribbons.Ribbon1.ColumnRange.Cells(curr + 2, 1).Value = Globals.Ribbons.Ribbon1.CatColRedo(curr).ToString()
            End If
        Next
        Undo_Btn.Enabled = True
        Redo_Btn.Enabled = False
    End Sub
End Class
