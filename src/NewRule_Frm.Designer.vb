Partial Class NewRule_Frm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(">> Based on cell value")
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(">> Based on cell or font color")
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(">> Based on text in cell value")
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(">> Based on relationship between columns")
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(">> Based on a lookup to another data range")
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(">> Other (anything else)")
        Me.RulesList_Lvw = New System.Windows.Forms.ListView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RuleType_Pnl = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Rule_Pnl = New System.Windows.Forms.Panel()
        Me.RT5_Pnl = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.RT5Condition1_Cbx = New System.Windows.Forms.ComboBox()
        Me.LookupCol2_Lbl = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.LookupCol1_Lbl = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.RT5LookupRange_Btn = New System.Windows.Forms.Button()
        Me.RT5Value_Rbt = New System.Windows.Forms.RadioButton()
        Me.RT5Column2_Rbt = New System.Windows.Forms.RadioButton()
        Me.RT5ValueCancelFilter_Btn = New System.Windows.Forms.Button()
        Me.RT5Value_Txt = New System.Windows.Forms.TextBox()
        Me.RT5Column2_Cbx = New System.Windows.Forms.ComboBox()
        Me.RT5LookupRange_Txt = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.RT5Condition2_Cbx = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.RT5Column1_Cbx = New System.Windows.Forms.ComboBox()
        Me.RT5Desc_Rtx = New System.Windows.Forms.RichTextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.RT5Name_Txt = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.RT4_Pnl = New System.Windows.Forms.Panel()
        Me.RT4ValueCancelFilter_Btn = New System.Windows.Forms.Button()
        Me.RT4Value_Txt = New System.Windows.Forms.TextBox()
        Me.RT4Operator_Lbl = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.RT4Condition1_Lbl = New System.Windows.Forms.Label()
        Me.RT4Value_Lbl = New System.Windows.Forms.Label()
        Me.RT4Condition2_Lbl = New System.Windows.Forms.Label()
        Me.RT4Condition2_Cbx = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.RT4OperationComp_Rbn = New System.Windows.Forms.RadioButton()
        Me.RT4Operator_Cbx = New System.Windows.Forms.ComboBox()
        Me.RT4DirectComp_Rbn = New System.Windows.Forms.RadioButton()
        Me.RT4Column2_Lbl = New System.Windows.Forms.Label()
        Me.RT4Column2_Cbx = New System.Windows.Forms.ComboBox()
        Me.RT4Condition1_Cbx = New System.Windows.Forms.ComboBox()
        Me.RT4Column1_Lbl = New System.Windows.Forms.Label()
        Me.RT4Column1_Cbx = New System.Windows.Forms.ComboBox()
        Me.RT4Desc_Rtx = New System.Windows.Forms.RichTextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.RT4Name_Txt = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.RT3_Pnl = New System.Windows.Forms.Panel()
        Me.RT3ValueCancelFilter2_Btn = New System.Windows.Forms.Button()
        Me.RT3Value2_Txt = New System.Windows.Forms.TextBox()
        Me.RT3Condition2_Cbx = New System.Windows.Forms.ComboBox()
        Me.RT3Column2_Cbx = New System.Windows.Forms.ComboBox()
        Me.RT3Or_Rbn = New System.Windows.Forms.RadioButton()
        Me.RT3And_Rbn = New System.Windows.Forms.RadioButton()
        Me.RT3ValueCancelFilter1_Btn = New System.Windows.Forms.Button()
        Me.RT3Value1_Txt = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.RT3Condition1_Cbx = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.RT3Column1_Cbx = New System.Windows.Forms.ComboBox()
        Me.RT3Desc_Rtx = New System.Windows.Forms.RichTextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.RT3Name_Txt = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.RT1_Pnl = New System.Windows.Forms.Panel()
        Me.RT1Value2_Lbx = New System.Windows.Forms.CheckedListBox()
        Me.RT1Value1_Lbx = New System.Windows.Forms.CheckedListBox()
        Me.RT1Or_Rbn = New System.Windows.Forms.RadioButton()
        Me.RT1And_Rtn = New System.Windows.Forms.RadioButton()
        Me.RT1ValueCancelFilter2_Btn = New System.Windows.Forms.Button()
        Me.RT1Value2_Btn = New System.Windows.Forms.Button()
        Me.RT1Value2_Txt = New System.Windows.Forms.TextBox()
        Me.RT1Condition2_Cbx = New System.Windows.Forms.ComboBox()
        Me.RT1Column2_Cbx = New System.Windows.Forms.ComboBox()
        Me.RT1ValueCancelFilter1_Btn = New System.Windows.Forms.Button()
        Me.RT1Value1_Btn = New System.Windows.Forms.Button()
        Me.RT1Value1_Txt = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.RT1Condition1_Cbx = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.RT1Column1_Cbx = New System.Windows.Forms.ComboBox()
        Me.RT1Desc_Rtx = New System.Windows.Forms.RichTextBox()
        Me.RT1Desc_Lbl = New System.Windows.Forms.Label()
        Me.RT1Name_Txt = New System.Windows.Forms.TextBox()
        Me.RT1Name_Lbl = New System.Windows.Forms.Label()
        Me.RT1Type_Lbl = New System.Windows.Forms.Label()
        Me.RT6_Pnl = New System.Windows.Forms.Panel()
        Me.RT6Desc_Rtx = New System.Windows.Forms.RichTextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.RT6Name_Txt = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.RT2_Pnl = New System.Windows.Forms.Panel()
        Me.RT2ValueCancelFilter_Btn = New System.Windows.Forms.Button()
        Me.RT2Value_Btn = New System.Windows.Forms.Button()
        Me.RT2Value_Txt = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.RT2ColorType_Cbx = New System.Windows.Forms.ComboBox()
        Me.RT2ColorSelection_Lvw = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.RT2Condition_Cbx = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.RT2Column_Cbx = New System.Windows.Forms.ComboBox()
        Me.RT2Desc_Rtx = New System.Windows.Forms.RichTextBox()
        Me.RT2Desc_Lbl = New System.Windows.Forms.Label()
        Me.RT2Name_Txt = New System.Windows.Forms.TextBox()
        Me.RT2Name_Lbl = New System.Windows.Forms.Label()
        Me.RT2Type_Lbl = New System.Windows.Forms.Label()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.Save_Btn = New System.Windows.Forms.Button()
        Me.SaveKeepOpen_Btn = New System.Windows.Forms.Button()
        Me.Panel2.SuspendLayout()
        Me.RuleType_Pnl.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Rule_Pnl.SuspendLayout()
        Me.RT5_Pnl.SuspendLayout()
        Me.RT4_Pnl.SuspendLayout()
        Me.RT3_Pnl.SuspendLayout()
        Me.RT1_Pnl.SuspendLayout()
        Me.RT6_Pnl.SuspendLayout()
        Me.RT2_Pnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'RulesList_Lvw
        '
        Me.RulesList_Lvw.FullRowSelect = True
        Me.RulesList_Lvw.GridLines = True
        Me.RulesList_Lvw.HideSelection = False
        Me.RulesList_Lvw.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4, ListViewItem5, ListViewItem6})
        Me.RulesList_Lvw.LabelWrap = False
        Me.RulesList_Lvw.Location = New System.Drawing.Point(0, 0)
        Me.RulesList_Lvw.MultiSelect = False
        Me.RulesList_Lvw.Name = "RulesList_Lvw"
        Me.RulesList_Lvw.Size = New System.Drawing.Size(678, 181)
        Me.RulesList_Lvw.TabIndex = 0
        Me.RulesList_Lvw.TileSize = New System.Drawing.Size(650, 44)
        Me.RulesList_Lvw.UseCompatibleStateImageBehavior = False
        Me.RulesList_Lvw.View = System.Windows.Forms.View.List
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(678, 45)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Select Rule Type:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(678, 45)
        Me.Panel2.TabIndex = 2
        '
        'RuleType_Pnl
        '
        Me.RuleType_Pnl.Controls.Add(Me.RulesList_Lvw)
        Me.RuleType_Pnl.Dock = System.Windows.Forms.DockStyle.Top
        Me.RuleType_Pnl.Location = New System.Drawing.Point(0, 45)
        Me.RuleType_Pnl.Name = "RuleType_Pnl"
        Me.RuleType_Pnl.Size = New System.Drawing.Size(678, 175)
        Me.RuleType_Pnl.TabIndex = 3
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 220)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(678, 44)
        Me.Panel3.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(678, 44)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Rule Specification:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Rule_Pnl
        '
        Me.Rule_Pnl.BackColor = System.Drawing.SystemColors.Control
        Me.Rule_Pnl.Controls.Add(Me.RT5_Pnl)
        Me.Rule_Pnl.Controls.Add(Me.RT4_Pnl)
        Me.Rule_Pnl.Controls.Add(Me.RT3_Pnl)
        Me.Rule_Pnl.Controls.Add(Me.RT1_Pnl)
        Me.Rule_Pnl.Controls.Add(Me.RT6_Pnl)
        Me.Rule_Pnl.Controls.Add(Me.RT2_Pnl)
        Me.Rule_Pnl.Dock = System.Windows.Forms.DockStyle.Top
        Me.Rule_Pnl.Location = New System.Drawing.Point(0, 264)
        Me.Rule_Pnl.Name = "Rule_Pnl"
        Me.Rule_Pnl.Size = New System.Drawing.Size(678, 357)
        Me.Rule_Pnl.TabIndex = 5
        '
        'RT5_Pnl
        '
        Me.RT5_Pnl.BackColor = System.Drawing.SystemColors.Window
        Me.RT5_Pnl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RT5_Pnl.Controls.Add(Me.Label19)
        Me.RT5_Pnl.Controls.Add(Me.RT5Condition1_Cbx)
        Me.RT5_Pnl.Controls.Add(Me.LookupCol2_Lbl)
        Me.RT5_Pnl.Controls.Add(Me.Label28)
        Me.RT5_Pnl.Controls.Add(Me.LookupCol1_Lbl)
        Me.RT5_Pnl.Controls.Add(Me.Label16)
        Me.RT5_Pnl.Controls.Add(Me.RT5LookupRange_Btn)
        Me.RT5_Pnl.Controls.Add(Me.RT5Value_Rbt)
        Me.RT5_Pnl.Controls.Add(Me.RT5Column2_Rbt)
        Me.RT5_Pnl.Controls.Add(Me.RT5ValueCancelFilter_Btn)
        Me.RT5_Pnl.Controls.Add(Me.RT5Value_Txt)
        Me.RT5_Pnl.Controls.Add(Me.RT5Column2_Cbx)
        Me.RT5_Pnl.Controls.Add(Me.RT5LookupRange_Txt)
        Me.RT5_Pnl.Controls.Add(Me.Label18)
        Me.RT5_Pnl.Controls.Add(Me.Label23)
        Me.RT5_Pnl.Controls.Add(Me.RT5Condition2_Cbx)
        Me.RT5_Pnl.Controls.Add(Me.Label24)
        Me.RT5_Pnl.Controls.Add(Me.RT5Column1_Cbx)
        Me.RT5_Pnl.Controls.Add(Me.RT5Desc_Rtx)
        Me.RT5_Pnl.Controls.Add(Me.Label25)
        Me.RT5_Pnl.Controls.Add(Me.RT5Name_Txt)
        Me.RT5_Pnl.Controls.Add(Me.Label26)
        Me.RT5_Pnl.Controls.Add(Me.Label27)
        Me.RT5_Pnl.Location = New System.Drawing.Point(13, 7)
        Me.RT5_Pnl.Name = "RT5_Pnl"
        Me.RT5_Pnl.Size = New System.Drawing.Size(650, 350)
        Me.RT5_Pnl.TabIndex = 26
        Me.RT5_Pnl.Visible = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(239, 183)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(79, 17)
        Me.Label19.TabIndex = 22
        Me.Label19.Text = "Condition 1"
        '
        'RT5Condition1_Cbx
        '
        Me.RT5Condition1_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT5Condition1_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT5Condition1_Cbx.DropDownWidth = 250
        Me.RT5Condition1_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT5Condition1_Cbx.FormattingEnabled = True
        Me.RT5Condition1_Cbx.Items.AddRange(New Object() {"match", "---------------", "can be found", "cannot be found"})
        Me.RT5Condition1_Cbx.Location = New System.Drawing.Point(234, 204)
        Me.RT5Condition1_Cbx.Name = "RT5Condition1_Cbx"
        Me.RT5Condition1_Cbx.Size = New System.Drawing.Size(171, 28)
        Me.RT5Condition1_Cbx.TabIndex = 7
        '
        'LookupCol2_Lbl
        '
        Me.LookupCol2_Lbl.BackColor = System.Drawing.SystemColors.Info
        Me.LookupCol2_Lbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LookupCol2_Lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LookupCol2_Lbl.Location = New System.Drawing.Point(11, 274)
        Me.LookupCol2_Lbl.MaximumSize = New System.Drawing.Size(220, 2)
        Me.LookupCol2_Lbl.MinimumSize = New System.Drawing.Size(200, 27)
        Me.LookupCol2_Lbl.Name = "LookupCol2_Lbl"
        Me.LookupCol2_Lbl.Size = New System.Drawing.Size(200, 27)
        Me.LookupCol2_Lbl.TabIndex = 19
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(16, 253)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(118, 17)
        Me.Label28.TabIndex = 18
        Me.Label28.Text = "Lookup Column 2"
        '
        'LookupCol1_Lbl
        '
        Me.LookupCol1_Lbl.BackColor = System.Drawing.SystemColors.Info
        Me.LookupCol1_Lbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LookupCol1_Lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LookupCol1_Lbl.Location = New System.Drawing.Point(432, 205)
        Me.LookupCol1_Lbl.MaximumSize = New System.Drawing.Size(220, 2)
        Me.LookupCol1_Lbl.MinimumSize = New System.Drawing.Size(200, 27)
        Me.LookupCol1_Lbl.Name = "LookupCol1_Lbl"
        Me.LookupCol1_Lbl.Size = New System.Drawing.Size(200, 27)
        Me.LookupCol1_Lbl.TabIndex = 17
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(437, 185)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(118, 17)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Lookup Column 1"
        '
        'RT5LookupRange_Btn
        '
        Me.RT5LookupRange_Btn.BackgroundImage = My.Resources.Resources.icons8_select_row_50
        Me.RT5LookupRange_Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RT5LookupRange_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT5LookupRange_Btn.Location = New System.Drawing.Point(609, 146)
        Me.RT5LookupRange_Btn.Name = "RT5LookupRange_Btn"
        Me.RT5LookupRange_Btn.Size = New System.Drawing.Size(28, 27)
        Me.RT5LookupRange_Btn.TabIndex = 14
        Me.RT5LookupRange_Btn.UseVisualStyleBackColor = True
        '
        'RT5Value_Rbt
        '
        Me.RT5Value_Rbt.AutoSize = True
        Me.RT5Value_Rbt.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT5Value_Rbt.Location = New System.Drawing.Point(365, 312)
        Me.RT5Value_Rbt.Name = "RT5Value_Rbt"
        Me.RT5Value_Rbt.Size = New System.Drawing.Size(86, 21)
        Me.RT5Value_Rbt.TabIndex = 11
        Me.RT5Value_Rbt.Text = "or Value"
        Me.RT5Value_Rbt.UseVisualStyleBackColor = True
        '
        'RT5Column2_Rbt
        '
        Me.RT5Column2_Rbt.AutoSize = True
        Me.RT5Column2_Rbt.Checked = True
        Me.RT5Column2_Rbt.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT5Column2_Rbt.Location = New System.Drawing.Point(437, 249)
        Me.RT5Column2_Rbt.Name = "RT5Column2_Rbt"
        Me.RT5Column2_Rbt.Size = New System.Drawing.Size(126, 21)
        Me.RT5Column2_Rbt.TabIndex = 9
        Me.RT5Column2_Rbt.TabStop = True
        Me.RT5Column2_Rbt.Text = "Data Column 2"
        Me.RT5Column2_Rbt.UseVisualStyleBackColor = True
        '
        'RT5ValueCancelFilter_Btn
        '
        Me.RT5ValueCancelFilter_Btn.BackgroundImage = My.Resources.Resources.icons8_cancel_16
        Me.RT5ValueCancelFilter_Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.RT5ValueCancelFilter_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT5ValueCancelFilter_Btn.Location = New System.Drawing.Point(607, 309)
        Me.RT5ValueCancelFilter_Btn.Name = "RT5ValueCancelFilter_Btn"
        Me.RT5ValueCancelFilter_Btn.Size = New System.Drawing.Size(25, 25)
        Me.RT5ValueCancelFilter_Btn.TabIndex = 13
        Me.RT5ValueCancelFilter_Btn.UseVisualStyleBackColor = True
        Me.RT5ValueCancelFilter_Btn.Visible = False
        '
        'RT5Value_Txt
        '
        Me.RT5Value_Txt.Enabled = False
        Me.RT5Value_Txt.Location = New System.Drawing.Point(457, 309)
        Me.RT5Value_Txt.Name = "RT5Value_Txt"
        Me.RT5Value_Txt.Size = New System.Drawing.Size(175, 26)
        Me.RT5Value_Txt.TabIndex = 12
        '
        'RT5Column2_Cbx
        '
        Me.RT5Column2_Cbx.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.RT5Column2_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT5Column2_Cbx.DropDownWidth = 200
        Me.RT5Column2_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT5Column2_Cbx.FormattingEnabled = True
        Me.RT5Column2_Cbx.Items.AddRange(New Object() {"Cell", "Font"})
        Me.RT5Column2_Cbx.Location = New System.Drawing.Point(432, 274)
        Me.RT5Column2_Cbx.Name = "RT5Column2_Cbx"
        Me.RT5Column2_Cbx.Size = New System.Drawing.Size(200, 28)
        Me.RT5Column2_Cbx.TabIndex = 10
        '
        'RT5LookupRange_Txt
        '
        Me.RT5LookupRange_Txt.Location = New System.Drawing.Point(123, 146)
        Me.RT5LookupRange_Txt.Name = "RT5LookupRange_Txt"
        Me.RT5LookupRange_Txt.Size = New System.Drawing.Size(486, 26)
        Me.RT5LookupRange_Txt.TabIndex = 5
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(11, 150)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(110, 20)
        Me.Label18.TabIndex = 11
        Me.Label18.Text = "Lookup Range"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(239, 253)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(79, 17)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Condition 2"
        '
        'RT5Condition2_Cbx
        '
        Me.RT5Condition2_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT5Condition2_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT5Condition2_Cbx.DropDownWidth = 250
        Me.RT5Condition2_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT5Condition2_Cbx.FormattingEnabled = True
        Me.RT5Condition2_Cbx.Items.AddRange(New Object() {"equals", "does not equal", "is greater than", "is greater than or equal to", "is less than", "is less than or equal", "date is newer than", "date is newer than or equal to", "date is older than", "date is older than or equal to", "begins with", "does not begin with", "ends with", "does not end with", "contains", "does not contain"})
        Me.RT5Condition2_Cbx.Location = New System.Drawing.Point(234, 274)
        Me.RT5Condition2_Cbx.Name = "RT5Condition2_Cbx"
        Me.RT5Condition2_Cbx.Size = New System.Drawing.Size(171, 28)
        Me.RT5Condition2_Cbx.TabIndex = 8
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(16, 185)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(160, 19)
        Me.Label24.TabIndex = 7
        Me.Label24.Text = "Data Column1"
        '
        'RT5Column1_Cbx
        '
        Me.RT5Column1_Cbx.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.RT5Column1_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT5Column1_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT5Column1_Cbx.FormattingEnabled = True
        Me.RT5Column1_Cbx.Location = New System.Drawing.Point(11, 206)
        Me.RT5Column1_Cbx.Name = "RT5Column1_Cbx"
        Me.RT5Column1_Cbx.Size = New System.Drawing.Size(200, 28)
        Me.RT5Column1_Cbx.TabIndex = 6
        '
        'RT5Desc_Rtx
        '
        Me.RT5Desc_Rtx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RT5Desc_Rtx.Location = New System.Drawing.Point(156, 73)
        Me.RT5Desc_Rtx.Name = "RT5Desc_Rtx"
        Me.RT5Desc_Rtx.Size = New System.Drawing.Size(479, 48)
        Me.RT5Desc_Rtx.TabIndex = 4
        Me.RT5Desc_Rtx.Text = ""
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(8, 73)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(126, 20)
        Me.Label25.TabIndex = 3
        Me.Label25.Text = "Rule Description"
        '
        'RT5Name_Txt
        '
        Me.RT5Name_Txt.Location = New System.Drawing.Point(156, 36)
        Me.RT5Name_Txt.Name = "RT5Name_Txt"
        Me.RT5Name_Txt.Size = New System.Drawing.Size(479, 26)
        Me.RT5Name_Txt.TabIndex = 2
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(6, 38)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(128, 24)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "Rule Name"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(4, 5)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(499, 29)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "Based on a lookup to another data range"
        '
        'RT4_Pnl
        '
        Me.RT4_Pnl.BackColor = System.Drawing.SystemColors.Window
        Me.RT4_Pnl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RT4_Pnl.Controls.Add(Me.RT4ValueCancelFilter_Btn)
        Me.RT4_Pnl.Controls.Add(Me.RT4Value_Txt)
        Me.RT4_Pnl.Controls.Add(Me.RT4Operator_Lbl)
        Me.RT4_Pnl.Controls.Add(Me.Label31)
        Me.RT4_Pnl.Controls.Add(Me.RT4Condition1_Lbl)
        Me.RT4_Pnl.Controls.Add(Me.RT4Value_Lbl)
        Me.RT4_Pnl.Controls.Add(Me.RT4Condition2_Lbl)
        Me.RT4_Pnl.Controls.Add(Me.RT4Condition2_Cbx)
        Me.RT4_Pnl.Controls.Add(Me.Label17)
        Me.RT4_Pnl.Controls.Add(Me.RT4OperationComp_Rbn)
        Me.RT4_Pnl.Controls.Add(Me.RT4Operator_Cbx)
        Me.RT4_Pnl.Controls.Add(Me.RT4DirectComp_Rbn)
        Me.RT4_Pnl.Controls.Add(Me.RT4Column2_Lbl)
        Me.RT4_Pnl.Controls.Add(Me.RT4Column2_Cbx)
        Me.RT4_Pnl.Controls.Add(Me.RT4Condition1_Cbx)
        Me.RT4_Pnl.Controls.Add(Me.RT4Column1_Lbl)
        Me.RT4_Pnl.Controls.Add(Me.RT4Column1_Cbx)
        Me.RT4_Pnl.Controls.Add(Me.RT4Desc_Rtx)
        Me.RT4_Pnl.Controls.Add(Me.Label20)
        Me.RT4_Pnl.Controls.Add(Me.RT4Name_Txt)
        Me.RT4_Pnl.Controls.Add(Me.Label21)
        Me.RT4_Pnl.Controls.Add(Me.Label22)
        Me.RT4_Pnl.Location = New System.Drawing.Point(13, 7)
        Me.RT4_Pnl.Name = "RT4_Pnl"
        Me.RT4_Pnl.Size = New System.Drawing.Size(650, 350)
        Me.RT4_Pnl.TabIndex = 25
        Me.RT4_Pnl.Visible = False
        '
        'RT4ValueCancelFilter_Btn
        '
        Me.RT4ValueCancelFilter_Btn.BackgroundImage = My.Resources.Resources.icons8_cancel_16
        Me.RT4ValueCancelFilter_Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.RT4ValueCancelFilter_Btn.Enabled = False
        Me.RT4ValueCancelFilter_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT4ValueCancelFilter_Btn.Location = New System.Drawing.Point(608, 287)
        Me.RT4ValueCancelFilter_Btn.Name = "RT4ValueCancelFilter_Btn"
        Me.RT4ValueCancelFilter_Btn.Size = New System.Drawing.Size(25, 25)
        Me.RT4ValueCancelFilter_Btn.TabIndex = 16
        Me.RT4ValueCancelFilter_Btn.UseVisualStyleBackColor = True
        Me.RT4ValueCancelFilter_Btn.Visible = False
        '
        'RT4Value_Txt
        '
        Me.RT4Value_Txt.Location = New System.Drawing.Point(439, 287)
        Me.RT4Value_Txt.Name = "RT4Value_Txt"
        Me.RT4Value_Txt.Size = New System.Drawing.Size(193, 26)
        Me.RT4Value_Txt.TabIndex = 36
        '
        'RT4Operator_Lbl
        '
        Me.RT4Operator_Lbl.AutoSize = True
        Me.RT4Operator_Lbl.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.RT4Operator_Lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT4Operator_Lbl.Location = New System.Drawing.Point(75, 264)
        Me.RT4Operator_Lbl.Name = "RT4Operator_Lbl"
        Me.RT4Operator_Lbl.Size = New System.Drawing.Size(65, 17)
        Me.RT4Operator_Lbl.TabIndex = 34
        Me.RT4Operator_Lbl.Text = "Operator"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(2, 289)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(70, 17)
        Me.Label31.TabIndex = 33
        Me.Label31.Text = "Column 1"
        '
        'RT4Condition1_Lbl
        '
        Me.RT4Condition1_Lbl.AutoSize = True
        Me.RT4Condition1_Lbl.BackColor = System.Drawing.Color.Transparent
        Me.RT4Condition1_Lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT4Condition1_Lbl.Location = New System.Drawing.Point(227, 166)
        Me.RT4Condition1_Lbl.Name = "RT4Condition1_Lbl"
        Me.RT4Condition1_Lbl.Size = New System.Drawing.Size(67, 17)
        Me.RT4Condition1_Lbl.TabIndex = 32
        Me.RT4Condition1_Lbl.Text = "Condition"
        '
        'RT4Value_Lbl
        '
        Me.RT4Value_Lbl.AutoSize = True
        Me.RT4Value_Lbl.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.RT4Value_Lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT4Value_Lbl.Location = New System.Drawing.Point(442, 264)
        Me.RT4Value_Lbl.Name = "RT4Value_Lbl"
        Me.RT4Value_Lbl.Size = New System.Drawing.Size(44, 17)
        Me.RT4Value_Lbl.TabIndex = 31
        Me.RT4Value_Lbl.Text = "Value"
        '
        'RT4Condition2_Lbl
        '
        Me.RT4Condition2_Lbl.AutoSize = True
        Me.RT4Condition2_Lbl.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.RT4Condition2_Lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT4Condition2_Lbl.Location = New System.Drawing.Point(227, 264)
        Me.RT4Condition2_Lbl.Name = "RT4Condition2_Lbl"
        Me.RT4Condition2_Lbl.Size = New System.Drawing.Size(67, 17)
        Me.RT4Condition2_Lbl.TabIndex = 30
        Me.RT4Condition2_Lbl.Text = "Condition"
        '
        'RT4Condition2_Cbx
        '
        Me.RT4Condition2_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT4Condition2_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT4Condition2_Cbx.DropDownWidth = 150
        Me.RT4Condition2_Cbx.Enabled = False
        Me.RT4Condition2_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT4Condition2_Cbx.FormattingEnabled = True
        Me.RT4Condition2_Cbx.Items.AddRange(New Object() {"equal", "not equal", "greater than", "greater than or equal to", "less than", "less than or equal to"})
        Me.RT4Condition2_Cbx.Location = New System.Drawing.Point(222, 285)
        Me.RT4Condition2_Cbx.Name = "RT4Condition2_Cbx"
        Me.RT4Condition2_Cbx.Size = New System.Drawing.Size(200, 28)
        Me.RT4Condition2_Cbx.TabIndex = 29
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(152, 290)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(70, 17)
        Me.Label17.TabIndex = 28
        Me.Label17.Text = "Column 2"
        '
        'RT4OperationComp_Rbn
        '
        Me.RT4OperationComp_Rbn.AutoSize = True
        Me.RT4OperationComp_Rbn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT4OperationComp_Rbn.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT4OperationComp_Rbn.Location = New System.Drawing.Point(40, 238)
        Me.RT4OperationComp_Rbn.Name = "RT4OperationComp_Rbn"
        Me.RT4OperationComp_Rbn.Size = New System.Drawing.Size(207, 21)
        Me.RT4OperationComp_Rbn.TabIndex = 27
        Me.RT4OperationComp_Rbn.Text = "Comparison Thru Operation"
        Me.RT4OperationComp_Rbn.UseVisualStyleBackColor = True
        '
        'RT4Operator_Cbx
        '
        Me.RT4Operator_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT4Operator_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT4Operator_Cbx.DropDownWidth = 50
        Me.RT4Operator_Cbx.Enabled = False
        Me.RT4Operator_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT4Operator_Cbx.FormattingEnabled = True
        Me.RT4Operator_Cbx.Items.AddRange(New Object() {"+", "-", "*", "/"})
        Me.RT4Operator_Cbx.Location = New System.Drawing.Point(72, 287)
        Me.RT4Operator_Cbx.Name = "RT4Operator_Cbx"
        Me.RT4Operator_Cbx.Size = New System.Drawing.Size(78, 28)
        Me.RT4Operator_Cbx.TabIndex = 26
        '
        'RT4DirectComp_Rbn
        '
        Me.RT4DirectComp_Rbn.AutoSize = True
        Me.RT4DirectComp_Rbn.Checked = True
        Me.RT4DirectComp_Rbn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT4DirectComp_Rbn.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT4DirectComp_Rbn.Location = New System.Drawing.Point(40, 140)
        Me.RT4DirectComp_Rbn.Name = "RT4DirectComp_Rbn"
        Me.RT4DirectComp_Rbn.Size = New System.Drawing.Size(147, 21)
        Me.RT4DirectComp_Rbn.TabIndex = 25
        Me.RT4DirectComp_Rbn.TabStop = True
        Me.RT4DirectComp_Rbn.Text = "Direct Comparison"
        Me.RT4DirectComp_Rbn.UseVisualStyleBackColor = True
        '
        'RT4Column2_Lbl
        '
        Me.RT4Column2_Lbl.AutoSize = True
        Me.RT4Column2_Lbl.BackColor = System.Drawing.Color.Transparent
        Me.RT4Column2_Lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT4Column2_Lbl.Location = New System.Drawing.Point(436, 166)
        Me.RT4Column2_Lbl.Name = "RT4Column2_Lbl"
        Me.RT4Column2_Lbl.Size = New System.Drawing.Size(67, 17)
        Me.RT4Column2_Lbl.TabIndex = 23
        Me.RT4Column2_Lbl.Text = "Column 2"
        '
        'RT4Column2_Cbx
        '
        Me.RT4Column2_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT4Column2_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT4Column2_Cbx.DropDownWidth = 200
        Me.RT4Column2_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT4Column2_Cbx.FormattingEnabled = True
        Me.RT4Column2_Cbx.Items.AddRange(New Object() {"Cell", "Font"})
        Me.RT4Column2_Cbx.Location = New System.Drawing.Point(434, 190)
        Me.RT4Column2_Cbx.Name = "RT4Column2_Cbx"
        Me.RT4Column2_Cbx.Size = New System.Drawing.Size(200, 28)
        Me.RT4Column2_Cbx.TabIndex = 7
        '
        'RT4Condition1_Cbx
        '
        Me.RT4Condition1_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT4Condition1_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT4Condition1_Cbx.DropDownWidth = 250
        Me.RT4Condition1_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT4Condition1_Cbx.FormattingEnabled = True
        Me.RT4Condition1_Cbx.Items.AddRange(New Object() {"value is equal", "value is not equal", "number is greater than", "number is greater than or equal to", "number is less than", "number is less than or equal to", "date is newer than", "date is newer than or equal to", "date is older than", "date is older than or equal to", "length is equal", "length is not equal", "length is greater than", "length is greater than or equal to", "length is less than", "length is less than or equal to", "begins with", "does not begin with", "ends with", "does not end with", "contains", "does not contain"})
        Me.RT4Condition1_Cbx.Location = New System.Drawing.Point(222, 189)
        Me.RT4Condition1_Cbx.Name = "RT4Condition1_Cbx"
        Me.RT4Condition1_Cbx.Size = New System.Drawing.Size(200, 28)
        Me.RT4Condition1_Cbx.TabIndex = 8
        '
        'RT4Column1_Lbl
        '
        Me.RT4Column1_Lbl.AutoSize = True
        Me.RT4Column1_Lbl.BackColor = System.Drawing.Color.Transparent
        Me.RT4Column1_Lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT4Column1_Lbl.Location = New System.Drawing.Point(14, 166)
        Me.RT4Column1_Lbl.Name = "RT4Column1_Lbl"
        Me.RT4Column1_Lbl.Size = New System.Drawing.Size(67, 17)
        Me.RT4Column1_Lbl.TabIndex = 7
        Me.RT4Column1_Lbl.Text = "Column 1"
        '
        'RT4Column1_Cbx
        '
        Me.RT4Column1_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT4Column1_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT4Column1_Cbx.DropDownWidth = 200
        Me.RT4Column1_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT4Column1_Cbx.FormattingEnabled = True
        Me.RT4Column1_Cbx.Location = New System.Drawing.Point(10, 190)
        Me.RT4Column1_Cbx.Name = "RT4Column1_Cbx"
        Me.RT4Column1_Cbx.Size = New System.Drawing.Size(200, 28)
        Me.RT4Column1_Cbx.TabIndex = 6
        '
        'RT4Desc_Rtx
        '
        Me.RT4Desc_Rtx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RT4Desc_Rtx.Location = New System.Drawing.Point(156, 73)
        Me.RT4Desc_Rtx.Name = "RT4Desc_Rtx"
        Me.RT4Desc_Rtx.Size = New System.Drawing.Size(479, 48)
        Me.RT4Desc_Rtx.TabIndex = 4
        Me.RT4Desc_Rtx.Text = ""
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(8, 73)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(126, 20)
        Me.Label20.TabIndex = 3
        Me.Label20.Text = "Rule Description"
        '
        'RT4Name_Txt
        '
        Me.RT4Name_Txt.Location = New System.Drawing.Point(156, 36)
        Me.RT4Name_Txt.Name = "RT4Name_Txt"
        Me.RT4Name_Txt.Size = New System.Drawing.Size(479, 26)
        Me.RT4Name_Txt.TabIndex = 2
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(6, 38)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(128, 24)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Rule Name"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(4, 5)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(499, 29)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Based on relationsip between columns"
        '
        'RT3_Pnl
        '
        Me.RT3_Pnl.BackColor = System.Drawing.SystemColors.Window
        Me.RT3_Pnl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RT3_Pnl.Controls.Add(Me.RT3ValueCancelFilter2_Btn)
        Me.RT3_Pnl.Controls.Add(Me.RT3Value2_Txt)
        Me.RT3_Pnl.Controls.Add(Me.RT3Condition2_Cbx)
        Me.RT3_Pnl.Controls.Add(Me.RT3Column2_Cbx)
        Me.RT3_Pnl.Controls.Add(Me.RT3Or_Rbn)
        Me.RT3_Pnl.Controls.Add(Me.RT3And_Rbn)
        Me.RT3_Pnl.Controls.Add(Me.RT3ValueCancelFilter1_Btn)
        Me.RT3_Pnl.Controls.Add(Me.RT3Value1_Txt)
        Me.RT3_Pnl.Controls.Add(Me.Label10)
        Me.RT3_Pnl.Controls.Add(Me.Label11)
        Me.RT3_Pnl.Controls.Add(Me.RT3Condition1_Cbx)
        Me.RT3_Pnl.Controls.Add(Me.Label12)
        Me.RT3_Pnl.Controls.Add(Me.RT3Column1_Cbx)
        Me.RT3_Pnl.Controls.Add(Me.RT3Desc_Rtx)
        Me.RT3_Pnl.Controls.Add(Me.Label13)
        Me.RT3_Pnl.Controls.Add(Me.RT3Name_Txt)
        Me.RT3_Pnl.Controls.Add(Me.Label14)
        Me.RT3_Pnl.Controls.Add(Me.Label15)
        Me.RT3_Pnl.Location = New System.Drawing.Point(13, 7)
        Me.RT3_Pnl.Name = "RT3_Pnl"
        Me.RT3_Pnl.Size = New System.Drawing.Size(650, 350)
        Me.RT3_Pnl.TabIndex = 2
        Me.RT3_Pnl.Visible = False
        '
        'RT3ValueCancelFilter2_Btn
        '
        Me.RT3ValueCancelFilter2_Btn.BackgroundImage = My.Resources.Resources.icons8_cancel_16
        Me.RT3ValueCancelFilter2_Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.RT3ValueCancelFilter2_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT3ValueCancelFilter2_Btn.Location = New System.Drawing.Point(609, 230)
        Me.RT3ValueCancelFilter2_Btn.Name = "RT3ValueCancelFilter2_Btn"
        Me.RT3ValueCancelFilter2_Btn.Size = New System.Drawing.Size(25, 25)
        Me.RT3ValueCancelFilter2_Btn.TabIndex = 29
        Me.RT3ValueCancelFilter2_Btn.UseVisualStyleBackColor = True
        Me.RT3ValueCancelFilter2_Btn.Visible = False
        '
        'RT3Value2_Txt
        '
        Me.RT3Value2_Txt.Location = New System.Drawing.Point(435, 230)
        Me.RT3Value2_Txt.Name = "RT3Value2_Txt"
        Me.RT3Value2_Txt.Size = New System.Drawing.Size(199, 26)
        Me.RT3Value2_Txt.TabIndex = 28
        '
        'RT3Condition2_Cbx
        '
        Me.RT3Condition2_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT3Condition2_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT3Condition2_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT3Condition2_Cbx.FormattingEnabled = True
        Me.RT3Condition2_Cbx.Items.AddRange(New Object() {"equals", "does not equal", "is greater than", "is greater than or equal to", "is less than", "is less than or equal to", "begins with", "does not begin with", "ends with", "does not end with", "contains", "does not contain"})
        Me.RT3Condition2_Cbx.Location = New System.Drawing.Point(223, 230)
        Me.RT3Condition2_Cbx.Name = "RT3Condition2_Cbx"
        Me.RT3Condition2_Cbx.Size = New System.Drawing.Size(206, 28)
        Me.RT3Condition2_Cbx.TabIndex = 27
        '
        'RT3Column2_Cbx
        '
        Me.RT3Column2_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT3Column2_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT3Column2_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT3Column2_Cbx.FormattingEnabled = True
        Me.RT3Column2_Cbx.Location = New System.Drawing.Point(15, 230)
        Me.RT3Column2_Cbx.Name = "RT3Column2_Cbx"
        Me.RT3Column2_Cbx.Size = New System.Drawing.Size(202, 28)
        Me.RT3Column2_Cbx.TabIndex = 26
        '
        'RT3Or_Rbn
        '
        Me.RT3Or_Rbn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT3Or_Rbn.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT3Or_Rbn.Location = New System.Drawing.Point(84, 196)
        Me.RT3Or_Rbn.Name = "RT3Or_Rbn"
        Me.RT3Or_Rbn.Size = New System.Drawing.Size(62, 20)
        Me.RT3Or_Rbn.TabIndex = 25
        Me.RT3Or_Rbn.Text = "Or"
        Me.RT3Or_Rbn.UseVisualStyleBackColor = True
        '
        'RT3And_Rbn
        '
        Me.RT3And_Rbn.Checked = True
        Me.RT3And_Rbn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT3And_Rbn.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT3And_Rbn.Location = New System.Drawing.Point(15, 196)
        Me.RT3And_Rbn.Name = "RT3And_Rbn"
        Me.RT3And_Rbn.Size = New System.Drawing.Size(62, 20)
        Me.RT3And_Rbn.TabIndex = 24
        Me.RT3And_Rbn.TabStop = True
        Me.RT3And_Rbn.Text = "And"
        Me.RT3And_Rbn.UseVisualStyleBackColor = True
        '
        'RT3ValueCancelFilter1_Btn
        '
        Me.RT3ValueCancelFilter1_Btn.BackgroundImage = My.Resources.Resources.icons8_cancel_16
        Me.RT3ValueCancelFilter1_Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.RT3ValueCancelFilter1_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT3ValueCancelFilter1_Btn.Location = New System.Drawing.Point(609, 153)
        Me.RT3ValueCancelFilter1_Btn.Name = "RT3ValueCancelFilter1_Btn"
        Me.RT3ValueCancelFilter1_Btn.Size = New System.Drawing.Size(25, 25)
        Me.RT3ValueCancelFilter1_Btn.TabIndex = 16
        Me.RT3ValueCancelFilter1_Btn.UseVisualStyleBackColor = True
        Me.RT3ValueCancelFilter1_Btn.Visible = False
        '
        'RT3Value1_Txt
        '
        Me.RT3Value1_Txt.Location = New System.Drawing.Point(435, 153)
        Me.RT3Value1_Txt.Name = "RT3Value1_Txt"
        Me.RT3Value1_Txt.Size = New System.Drawing.Size(199, 26)
        Me.RT3Value1_Txt.TabIndex = 14
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(439, 130)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(50, 17)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "Value"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(227, 130)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(76, 17)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Condition"
        '
        'RT3Condition1_Cbx
        '
        Me.RT3Condition1_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT3Condition1_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT3Condition1_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT3Condition1_Cbx.FormattingEnabled = True
        Me.RT3Condition1_Cbx.Items.AddRange(New Object() {"equals", "does not equal", "is greater than", "is greater than or equal to", "is less than", "is less than or equal to", "begins with", "does not begin with", "ends with", "does not end with", "contains", "does not contain"})
        Me.RT3Condition1_Cbx.Location = New System.Drawing.Point(223, 153)
        Me.RT3Condition1_Cbx.Name = "RT3Condition1_Cbx"
        Me.RT3Condition1_Cbx.Size = New System.Drawing.Size(206, 28)
        Me.RT3Condition1_Cbx.TabIndex = 8
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(19, 130)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 17)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "Column"
        '
        'RT3Column1_Cbx
        '
        Me.RT3Column1_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT3Column1_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT3Column1_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT3Column1_Cbx.FormattingEnabled = True
        Me.RT3Column1_Cbx.Location = New System.Drawing.Point(15, 153)
        Me.RT3Column1_Cbx.Name = "RT3Column1_Cbx"
        Me.RT3Column1_Cbx.Size = New System.Drawing.Size(202, 28)
        Me.RT3Column1_Cbx.TabIndex = 6
        '
        'RT3Desc_Rtx
        '
        Me.RT3Desc_Rtx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RT3Desc_Rtx.Location = New System.Drawing.Point(156, 73)
        Me.RT3Desc_Rtx.Name = "RT3Desc_Rtx"
        Me.RT3Desc_Rtx.Size = New System.Drawing.Size(479, 48)
        Me.RT3Desc_Rtx.TabIndex = 4
        Me.RT3Desc_Rtx.Text = ""
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 73)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(126, 20)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Rule Description"
        '
        'RT3Name_Txt
        '
        Me.RT3Name_Txt.Location = New System.Drawing.Point(156, 36)
        Me.RT3Name_Txt.Name = "RT3Name_Txt"
        Me.RT3Name_Txt.Size = New System.Drawing.Size(479, 26)
        Me.RT3Name_Txt.TabIndex = 2
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(6, 38)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(128, 24)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "Rule Name"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(4, 5)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(499, 29)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Based on text in cell value"
        '
        'RT1_Pnl
        '
        Me.RT1_Pnl.BackColor = System.Drawing.SystemColors.Window
        Me.RT1_Pnl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RT1_Pnl.Controls.Add(Me.RT1Value2_Lbx)
        Me.RT1_Pnl.Controls.Add(Me.RT1Value1_Lbx)
        Me.RT1_Pnl.Controls.Add(Me.RT1Or_Rbn)
        Me.RT1_Pnl.Controls.Add(Me.RT1And_Rtn)
        Me.RT1_Pnl.Controls.Add(Me.RT1ValueCancelFilter2_Btn)
        Me.RT1_Pnl.Controls.Add(Me.RT1Value2_Btn)
        Me.RT1_Pnl.Controls.Add(Me.RT1Value2_Txt)
        Me.RT1_Pnl.Controls.Add(Me.RT1Condition2_Cbx)
        Me.RT1_Pnl.Controls.Add(Me.RT1Column2_Cbx)
        Me.RT1_Pnl.Controls.Add(Me.RT1ValueCancelFilter1_Btn)
        Me.RT1_Pnl.Controls.Add(Me.RT1Value1_Btn)
        Me.RT1_Pnl.Controls.Add(Me.RT1Value1_Txt)
        Me.RT1_Pnl.Controls.Add(Me.Label6)
        Me.RT1_Pnl.Controls.Add(Me.Label5)
        Me.RT1_Pnl.Controls.Add(Me.RT1Condition1_Cbx)
        Me.RT1_Pnl.Controls.Add(Me.Label4)
        Me.RT1_Pnl.Controls.Add(Me.RT1Column1_Cbx)
        Me.RT1_Pnl.Controls.Add(Me.RT1Desc_Rtx)
        Me.RT1_Pnl.Controls.Add(Me.RT1Desc_Lbl)
        Me.RT1_Pnl.Controls.Add(Me.RT1Name_Txt)
        Me.RT1_Pnl.Controls.Add(Me.RT1Name_Lbl)
        Me.RT1_Pnl.Controls.Add(Me.RT1Type_Lbl)
        Me.RT1_Pnl.Location = New System.Drawing.Point(13, 7)
        Me.RT1_Pnl.Name = "RT1_Pnl"
        Me.RT1_Pnl.Size = New System.Drawing.Size(650, 350)
        Me.RT1_Pnl.TabIndex = 0
        Me.RT1_Pnl.Visible = False
        '
        'RT1Value2_Lbx
        '
        Me.RT1Value2_Lbx.AllowDrop = True
        Me.RT1Value2_Lbx.CheckOnClick = True
        Me.RT1Value2_Lbx.FormattingEnabled = True
        Me.RT1Value2_Lbx.Location = New System.Drawing.Point(362, 245)
        Me.RT1Value2_Lbx.Name = "RT1Value2_Lbx"
        Me.RT1Value2_Lbx.Size = New System.Drawing.Size(277, 96)
        Me.RT1Value2_Lbx.TabIndex = 19
        Me.RT1Value2_Lbx.Visible = False
        '
        'RT1Value1_Lbx
        '
        Me.RT1Value1_Lbx.AllowDrop = True
        Me.RT1Value1_Lbx.CheckOnClick = True
        Me.RT1Value1_Lbx.FormattingEnabled = True
        Me.RT1Value1_Lbx.Location = New System.Drawing.Point(362, 179)
        Me.RT1Value1_Lbx.Name = "RT1Value1_Lbx"
        Me.RT1Value1_Lbx.Size = New System.Drawing.Size(277, 96)
        Me.RT1Value1_Lbx.TabIndex = 13
        Me.RT1Value1_Lbx.Visible = False
        '
        'RT1Or_Rbn
        '
        Me.RT1Or_Rbn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT1Or_Rbn.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT1Or_Rbn.Location = New System.Drawing.Point(89, 190)
        Me.RT1Or_Rbn.Name = "RT1Or_Rbn"
        Me.RT1Or_Rbn.Size = New System.Drawing.Size(62, 20)
        Me.RT1Or_Rbn.TabIndex = 24
        Me.RT1Or_Rbn.TabStop = True
        Me.RT1Or_Rbn.Text = "Or"
        Me.RT1Or_Rbn.UseVisualStyleBackColor = True
        '
        'RT1And_Rtn
        '
        Me.RT1And_Rtn.Checked = True
        Me.RT1And_Rtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT1And_Rtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT1And_Rtn.Location = New System.Drawing.Point(20, 190)
        Me.RT1And_Rtn.Name = "RT1And_Rtn"
        Me.RT1And_Rtn.Size = New System.Drawing.Size(62, 20)
        Me.RT1And_Rtn.TabIndex = 23
        Me.RT1And_Rtn.TabStop = True
        Me.RT1And_Rtn.Text = "And"
        Me.RT1And_Rtn.UseVisualStyleBackColor = True
        '
        'RT1ValueCancelFilter2_Btn
        '
        Me.RT1ValueCancelFilter2_Btn.BackgroundImage = My.Resources.Resources.icons8_cancel_16
        Me.RT1ValueCancelFilter2_Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.RT1ValueCancelFilter2_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT1ValueCancelFilter2_Btn.Location = New System.Drawing.Point(585, 219)
        Me.RT1ValueCancelFilter2_Btn.Name = "RT1ValueCancelFilter2_Btn"
        Me.RT1ValueCancelFilter2_Btn.Size = New System.Drawing.Size(28, 27)
        Me.RT1ValueCancelFilter2_Btn.TabIndex = 22
        Me.RT1ValueCancelFilter2_Btn.UseVisualStyleBackColor = True
        Me.RT1ValueCancelFilter2_Btn.Visible = False
        '
        'RT1Value2_Btn
        '
        Me.RT1Value2_Btn.BackgroundImage = My.Resources.Resources.icons8_expand_arrow_24
        Me.RT1Value2_Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RT1Value2_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT1Value2_Btn.Location = New System.Drawing.Point(609, 219)
        Me.RT1Value2_Btn.Name = "RT1Value2_Btn"
        Me.RT1Value2_Btn.Size = New System.Drawing.Size(28, 27)
        Me.RT1Value2_Btn.TabIndex = 21
        Me.RT1Value2_Btn.UseVisualStyleBackColor = True
        '
        'RT1Value2_Txt
        '
        Me.RT1Value2_Txt.Location = New System.Drawing.Point(362, 219)
        Me.RT1Value2_Txt.Name = "RT1Value2_Txt"
        Me.RT1Value2_Txt.Size = New System.Drawing.Size(247, 26)
        Me.RT1Value2_Txt.TabIndex = 20
        '
        'RT1Condition2_Cbx
        '
        Me.RT1Condition2_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT1Condition2_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT1Condition2_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT1Condition2_Cbx.FormattingEnabled = True
        Me.RT1Condition2_Cbx.Items.AddRange(New Object() {"equal", "not equal"})
        Me.RT1Condition2_Cbx.Location = New System.Drawing.Point(223, 219)
        Me.RT1Condition2_Cbx.Name = "RT1Condition2_Cbx"
        Me.RT1Condition2_Cbx.Size = New System.Drawing.Size(133, 28)
        Me.RT1Condition2_Cbx.TabIndex = 18
        '
        'RT1Column2_Cbx
        '
        Me.RT1Column2_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT1Column2_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT1Column2_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT1Column2_Cbx.FormattingEnabled = True
        Me.RT1Column2_Cbx.Location = New System.Drawing.Point(15, 219)
        Me.RT1Column2_Cbx.Name = "RT1Column2_Cbx"
        Me.RT1Column2_Cbx.Size = New System.Drawing.Size(202, 28)
        Me.RT1Column2_Cbx.TabIndex = 17
        '
        'RT1ValueCancelFilter1_Btn
        '
        Me.RT1ValueCancelFilter1_Btn.BackgroundImage = My.Resources.Resources.icons8_cancel_16
        Me.RT1ValueCancelFilter1_Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.RT1ValueCancelFilter1_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT1ValueCancelFilter1_Btn.Location = New System.Drawing.Point(585, 153)
        Me.RT1ValueCancelFilter1_Btn.Name = "RT1ValueCancelFilter1_Btn"
        Me.RT1ValueCancelFilter1_Btn.Size = New System.Drawing.Size(28, 27)
        Me.RT1ValueCancelFilter1_Btn.TabIndex = 16
        Me.RT1ValueCancelFilter1_Btn.UseVisualStyleBackColor = True
        Me.RT1ValueCancelFilter1_Btn.Visible = False
        '
        'RT1Value1_Btn
        '
        Me.RT1Value1_Btn.BackgroundImage = My.Resources.Resources.icons8_expand_arrow_24
        Me.RT1Value1_Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RT1Value1_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT1Value1_Btn.Location = New System.Drawing.Point(609, 153)
        Me.RT1Value1_Btn.Name = "RT1Value1_Btn"
        Me.RT1Value1_Btn.Size = New System.Drawing.Size(28, 27)
        Me.RT1Value1_Btn.TabIndex = 15
        Me.RT1Value1_Btn.UseVisualStyleBackColor = True
        '
        'RT1Value1_Txt
        '
        Me.RT1Value1_Txt.Location = New System.Drawing.Point(362, 153)
        Me.RT1Value1_Txt.Name = "RT1Value1_Txt"
        Me.RT1Value1_Txt.Size = New System.Drawing.Size(247, 26)
        Me.RT1Value1_Txt.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(366, 132)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 17)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Value"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(227, 130)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 17)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Condition"
        '
        'RT1Condition1_Cbx
        '
        Me.RT1Condition1_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT1Condition1_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT1Condition1_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT1Condition1_Cbx.FormattingEnabled = True
        Me.RT1Condition1_Cbx.Items.AddRange(New Object() {"equal", "not equal"})
        Me.RT1Condition1_Cbx.Location = New System.Drawing.Point(223, 153)
        Me.RT1Condition1_Cbx.Name = "RT1Condition1_Cbx"
        Me.RT1Condition1_Cbx.Size = New System.Drawing.Size(133, 28)
        Me.RT1Condition1_Cbx.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(19, 130)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 17)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Column"
        '
        'RT1Column1_Cbx
        '
        Me.RT1Column1_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT1Column1_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT1Column1_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT1Column1_Cbx.FormattingEnabled = True
        Me.RT1Column1_Cbx.Location = New System.Drawing.Point(15, 153)
        Me.RT1Column1_Cbx.Name = "RT1Column1_Cbx"
        Me.RT1Column1_Cbx.Size = New System.Drawing.Size(202, 28)
        Me.RT1Column1_Cbx.TabIndex = 6
        '
        'RT1Desc_Rtx
        '
        Me.RT1Desc_Rtx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RT1Desc_Rtx.Location = New System.Drawing.Point(156, 73)
        Me.RT1Desc_Rtx.Name = "RT1Desc_Rtx"
        Me.RT1Desc_Rtx.Size = New System.Drawing.Size(479, 48)
        Me.RT1Desc_Rtx.TabIndex = 4
        Me.RT1Desc_Rtx.Text = ""
        '
        'RT1Desc_Lbl
        '
        Me.RT1Desc_Lbl.AutoSize = True
        Me.RT1Desc_Lbl.Location = New System.Drawing.Point(8, 73)
        Me.RT1Desc_Lbl.Name = "RT1Desc_Lbl"
        Me.RT1Desc_Lbl.Size = New System.Drawing.Size(126, 20)
        Me.RT1Desc_Lbl.TabIndex = 3
        Me.RT1Desc_Lbl.Text = "Rule Description"
        '
        'RT1Name_Txt
        '
        Me.RT1Name_Txt.Location = New System.Drawing.Point(156, 36)
        Me.RT1Name_Txt.Name = "RT1Name_Txt"
        Me.RT1Name_Txt.Size = New System.Drawing.Size(479, 26)
        Me.RT1Name_Txt.TabIndex = 2
        '
        'RT1Name_Lbl
        '
        Me.RT1Name_Lbl.Location = New System.Drawing.Point(6, 38)
        Me.RT1Name_Lbl.Name = "RT1Name_Lbl"
        Me.RT1Name_Lbl.Size = New System.Drawing.Size(128, 24)
        Me.RT1Name_Lbl.TabIndex = 1
        Me.RT1Name_Lbl.Text = "Rule Name"
        '
        'RT1Type_Lbl
        '
        Me.RT1Type_Lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT1Type_Lbl.Location = New System.Drawing.Point(4, 5)
        Me.RT1Type_Lbl.Name = "RT1Type_Lbl"
        Me.RT1Type_Lbl.Size = New System.Drawing.Size(499, 29)
        Me.RT1Type_Lbl.TabIndex = 0
        Me.RT1Type_Lbl.Text = "Based on cell value"
        '
        'RT6_Pnl
        '
        Me.RT6_Pnl.BackColor = System.Drawing.SystemColors.Window
        Me.RT6_Pnl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RT6_Pnl.Controls.Add(Me.RT6Desc_Rtx)
        Me.RT6_Pnl.Controls.Add(Me.Label32)
        Me.RT6_Pnl.Controls.Add(Me.RT6Name_Txt)
        Me.RT6_Pnl.Controls.Add(Me.Label33)
        Me.RT6_Pnl.Controls.Add(Me.Label34)
        Me.RT6_Pnl.Location = New System.Drawing.Point(13, 7)
        Me.RT6_Pnl.Name = "RT6_Pnl"
        Me.RT6_Pnl.Size = New System.Drawing.Size(650, 350)
        Me.RT6_Pnl.TabIndex = 27
        Me.RT6_Pnl.Visible = False
        '
        'RT6Desc_Rtx
        '
        Me.RT6Desc_Rtx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RT6Desc_Rtx.Location = New System.Drawing.Point(156, 73)
        Me.RT6Desc_Rtx.Name = "RT6Desc_Rtx"
        Me.RT6Desc_Rtx.Size = New System.Drawing.Size(479, 48)
        Me.RT6Desc_Rtx.TabIndex = 4
        Me.RT6Desc_Rtx.Text = ""
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(8, 73)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(126, 20)
        Me.Label32.TabIndex = 3
        Me.Label32.Text = "Rule Description"
        '
        'RT6Name_Txt
        '
        Me.RT6Name_Txt.Location = New System.Drawing.Point(156, 36)
        Me.RT6Name_Txt.Name = "RT6Name_Txt"
        Me.RT6Name_Txt.Size = New System.Drawing.Size(479, 26)
        Me.RT6Name_Txt.TabIndex = 2
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(6, 38)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(128, 24)
        Me.Label33.TabIndex = 1
        Me.Label33.Text = "Rule Name"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(4, 5)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(499, 29)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "Other (anything else)"
        '
        'RT2_Pnl
        '
        Me.RT2_Pnl.BackColor = System.Drawing.SystemColors.Window
        Me.RT2_Pnl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RT2_Pnl.Controls.Add(Me.RT2ValueCancelFilter_Btn)
        Me.RT2_Pnl.Controls.Add(Me.RT2Value_Btn)
        Me.RT2_Pnl.Controls.Add(Me.RT2Value_Txt)
        Me.RT2_Pnl.Controls.Add(Me.Label9)
        Me.RT2_Pnl.Controls.Add(Me.RT2ColorType_Cbx)
        Me.RT2_Pnl.Controls.Add(Me.RT2ColorSelection_Lvw)
        Me.RT2_Pnl.Controls.Add(Me.Label3)
        Me.RT2_Pnl.Controls.Add(Me.Label7)
        Me.RT2_Pnl.Controls.Add(Me.RT2Condition_Cbx)
        Me.RT2_Pnl.Controls.Add(Me.Label8)
        Me.RT2_Pnl.Controls.Add(Me.RT2Column_Cbx)
        Me.RT2_Pnl.Controls.Add(Me.RT2Desc_Rtx)
        Me.RT2_Pnl.Controls.Add(Me.RT2Desc_Lbl)
        Me.RT2_Pnl.Controls.Add(Me.RT2Name_Txt)
        Me.RT2_Pnl.Controls.Add(Me.RT2Name_Lbl)
        Me.RT2_Pnl.Controls.Add(Me.RT2Type_Lbl)
        Me.RT2_Pnl.Location = New System.Drawing.Point(13, 7)
        Me.RT2_Pnl.Name = "RT2_Pnl"
        Me.RT2_Pnl.Size = New System.Drawing.Size(650, 350)
        Me.RT2_Pnl.TabIndex = 1
        Me.RT2_Pnl.Visible = False
        '
        'RT2ValueCancelFilter_Btn
        '
        Me.RT2ValueCancelFilter_Btn.BackgroundImage = My.Resources.Resources.icons8_cancel_16
        Me.RT2ValueCancelFilter_Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.RT2ValueCancelFilter_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT2ValueCancelFilter_Btn.Location = New System.Drawing.Point(585, 153)
        Me.RT2ValueCancelFilter_Btn.Name = "RT2ValueCancelFilter_Btn"
        Me.RT2ValueCancelFilter_Btn.Size = New System.Drawing.Size(28, 29)
        Me.RT2ValueCancelFilter_Btn.TabIndex = 16
        Me.RT2ValueCancelFilter_Btn.UseVisualStyleBackColor = True
        Me.RT2ValueCancelFilter_Btn.Visible = False
        '
        'RT2Value_Btn
        '
        Me.RT2Value_Btn.BackgroundImage = My.Resources.Resources.icons8_expand_arrow_24
        Me.RT2Value_Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RT2Value_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RT2Value_Btn.Location = New System.Drawing.Point(611, 153)
        Me.RT2Value_Btn.Name = "RT2Value_Btn"
        Me.RT2Value_Btn.Size = New System.Drawing.Size(28, 28)
        Me.RT2Value_Btn.TabIndex = 9
        Me.RT2Value_Btn.UseVisualStyleBackColor = True
        '
        'RT2Value_Txt
        '
        Me.RT2Value_Txt.Location = New System.Drawing.Point(462, 153)
        Me.RT2Value_Txt.Name = "RT2Value_Txt"
        Me.RT2Value_Txt.Size = New System.Drawing.Size(174, 26)
        Me.RT2Value_Txt.TabIndex = 24
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(230, 129)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(43, 17)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Type"
        '
        'RT2ColorType_Cbx
        '
        Me.RT2ColorType_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT2ColorType_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT2ColorType_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT2ColorType_Cbx.FormattingEnabled = True
        Me.RT2ColorType_Cbx.Items.AddRange(New Object() {"Cell", "Font"})
        Me.RT2ColorType_Cbx.Location = New System.Drawing.Point(225, 154)
        Me.RT2ColorType_Cbx.Name = "RT2ColorType_Cbx"
        Me.RT2ColorType_Cbx.Size = New System.Drawing.Size(88, 28)
        Me.RT2ColorType_Cbx.TabIndex = 7
        '
        'RT2ColorSelection_Lvw
        '
        Me.RT2ColorSelection_Lvw.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.RT2ColorSelection_Lvw.CheckBoxes = True
        Me.RT2ColorSelection_Lvw.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.RT2ColorSelection_Lvw.FullRowSelect = True
        Me.RT2ColorSelection_Lvw.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.RT2ColorSelection_Lvw.HideSelection = False
        Me.RT2ColorSelection_Lvw.Location = New System.Drawing.Point(462, 180)
        Me.RT2ColorSelection_Lvw.Name = "RT2ColorSelection_Lvw"
        Me.RT2ColorSelection_Lvw.Size = New System.Drawing.Size(177, 120)
        Me.RT2ColorSelection_Lvw.TabIndex = 10
        Me.RT2ColorSelection_Lvw.UseCompatibleStateImageBehavior = False
        Me.RT2ColorSelection_Lvw.View = System.Windows.Forms.View.Details
        Me.RT2ColorSelection_Lvw.Visible = False
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = ""
        Me.ColumnHeader2.Width = 125
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(467, 129)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 17)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Color"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(325, 129)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 17)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Condition"
        '
        'RT2Condition_Cbx
        '
        Me.RT2Condition_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT2Condition_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT2Condition_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT2Condition_Cbx.FormattingEnabled = True
        Me.RT2Condition_Cbx.Items.AddRange(New Object() {"equal", "not equal"})
        Me.RT2Condition_Cbx.Location = New System.Drawing.Point(321, 153)
        Me.RT2Condition_Cbx.Name = "RT2Condition_Cbx"
        Me.RT2Condition_Cbx.Size = New System.Drawing.Size(133, 28)
        Me.RT2Condition_Cbx.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(19, 129)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 17)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Column"
        '
        'RT2Column_Cbx
        '
        Me.RT2Column_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.RT2Column_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RT2Column_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RT2Column_Cbx.FormattingEnabled = True
        Me.RT2Column_Cbx.Location = New System.Drawing.Point(15, 153)
        Me.RT2Column_Cbx.Name = "RT2Column_Cbx"
        Me.RT2Column_Cbx.Size = New System.Drawing.Size(202, 28)
        Me.RT2Column_Cbx.TabIndex = 6
        '
        'RT2Desc_Rtx
        '
        Me.RT2Desc_Rtx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RT2Desc_Rtx.Location = New System.Drawing.Point(156, 73)
        Me.RT2Desc_Rtx.Name = "RT2Desc_Rtx"
        Me.RT2Desc_Rtx.Size = New System.Drawing.Size(479, 48)
        Me.RT2Desc_Rtx.TabIndex = 4
        Me.RT2Desc_Rtx.Text = ""
        '
        'RT2Desc_Lbl
        '
        Me.RT2Desc_Lbl.AutoSize = True
        Me.RT2Desc_Lbl.Location = New System.Drawing.Point(8, 73)
        Me.RT2Desc_Lbl.Name = "RT2Desc_Lbl"
        Me.RT2Desc_Lbl.Size = New System.Drawing.Size(126, 20)
        Me.RT2Desc_Lbl.TabIndex = 3
        Me.RT2Desc_Lbl.Text = "Rule Description"
        '
        'RT2Name_Txt
        '
        Me.RT2Name_Txt.Location = New System.Drawing.Point(156, 36)
        Me.RT2Name_Txt.Name = "RT2Name_Txt"
        Me.RT2Name_Txt.Size = New System.Drawing.Size(479, 26)
        Me.RT2Name_Txt.TabIndex = 2
        '
        'RT2Name_Lbl
        '
        Me.RT2Name_Lbl.Location = New System.Drawing.Point(6, 38)
        Me.RT2Name_Lbl.Name = "RT2Name_Lbl"
        Me.RT2Name_Lbl.Size = New System.Drawing.Size(128, 24)
        Me.RT2Name_Lbl.TabIndex = 1
        Me.RT2Name_Lbl.Text = "Rule Name"
        '
        'RT2Type_Lbl
        '
        Me.RT2Type_Lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RT2Type_Lbl.Location = New System.Drawing.Point(4, 5)
        Me.RT2Type_Lbl.Name = "RT2Type_Lbl"
        Me.RT2Type_Lbl.Size = New System.Drawing.Size(499, 29)
        Me.RT2Type_Lbl.TabIndex = 0
        Me.RT2Type_Lbl.Text = "Based on cell or font color"
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Cancel_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cancel_Btn.Location = New System.Drawing.Point(553, 633)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(111, 40)
        Me.Cancel_Btn.TabIndex = 19
        Me.Cancel_Btn.Text = "&Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = False
        '
        'Save_Btn
        '
        Me.Save_Btn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Save_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Save_Btn.Location = New System.Drawing.Point(434, 633)
        Me.Save_Btn.Name = "Save_Btn"
        Me.Save_Btn.Size = New System.Drawing.Size(111, 40)
        Me.Save_Btn.TabIndex = 18
        Me.Save_Btn.Text = "&Save"
        Me.Save_Btn.UseVisualStyleBackColor = False
        '
        'SaveKeepOpen_Btn
        '
        Me.SaveKeepOpen_Btn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.SaveKeepOpen_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SaveKeepOpen_Btn.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveKeepOpen_Btn.Location = New System.Drawing.Point(275, 633)
        Me.SaveKeepOpen_Btn.Name = "SaveKeepOpen_Btn"
        Me.SaveKeepOpen_Btn.Size = New System.Drawing.Size(153, 40)
        Me.SaveKeepOpen_Btn.TabIndex = 20
        Me.SaveKeepOpen_Btn.Text = "Save && Keep Open"
        Me.SaveKeepOpen_Btn.UseVisualStyleBackColor = False
        '
        'NewRule_Frm
        '
        Me.AcceptButton = Me.Save_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Btn
        Me.ClientSize = New System.Drawing.Size(678, 685)
        Me.Controls.Add(Me.SaveKeepOpen_Btn)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.Save_Btn)
        Me.Controls.Add(Me.Rule_Pnl)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.RuleType_Pnl)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewRule_Frm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Rule"
        Me.Panel2.ResumeLayout(False)
        Me.RuleType_Pnl.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Rule_Pnl.ResumeLayout(False)
        Me.RT5_Pnl.ResumeLayout(False)
        Me.RT5_Pnl.PerformLayout()
        Me.RT4_Pnl.ResumeLayout(False)
        Me.RT4_Pnl.PerformLayout()
        Me.RT3_Pnl.ResumeLayout(False)
        Me.RT3_Pnl.PerformLayout()
        Me.RT1_Pnl.ResumeLayout(False)
        Me.RT1_Pnl.PerformLayout()
        Me.RT6_Pnl.ResumeLayout(False)
        Me.RT6_Pnl.PerformLayout()
        Me.RT2_Pnl.ResumeLayout(False)
        Me.RT2_Pnl.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
