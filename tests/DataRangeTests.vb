Imports Excel = Microsoft.Office.Interop.Excel

Public Class DataRangeTests

    ''' <summary>
    ''' A header row and two data rows, so A1:C3 covers every labelled column.
    ''' </summary>
    Private Shared ReadOnly Labelled As Object()() = {
        New Object() {"Name", "Kind", "Amount"},
        New Object() {"a", "x", 1},
        New Object() {"b", "y", 2}}

    <Fact>
    Public Sub Data_Range_writes_the_settings_block_and_opens_the_Rules_Manager()
        Dim s As New Session(Labelled)
        Dim managerShown = False
        ' The answers are taken in order: the input box gets A1:C3, then the Rules Manager, once
        ' shown, is marked and closed; a Pending of 0 shows that both were used before Click
        ' returned.
        Using d As New Dialogs(Dialogs.Address("A1:C3"),
                               Dialogs.OnForm(Of CATEGORY.RulesManager_Frm)(Sub(f)
                                                                               managerShown = True
                                                                               f.Close()
                                                                           End Sub))
            s.Click("DataRange_Btn")
            Assert.Equal(0, d.Pending)
        End Using
        Assert.True(managerShown)
        ' The accepted range is written to a hidden settings sheet, with the sheet name in A1 and
        ' the absolute address in B1.
        Assert.Equal(Excel.XlSheetVisibility.xlSheetHidden, s.Settings.Visible)
        Assert.Equal("Sheet1", s.Settings.Range("A1").Value)
        Assert.Equal("$A$1:$C$3", s.Settings.Range("B1").Value)
        Assert.Equal("Sheet1", s.Sheet.Name)
    End Sub

    <Fact>
    Public Sub Data_Range_with_an_unlabelled_column_is_refused()
        ' Nothing in B1 leaves the middle column unlabelled, so A1:C2 is refused with a message
        ' box, and the second answer presses OK on it.
        Dim s As New Session(New Object() {"Name", Nothing, "Amount"}, New Object() {"a", "x", 1})
        Using d As New Dialogs(Dialogs.Address("A1:C2"), Dialogs.Press("OK"))
            s.Click("DataRange_Btn")
            Assert.Equal({"Data Range should be organized and have labeled columns. Please check the data and try again!"}, d.Messages)
        End Using
        ' Still one worksheet: the refused range added no settings sheet.
        Assert.Equal(1, s.App.ActiveWorkbook.Worksheets.Count)

        ' With A1:A2 saved, a refused range is not what the Rules Manager shows and saves next.
        s.ChooseDataRange("A1:A2", Sub(f) f.Close())
        Using d As New Dialogs(Dialogs.Address("A1:C2"), Dialogs.Press("OK"))
            s.Click("DataRange_Btn")
        End Using
        ' The Rules Manager's range box is read before the form closes, to compare it with the
        ' saved B1.
        Dim shown As String = Nothing
        s.Manage(Sub(f)
                     shown = Dialogs.Find(Of TextBox)(f, "DataRange_Txt").Text
                     f.Close()
                 End Sub)
        Assert.Equal({"$A$1:$A$2", "$A$1:$A$2"}, {shown, s.Settings.Range("B1").Value})
    End Sub

End Class
