' Drives the rule-type panels of the new-rule form: picking an entry in the rule list shows one of
' six panels, clears it with its ClearRTn routine, and fills its combo boxes from the header row
' of Globals.Ribbons.Ribbon1.DataRange, leaving out the column at CatColumnPos. Choosing a column
' then fills a value list, or for the second rule type a colour list, from the data rows below the
' header. Duplicates are removed, and a "blank" or "No Fill" entry is appended when cells without
' a value or colour were seen. Because the category column is skipped, combo indexes are mapped
' back to sheet column numbers before any cell is read. Nearly every routine runs under On Error
' Resume Next, so a failing statement is passed over and the next one runs; closing the form
' returns to a rules manager, and helpers turn Excel colour longs into "R,G,B" text and test
' ranges.
Imports Microsoft.Office.Interop.Excel

Partial Public Class NewRule_Frm
    Inherits System.Windows.Forms.Form

    Private Sub RulesList_Lvw_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RulesList_Lvw.SelectedIndexChanged
        On Error Resume Next
        ' Each rule type is a fixed position in RulesList_Lvw: item 0 shows RT1_Pnl, item 1
        ' RT2_Pnl and so on up to item 5 and RT6_Pnl, and every branch hides the other five panels
        ' so only one is visible.
        If RulesList_Lvw.Items(0).Selected Then
            RT1_Pnl.Visible = True
            RT2_Pnl.Visible = False
            RT3_Pnl.Visible = False
            RT4_Pnl.Visible = False
            RT5_Pnl.Visible = False
            RT6_Pnl.Visible = False

            ' Clearing must come before populating, because the Populate routines only append to
            ' the combo boxes; without it, reselecting the same rule type would list every header
            ' twice.
            ClearRT1()
            PopulateRT1Columns1()
            PopulateRT1Columns2()

            'setup combos
            RT1Condition1_Cbx.SelectedIndex = 0
            RT1Condition2_Cbx.SelectedIndex = 0

            'enable controls
            RT1Value1_Txt.Enabled = True

        ElseIf RulesList_Lvw.Items(1).Selected Then
            RT1_Pnl.Visible = False
            RT2_Pnl.Visible = True
            RT3_Pnl.Visible = False
            RT4_Pnl.Visible = False
            RT5_Pnl.Visible = False
            RT6_Pnl.Visible = False

            ClearRT2()
            'disable controls
            RT2Value_Txt.Enabled = False

            PopulateRT2Columns()

        ElseIf RulesList_Lvw.Items(2).Selected Then
            RT1_Pnl.Visible = False
            RT2_Pnl.Visible = False
            RT3_Pnl.Visible = True
            RT4_Pnl.Visible = False
            RT5_Pnl.Visible = False
            RT6_Pnl.Visible = False

            ClearRT3()
            'disable controls
            RT2Value_Txt.Enabled = False

            PopulateRT3Columns1()
            PopulateRT3Columns2()

        ElseIf RulesList_Lvw.Items(3).Selected Then
            RT1_Pnl.Visible = False
            RT2_Pnl.Visible = False
            RT3_Pnl.Visible = False
            RT4_Pnl.Visible = True
            RT5_Pnl.Visible = False
            RT6_Pnl.Visible = False

            ClearRT4()

            PopulateRT4Columns()

        ElseIf RulesList_Lvw.Items(4).Selected Then
            RT1_Pnl.Visible = False
            RT2_Pnl.Visible = False
            RT3_Pnl.Visible = False
            RT4_Pnl.Visible = False
            RT5_Pnl.Visible = True
            RT6_Pnl.Visible = False

            ClearRT5()

            PopulateRT5Columns()
            ' The condition combos are set to their first entry after ClearRT5 has reset them.
            RT5Condition1_Cbx.SelectedIndex = 0
            RT5Condition2_Cbx.SelectedIndex = 0

        ElseIf RulesList_Lvw.Items(5).Selected Then
            RT1_Pnl.Visible = False
            RT2_Pnl.Visible = False
            RT3_Pnl.Visible = False
            RT4_Pnl.Visible = False
            RT5_Pnl.Visible = False
            RT6_Pnl.Visible = True

            ClearRT6()
        End If

    End Sub

    ''' <summary>
    ''' Each column pick rebuilds the matching value list from the sheet.
    ''' </summary>
    Private Sub RT1Column1_Cbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RT1Column1_Cbx.SelectedIndexChanged
        On Error Resume Next
        PopulateRT1Values1()

    End Sub

    Private Sub RT1Column2_Cbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RT1Column2_Cbx.SelectedIndexChanged
        On Error Resume Next
        PopulateRT1Values2()

    End Sub

    Private Sub PopulateRT1Columns1()
        On Error Resume Next
        ' When no data range is loaded the combo is left empty.
        If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing Then
            'populate columns for column combo boxes

            'combo box one
            For col = 1 To Globals.Ribbons.Ribbon1.DataRange.Columns.Count
                ' Row 1 of the data range supplies the headers. The category column is left out,
                ' so from CatColumnPos on each combo index is one less than its sheet column: with
                ' headers A, B, C and the category at 3, the list is A, B, D, and D sits at index
                ' 2 although it is column 4.
                If Not col = CatColumnPos Then RT1Column1_Cbx.Items.Add(Globals.Ribbons.Ribbon1.DataRange.Cells(1, col).value)
            Next col
        End If

    End Sub

    Private Sub PopulateRT1Columns2()
        On Error Resume Next
        If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing Then

            'combo box two
            RT1Column2_Cbx.Items.Add("")
            For col = 1 To Globals.Ribbons.Ribbon1.DataRange.Columns.Count
                If Not col = CatColumnPos Then RT1Column2_Cbx.Items.Add(Globals.Ribbons.Ribbon1.DataRange.Cells(1, col).value)
            Next col
        End If

    End Sub

    Private Sub PopulateRT2Columns()
        On Error Resume Next
        If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing Then
            For col = 1 To Globals.Ribbons.Ribbon1.DataRange.Columns.Count
                If Not col = CatColumnPos Then RT2Column_Cbx.Items.Add(Globals.Ribbons.Ribbon1.DataRange.Cells(1, col).value)
            Next col
        End If
    End Sub

    Private Sub PopulateRT3Columns1()
        On Error Resume Next
        If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing Then
            For col = 1 To Globals.Ribbons.Ribbon1.DataRange.Columns.Count
                If Not col = CatColumnPos Then RT3Column1_Cbx.Items.Add(Globals.Ribbons.Ribbon1.DataRange.Cells(1, col).value)
            Next col
        End If
    End Sub

    Private Sub PopulateRT3Columns2()
        On Error Resume Next
        If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing Then
            ' Same leading empty entry as the second RT1 combo.
            RT3Column2_Cbx.Items.Add("")
            For col = 1 To Globals.Ribbons.Ribbon1.DataRange.Columns.Count
                If Not col = CatColumnPos Then RT3Column2_Cbx.Items.Add(Globals.Ribbons.Ribbon1.DataRange.Cells(1, col).value)
            Next col
        End If
    End Sub

    Private Sub PopulateRT4Columns()
        On Error Resume Next
        If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing Then
            For col = 1 To Globals.Ribbons.Ribbon1.DataRange.Columns.Count
                If Not col = CatColumnPos Then
                    ' Both combos of this rule type get the same header list.
                    RT4Column1_Cbx.Items.Add(Globals.Ribbons.Ribbon1.DataRange.Cells(1, col).value)
                    RT4Column2_Cbx.Items.Add(Globals.Ribbons.Ribbon1.DataRange.Cells(1, col).value)
                End If
            Next col
        End If
    End Sub

    Private Sub PopulateRT5Columns()
        On Error Resume Next
        If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing Then


            For col = 1 To Globals.Ribbons.Ribbon1.DataRange.Columns.Count
                If Not col = CatColumnPos Then
                    RT5Column1_Cbx.Items.Add(Globals.Ribbons.Ribbon1.DataRange.Cells(1, col).value)
                    RT5Column2_Cbx.Items.Add(Globals.Ribbons.Ribbon1.DataRange.Cells(1, col).value)
                End If
            Next col
        End If
    End Sub

    ''' <summary>
    ''' Fills RT1Value1_Lbx with the distinct values of the column chosen in RT1Column1_Cbx.
    ''' </summary>
    Private Sub PopulateRT1Values1()
        On Error Resume Next
        Dim blnAddBlank As Boolean = False

        ' Maps the combo index back to a sheet column. With no category column (CatColumnPos 0)
        ' the column is index + 1; otherwise indexes whose column would land at or past the
        ' category column move one further right. In the A, B, D example, index 2 gives 3, which
        ' is not below CatColumnPos 3, so rCol becomes 4.
        Dim rCol As Integer
        'adjust column number based on Category column placement
        If CatColumnPos = 0 Then
            rCol = RT1Column1_Cbx.SelectedIndex + 1
        Else
            If RT1Column1_Cbx.SelectedIndex + 1 >= CatColumnPos Then
                If RT1Column1_Cbx.SelectedIndex + 1 < RT1Column1_Cbx.Items.Count + 1 Then
                    rCol = RT1Column1_Cbx.SelectedIndex + 2
                Else
                    rCol = RT1Column1_Cbx.SelectedIndex + 1
                End If
            Else
                rCol = RT1Column1_Cbx.SelectedIndex + 1
            End If
        End If


        ' Clearing before the scan keeps repeated selections from stacking values, and the
        ' cancel-filter button is hidden since no value is chosen yet.
        If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing Then
            RT1Value1_Lbx.Items.Clear()
            RT1ValueCancelFilter1_Btn.Visible = False

            'check for blanks
            For row = 2 To Globals.Ribbons.Ribbon1.DataRange.Rows.Count
                ' Rows start at 2 so the header is not listed as a value; a cell whose value is
                ' Nothing is not listed but sets the flag for a single "blank" entry.
                If Globals.Ribbons.Ribbon1.DataRange.Cells(row, rCol).value Is Nothing Then
                    blnAddBlank = True
                Else
                    'populate list box one with selected column values
                    RT1Value1_Lbx.Items.Add(Globals.Ribbons.Ribbon1.DataRange.Cells(row, rCol).value)
                End If
            Next row

            'remove duplicates
            For i As Integer = 0 To RT1Value1_Lbx.Items.Count - 2
                ' Keeps the first occurrence of each value: j walks down from the end so RemoveAt
                ' only shifts items already checked. Values match by ToString, so the number 5 and
                ' the text "5" count as one. For 3, 5, 3, 5 the pass with i = 0 drops the last 3
                ' and i = 1 drops the last 5, leaving 3, 5.
                For j As Integer = RT1Value1_Lbx.Items.Count - 1 To i + 1 Step -1
                    If RT1Value1_Lbx.Items.Item(i).ToString = RT1Value1_Lbx.Items.Item(j).ToString Then
                        RT1Value1_Lbx.Items.RemoveAt(j)
                    End If
                Next j
            Next i
            'add a blank option if there was a blank cell in the range
            If blnAddBlank Then
                ' The "blank" entry goes in after the duplicate pass, so it appears once and at
                ' the end.
                RT1Value1_Lbx.Items.Add("blank")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills RT1Value2_Lbx the same way for the column chosen in RT1Column2_Cbx.
    ''' </summary>
    Private Sub PopulateRT1Values2()
        On Error Resume Next
        Dim blnAddBlank As Boolean = False

        ' Index 0 is the empty entry added by PopulateRT1Columns2, so no column means an empty
        ' list.
        If RT1Column2_Cbx.SelectedIndex = 0 Then
            RT1Value2_Lbx.Items.Clear()
        Else
            ' This combo starts with the empty entry, so its index already equals the sheet column
            ' up to the category and no 1 is added. With items "", A, B, D and the category at 3,
            ' D is index 3, which is not below CatColumnPos, so rCol is 4.
            Dim rCol As Integer
            'adjust column number based on Category column placement
            If CatColumnPos = 0 Then
                rCol = RT1Column2_Cbx.SelectedIndex

            Else
                If RT1Column2_Cbx.SelectedIndex >= CatColumnPos Then
                    If RT1Column2_Cbx.SelectedIndex < RT1Column2_Cbx.Items.Count Then
                        rCol = RT1Column2_Cbx.SelectedIndex + 1
                    Else
                        rCol = RT1Column2_Cbx.SelectedIndex
                    End If
                Else
                    rCol = RT1Column2_Cbx.SelectedIndex
                End If
            End If


            If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing Then
                RT1Value2_Lbx.Items.Clear()
                RT1ValueCancelFilter2_Btn.Visible = False

                'check for blanks
                For row = 2 To Globals.Ribbons.Ribbon1.DataRange.Rows.Count
                    If Globals.Ribbons.Ribbon1.DataRange.Cells(row, rCol).value Is Nothing Then
                        blnAddBlank = True
                    Else
                        'populate list box two with selected column values
                        RT1Value2_Lbx.Items.Add(Globals.Ribbons.Ribbon1.DataRange.Cells(row, rCol).value)
                    End If
                Next row

                'remove duplicates
                For i As Integer = 0 To RT1Value2_Lbx.Items.Count - 2
                    For j As Integer = RT1Value2_Lbx.Items.Count - 1 To i + 1 Step -1
                        If RT1Value2_Lbx.Items.Item(i).ToString = RT1Value2_Lbx.Items.Item(j).ToString Then
                            RT1Value2_Lbx.Items.RemoveAt(j)
                        End If
                    Next j
                Next i
                'add a blank option if there was a blank cell in the range
                If blnAddBlank Then
                    RT1Value2_Lbx.Items.Add("blank")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills RT2ColorSelection_Lvw with one swatch per distinct fill colour or font colour of the
    ''' chosen column, depending on whether RT2ColorType_Cbx reads "Cell" or "Font"; the column
    ''' mapping matches PopulateRT1Values1.
    ''' </summary>
    Private Sub PopulateRT2Colors()
        On Error Resume Next
        Dim Color As Color
        Dim blnNoFill As Boolean = False
        Dim intLbxNums As Integer = 0

        Dim rCol As Integer
        'adjust column number based on Category column placement
        If CatColumnPos = 0 Then
            rCol = RT2Column_Cbx.SelectedIndex + 1
        Else
            If RT2Column_Cbx.SelectedIndex + 1 >= CatColumnPos Then
                If RT2Column_Cbx.SelectedIndex + 1 < RT2Column_Cbx.Items.Count + 1 Then
                    rCol = RT2Column_Cbx.SelectedIndex + 2
                Else
                    rCol = RT2Column_Cbx.SelectedIndex + 1
                End If
            Else
                rCol = RT2Column_Cbx.SelectedIndex + 1
            End If
        End If

        ' With no colour type chosen the list is left as it was.
        If RT2ColorType_Cbx.Text = "" Then Exit Sub

        If Globals.Ribbons.Ribbon1.DataRange IsNot Nothing Then
            RT2ColorSelection_Lvw.Items.Clear()
            RT2ValueCancelFilter_Btn.Visible = False

            'check for No Fill
            For row = 2 To Globals.Ribbons.Ribbon1.DataRange.Rows.Count
                If RT2ColorType_Cbx.Text = "Cell" Then
                    ' A cell whose ColorIndex is xlColorIndexNone has no colour of that kind; it
                    ' gets no swatch but sets the flag for the "No Fill" entry, and GoTo Nxt moves
                    ' on to the next row.
                    If Globals.Ribbons.Ribbon1.DataRange.Cells(row, rCol).Interior.ColorIndex = CInt(XlColorIndex.xlColorIndexNone) Then
                        blnNoFill = True
                        GoTo Nxt
                    End If
                Else
                    If RT2ColorType_Cbx.Text = "Font" Then
                        If Globals.Ribbons.Ribbon1.DataRange.Cells(row, rCol).Font.ColorIndex = CInt(XlColorIndex.xlColorIndexNone) Then
                            blnNoFill = True
                            GoTo Nxt
                        End If
                    End If
                End If

                'populate list box one with selected column values
                If RT2ColorType_Cbx.Text = "Cell" Then
                    ' Excel's Color long keeps red in the low byte, the Win32 layout that
                    ' ColorTranslator.FromWin32 reads.
                    Color = ColorTranslator.FromWin32(Globals.Ribbons.Ribbon1.DataRange.Cells(row, rCol).Interior.Color)
                Else
                    If RT2ColorType_Cbx.Text = "Font" Then
                        Color = ColorTranslator.FromWin32(Globals.Ribbons.Ribbon1.DataRange.Cells(row, rCol).Font.Color)
                    End If
                End If

                ' intLbxNums counts the swatches added so far, so it is the index of the item just
                ' added; the item is created with that number as text, then given empty text and
                ' the colour as background.
                RT2ColorSelection_Lvw.Items.Add(intLbxNums)
                RT2ColorSelection_Lvw.Items(intLbxNums).Text = ""
                RT2ColorSelection_Lvw.Items(intLbxNums).BackColor = Color
                intLbxNums = intLbxNums + 1
