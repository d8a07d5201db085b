Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class NewRule_Frm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts the form in the state of the rule at NewRuleRowNum of this sheet's block (0 is the Other
    ''' rule in row 1), as SaveRule wrote it, so that SaveEditRule writes it back unchanged unless the
    ''' user changes it. Selecting the kind shows its panel and fills its column lists.
    ''' </summary>
    Public Sub EditRule()
        On Error Resume Next
        If Globals.Ribbons.Ribbon1.SettingsSheet Is Nothing Then Exit Sub

        If NewRuleRowNum = 0 Then
            RulesList_Lvw.Items(5).Selected = True
            RT6Name_Txt.Text = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 5).Text
            RT6Desc_Rtx.Text = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, Globals.Ribbons.Ribbon1.CategorySheetIndex + 6).Text
            Exit Sub
        End If

        Select Case RuleCell(0)
            Case "RT1"
                RulesList_Lvw.Items(0).Selected = True
                RT1Name_Txt.Text = RuleCell(1)
                RT1Desc_Rtx.Text = RuleCell(2)
                RT1Column1_Cbx.SelectedIndex = RT1Column1_Cbx.FindStringExact(RuleCell(3))
                RT1Condition1_Cbx.SelectedItem = RuleCell(4)
                TickValues(RT1Value1_Lbx, RuleCell(5))
                If RuleCell(6) <> "" Then
                    RT1And_Rtn.Checked = (RuleCell(6) = "And")
                    RT1Or_Rbn.Checked = (RuleCell(6) <> "And")
                    RT1Column2_Cbx.SelectedIndex = If(RuleCell(7) = "", 0, RT1Column2_Cbx.FindStringExact(RuleCell(7)))
                    RT1Condition2_Cbx.SelectedItem = RuleCell(8)
                    TickValues(RT1Value2_Lbx, RuleCell(9))
                End If

            Case "RT2"
                RulesList_Lvw.Items(1).Selected = True
                RT2Name_Txt.Text = RuleCell(1)
                RT2Desc_Rtx.Text = RuleCell(2)
                ' The column is chosen before the colour type, so the colours are read from it.
                RT2Column_Cbx.SelectedIndex = RT2Column_Cbx.FindStringExact(RuleCell(3))
                RT2ColorType_Cbx.SelectedItem = RuleCell(4)
                RT2Condition_Cbx.SelectedItem = RuleCell(5)
                Dim Colours As New List(Of String)(RuleCell(6).Split(","c))
                For i = 0 To RT2ColorSelection_Lvw.Items.Count - 1
                    If Colours.Contains(ColorTranslator.ToWin32(RT2ColorSelection_Lvw.Items(i).BackColor).ToString()) Then
                        RT2ColorSelection_Lvw.Items(i).Checked = True
                    End If
                Next

            Case "RT3"
                RulesList_Lvw.Items(2).Selected = True
                RT3Name_Txt.Text = RuleCell(1)
                RT3Desc_Rtx.Text = RuleCell(2)
                RT3Column1_Cbx.SelectedIndex = RT3Column1_Cbx.FindStringExact(RuleCell(3))
                RT3Condition1_Cbx.SelectedItem = RuleCell(4)
                RT3Value1_Txt.Text = RuleCell(5)
                If RuleCell(6) <> "" Then
                    RT3And_Rbn.Checked = (RuleCell(6) = "And")
                    RT3Or_Rbn.Checked = (RuleCell(6) <> "And")
                    RT3Column2_Cbx.SelectedIndex = If(RuleCell(7) = "", 0, RT3Column2_Cbx.FindStringExact(RuleCell(7)))
                    RT3Condition2_Cbx.SelectedItem = RuleCell(8)
                    RT3Value2_Txt.Text = RuleCell(9)
                End If

            Case "RT4"
                RulesList_Lvw.Items(3).Selected = True
                RT4Name_Txt.Text = RuleCell(1)
                RT4Desc_Rtx.Text = RuleCell(2)
                RT4Column1_Cbx.SelectedIndex = RT4Column1_Cbx.FindStringExact(RuleCell(3))
                RT4Column2_Cbx.SelectedIndex = RT4Column2_Cbx.FindStringExact(RuleCell(4))
                If RuleCell(5) = "Condition" Then
                    RT4DirectComp_Rbn.Checked = True
                    RT4Condition1_Cbx.SelectedItem = RuleCell(6)
                Else
                    RT4OperationComp_Rbn.Checked = True
                    RT4Operator_Cbx.SelectedItem = RuleCell(6)
                    RT4Condition2_Cbx.SelectedItem = RuleCell(7)
                    RT4Value_Txt.Text = RuleCell(8)
                End If

            Case "RT5"
                RulesList_Lvw.Items(4).Selected = True
                RT5Name_Txt.Text = RuleCell(1)
                RT5Desc_Rtx.Text = RuleCell(2)
                RT5Column1_Cbx.SelectedIndex = RT5Column1_Cbx.FindStringExact(RuleCell(3))
                If RuleCell(4) = "can be found" Or RuleCell(4) = "cannot be found" Then
                    RT5Condition1_Cbx.SelectedItem = RuleCell(4)
                Else
                    ' The condition is set before the value, as changing it clears a value of
                    ' another type.
                    RT5Condition2_Cbx.SelectedItem = RuleCell(4)
                    If RuleCell(5) = "Column2" Then
                        RT5Column2_Rbt.Checked = True
                        RT5Column2_Cbx.SelectedIndex = RT5Column2_Cbx.FindStringExact(RuleCell(6))
                    ElseIf RuleCell(5) = "Value" Then
                        RT5Value_Rbt.Checked = True
                        RT5Value_Txt.Text = RuleCell(6)
                    End If
                End If

                ' The lookup range is found again from its book, its sheet's code name and its address.
                LookupRangeWB = Globals.ThisAddIn.Application.Workbooks(RuleCell(8))
                LookupRangeSheet = RuleCell(9)
                For Each Sht In LookupRangeWB.Worksheets
                    If Sht.CodeName = LookupRangeSheet Then LookupRange = Sht.Range(RuleCell(10))
                Next
                If LookupRange IsNot Nothing Then
                    If LookupRange.Parent.Parent.Name <> Globals.Ribbons.Ribbon1.ActvWorkbook.Name Then
                        RT5LookupRange_Txt.Text = "'[" & LookupRange.Parent.Parent.Name & "]" & LookupRange.Parent.Name & "'!" & LookupRange.Address
                    Else
                        RT5LookupRange_Txt.Text = LookupRange.Parent.Name & "!" & LookupRange.Address
                    End If
                    LookupCol1_Lbl.Text = LookupRange.Cells(1, 1).Value
                    If RT5Condition1_Cbx.SelectedIndex = 0 Then
                        LookupCol2_Lbl.Text = LookupRange.Cells(1, LookupRange.Columns.Count).Value
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The stored text at an offset from CategorySheetIndex in the edited rule's row; "" for an
    ''' empty cell, so that an empty list splits into no value.
    ''' </summary>
    Private Function RuleCell(ByVal Offset As Integer) As String
        On Error Resume Next
        RuleCell = ""
        RuleCell = If(CStr(Globals.Ribbons.Ribbon1.SettingsSheet.Cells(NewRuleRowNum, Globals.Ribbons.Ribbon1.CategorySheetIndex + Offset).Value), "")
    End Function

    ''' <summary>
    ''' Ticks the listed values that the comma-joined stored text holds ("blank" included).
    ''' </summary>
    Private Sub TickValues(ByVal ValuesList As CheckedListBox, ByVal Stored As String)
        On Error Resume Next
        Dim Values As New List(Of String)(Stored.Split(","c))
        For i = 0 To ValuesList.Items.Count - 1
            If Values.Contains(ValuesList.GetItemText(ValuesList.Items(i))) Then ValuesList.SetItemChecked(i, True)
        Next
    End Sub

End Class
