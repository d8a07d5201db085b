Partial Class NewRule_Frm
    Inherits System.Windows.Forms.Form

    Friend WithEvents RT4Column2_Cbx As System.Windows.Forms.ComboBox
    Friend WithEvents RT4Condition1_Cbx As System.Windows.Forms.ComboBox
    Friend WithEvents RT4Column1_Lbl As System.Windows.Forms.Label
    Friend WithEvents RT4Column1_Cbx As System.Windows.Forms.ComboBox
    Friend WithEvents RT4Desc_Rtx As System.Windows.Forms.RichTextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents RT4Name_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents RT4OperationComp_Rbn As System.Windows.Forms.RadioButton
    Friend WithEvents RT4Operator_Cbx As System.Windows.Forms.ComboBox
    Friend WithEvents RT4DirectComp_Rbn As System.Windows.Forms.RadioButton
    Friend WithEvents RT5_Pnl As System.Windows.Forms.Panel
    Friend WithEvents RT5LookupRange_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents RT5Condition2_Cbx As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents RT5Column1_Cbx As System.Windows.Forms.ComboBox
    Friend WithEvents RT5Desc_Rtx As System.Windows.Forms.RichTextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents RT5Name_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents RT5ValueCancelFilter_Btn As System.Windows.Forms.Button
    Friend WithEvents RT5Value_Txt As System.Windows.Forms.TextBox
    Friend WithEvents RT5Column2_Cbx As System.Windows.Forms.ComboBox
    Friend WithEvents RT5Column2_Rbt As System.Windows.Forms.RadioButton
    Friend WithEvents RT5Value_Rbt As System.Windows.Forms.RadioButton
    Friend WithEvents RT5LookupRange_Btn As System.Windows.Forms.Button
    Friend WithEvents RT6_Pnl As System.Windows.Forms.Panel
    Friend WithEvents RT6Desc_Rtx As System.Windows.Forms.RichTextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents RT6Name_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents RT1Value2_Lbx As System.Windows.Forms.CheckedListBox
    Friend WithEvents RT1ValueCancelFilter2_Btn As System.Windows.Forms.Button
    Friend WithEvents RT1Value2_Btn As System.Windows.Forms.Button
    Friend WithEvents RT1Value2_Txt As System.Windows.Forms.TextBox
    Friend WithEvents RT1Condition2_Cbx As System.Windows.Forms.ComboBox
    Friend WithEvents RT1Column2_Cbx As System.Windows.Forms.ComboBox
    Friend WithEvents RT1Or_Rbn As System.Windows.Forms.RadioButton
    Friend WithEvents RT1And_Rtn As System.Windows.Forms.RadioButton
    Friend WithEvents RT3And_Rbn As System.Windows.Forms.RadioButton
    Friend WithEvents RT3ValueCancelFilter2_Btn As System.Windows.Forms.Button
    Friend WithEvents RT3Value2_Txt As System.Windows.Forms.TextBox
    Friend WithEvents RT3Condition2_Cbx As System.Windows.Forms.ComboBox
    Friend WithEvents RT3Column2_Cbx As System.Windows.Forms.ComboBox
    Friend WithEvents RT3Or_Rbn As System.Windows.Forms.RadioButton
    Friend WithEvents RT4Value_Lbl As System.Windows.Forms.Label
    Friend WithEvents RT4Condition2_Lbl As System.Windows.Forms.Label
    Friend WithEvents RT4Condition2_Cbx As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents RT4Operator_Lbl As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents RT4Condition1_Lbl As System.Windows.Forms.Label
    Friend WithEvents RT4Value_Txt As System.Windows.Forms.TextBox
    Friend WithEvents LookupCol1_Lbl As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label


End Class
