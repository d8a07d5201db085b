Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' A workbook built in the stand-in, with the add-in started on it as the host starts it, and the
''' ribbon's buttons clicked by name as a user clicks them.
''' </summary>
Friend Class Session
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
