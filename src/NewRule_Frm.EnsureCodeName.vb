' Tests whether a workbook's VBA project object can be read, returning False instead of raising an
' error.
Imports Microsoft.Office.Interop
Imports Microsoft.Vbe.Interop

Partial Public Class NewRule_Frm
    Inherits System.Windows.Forms.Form

    Private Function EnsureCodeName(ByVal wb As Excel.Workbook) As Boolean

        On Error Resume Next

        Dim c As Microsoft.Vbe.Interop.VBProject = wb.VBProject

        ' If reading VBProject raised, c stays Nothing, so the result is False.
        EnsureCodeName = (c IsNot Nothing)

    End Function

End Class