Nxt:
            Next row
            'remove duplicates
            For i As Integer = 0 To RT2ColorSelection_Lvw.Items.Count - 2
                ' Same backward pass as the value lists, but matching on BackColor, so each colour
                ' keeps one swatch.
                For j As Integer = RT2ColorSelection_Lvw.Items.Count - 1 To i + 1 Step -1
                    If RT2ColorSelection_Lvw.Items(i).BackColor = RT2ColorSelection_Lvw.Items(j).BackColor Then
                        RT2ColorSelection_Lvw.Items.RemoveAt(j)
                    End If
                Next j
            Next i
            'add no fill option if there is a no fill interior cell in the range
            intLbxNums = RT2ColorSelection_Lvw.Items.Count
            ' intLbxNums has just been reset to the item count after removals, which is the index
            ' the "No Fill" entry takes.
            If blnNoFill = True Then
                RT2ColorSelection_Lvw.Items.Add(intLbxNums)
                RT2ColorSelection_Lvw.Items(intLbxNums).Text = "No Fill"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits an Excel colour long into "R,G,B" text by integer division rather than masks.
    ''' </summary>
    Function GetRGBFromLong(longColor As Long) As String
        Dim red As String
        Dim green As String
        Dim blue As String

        ' Excel keeps blue in the high byte, green in the middle one and red in the low one. For
        ' 65535 that gives blue 0, green 255, red 255.
        blue = longColor \ 65536          'get blue portion of color fixed for long color
        green = (longColor - blue * 65536) \ 256     'get green portion of color fixed for long color
        ' The parts are held in String variables and turned back into numbers for this arithmetic
        ' by Visual Basic's implicit conversion. For 197121, blue is 3, green is (197121 - 196608)
        ' \ 256 = 2 and red is 513 - 512 = 1, giving "1,2,3".
        red = longColor - blue * 65536 - green * 256     'get red portion of color fixed for long color
        ' "R,G,B"
        GetRGBFromLong = red & "," & green & "," & blue

    End Function

    ''' <summary>
    ''' Gives the same "R,G,B" text as GetRGBFromLong, using masks for red and green.
    ''' </summary>
    Function xlfDec2RGB(ColDec As Long) As String
        Dim lngRed As Long
        Dim lngGreen As Long
        Dim lngBlue As Long

        ' Low byte (red), middle byte (green), then high byte (blue), written as "R,G,B". 65280
        ' (&HFF00) gives "0,255,0" and 255 gives "255,0,0".
        lngRed = ColDec And &HFF&
        lngGreen = (ColDec And &HFF00&) \ 256
        ' Blue is taken by division alone; 16711680 (&HFF0000) gives blue 255 and "0,0,255"
        ' overall.
        lngBlue = ColDec \ 65536

        xlfDec2RGB = lngRed & "," & lngGreen & "," & lngBlue
    End Function

