' Filters keystrokes and keeps value boxes consistent with the chosen condition for the rule
' sections on this form. Each KeyPress handler decides acceptance by setting e.Handled, so a key
' is typed only if e.Handled ends False. The RT3 and RT5 value boxes are filtered only when their
' condition combo is at index 2 to 5, which means a signed decimal number. RT5 also treats indices
' 6 to 9 as a date. The SelectedIndexChanged handlers use the same index ranges to clear text that
' no longer parses. The two RT5 condition combos also enable, disable and reset each other's
' dependent controls.
Partial Public Class NewRule_Frm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Always limits RT4Value_Txt to a signed decimal: digits, at most one ".", at most one "-"
    ''' typed at the caret's start position, plus Backspace, Enter and Escape.
    ''' </summary>
    Private Sub RT4Value_Txt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles RT4Value_Txt.KeyPress
        ' A runtime error skips only the failing statement, so e.Handled keeps whatever it was
        ' last set to.
        On Error Resume Next
        Dim TmpTbx As TextBox = CType(sender, TextBox)

        If Char.IsDigit(e.KeyChar) = False Then
            ' Every non-digit starts out refused, including Backspace, Enter and Escape; the
            ' branches below re-accept only "." and "-", and the control keys are re-accepted
            ' further down.
            e.Handled = True
            If e.KeyChar = "." Then
                ' The check covers the whole text, so with "1.5" a second "." is refused wherever
                ' the caret is.
                If TmpTbx.Text.Contains(".") Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            ElseIf e.KeyChar = "-" Then
                If TmpTbx.Text.Contains("-") Then
                    e.Handled = True
                Else
                    ' A minus is accepted only at position 0; with "12" and the caret after "1",
                    ' "-" is refused.
                    If TmpTbx.SelectionStart = 0 Then
                        e.Handled = False
                    Else
                        e.Handled = True
                    End If
                End If
            ElseIf Not e.KeyChar = Chr(Keys.Back) And Not e.KeyChar = Chr(Keys.Enter) And Not e.KeyChar = Chr(Keys.Escape) Then
                ' Any other key (letters, spaces, symbols) stays refused.
                e.Handled = True
            End If
        End If

        ' Blocks repeated leading zeros. With the caret after the first character, "0" is refused
        ' when the whole text reads as zero, so "0" cannot become "00"; a lone "-" reads as no
        ' number, so "-0" can be typed. After "-0" a further "0" is refused too.
        If e.KeyChar = "0" Then
            ' A zero at the very start is always allowed here, so "5" can become "05".
            If TmpTbx.SelectionStart = 0 Then
                e.Handled = False
            Else
                If TmpTbx.SelectionStart = 1 Then
                    If IsNumeric(TmpTbx.Text) AndAlso CDbl(TmpTbx.Text) = 0 Then
                        e.Handled = True
                    End If
                ElseIf TmpTbx.SelectionStart = 2 Then
                    If Mid$(TmpTbx.Text, 1, 2) = "-0" Then
                        e.Handled = True
                    End If
                End If
            End If
        End If

        ' Needed because the block above set Handled to True for these keys as well; without this,
        ' Backspace and Escape could not be typed.
        If e.KeyChar = Chr(Keys.Back) Or e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = False
        End If

        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = False
        End If

        ' Keeps the minus first: with "-5" and the caret at 0, every key is refused, so "3-5"
        ' cannot be formed.
        If TmpTbx.Text.Contains("-") Then
            If TmpTbx.SelectionStart = 0 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub RT5Condition2_Cbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RT5Condition2_Cbx.SelectedIndexChanged
        On Error Resume Next

        ' Clearing this box from RT5Condition1's handler sets SelectedItem to Nothing, so this
        ' check stops that clear from pushing RT5Condition1 back to 0.
        If Not RT5Condition2_Cbx.SelectedItem Is Nothing Then
            ' RT5Condition1 is normally already 0 while this box is enabled, so this usually
            ' raises no further event.
            RT5Condition1_Cbx.SelectedIndex = 0
        End If

        ' Indices 2 to 5 expect a number; non-numeric leftover text such as "abc" is cleared.
        If RT5Condition2_Cbx.SelectedIndex > 1 And RT5Condition2_Cbx.SelectedIndex < 6 Then
            If Not IsNumeric(RT5Value_Txt.Text) Then
                RT5Value_Txt.Text = ""
            End If
        End If

        ' Indices 6 to 9 expect a date; text that is not a date is cleared, while a number like
        ' "12" is kept only if IsDate accepts it.
        If RT5Condition2_Cbx.SelectedIndex > 5 And RT5Condition2_Cbx.SelectedIndex < 10 Then
            If Not IsDate(RT5Value_Txt.Text) Then
                RT5Value_Txt.Text = ""
            End If
        End If
    End Sub

    Private Sub RT5LookupRange_Txt_TextChanged(sender As Object, e As EventArgs) Handles RT5LookupRange_Txt.TextChanged

    End Sub

    Private Sub RT5Condition1_Cbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RT5Condition1_Cbx.SelectedIndexChanged
        On Error Resume Next

        ' Any choice past index 1 switches the second condition off: its combo, column and value
        ' controls are cleared and disabled, and the second lookup label is blanked.
        If RT5Condition1_Cbx.SelectedIndex > 1 Then
            RT5Condition2_Cbx.SelectedItem = Nothing
            RT5Condition2_Cbx.Enabled = False
            RT5Column2_Rbt.Checked = False
            RT5Column2_Rbt.Enabled = False
            RT5Column2_Cbx.SelectedIndex = -1
            RT5Column2_Cbx.Enabled = False
            RT5Value_Rbt.Checked = False
            RT5Value_Rbt.Enabled = False
            RT5Value_Txt.Text = ""
            RT5Value_Txt.Enabled = False
            LookupCol2_Lbl.Text = ""
        Else
            ' Index 1 is not kept. Setting index 0 raises this handler again, which runs the
            ' index-0 branch before the lines below repeat part of it.
            If RT5Condition1_Cbx.SelectedIndex = 1 Then
                RT5Condition1_Cbx.SelectedIndex = 0
                RT5Condition2_Cbx.SelectedIndex = 0
                RT5Condition2_Cbx.Enabled = True
            Else
                ' Index 0 or no selection re-enables the second condition with the column option
                ' checked; setting RT5Condition2 to 0 raises its handler, which finds
                ' RT5Condition1 already at 0.
                RT5Condition2_Cbx.SelectedIndex = 0
                RT5Condition2_Cbx.Enabled = True
                RT5Column2_Rbt.Checked = True
                RT5Column2_Rbt.Enabled = True
                RT5Column2_Cbx.Enabled = True
                RT5Value_Rbt.Enabled = True
                ' The labels are filled only when LookupRange exists and has a non-empty address;
                ' they show the first-row values of its first and last columns.
                If Not LookupRange Is Nothing Then
                    If Not LookupRange.Address = "" Then
                        LookupCol1_Lbl.Text = LookupRange.Cells(1, 1).value
                        LookupCol2_Lbl.Text = LookupRange.Cells(1, LookupRange.Columns.Count).value
                    End If


                End If
            End If
        End If
    End Sub

    Private Sub RT5LookupRange_Txt_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles RT5LookupRange_Txt.MouseDoubleClick
        On Error Resume Next
        ' Double-clicking the range box runs the same action as clicking RT5LookupRange_Btn.
        RT5LookupRange_Btn.PerformClick()
    End Sub

    Private Sub RT5LookupRange_Txt_KeyDown(sender As Object, e As KeyEventArgs) Handles RT5LookupRange_Txt.KeyDown
        On Error Resume Next
        ' Enter in the range box also triggers that button; other keys are left to the text box.
        If e.KeyCode = Keys.Enter Then
            RT5LookupRange_Btn.PerformClick()
        End If
    End Sub

    Private Sub RT3Value1_Txt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles RT3Value1_Txt.KeyPress
        On Error Resume Next
        ' The numeric filter applies only while RT3Condition1 is at index 2 to 5; under any other
        ' condition every key is accepted unchanged.
        If RT3Condition1_Cbx.SelectedIndex > 1 And RT3Condition1_Cbx.SelectedIndex < 6 Then
            Dim TmpTbx As TextBox = CType(sender, TextBox)

            If Char.IsDigit(e.KeyChar) = False Then
                e.Handled = True
                If e.KeyChar = "." Then
                    If TmpTbx.Text.Contains(".") Then
                        e.Handled = True
                    Else
                        e.Handled = False
                    End If
                ElseIf e.KeyChar = "-" Then
                    If TmpTbx.Text.Contains("-") Then
                        e.Handled = True
                    Else
                        If TmpTbx.SelectionStart = 0 Then
                            e.Handled = False
                        Else
                            e.Handled = True
                        End If
                    End If
                ElseIf Not e.KeyChar = Chr(Keys.Back) And Not e.KeyChar = Chr(Keys.Enter) And Not e.KeyChar = Chr(Keys.Escape) Then
                    e.Handled = True
                End If
            End If

            ' With "0" and the caret at 1, CDbl gives 0 and a second "0" is refused; with "5" the
            ' result is 5, so "50" is allowed. With "-0" and the caret at 2, a further "0" is
            ' refused.
            If e.KeyChar = "0" Then
                If TmpTbx.SelectionStart = 0 Then
                    e.Handled = False
                Else
                    If TmpTbx.SelectionStart = 1 Then
                        If CDbl(TmpTbx.Text) = 0 Then
                            e.Handled = True
                        End If
                    ElseIf TmpTbx.SelectionStart = 2 Then
                        If Mid$(TmpTbx.Text, 1, 2) = "-0" Then
                            e.Handled = True
                        End If
                    End If
                End If
            End If

            ' Re-accepts these keys because the non-digit branch refused them.
            If e.KeyChar = Chr(Keys.Back) Or e.KeyChar = Chr(Keys.Escape) Then
                e.Handled = False
            End If

            If e.KeyChar = Chr(Keys.Enter) Then
                e.Handled = False
            End If

            ' Any key before an existing leading minus is refused so the sign stays first.
            If TmpTbx.Text.Contains("-") Then
                If TmpTbx.SelectionStart = 0 Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub RT3Value2_Txt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles RT3Value2_Txt.KeyPress
        On Error Resume Next
        ' Same number filter as RT3Value1_Txt, switched by RT3Condition2 instead.
        If RT3Condition2_Cbx.SelectedIndex > 1 And RT3Condition2_Cbx.SelectedIndex < 6 Then
            Dim TmpTbx As TextBox = CType(sender, TextBox)

            If Char.IsDigit(e.KeyChar) = False Then
                e.Handled = True
                If e.KeyChar = "." Then
                    If TmpTbx.Text.Contains(".") Then
                        e.Handled = True
                    Else
                        e.Handled = False
                    End If
                ElseIf e.KeyChar = "-" Then
                    If TmpTbx.Text.Contains("-") Then
                        e.Handled = True
                    Else
                        If TmpTbx.SelectionStart = 0 Then
                            e.Handled = False
                        Else
                            e.Handled = True
                        End If
                    End If
                ElseIf Not e.KeyChar = Chr(Keys.Back) And Not e.KeyChar = Chr(Keys.Enter) And Not e.KeyChar = Chr(Keys.Escape) Then
                    e.Handled = True
                End If
            End If

            If e.KeyChar = "0" Then
                If TmpTbx.SelectionStart = 0 Then
                    e.Handled = False
                Else
                    If TmpTbx.SelectionStart = 1 Then
                        If CDbl(TmpTbx.Text) = 0 Then
                            e.Handled = True
                        End If
                    ElseIf TmpTbx.SelectionStart = 2 Then
                        If Mid$(TmpTbx.Text, 1, 2) = "-0" Then
                            e.Handled = True
                        End If
                    End If
                End If
            End If

            If e.KeyChar = Chr(Keys.Back) Or e.KeyChar = Chr(Keys.Escape) Then
                e.Handled = False
            End If

            If e.KeyChar = Chr(Keys.Enter) Then
                e.Handled = False
            End If

            If TmpTbx.Text.Contains("-") Then
                If TmpTbx.SelectionStart = 0 Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub RT5Value_Txt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles RT5Value_Txt.KeyPress
        On Error Resume Next
        ' The filter depends on RT5Condition2: indices 2 to 5 use the number rules, 6 to 9 the
        ' date rules, and any other index accepts every key.
        Dim TmpTbx As TextBox = CType(sender, TextBox)

        If RT5Condition2_Cbx.SelectedIndex > 1 And RT5Condition2_Cbx.SelectedIndex < 6 Then
            If Char.IsDigit(e.KeyChar) = False Then
                e.Handled = True
                If e.KeyChar = "." Then
                    If TmpTbx.Text.Contains(".") Then
                        e.Handled = True
                    Else
                        e.Handled = False
                    End If
                ElseIf e.KeyChar = "-" Then
                    If TmpTbx.Text.Contains("-") Then
                        e.Handled = True
                    Else
                        If TmpTbx.SelectionStart = 0 Then
                            e.Handled = False
                        Else
                            e.Handled = True
                        End If
                    End If
                ElseIf Not e.KeyChar = Chr(Keys.Back) And Not e.KeyChar = Chr(Keys.Enter) And Not e.KeyChar = Chr(Keys.Escape) Then
                    e.Handled = True
                End If
            End If

            ' Same leading-zero limits as the other number boxes: "00" and "-00" cannot be
            ' started.
            If e.KeyChar = "0" Then
                If TmpTbx.SelectionStart = 0 Then
                    e.Handled = False
                Else
                    If TmpTbx.SelectionStart = 1 Then
                        If CDbl(TmpTbx.Text) = 0 Then
                            e.Handled = True
                        End If
                    ElseIf TmpTbx.SelectionStart = 2 Then
                        If Mid$(TmpTbx.Text, 1, 2) = "-0" Then
                            e.Handled = True
                        End If
                    End If
                End If
            End If

            If e.KeyChar = Chr(Keys.Back) Or e.KeyChar = Chr(Keys.Escape) Then
                e.Handled = False
            End If

            If e.KeyChar = Chr(Keys.Enter) Then
                e.Handled = False
            End If

            If TmpTbx.Text.Contains("-") Then
                If TmpTbx.SelectionStart = 0 Then
                    e.Handled = True
                End If
            End If
        End If

        ' Date mode: digits plus "/" and "-" as separators, anywhere except position 0, with no
        ' limit on how many; so "1/2/2020" can be typed, while "/1" cannot.
        If RT5Condition2_Cbx.SelectedIndex > 5 And RT5Condition2_Cbx.SelectedIndex < 10 Then
            If Char.IsDigit(e.KeyChar) = False Then
                e.Handled = True
                If e.KeyChar = "/" Or e.KeyChar = "-" Then
                    If TmpTbx.SelectionStart = 0 Then
                        e.Handled = True
                    Else
                        e.Handled = False
                    End If
                ElseIf Not e.KeyChar = Chr(Keys.Back) And Not e.KeyChar = Chr(Keys.Enter) And Not e.KeyChar = Chr(Keys.Escape) Then
                    e.Handled = True
                End If
            End If

            ' Only the caret-1 case is checked here: with "0" typed first, a second "0" is
            ' refused.
            If e.KeyChar = "0" Then
                If TmpTbx.SelectionStart = 0 Then
                    e.Handled = False
                Else
                    If TmpTbx.SelectionStart = 1 Then
                        If CDbl(TmpTbx.Text) = 0 Then
                            e.Handled = True
                        End If
                    End If
                End If
            End If

            ' Needed again because every non-digit was set to refused above. There is no
            ' leading-minus guard in this mode, since "-" is a separator here.
            If e.KeyChar = Chr(Keys.Back) Or e.KeyChar = Chr(Keys.Escape) Then
                e.Handled = False
            End If

            If e.KeyChar = Chr(Keys.Enter) Then
                e.Handled = False
            End If
        End If


    End Sub

    Private Sub RT3Condition1_Cbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RT3Condition1_Cbx.SelectedIndexChanged
        On Error Resume Next
        ' Switching RT3Condition1 to a number condition (index 2 to 5) clears RT3Value1_Txt unless
        ' it already parses as a number, matching its KeyPress filter.
        If RT3Condition1_Cbx.SelectedIndex > 1 And RT3Condition1_Cbx.SelectedIndex < 6 Then
            If Not IsNumeric(RT3Value1_Txt.Text) Then
                RT3Value1_Txt.Text = ""
            End If
        End If
    End Sub

    Private Sub RT3Condition2_Cbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RT3Condition2_Cbx.SelectedIndexChanged
        On Error Resume Next
        ' Same rule for the second RT3 condition and RT3Value2_Txt.
        If RT3Condition2_Cbx.SelectedIndex > 1 And RT3Condition2_Cbx.SelectedIndex < 6 Then
            If Not IsNumeric(RT3Value2_Txt.Text) Then
                RT3Value2_Txt.Text = ""
            End If
        End If
    End Sub

End Class
