' STAND-IN for Excel's reading of an .xlsx file: ClosedXML reads the sheets, their visibility, the
' cell values and the fill and font colours into the in-memory workbook.
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Friend Module XlsxReader

        Function Load(app As Application, path As String) As Workbook
            Dim book As New Workbook(app, IO.Path.GetFileName(path), IO.Path.GetDirectoryName(IO.Path.GetFullPath(path)))
            Using file As New XLWorkbook(path)
                For Each ws In file.Worksheets
                    Dim sheet = book.Worksheets.Append(ws.Name)
                    For Each c In ws.CellsUsed(XLCellsUsedOptions.All)
                        Dim data = sheet.Cell(c.Address.RowNumber, c.Address.ColumnNumber, True)
                        Select Case c.Value.Type
                            Case XLDataType.Number : data.Value = c.Value.GetNumber()
                            Case XLDataType.Text : data.Value = c.Value.GetText()
                            Case XLDataType.Boolean : data.Value = c.Value.GetBoolean()
                            Case XLDataType.DateTime : data.Value = c.Value.GetDateTime()
                            Case XLDataType.TimeSpan : data.Value = c.Value.GetTimeSpan().TotalDays
                            Case XLDataType.Error : data.Value = c.Value.ToString()
                        End Select
                        If c.Style.Fill.PatternType <> XLFillPatternValues.None Then data.Fill = Win32(c.Style.Fill.BackgroundColor)
                        data.FontColor = Win32(c.Style.Font.FontColor)
                        If data.FontColor = 0 Then data.FontColor = Nothing
                        sheet.Drop(c.Address.RowNumber, c.Address.ColumnNumber)
                    Next
                    If ws.Visibility <> XLWorksheetVisibility.Visible Then sheet.Visible = XlSheetVisibility.xlSheetHidden
                Next
            End Using
            Return book
        End Function

        ''' <summary>An explicit or indexed colour as a Win32 colour number; a theme colour is left out.</summary>
        Private Function Win32(color As XLColor) As Integer?
            If color Is Nothing OrElse color.ColorType = XLColorType.Theme Then Return Nothing
            Return ColorTranslator.ToWin32(color.Color)
        End Function

    End Module

End Namespace