#Region "List Buttons and Boxes"

    ''' <summary>
    ''' The toggle only acts while the first rule type is selected.
    ''' </summary>
    Private Sub RT1Value1_Btn_Click(sender As Object, e As EventArgs) Handles RT1Value1_Btn.Click
        On Error Resume Next
        If RulesList_Lvw.Items(0).Selected Then
            If RT1Value1_Lbx.Visible = True Then
                RT1Value1_Lbx.Visible = False
            Else
                RT1Value1_Lbx.Visible = True
            End If

        End If

    End Sub

    Private Sub RT1Value1_Lbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RT1Value1_Lbx.SelectedIndexChanged
        On Error Resume Next
        ' Selecting a value shows the button that undoes the choice.
        If RT1Value1_Lbx.SelectedItem IsNot Nothing Then
            RT1ValueCancelFilter1_Btn.Visible = True
        End If

    End Sub

    Private Sub RT1ValueCancelFilter1_Btn_Click(sender As Object, e As EventArgs) Handles RT1ValueCancelFilter1_Btn.Click
        On Error Resume Next
        ' Clearing the text and rebuilding the list drops the chosen value; the button is hidden
        ' here as well, because PopulateRT1Values1 only hides it when a data range exists.
        RT1Value1_Txt.Text = ""
        PopulateRT1Values1()
        RT1ValueCancelFilter1_Btn.Visible = False


    End Sub

    Private Sub RT1ValueCancelFilter2_Btn_Click(sender As Object, e As EventArgs) Handles RT1ValueCancelFilter2_Btn.Click
        On Error Resume Next
        RT1Value2_Txt.Text = ""
        ' PopulateRT1Values2 hides the button only when a column is chosen and a data range
        ' exists, so it is hidden here in every case.
        PopulateRT1Values2()
        RT1ValueCancelFilter2_Btn.Visible = False


    End Sub

    ''' <summary>
    ''' A click on the panel background closes the open drop-down lists.
    ''' </summary>
    Private Sub RT1_Pnl_Click(sender As Object, e As EventArgs) Handles RT1_Pnl.Click
        On Error Resume Next
        RT1Value1_Lbx.Visible = False
        RT2ColorSelection_Lvw.Visible = False

    End Sub

