' Partial Windows Forms class that declares designer-managed labels and a combo box, along with
' public fields open to code outside the class: a row number, two flags, Excel interop range and
' workbook references, a sheet name and a column position.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class NewRule_Frm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods use Handles clauses to bind to these controls' events.
    ''' </summary>
    Friend WithEvents LookupCol2_Lbl As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents RT5Condition1_Cbx As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label

    Public NewRuleRowNum As Integer
    Public EditMode As Boolean
    Public KeepOpen As Boolean
    ''' <summary>
    ''' These interop fields hold COM references to live Excel objects.
    ''' </summary>
    Public LookupRange As Microsoft.Office.Interop.Excel.Range
    Public LookupRangeCheck As Microsoft.Office.Interop.Excel.Range
    Public LookupRangeSheet As String
    Public LookupRangeWB As Microsoft.Office.Interop.Excel.Workbook
    Public CatColumnPos As Integer
End Class
