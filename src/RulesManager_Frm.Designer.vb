Partial Class RulesManager_Frm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Ok_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.Apply_Btn = New System.Windows.Forms.Button()
        Me.Control_Pnl = New System.Windows.Forms.Panel()
        Me.Progress_Pnl = New System.Windows.Forms.Panel()
        Me.RuleProgress_Lbl = New System.Windows.Forms.Label()
        Me.OverallProgress_Lbl = New System.Windows.Forms.Label()
        Me.RuleProgress_Prb = New System.Windows.Forms.ProgressBar()
        Me.OverallProgress_Prb = New System.Windows.Forms.ProgressBar()
        Me.Delete_Btn = New System.Windows.Forms.Button()
        Me.DataRange_Txt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataRange_Pnl = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CategoryColInsert_Pnl = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CategoryInsertOptions_Cbx = New System.Windows.Forms.ComboBox()
        Me.ColumnsList_Cbx = New System.Windows.Forms.ComboBox()
        Me.CategoryLocation_Txt = New System.Windows.Forms.TextBox()
        Me.CategoryName_Txt = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DataRange_Btn = New System.Windows.Forms.Button()
        Me.Button__Pnl = New System.Windows.Forms.Panel()
        Me.RuleDown_Btn = New System.Windows.Forms.Button()
        Me.RuleUp_Btn = New System.Windows.Forms.Button()
        Me.DeleteRule_Btn = New System.Windows.Forms.Button()
        Me.EditRule_Btn = New System.Windows.Forms.Button()
        Me.NewRule_Btn = New System.Windows.Forms.Button()
        Me.Grid_Pnl = New System.Windows.Forms.Panel()
        Me.RulesGrid_Dgv = New System.Windows.Forms.DataGridView()
        Me.Rule_Name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Rule_Type = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Status = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Edit_Delete = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Control_Pnl.SuspendLayout()
        Me.Progress_Pnl.SuspendLayout()
        Me.DataRange_Pnl.SuspendLayout()
        Me.CategoryColInsert_Pnl.SuspendLayout()
        Me.Button__Pnl.SuspendLayout()
        Me.Grid_Pnl.SuspendLayout()
        CType(Me.RulesGrid_Dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Ok_Btn
        '
        Me.Ok_Btn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Ok_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ok_Btn.Location = New System.Drawing.Point(663, 13)
        Me.Ok_Btn.Name = "Ok_Btn"
        Me.Ok_Btn.Size = New System.Drawing.Size(111, 40)
        Me.Ok_Btn.TabIndex = 18
        Me.Ok_Btn.Text = "&Ok"
        Me.Ok_Btn.UseVisualStyleBackColor = False
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Cancel_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cancel_Btn.Location = New System.Drawing.Point(429, 13)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(111, 40)
        Me.Cancel_Btn.TabIndex = 19
        Me.Cancel_Btn.Text = "&Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = False
        '
        'Apply_Btn
        '
        Me.Apply_Btn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Apply_Btn.Enabled = False
        Me.Apply_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Apply_Btn.Location = New System.Drawing.Point(780, 13)
        Me.Apply_Btn.Name = "Apply_Btn"
        Me.Apply_Btn.Size = New System.Drawing.Size(111, 40)
        Me.Apply_Btn.TabIndex = 20
        Me.Apply_Btn.Text = "&Apply"
        Me.Apply_Btn.UseVisualStyleBackColor = False
        '
        'Control_Pnl
        '
        Me.Control_Pnl.Controls.Add(Me.Progress_Pnl)
        Me.Control_Pnl.Controls.Add(Me.Delete_Btn)
        Me.Control_Pnl.Controls.Add(Me.Apply_Btn)
        Me.Control_Pnl.Controls.Add(Me.Cancel_Btn)
        Me.Control_Pnl.Controls.Add(Me.Ok_Btn)
        Me.Control_Pnl.Location = New System.Drawing.Point(0, 463)
        Me.Control_Pnl.Name = "Control_Pnl"
        Me.Control_Pnl.Size = New System.Drawing.Size(912, 72)
        Me.Control_Pnl.TabIndex = 18
        '
        'Progress_Pnl
        '
        Me.Progress_Pnl.Controls.Add(Me.RuleProgress_Lbl)
        Me.Progress_Pnl.Controls.Add(Me.OverallProgress_Lbl)
        Me.Progress_Pnl.Controls.Add(Me.RuleProgress_Prb)
        Me.Progress_Pnl.Controls.Add(Me.OverallProgress_Prb)
        Me.Progress_Pnl.Location = New System.Drawing.Point(27, 6)
        Me.Progress_Pnl.Name = "Progress_Pnl"
        Me.Progress_Pnl.Size = New System.Drawing.Size(340, 55)
        Me.Progress_Pnl.TabIndex = 26
        Me.Progress_Pnl.Visible = False
        '
        'RuleProgress_Lbl
        '
        Me.RuleProgress_Lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RuleProgress_Lbl.Location = New System.Drawing.Point(10, 4)
        Me.RuleProgress_Lbl.Name = "RuleProgress_Lbl"
        Me.RuleProgress_Lbl.Size = New System.Drawing.Size(69, 19)
        Me.RuleProgress_Lbl.TabIndex = 24
        Me.RuleProgress_Lbl.Text = "Rule"
        '
        'OverallProgress_Lbl
        '
        Me.OverallProgress_Lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OverallProgress_Lbl.Location = New System.Drawing.Point(10, 32)
        Me.OverallProgress_Lbl.Name = "OverallProgress_Lbl"
        Me.OverallProgress_Lbl.Size = New System.Drawing.Size(69, 19)
        Me.OverallProgress_Lbl.TabIndex = 25
        Me.OverallProgress_Lbl.Text = "Overall"
        '
        'RuleProgress_Prb
        '
        Me.RuleProgress_Prb.Location = New System.Drawing.Point(83, 9)
        Me.RuleProgress_Prb.Name = "RuleProgress_Prb"
        Me.RuleProgress_Prb.Size = New System.Drawing.Size(230, 10)
        Me.RuleProgress_Prb.TabIndex = 22
        '
        'OverallProgress_Prb
        '
        Me.OverallProgress_Prb.Location = New System.Drawing.Point(83, 35)
        Me.OverallProgress_Prb.Name = "OverallProgress_Prb"
        Me.OverallProgress_Prb.Size = New System.Drawing.Size(230, 10)
        Me.OverallProgress_Prb.TabIndex = 23
        '
        'Delete_Btn
        '
        Me.Delete_Btn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Delete_Btn.Enabled = False
        Me.Delete_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Delete_Btn.Location = New System.Drawing.Point(546, 13)
        Me.Delete_Btn.Name = "Delete_Btn"
        Me.Delete_Btn.Size = New System.Drawing.Size(111, 40)
        Me.Delete_Btn.TabIndex = 21
        Me.Delete_Btn.Text = "&Delete"
        Me.Delete_Btn.UseVisualStyleBackColor = False
        '
        'DataRange_Txt
        '
        Me.DataRange_Txt.Location = New System.Drawing.Point(222, 49)
        Me.DataRange_Txt.Name = "DataRange_Txt"
        Me.DataRange_Txt.Size = New System.Drawing.Size(148, 26)
        Me.DataRange_Txt.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Data Range"
        '
        'DataRange_Pnl
        '
        Me.DataRange_Pnl.Controls.Add(Me.Label4)
        Me.DataRange_Pnl.Controls.Add(Me.CategoryColInsert_Pnl)
        Me.DataRange_Pnl.Controls.Add(Me.CategoryLocation_Txt)
        Me.DataRange_Pnl.Controls.Add(Me.CategoryName_Txt)
        Me.DataRange_Pnl.Controls.Add(Me.Label3)
        Me.DataRange_Pnl.Controls.Add(Me.DataRange_Btn)
        Me.DataRange_Pnl.Controls.Add(Me.Label1)
        Me.DataRange_Pnl.Controls.Add(Me.DataRange_Txt)
        Me.DataRange_Pnl.Dock = System.Windows.Forms.DockStyle.Top
        Me.DataRange_Pnl.Location = New System.Drawing.Point(0, 0)
        Me.DataRange_Pnl.Name = "DataRange_Pnl"
        Me.DataRange_Pnl.Size = New System.Drawing.Size(908, 134)
        Me.DataRange_Pnl.TabIndex = 20
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(204, 25)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Category Column Range"
        '
        'CategoryColInsert_Pnl
        '
        Me.CategoryColInsert_Pnl.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CategoryColInsert_Pnl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CategoryColInsert_Pnl.Controls.Add(Me.Label2)
        Me.CategoryColInsert_Pnl.Controls.Add(Me.CategoryInsertOptions_Cbx)
        Me.CategoryColInsert_Pnl.Controls.Add(Me.ColumnsList_Cbx)
        Me.CategoryColInsert_Pnl.Location = New System.Drawing.Point(580, 11)
        Me.CategoryColInsert_Pnl.Name = "CategoryColInsert_Pnl"
        Me.CategoryColInsert_Pnl.Size = New System.Drawing.Size(311, 113)
        Me.CategoryColInsert_Pnl.TabIndex = 12
        Me.CategoryColInsert_Pnl.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 23)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Insert Category Column"
        '
        'CategoryInsertOptions_Cbx
        '
        Me.CategoryInsertOptions_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.CategoryInsertOptions_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CategoryInsertOptions_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CategoryInsertOptions_Cbx.FormattingEnabled = True
        Me.CategoryInsertOptions_Cbx.Items.AddRange(New Object() {"At the begining of the data range", "At the end of the data range", "Before column", "After column"})
        Me.CategoryInsertOptions_Cbx.Location = New System.Drawing.Point(8, 29)
        Me.CategoryInsertOptions_Cbx.Name = "CategoryInsertOptions_Cbx"
        Me.CategoryInsertOptions_Cbx.Size = New System.Drawing.Size(290, 28)
        Me.CategoryInsertOptions_Cbx.TabIndex = 9
        '
        'ColumnsList_Cbx
        '
        Me.ColumnsList_Cbx.BackColor = System.Drawing.SystemColors.Window
        Me.ColumnsList_Cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ColumnsList_Cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ColumnsList_Cbx.FormattingEnabled = True
        Me.ColumnsList_Cbx.Items.AddRange(New Object() {"At the begining of the data range", "At the end of the data range", "Before column", "After column"})
        Me.ColumnsList_Cbx.Location = New System.Drawing.Point(8, 71)
        Me.ColumnsList_Cbx.Name = "ColumnsList_Cbx"
        Me.ColumnsList_Cbx.Size = New System.Drawing.Size(290, 28)
        Me.ColumnsList_Cbx.TabIndex = 10
        Me.ColumnsList_Cbx.Visible = False
        '
        'CategoryLocation_Txt
        '
        Me.CategoryLocation_Txt.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.CategoryLocation_Txt.Enabled = False
        Me.CategoryLocation_Txt.Location = New System.Drawing.Point(222, 88)
        Me.CategoryLocation_Txt.MaxLength = 20
        Me.CategoryLocation_Txt.Name = "CategoryLocation_Txt"
        Me.CategoryLocation_Txt.Size = New System.Drawing.Size(148, 26)
        Me.CategoryLocation_Txt.TabIndex = 11
        '
        'CategoryName_Txt
        '
        Me.CategoryName_Txt.Location = New System.Drawing.Point(222, 11)
        Me.CategoryName_Txt.Name = "CategoryName_Txt"
        Me.CategoryName_Txt.Size = New System.Drawing.Size(290, 26)
        Me.CategoryName_Txt.TabIndex = 0
        Me.CategoryName_Txt.Text = "CATEGORY"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(204, 23)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Category Column Name"
        '
        'DataRange_Btn
        '
        Me.DataRange_Btn.BackgroundImage = My.Resources.Resources.icons8_select_row_50
        Me.DataRange_Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.DataRange_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DataRange_Btn.Location = New System.Drawing.Point(370, 49)
        Me.DataRange_Btn.Name = "DataRange_Btn"
        Me.DataRange_Btn.Size = New System.Drawing.Size(28, 27)
        Me.DataRange_Btn.TabIndex = 2
        Me.DataRange_Btn.UseVisualStyleBackColor = True
        '
        'Button__Pnl
        '
        Me.Button__Pnl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Button__Pnl.Controls.Add(Me.RuleDown_Btn)
        Me.Button__Pnl.Controls.Add(Me.RuleUp_Btn)
        Me.Button__Pnl.Controls.Add(Me.DeleteRule_Btn)
        Me.Button__Pnl.Controls.Add(Me.EditRule_Btn)
        Me.Button__Pnl.Controls.Add(Me.NewRule_Btn)
        Me.Button__Pnl.Location = New System.Drawing.Point(5, 141)
        Me.Button__Pnl.Name = "Button__Pnl"
        Me.Button__Pnl.Size = New System.Drawing.Size(896, 79)
        Me.Button__Pnl.TabIndex = 16
        '
        'RuleDown_Btn
        '
        Me.RuleDown_Btn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.RuleDown_Btn.Enabled = False
        Me.RuleDown_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RuleDown_Btn.Image = My.Resources.Resources.icons8_sort_down_24
        Me.RuleDown_Btn.Location = New System.Drawing.Point(553, 19)
        Me.RuleDown_Btn.Name = "RuleDown_Btn"
        Me.RuleDown_Btn.Size = New System.Drawing.Size(52, 42)
        Me.RuleDown_Btn.TabIndex = 16
        Me.RuleDown_Btn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RuleDown_Btn.UseVisualStyleBackColor = False
        '
        'RuleUp_Btn
        '
        Me.RuleUp_Btn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.RuleUp_Btn.Enabled = False
        Me.RuleUp_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RuleUp_Btn.Image = My.Resources.Resources.icons8_sort_up_24
        Me.RuleUp_Btn.Location = New System.Drawing.Point(490, 19)
        Me.RuleUp_Btn.Name = "RuleUp_Btn"
        Me.RuleUp_Btn.Size = New System.Drawing.Size(52, 42)
        Me.RuleUp_Btn.TabIndex = 15
        Me.RuleUp_Btn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RuleUp_Btn.UseVisualStyleBackColor = False
        '
        'DeleteRule_Btn
        '
        Me.DeleteRule_Btn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DeleteRule_Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.DeleteRule_Btn.Enabled = False
        Me.DeleteRule_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DeleteRule_Btn.Image = My.Resources.Resources.icons8_delete_row_40
        Me.DeleteRule_Btn.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.DeleteRule_Btn.Location = New System.Drawing.Point(316, 18)
        Me.DeleteRule_Btn.Name = "DeleteRule_Btn"
        Me.DeleteRule_Btn.Size = New System.Drawing.Size(143, 43)
        Me.DeleteRule_Btn.TabIndex = 14
        Me.DeleteRule_Btn.Text = "&Delete Rule"
        Me.DeleteRule_Btn.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.DeleteRule_Btn.UseVisualStyleBackColor = False
        '
        'EditRule_Btn
        '
        Me.EditRule_Btn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.EditRule_Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.EditRule_Btn.Enabled = False
        Me.EditRule_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.EditRule_Btn.Image = My.Resources.Resources.icons8_edit_row_40
        Me.EditRule_Btn.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.EditRule_Btn.Location = New System.Drawing.Point(163, 18)
        Me.EditRule_Btn.Name = "EditRule_Btn"
        Me.EditRule_Btn.Size = New System.Drawing.Size(143, 43)
        Me.EditRule_Btn.TabIndex = 13
        Me.EditRule_Btn.Text = "&Edit Rule..."
        Me.EditRule_Btn.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.EditRule_Btn.UseVisualStyleBackColor = False
        '
        'NewRule_Btn
        '
        Me.NewRule_Btn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.NewRule_Btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.NewRule_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.NewRule_Btn.Image = My.Resources.Resources.icons8_add_row_40
        Me.NewRule_Btn.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.NewRule_Btn.Location = New System.Drawing.Point(10, 18)
        Me.NewRule_Btn.Name = "NewRule_Btn"
        Me.NewRule_Btn.Size = New System.Drawing.Size(143, 43)
        Me.NewRule_Btn.TabIndex = 12
        Me.NewRule_Btn.Text = "&New Rule..."
        Me.NewRule_Btn.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.NewRule_Btn.UseVisualStyleBackColor = False
        '
        'Grid_Pnl
        '
        Me.Grid_Pnl.BackColor = System.Drawing.Color.White
        Me.Grid_Pnl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Grid_Pnl.Controls.Add(Me.RulesGrid_Dgv)
        Me.Grid_Pnl.Location = New System.Drawing.Point(5, 228)
        Me.Grid_Pnl.Name = "Grid_Pnl"
        Me.Grid_Pnl.Size = New System.Drawing.Size(895, 225)
        Me.Grid_Pnl.TabIndex = 18
        '
        'RulesGrid_Dgv
        '
        Me.RulesGrid_Dgv.AllowUserToAddRows = False
        Me.RulesGrid_Dgv.AllowUserToDeleteRows = False
        Me.RulesGrid_Dgv.AllowUserToResizeRows = False
        Me.RulesGrid_Dgv.BackgroundColor = System.Drawing.SystemColors.Window
        Me.RulesGrid_Dgv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RulesGrid_Dgv.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.RulesGrid_Dgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.RulesGrid_Dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.RulesGrid_Dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Rule_Name, Me.Rule_Type, Me.Status, Me.Edit_Delete})
        Me.RulesGrid_Dgv.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.RulesGrid_Dgv.Location = New System.Drawing.Point(0, 0)
        Me.RulesGrid_Dgv.MultiSelect = False
        Me.RulesGrid_Dgv.Name = "RulesGrid_Dgv"
        Me.RulesGrid_Dgv.RowHeadersVisible = False
        Me.RulesGrid_Dgv.RowHeadersWidth = 62
        Me.RulesGrid_Dgv.RowTemplate.Height = 28
        Me.RulesGrid_Dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.RulesGrid_Dgv.Size = New System.Drawing.Size(895, 225)
        Me.RulesGrid_Dgv.TabIndex = 17
        '
        'Rule_Name
        '
        Me.Rule_Name.HeaderText = "Rule Name"
        Me.Rule_Name.MinimumWidth = 8
        Me.Rule_Name.Name = "Rule_Name"
        Me.Rule_Name.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Rule_Name.Width = 350
        '
        'Rule_Type
        '
        Me.Rule_Type.HeaderText = "Rule Type"
        Me.Rule_Type.MinimumWidth = 8
        Me.Rule_Type.Name = "Rule_Type"
        Me.Rule_Type.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Rule_Type.Width = 300
        '
        'Status
        '
        Me.Status.HeaderText = "Status"
        Me.Status.MinimumWidth = 8
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        Me.Status.Width = 80
        '
        'Edit_Delete
        '
        Me.Edit_Delete.HeaderText = "Edit/Delete"
        Me.Edit_Delete.MinimumWidth = 8
        Me.Edit_Delete.Name = "Edit_Delete"
        Me.Edit_Delete.Width = 125
        '
        'RulesManager_Frm
        '
        Me.AcceptButton = Me.Ok_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Btn
        Me.ClientSize = New System.Drawing.Size(908, 529)
        Me.Controls.Add(Me.Control_Pnl)
        Me.Controls.Add(Me.Grid_Pnl)
        Me.Controls.Add(Me.Button__Pnl)
        Me.Controls.Add(Me.DataRange_Pnl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RulesManager_Frm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Category Rules Manager"
        Me.Control_Pnl.ResumeLayout(False)
        Me.Progress_Pnl.ResumeLayout(False)
        Me.DataRange_Pnl.ResumeLayout(False)
        Me.DataRange_Pnl.PerformLayout()
        Me.CategoryColInsert_Pnl.ResumeLayout(False)
        Me.Button__Pnl.ResumeLayout(False)
        Me.Grid_Pnl.ResumeLayout(False)
        CType(Me.RulesGrid_Dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Ok_Btn As Button
    Friend WithEvents Cancel_Btn As Button
    Friend WithEvents Apply_Btn As Button
    Friend WithEvents Control_Pnl As Panel
    Friend WithEvents DataRange_Txt As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents DataRange_Btn As Button
    Friend WithEvents DataRange_Pnl As Panel
    Friend WithEvents NewRule_Btn As Button
End Class
