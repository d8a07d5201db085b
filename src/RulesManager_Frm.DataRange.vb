' Fills the category form from range state kept on Ribbon1 and its settings sheet, and lets the
' user pick and check the data range. A data range is accepted only when every cell in its first
' row holds a label. ValidateRange shows the result of that check as the text colour, and
' ValidRange shows it as a message box and a Boolean. The range button hides the form through
' BeginInvoke, asks for a range with Excel's InputBox, puts the old range back if the new one
' fails the check, and shows the form again. The column-letter helpers and DataRangeAdj build cell
' addresses from Ribbon1's ranges.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class RulesManager_Frm
    Inherits System.Windows.Forms.Form

    Private Sub RulesManager_Frm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any failing step, such as reading the settings sheet, is skipped and loading goes on.
        On Error Resume Next

        CategoryInsertOptions_Cbx.SelectedIndex = 0
        DataRange_Txt.Text = ""

        CategoryName_Txt.Text = "CATEGORY"
        CategoryLocation_Txt.Text = ""

        CategoryColInsert_Pnl.Visible = True

        If Not Globals.Ribbons.Ribbon1.DataRange Is Nothing Then
            DataRange_Txt.Text = Globals.Ribbons.Ribbon1.DataRange.Address
            ' The range address goes in row 1 of the settings sheet at column CategorySheetIndex +
            ' 1, and the category name is read from the next column.
            Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 1).Value = Globals.Ribbons.Ribbon1.DataRange.Address
            Delete_Btn.Enabled = True
            PopulateGrid()
        Else
            If Globals.Ribbons.Ribbon1.SettingsSheetExists AndAlso Globals.Ribbons.Ribbon1.SheetCodeName <> "" Then
                If Not Globals.Ribbons.Ribbon1.DataRange Is Nothing Then
                    If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value <> "" Then
                        CategoryName_Txt.Text = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Text
                    Else
                        CategoryName_Txt.Text = "CATEGORY"
                    End If
                End If
            End If
        End If

        ' When ColumnRange is set, the insert panel is hidden and the grid is filled. Otherwise
        ' the name falls back to "CATEGORY" and the panel is shown.
        If Not Globals.Ribbons.Ribbon1.ColumnRange Is Nothing Then
            If Not Globals.Ribbons.Ribbon1.DataRange Is Nothing Then
                ' For example, with CategorySheetIndex 3 the address is in D1 and the name is in
                ' E1.
                If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Value <> "" Then
                    CategoryName_Txt.Text = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 2).Text
                Else
                    CategoryName_Txt.Text = "CATEGORY"
                End If
            End If

            CategoryColInsert_Pnl.Visible = False
            Delete_Btn.Enabled = True
            PopulateGrid()
        Else
            CategoryName_Txt.Text = "CATEGORY"
            CategoryLocation_Txt.Text = ""
            CategoryColInsert_Pnl.Visible = True
        End If

        ValidateRange()

        If CategoryName_Txt.Text = "" Then CategoryName_Txt.Focus()
        ' The data range box is focused last, so it gets the focus when both boxes are empty.
        If DataRange_Txt.Text = "" Then DataRange_Txt.Focus()

    End Sub

    Public Sub ValidateRange()
        On Error Resume Next

        If Not Globals.Ribbons.Ribbon1.DataRange Is Nothing Then
            ' For example, a three-column range with labels only above columns 1 and 3 turns red
            ' at column 2. If no range is set, the text stays black.
            For x = 1 To Globals.Ribbons.Ribbon1.DataRange.Columns.Count
                If CStr(Globals.Ribbons.Ribbon1.DataRange.Cells(1, x).Value) = "" Then
                    DataRange_Txt.ForeColor = Color.Red
                    Exit Sub
                End If
            Next x
        End If

        DataRange_Txt.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Returns True only when DataRange is set and every cell in its first row has text. Otherwise
    ''' the result stays False after the message.
    ''' </summary>
    Public Function ValidRange() As Boolean
        On Error Resume Next

        If Not Globals.Ribbons.Ribbon1.DataRange Is Nothing Then
            For x = 1 To Globals.Ribbons.Ribbon1.DataRange.Columns.Count
                If CStr(Globals.Ribbons.Ribbon1.DataRange.Cells(1, x).Value) = "" Then
                    MsgBox("Data Range should be organized And have labeled columns. Please ensure all data range columns are properly labeled!", vbOKOnly, "CATEGORY")
                    Exit Function
                End If
            Next x

            ValidRange = True
        Else
            MsgBox("Please select the data range first!", vbOKCancel, "CATEGORY")
        End If
    End Function

    Private Sub NewRule_Btn_Click(sender As Object, e As EventArgs) Handles NewRule_Btn.Click
        On Error Resume Next

        ' ValidRange has already shown its message when it returns False.
        If Not ValidRange() Then Exit Sub

        Dim myDialog As New NewRule_Frm()

        ' Set the parent form of the dialog.
        myDialog.Owner = Me

        ' Show the dialog.
        Me.BeginInvoke(New MethodInvoker(AddressOf delayedHide))

        ' BeginInvoke queues delayedHide, so the hide runs inside the modal dialog's message loop
        ' and this form disappears while ShowDialog blocks.
        myDialog.ShowDialog()

    End Sub

    Private Sub delayedHide()
        On Error Resume Next

        Me.Hide()

    End Sub

    Private Sub earlyShow()
        On Error Resume Next

        Me.Show()

    End Sub

    Private Sub DataRange_Btn_Click(sender As Object, e As EventArgs) Handles DataRange_Btn.Click
        ' Any error jumps to EndM, so the hidden form is shown again.
        On Error GoTo EndM
        ' Kept so that a range failing the label check can be put back.
        Dim OldDataRange As Excel.Range = Globals.Ribbons.Ribbon1.DataRange

        If Not Globals.Ribbons.Ribbon1.DataRange Is Nothing Then
            Me.BeginInvoke(New MethodInvoker(AddressOf delayedHide))

            ' Type 8 makes InputBox return a Range picked on the sheet, and the current address is
            ' offered as the default.
            Globals.Ribbons.Ribbon1.DataRange = Globals.ThisAddIn.Application.InputBox("Please select Data Range", "CATEGORY", Globals.Ribbons.Ribbon1.DataRange.Address, , , , , 8)
        Else
            Me.BeginInvoke(New MethodInvoker(AddressOf delayedHide))

            Globals.Ribbons.Ribbon1.DataRange = Globals.ThisAddIn.Application.InputBox("Please select Data Range", "CATEGORY", , , , , , 8)
        End If

        If Globals.Ribbons.Ribbon1.DataRange Is Nothing Then GoTo EndM

        ' The first row of the chosen range must hold a label for every column; a refused range gives
        ' way to the one chosen before.
        For x = 1 To Globals.Ribbons.Ribbon1.DataRange.Columns.Count
            If CStr(Globals.Ribbons.Ribbon1.DataRange.Cells(1, x).Value) = "" Then
                MsgBox("Data Range should be organized And have labeled columns. Please check the data And try again!", vbOKOnly, "CATEGORY")
                Globals.Ribbons.Ribbon1.DataRange = OldDataRange
                GoTo EndM
            End If
        Next x

        If Globals.Ribbons.Ribbon1.DataRange.Address <> "" Then DataRange_Txt.ForeColor = Color.Black : DataRange_Txt.Text = Globals.Ribbons.Ribbon1.DataRange.Address
        Delete_Btn.Enabled = True

        ' Options 2 and 3 need the columns list rebuilt from the new range.
        If CategoryInsertOptions_Cbx.SelectedIndex = 2 Or CategoryInsertOptions_Cbx.SelectedIndex = 3 Then
            PopulateColumnsList()
        End If

