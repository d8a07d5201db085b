' STAND-IN for Excel's window: the add-in's ribbon tab as buttons, a picker of the open workbooks'
' visible sheets and the active sheet's cells in a grid, refreshed after each ribbon click and
' whenever the window becomes active again.
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

Public Class HostForm
    Inherits Form

    Private ReadOnly app As Excel.Application
    Private ReadOnly ribbonBar As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .Height = 78}
    Private ReadOnly sheetPicker As New ComboBox() With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly grid As New DataGridView() With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersWidth = 60}
    Private ReadOnly buttons As New Dictionary(Of Button, RibbonButton)
    Private ReadOnly pickerSheets As New List(Of Excel.Worksheet)
    Private showing As Boolean

    Public Sub New(app As Excel.Application, addIn As Microsoft.Office.Tools.AddInBase)
        Me.app = app
        Text = "Excel (stand-in)"
        ClientSize = New Size(1000, 640)
        For Each ribbon In addIn.Ribbons
            For Each ribbonTab In ribbon.Tabs
                ribbonBar.Controls.Add(New Label() With {.Text = ribbonTab.Label, .AutoSize = False, .Size = New Size(90, 64), .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font(Font, FontStyle.Bold)})
                For Each group In ribbonTab.Groups
                    AddButtons(group.Items)
                Next
            Next
        Next
        Controls.Add(grid)
        Controls.Add(sheetPicker)
        Controls.Add(ribbonBar)
        AddHandler sheetPicker.SelectedIndexChanged, AddressOf SheetPicked
        AddHandler grid.CellEndEdit, AddressOf CellEdited
        AddHandler Activated, Sub() ShowWorkbook()
        ShowWorkbook()
    End Sub

    Private Sub AddButtons(items As IEnumerable(Of RibbonControl))
        For Each item In items
            If TypeOf item Is RibbonButtonGroup Then AddButtons(DirectCast(item, RibbonButtonGroup).Items)
            Dim ribbonButton = TryCast(item, RibbonButton)
            ' Only plain ribbon buttons get a control here, including those inside button groups;
            ' menus, boxes and other ribbon controls are left out, unlike Excel, which shows every
            ' control on the tab.
            If ribbonButton Is Nothing Then Continue For
            Dim text = If(String.IsNullOrWhiteSpace(ribbonButton.Label), ribbonButton.ScreenTip, ribbonButton.Label)
            Dim button As New Button() With {.Text = text, .Name = ribbonButton.Name, .Image = ribbonButton.Image, .Size = New Size(100, 64),
                                             .TextImageRelation = TextImageRelation.ImageAboveText}
            AddHandler button.Click, Sub()
                                         ribbonButton.PerformClick()
                                         ShowWorkbook()
                                     End Sub
            buttons.Add(button, ribbonButton)
            ribbonBar.Controls.Add(button)
        Next
    End Sub

    ''' <summary>Buttons' states, the sheet picker and the active sheet's cells.</summary>
    Public Sub ShowWorkbook()
        showing = True
        For Each pair In buttons
            ' Enabled states are copied only when the window refreshes, whereas Excel's ribbon
            ' shows a state change as soon as it is set.
            pair.Key.Enabled = pair.Value.Enabled
        Next
        pickerSheets.Clear()
        sheetPicker.Items.Clear()
        For Each book As Excel.Workbook In app.Workbooks
            For Each sheet As Excel.Worksheet In book.Worksheets
                If sheet.Visible <> Excel.XlSheetVisibility.xlSheetVisible Then Continue For
                pickerSheets.Add(sheet)
                sheetPicker.Items.Add(book.Name & " - " & sheet.Name)
            Next
        Next
        Dim active = TryCast(app.ActiveSheet, Excel.Worksheet)
        sheetPicker.SelectedIndex = pickerSheets.IndexOf(active)
        ShowSheet(active)
        showing = False
    End Sub

    Private Sub ShowSheet(sheet As Excel.Worksheet)
        grid.Rows.Clear()
        grid.Columns.Clear()
        If sheet Is Nothing Then Exit Sub
        Dim used = sheet.UsedRange
        ' Only the used area plus a margin is shown, at least 10 columns and 30 rows, unlike
        ' Excel's unbounded grid.
        Dim lastColumn = Math.Max(used.Column + used.Columns.Count + 1, 10)
        Dim lastRow = Math.Max(used.Row + used.Rows.Count + 4, 30)
        For c = 1 To lastColumn
            grid.Columns.Add(Excel.Range.ColumnLetters(c), Excel.Range.ColumnLetters(c))
            grid.Columns(c - 1).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        grid.Rows.Add(lastRow)
        For r = 1 To lastRow
            grid.Rows(r - 1).HeaderCell.Value = CStr(r)
            For c = 1 To lastColumn
                Dim cell = sheet.Cells(r, c)
                Dim view = grid.Rows(r - 1).Cells(c - 1)
                view.Value = cell.Text
                If CInt(cell.Interior.ColorIndex) <> Excel.XlColorIndex.xlColorIndexNone Then view.Style.BackColor = ColorTranslator.FromWin32(CInt(cell.Interior.Color))
                view.Style.ForeColor = ColorTranslator.FromWin32(CInt(cell.Font.Color))
            Next
        Next
    End Sub

    Private Sub SheetPicked(sender As Object, e As EventArgs)
        If showing OrElse sheetPicker.SelectedIndex < 0 Then Exit Sub
        pickerSheets(sheetPicker.SelectedIndex).Activate()
        ShowWorkbook()
    End Sub

    ''' <summary>A typed entry goes into the cell as Excel would take it (numbers and dates typed).</summary>
    Private Sub CellEdited(sender As Object, e As DataGridViewCellEventArgs)
        Dim sheet = TryCast(app.ActiveSheet, Excel.Worksheet)
        If sheet Is Nothing Then Exit Sub
        sheet.Cells(e.RowIndex + 1, e.ColumnIndex + 1).Value = CStr(grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        BeginInvoke(New MethodInvoker(AddressOf ShowWorkbook))
    End Sub

End Class
