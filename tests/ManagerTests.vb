Public Class ManagerTests

    Private Shared ReadOnly Data As Object()() = {
        New Object() {"Name", "Kind", "Amount"},
        New Object() {"a", "x", 1},
        New Object() {"b", "y", 2},
        New Object() {"c", "x", 3}}

    <Fact>
    Public Sub Apply_inserts_the_category_column_where_chosen()
        Dim cases = {
            New With {.Choice = 0, .Headers = "Group,Name,Kind,Amount", .Block = "Sheet1|$B$1:$D$4|Group|$A$1:$A$4"},
            New With {.Choice = 1, .Headers = "Name,Kind,Amount,Group", .Block = "Sheet1|$A$1:$C$4|Group|$D$1:$D$4"},
            New With {.Choice = 2, .Headers = "Name,Group,Kind,Amount", .Block = "Sheet1|$A$1:$D$4|Group|$B$1:$B$4"},
            New With {.Choice = 3, .Headers = "Name,Kind,Group,Amount", .Block = "Sheet1|$A$1:$D$4|Group|$C$1:$C$4"}}
        For Each c In cases
            Dim s As New Session(Data)
            s.AddCategoryColumn("A1:C4", "Group", c.Choice, 1)
            Assert.Equal(c.Headers, String.Join(",", {"A1", "B1", "C1", "D1"}.Select(Function(a) s.Sheet.Range(a).Text)))
            Assert.Equal(c.Block, String.Join("|", s.Block()))
            Assert.True(s.Button("Reapply_Btn").Enabled)
        Next
    End Sub

    <Fact>
    Public Sub Apply_with_an_empty_name_gives_its_message_and_inserts_nothing()
        Dim s As New Session(Data)
        Using d As New Dialogs(Dialogs.Press("OK"))
            s.ChooseDataRange("A1:C4", Sub(f)
                                           Dialogs.Find(Of TextBox)(f, "CategoryName_Txt").Text = ""
                                           Dialogs.Click(f, "Apply_Btn")
                                           f.Close()
                                       End Sub)
            Assert.Equal({"Please Enter Category Column header!"}, d.Messages)
        End Using
        Assert.Equal("Name", s.Sheet.Range("A1").Value)
        Assert.Null(s.Settings.Range("D1").Value)
    End Sub

End Class
