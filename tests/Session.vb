Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' A workbook built in the stand-in, with the add-in started on it as the host starts it, and the
''' ribbon's buttons clicked by name as a user clicks them.
''' </summary>
Partial Friend Class Session
    Public ReadOnly App As Excel.Application
    Public ReadOnly AddIn As CATEGORY.ThisAddIn
    Public ReadOnly Ribbon As CATEGORY.Ribbon1

    ''' <summary>A new workbook whose first sheet holds the rows from A1, with the add-in started.</summary>
    Public Sub New(ParamArray rows As Object()())
        App = ExcelHost.Program.OpenWorkbooks(New String() {})
        Fill(Sheet, rows)
        AddIn = ExcelHost.Program.StartAddIn(App)
        Ribbon = DirectCast(AddIn.Ribbons(0), CATEGORY.Ribbon1)
    End Sub

    Public ReadOnly Property Sheet As Excel.Worksheet
        Get
            Return DirectCast(App.ActiveSheet, Excel.Worksheet)
        End Get
    End Property

    Public ReadOnly Property Settings As Excel.Worksheet
        Get
            Return App.ActiveWorkbook.Worksheets("Category settings-do not delete")
        End Get
    End Property

    Public Shared Sub Fill(sheet As Excel.Worksheet, rows As Object()())
        For r = 0 To rows.Length - 1
            For c = 0 To rows(r).Length - 1
                sheet.Cells(r + 1, c + 1).Value = rows(r)(c)
            Next
        Next
    End Sub

    Public Function Button(name As String) As RibbonButton
        For Each ribbonTab In Ribbon.Tabs
            For Each group In ribbonTab.Groups
                For Each item In group.Items.Concat(group.Items.OfType(Of RibbonButtonGroup)().SelectMany(Function(g) g.Items))
                    If item.Name = name Then Return DirectCast(item, RibbonButton)
                Next
            Next
        Next
        Throw New ArgumentException("No ribbon button " & name)
    End Function

    Public Sub Click(name As String)
        Button(name).PerformClick()
    End Sub

    ''' <summary>The texts of a column from row 1 down to the last row given.</summary>
    Public Function Column(letter As String, lastRow As Integer) As String()
        Return Enumerable.Range(1, lastRow).Select(Function(r) Sheet.Range(letter & r).Text).ToArray()
    End Function
End Class

Partial Friend Class Session
    ''' <summary>Data Range on the ribbon, answered with the address; the Rules Manager it opens gets act.</summary>
    Public Sub ChooseDataRange(address As String, act As Action(Of CATEGORY.RulesManager_Frm))
        Using d As New Dialogs(Dialogs.Address(address), Dialogs.OnForm(act))
            Click("DataRange_Btn")
        End Using
    End Sub

    ''' <summary>A data range and a category column named name inserted at option (0 beginning .. 3 after column).</summary>
    Public Sub AddCategoryColumn(address As String, name As String, Optional insertOption As Integer = 1, Optional column As Integer = 0)
        ChooseDataRange(address, Sub(f)
                                     Dialogs.Find(Of TextBox)(f, "CategoryName_Txt").Text = name
                                     Dialogs.Find(Of ComboBox)(f, "CategoryInsertOptions_Cbx").SelectedIndex = insertOption
                                     If insertOption > 1 Then Dialogs.Find(Of ComboBox)(f, "ColumnsList_Cbx").SelectedIndex = column
                                     Dialogs.Click(f, "Apply_Btn")
                                     Dialogs.Click(f, "Cancel_Btn")
                                 End Sub)
    End Sub

    ''' <summary>The ribbon's Manage Rules; the Rules Manager gets act.</summary>
    Public Sub Manage(act As Action(Of CATEGORY.RulesManager_Frm), ParamArray more As Dialogs.Answer())
        Using d As New Dialogs({Dialogs.OnForm(act)}.Concat(more).ToArray())
            Click("ManageRules_Btn")
        End Using
    End Sub

    ''' <summary>The block's row-1 cells +0 .. +3 (code name, data range, column name, column range).</summary>
    Public Function Block() As Object()
        Return Enumerable.Range(1, 4).Select(Function(c) Settings.Cells(1, c).Value).ToArray()
    End Function
End Class

Partial Friend Class Session
    ''' <summary>Writes a rule row of this sheet's block as SaveRule does (text format, fields from +0).</summary>
    Public Sub Rule(row As Integer, ParamArray fields As Object())
        Settings.Rows(row).NumberFormat = "@"
        For i = 0 To 10
            Settings.Cells(row, 1 + i).Value = If(i < fields.Length, fields(i), Nothing)
        Next
    End Sub

    ''' <summary>Writes the Other rule in row 1 (+4 .. +6).</summary>
    Public Sub OtherRule(name As String)
        Settings.Cells(1, 5).Value = "RT6"
        Settings.Cells(1, 6).Value = name
    End Sub
End Class
