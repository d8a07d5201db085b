' Finds the display name of a worksheet from its code name, searching only the open workbook whose
' name matches.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class NewRule_Frm
    Inherits System.Windows.Forms.Form

    Function SheetName(ByVal WBName As String, ByVal CodeName As String) As String
        ' Errors are suppressed, so a failed lookup returns Nothing instead of raising.
        On Error Resume Next
        Dim Wb As Excel.Workbook

        ' Gets sheetname from codename
        For Each book In Globals.ThisAddIn.Application.Workbooks
            If book.name = WBName Then
                Wb = Globals.ThisAddIn.Application.Workbooks(book.name)
                For Each sht In Wb.Worksheets
                    If sht.codename = CodeName Then
                        ' The loops never exit early, so the last matching sheet wins, and no
                        ' match leaves Nothing.
                        SheetName = sht.name
                    End If
                Next
            End If
        Next

    End Function

End Class
