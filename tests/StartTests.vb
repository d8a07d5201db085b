Imports Excel = Microsoft.Office.Interop.Excel

Public Class StartTests

    ''' <summary>
    ''' Opens the sample workbook and checks typed cell values on its first sheet, then checks the
    ''' ribbon controls the host window shows once the add-in starts.
    ''' </summary>
    <Fact>
    Public Sub Host_opens_the_workbook_and_shows_the_CATEGORY_buttons()
        Dim app = ExcelHost.Program.OpenWorkbooks(New String() {IO.Path.Combine(SampleFolder(), "sample.xlsx")})
        Dim sheet = DirectCast(app.ActiveSheet, Excel.Worksheet)
        Assert.Equal("Orders", sheet.Name)
        Assert.Equal("Quantity", sheet.Range("D1").Value)
        Assert.IsType(Of Double)(sheet.Range("D2").Value)
        Assert.IsType(Of Date)(sheet.Range("F2").Value)

        Dim addIn = ExcelHost.Program.StartAddIn(app)
        Using window As New ExcelHost.HostForm(app, addIn)
            ' Find with True searches nested containers, and the concatenation order sets the
            ' label order compared below.
            Dim labels = window.Controls.Find("DataRange_Btn", True).Concat(window.Controls.Find("Undo_Btn", True)).Select(Function(b) b.Text)
            Assert.Equal({"Data Range", "Undo"}, labels)
            Assert.Empty(window.Controls.Find("Button1", True))
            ' Single also fails the test unless exactly one Reapply_Btn exists.
            Assert.False(window.Controls.Find("Reapply_Btn", True).Single().Enabled)
        End Using
    End Sub

    Friend Shared Function SampleFolder() As String
        ' Climbs four directories from the output folder to reach the folder holding sample.xlsx.
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "ExcelHost")
    End Function

End Class