#End Region

#Region "Clearing Rules Sections"

    ''' <summary>
    ''' Each ClearRTn routine empties the column combos, texts and value lists of one panel, so the
    ''' matching Populate routines start from nothing.
    ''' </summary>
    Public Sub ClearRT1()
        On Error Resume Next
        RT1Column1_Cbx.Items.Clear()

        RT1Column2_Cbx.Items.Clear()

        RT1Name_Txt.Text = ""
        RT1Desc_Rtx.Text = ""
        RT1Value1_Txt.Text = ""
        RT1Value1_Lbx.Visible = False
        RT1Value1_Lbx.Items.Clear()
        RT1Condition1_Cbx.SelectedItem = Nothing
        RT1ValueCancelFilter1_Btn.Visible = False

        RT1Value2_Txt.Text = ""
        RT1Value2_Lbx.Visible = False
        RT1Value2_Lbx.Items.Clear()
        RT1Condition2_Cbx.SelectedItem = Nothing
        RT1ValueCancelFilter2_Btn.Visible = False
    End Sub

    Public Sub ClearRT2()
        On Error Resume Next
        RT2Column_Cbx.Items.Clear()

        RT2Name_Txt.Text = ""
        RT2Desc_Rtx.Text = ""
        RT2Value_Txt.Text = ""
        RT2Condition_Cbx.SelectedItem = Nothing
        RT2ColorType_Cbx.SelectedItem = Nothing
        RT2ValueCancelFilter_Btn.Visible = False
        RT2ColorSelection_Lvw.Visible = False
        RT2ColorSelection_Lvw.Items.Clear()
    End Sub

    Public Sub ClearRT3()
        On Error Resume Next
        RT3Column1_Cbx.Items.Clear()

        RT3Name_Txt.Text = ""
        RT3Desc_Rtx.Text = ""
        RT3Value1_Txt.Text = ""
        RT3Condition1_Cbx.SelectedItem = Nothing
        RT3ValueCancelFilter1_Btn.Visible = False
        RT3Column2_Cbx.Items.Clear()

        RT3Value2_Txt.Text = ""
        RT3Condition2_Cbx.SelectedItem = Nothing
        RT3ValueCancelFilter2_Btn.Visible = False

    End Sub

    Public Sub ClearRT4()
        On Error Resume Next
        RT4Column1_Cbx.Items.Clear()
        RT4Column2_Cbx.Items.Clear()

        RT4Name_Txt.Text = ""
        RT4Desc_Rtx.Text = ""
        RT4Value_Txt.Text = ""
        ' Direct comparison is the panel's starting option.
        RT4DirectComp_Rbn.Checked = True
        RT4Condition1_Cbx.SelectedItem = Nothing
        RT4Condition2_Cbx.SelectedItem = Nothing
        RT4Operator_Cbx.SelectedItem = Nothing
        RT4ValueCancelFilter_Btn.Visible = False
    End Sub

    Public Sub ClearRT5()
        On Error Resume Next
        RT5Column1_Cbx.Items.Clear()

        RT5Column2_Cbx.Items.Clear()
        RT5Name_Txt.Text = ""
        RT5Desc_Rtx.Text = ""
        RT5Value_Txt.Text = ""
        RT5Column2_Rbt.Checked = True
        RT5Value_Rbt.Checked = False
        RT5Condition1_Cbx.SelectedItem = 0
        RT5Condition2_Cbx.SelectedItem = Nothing
        RT5ValueCancelFilter_Btn.Visible = False
        LookupCol1_Lbl.Text = ""
        LookupCol2_Lbl.Text = ""

    End Sub

    Public Sub ClearRT6()
        On Error Resume Next
        RT6Name_Txt.Text = ""
        RT6Desc_Rtx.Text = ""

    End Sub

    ''' <summary>
    ''' Finds the first row from 2 to 1000 whose cell in column CategorySheetIndex of the settings
    ''' sheet is empty and stores it in NewRuleRowNum. An empty cell's Value is Nothing, which
    ''' compares equal to "" in Visual Basic. If all 999 rows are filled, or there is no settings
    ''' sheet, NewRuleRowNum keeps its previous value.
    ''' </summary>
    Public Sub GetNewRuleRowNum()
        On Error Resume Next
        If Globals.Ribbons.Ribbon1.SettingsSheet IsNot Nothing Then

            For i = 2 To 1000
                If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(i, Globals.Ribbons.Ribbon1.CategorySheetIndex).Value = "" Then
                    NewRuleRowNum = i
                    Exit For
                End If
            Next
        End If
    End Sub