EndM:

        ' Show the dialog.
        Me.Show()

    End Sub

    Public Function Col_Letter(ByVal lngCol As Long) As String
        ' Address(True, False) makes the row absolute and the column relative, as in "C$5", so
        ' splitting on "$" leaves "C". lngCol counts from the range's first column.
        Dim vArr As Object = Split(Globals.Ribbons.Ribbon1.DataRange.Cells(1, lngCol).Address(True, False), "$")
        Col_Letter = vArr(0)
    End Function

    Public Function CatCol_Letter(ByVal lngCol As Long) As String
        ' Gives the letter of ColumnRange's top-left cell.
        Dim vArr As Object = Split(Globals.Ribbons.Ribbon1.ColumnRange.Cells(1, 1).Address(True, False), "$")
        CatCol_Letter = vArr(0)
    End Function

    Public Sub DataRangeAdj()
        On Error Resume Next

        ' With the column placed first, the range moves one column right (Col_Letter counts from its
        ' first column).
        If CategoryInsertOptions_Cbx.SelectedIndex = 0 Then
            ' For example, DataRange B2:D10 gives Col_Letter(2) = "C", Col_Letter(4) = "E" and a
            ' last row of 9 + 2 - 1 = 10, so the new range is C2:E10.
            Globals.Ribbons.Ribbon1.DataRange = Globals.ThisAddIn.Application.Range(Col_Letter(2) & Globals.Ribbons.Ribbon1.DataRange.Row & " : " & Col_Letter(Globals.Ribbons.Ribbon1.DataRange.Columns.Count + 1) & Globals.Ribbons.Ribbon1.DataRange.Rows.Count + Globals.Ribbons.Ribbon1.DataRange.Row - 1)
        End If

    End Sub

End Class