#End Region

    Private Sub NewRule_Frm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Dim NewManager As New RulesManager_Frm
        ' With an owner, the hidden owner is shown again, which reloads its list, and the new
        ' manager is not needed. Otherwise a new rules manager is opened modally.
        If Me.Owner IsNot Nothing Then
            Me.Owner.Visible = True
            Me.Hide()
            NewManager.Dispose()
            Me.Close()
        Else
            ' The grid is filled before ShowDialog, which blocks until the manager is closed.
            NewManager.PopulateGrid()
            ' BeginInvoke only queues delayedHide, so it runs from the modal loop that ShowDialog
            ' starts, after the manager has opened, rather than here.
            BeginInvoke(New MethodInvoker(AddressOf delayedHide))
            NewManager.ShowDialog()
            Me.Close()
        End If

    End Sub

    Private Sub delayedHide()
        Me.Hide()
    End Sub
    Private Sub earlyShow()
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Looks up the range on the named sheet with errors suppressed; Err.Number stays 0 only when
    ''' both the sheet and the address resolve. With the default "A1" it tests just whether the
    ''' sheet exists.
    ''' </summary>
    Public Function RangeExists(WhatBook As Workbook, WhatSheet As String, Optional WhatRange As String = "A1") As Boolean
        ' Returns True if the specified Range exists; False otherwise.
        On Error Resume Next
        Dim rngTest As Range
        rngTest = WhatBook.Sheets(WhatSheet).Range(WhatRange)
        RangeExists = (Err.Number = 0)
        ' Error trapping is switched back on before returning.
        On Error GoTo 0
    End Function

    ''' <summary>
    ''' Application.Range raises an error for an address Excel cannot resolve, sending control to
    ''' ErrorSub; on success Return True leaves before the label. An address without a sheet name is
    ''' read against the active sheet.
    ''' </summary>
    Function CheckRangeValidity(RangeAddress As String) As Boolean
        On Error GoTo ErrorSub
        Dim rngTemp As Microsoft.Office.Interop.Excel.Range
        rngTemp = Globals.ThisAddIn.Application.Range(RangeAddress)
        Return True
ErrorSub:
        Return False
    End Function


End Class
