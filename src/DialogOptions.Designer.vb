<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl_option = New System.Windows.Forms.TabControl()
        Me.TabPage_source = New System.Windows.Forms.TabPage()
        Me.TreeView_source_Customize = New System.Windows.Forms.TreeView()
        Me.RadioButton_source_customize = New System.Windows.Forms.RadioButton()
        Me.RadioButton_all = New System.Windows.Forms.RadioButton()
        Me.TabPage_sector = New System.Windows.Forms.TabPage()
        Me.TreeView_sector_eng = New System.Windows.Forms.TreeView()
        Me.TreeView_sector_th = New System.Windows.Forms.TreeView()
        Me.RadioButton_sector_customize = New System.Windows.Forms.RadioButton()
        Me.RadioButton_sector_all = New System.Windows.Forms.RadioButton()
        Me.TabPage_category = New System.Windows.Forms.TabPage()
        Me.TreeView_category_eng = New System.Windows.Forms.TreeView()
        Me.TreeView_category_th = New System.Windows.Forms.TreeView()
        Me.RadioButton_category_customize = New System.Windows.Forms.RadioButton()
        Me.RadioButton_category_all = New System.Windows.Forms.RadioButton()
        Me.TabPage_date = New System.Windows.Forms.TabPage()
        Me.GroupBox_multimedia = New System.Windows.Forms.GroupBox()
        Me.RadioButton_without_multimedia = New System.Windows.Forms.RadioButton()
        Me.RadioButton_with_multimedia = New System.Windows.Forms.RadioButton()
        Me.RadioButton_multimedia_only = New System.Windows.Forms.RadioButton()
        Me.GroupBox_date = New System.Windows.Forms.GroupBox()
        Me.ComboBox_time = New System.Windows.Forms.ComboBox()
        Me.NumericUpDown_number = New System.Windows.Forms.NumericUpDown()
        Me.Label_to = New System.Windows.Forms.Label()
        Me.DateTimePicker_end = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker_start = New System.Windows.Forms.DateTimePicker()
        Me.RadioButton_date_previous = New System.Windows.Forms.RadioButton()
        Me.RadioButton_date_between = New System.Windows.Forms.RadioButton()
        Me.RadioButton_date_Today = New System.Windows.Forms.RadioButton()
        Me.TabPage_highlight = New System.Windows.Forms.TabPage()
        Me.TreeView_highlight_eng = New System.Windows.Forms.TreeView()
        Me.TreeView_highlight_th = New System.Windows.Forms.TreeView()
        Me.Label_sector = New System.Windows.Forms.Label()
        Me.Button_remove = New System.Windows.Forms.Button()
        Me.ListView_stock = New System.Windows.Forms.ListView()
        Me.ColumnHeader_stock = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button_add = New System.Windows.Forms.Button()
        Me.TextBoxstock = New System.Windows.Forms.TextBox()
        Me.Label_stock = New System.Windows.Forms.Label()
        Me.CheckBox_highlight = New System.Windows.Forms.CheckBox()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.TabControl_option.SuspendLayout()
        Me.TabPage_source.SuspendLayout()
        Me.TabPage_sector.SuspendLayout()
        Me.TabPage_category.SuspendLayout()
        Me.TabPage_date.SuspendLayout()
        Me.GroupBox_multimedia.SuspendLayout()
        Me.GroupBox_date.SuspendLayout()
        CType(Me.NumericUpDown_number, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_highlight.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl_option
        '
        Me.TabControl_option.Controls.Add(Me.TabPage_source)
        Me.TabControl_option.Controls.Add(Me.TabPage_sector)
        Me.TabControl_option.Controls.Add(Me.TabPage_category)
        Me.TabControl_option.Controls.Add(Me.TabPage_date)
        Me.TabControl_option.Controls.Add(Me.TabPage_highlight)
        Me.TabControl_option.Location = New System.Drawing.Point(8, 8)
        Me.TabControl_option.Name = "TabControl_option"
        Me.TabControl_option.SelectedIndex = 0
        Me.TabControl_option.Size = New System.Drawing.Size(464, 344)
        Me.TabControl_option.TabIndex = 0
        '
        'TabPage_source
        '
        Me.TabPage_source.Controls.Add(Me.TreeView_source_Customize)
        Me.TabPage_source.Controls.Add(Me.RadioButton_source_customize)
        Me.TabPage_source.Controls.Add(Me.RadioButton_all)
        Me.TabPage_source.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_source.Name = "TabPage_source"
        Me.TabPage_source.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_source.Size = New System.Drawing.Size(456, 318)
        Me.TabPage_source.TabIndex = 0
        Me.TabPage_source.Text = "Source"
        Me.TabPage_source.UseVisualStyleBackColor = True
        '
        'TreeView_source_Customize
        '
        Me.TreeView_source_Customize.CheckBoxes = True
        Me.TreeView_source_Customize.Enabled = False
        Me.TreeView_source_Customize.HideSelection = False
        Me.TreeView_source_Customize.Location = New System.Drawing.Point(12, 62)
        Me.TreeView_source_Customize.Name = "TreeView_source_Customize"
        Me.TreeView_source_Customize.Size = New System.Drawing.Size(430, 244)
        Me.TreeView_source_Customize.TabIndex = 2
        '
        'RadioButton_source_customize
        '
        Me.RadioButton_source_customize.AutoSize = True
        Me.RadioButton_source_customize.Location = New System.Drawing.Point(12, 36)
        Me.RadioButton_source_customize.Name = "RadioButton_source_customize"
        Me.RadioButton_source_customize.Size = New System.Drawing.Size(135, 17)
        Me.RadioButton_source_customize.TabIndex = 1
        Me.RadioButton_source_customize.Text = "Only the sources below"
        Me.RadioButton_source_customize.UseVisualStyleBackColor = True
        '
        'RadioButton_all
        '
        Me.RadioButton_all.AutoSize = True
        Me.RadioButton_all.Location = New System.Drawing.Point(12, 12)
        Me.RadioButton_all.Name = "RadioButton_all"
        Me.RadioButton_all.Size = New System.Drawing.Size(78, 17)
        Me.RadioButton_all.TabIndex = 0
        Me.RadioButton_all.Text = "All sources"
        Me.RadioButton_all.UseVisualStyleBackColor = True
        '
        'TabPage_sector
        '
        Me.TabPage_sector.Controls.Add(Me.TreeView_sector_eng)
        Me.TabPage_sector.Controls.Add(Me.TreeView_sector_th)
        Me.TabPage_sector.Controls.Add(Me.RadioButton_sector_customize)
        Me.TabPage_sector.Controls.Add(Me.RadioButton_sector_all)
        Me.TabPage_sector.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_sector.Name = "TabPage_sector"
        Me.TabPage_sector.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_sector.Size = New System.Drawing.Size(456, 318)
        Me.TabPage_sector.TabIndex = 1
        Me.TabPage_sector.Text = "Sector"
        Me.TabPage_sector.UseVisualStyleBackColor = True
        '
        'TreeView_sector_eng
        '
        Me.TreeView_sector_eng.CheckBoxes = True
        Me.TreeView_sector_eng.Enabled = False
        Me.TreeView_sector_eng.HideSelection = False
        Me.TreeView_sector_eng.Location = New System.Drawing.Point(12, 62)
        Me.TreeView_sector_eng.Name = "TreeView_sector_eng"
        Me.TreeView_sector_eng.Size = New System.Drawing.Size(430, 244)
        Me.TreeView_sector_eng.TabIndex = 3
        '
        'TreeView_sector_th
        '
        Me.TreeView_sector_th.CheckBoxes = True
        Me.TreeView_sector_th.Enabled = False
        Me.TreeView_sector_th.HideSelection = False
        Me.TreeView_sector_th.Location = New System.Drawing.Point(12, 62)
        Me.TreeView_sector_th.Name = "TreeView_sector_th"
        Me.TreeView_sector_th.Size = New System.Drawing.Size(430, 244)
        Me.TreeView_sector_th.TabIndex = 2
        Me.TreeView_sector_th.Visible = False
        '
        'RadioButton_sector_customize
        '
        Me.RadioButton_sector_customize.AutoSize = True
        Me.RadioButton_sector_customize.Location = New System.Drawing.Point(12, 36)
        Me.RadioButton_sector_customize.Name = "RadioButton_sector_customize"
        Me.RadioButton_sector_customize.Size = New System.Drawing.Size(131, 17)
        Me.RadioButton_sector_customize.TabIndex = 1
        Me.RadioButton_sector_customize.Text = "Only the sectors below"
        Me.RadioButton_sector_customize.UseVisualStyleBackColor = True
        '
        'RadioButton_sector_all
        '
        Me.RadioButton_sector_all.AutoSize = True
        Me.RadioButton_sector_all.Location = New System.Drawing.Point(12, 12)
        Me.RadioButton_sector_all.Name = "RadioButton_sector_all"
        Me.RadioButton_sector_all.Size = New System.Drawing.Size(74, 17)
        Me.RadioButton_sector_all.TabIndex = 0
        Me.RadioButton_sector_all.Text = "All sectors"
        Me.RadioButton_sector_all.UseVisualStyleBackColor = True
        '
        'TabPage_category
        '
        Me.TabPage_category.Controls.Add(Me.TreeView_category_eng)
        Me.TabPage_category.Controls.Add(Me.TreeView_category_th)
        Me.TabPage_category.Controls.Add(Me.RadioButton_category_customize)
        Me.TabPage_category.Controls.Add(Me.RadioButton_category_all)
        Me.TabPage_category.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_category.Name = "TabPage_category"
        Me.TabPage_category.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_category.Size = New System.Drawing.Size(456, 318)
        Me.TabPage_category.TabIndex = 2
        Me.TabPage_category.Text = "Category"
        Me.TabPage_category.UseVisualStyleBackColor = True
        '
        'TreeView_category_eng
        '
        Me.TreeView_category_eng.CheckBoxes = True
        Me.TreeView_category_eng.Enabled = False
        Me.TreeView_category_eng.HideSelection = False
        Me.TreeView_category_eng.Location = New System.Drawing.Point(12, 62)
        Me.TreeView_category_eng.Name = "TreeView_category_eng"
        Me.TreeView_category_eng.Size = New System.Drawing.Size(430, 244)
        Me.TreeView_category_eng.TabIndex = 3
        '
        'TreeView_category_th
        '
        Me.TreeView_category_th.CheckBoxes = True
        Me.TreeView_category_th.Enabled = False
        Me.TreeView_category_th.HideSelection = False
        Me.TreeView_category_th.Location = New System.Drawing.Point(12, 62)
        Me.TreeView_category_th.Name = "TreeView_category_th"
        Me.TreeView_category_th.Size = New System.Drawing.Size(430, 244)
        Me.TreeView_category_th.TabIndex = 2
        Me.TreeView_category_th.Visible = False
        '
        'RadioButton_category_customize
        '
        Me.RadioButton_category_customize.AutoSize = True
        Me.RadioButton_category_customize.Location = New System.Drawing.Point(12, 36)
        Me.RadioButton_category_customize.Name = "RadioButton_category_customize"
        Me.RadioButton_category_customize.Size = New System.Drawing.Size(143, 17)
        Me.RadioButton_category_customize.TabIndex = 1
        Me.RadioButton_category_customize.Text = "Only the categories below"
        Me.RadioButton_category_customize.UseVisualStyleBackColor = True
        '
        'RadioButton_category_all
        '
        Me.RadioButton_category_all.AutoSize = True
        Me.RadioButton_category_all.Location = New System.Drawing.Point(12, 12)
        Me.RadioButton_category_all.Name = "RadioButton_category_all"
        Me.RadioButton_category_all.Size = New System.Drawing.Size(88, 17)
        Me.RadioButton_category_all.TabIndex = 0
        Me.RadioButton_category_all.Text = "All categories"
        Me.RadioButton_category_all.UseVisualStyleBackColor = True
        '
        'TabPage_date
        '
        Me.TabPage_date.Controls.Add(Me.GroupBox_multimedia)
        Me.TabPage_date.Controls.Add(Me.GroupBox_date)
        Me.TabPage_date.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_date.Name = "TabPage_date"
        Me.TabPage_date.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_date.Size = New System.Drawing.Size(456, 318)
        Me.TabPage_date.TabIndex = 3
        Me.TabPage_date.Text = "Date && Multimedia"
        Me.TabPage_date.UseVisualStyleBackColor = True
        '
        'GroupBox_multimedia
        '
        Me.GroupBox_multimedia.Controls.Add(Me.RadioButton_without_multimedia)
        Me.GroupBox_multimedia.Controls.Add(Me.RadioButton_with_multimedia)
        Me.GroupBox_multimedia.Controls.Add(Me.RadioButton_multimedia_only)
        Me.GroupBox_multimedia.Location = New System.Drawing.Point(8, 168)
        Me.GroupBox_multimedia.Name = "GroupBox_multimedia"
        Me.GroupBox_multimedia.Size = New System.Drawing.Size(440, 112)
        Me.GroupBox_multimedia.TabIndex = 1
        Me.GroupBox_multimedia.TabStop = False
        Me.GroupBox_multimedia.Text = "Multimedia"
        '
        'RadioButton_without_multimedia
        '
        Me.RadioButton_without_multimedia.AutoSize = True
        Me.RadioButton_without_multimedia.Location = New System.Drawing.Point(12, 78)
        Me.RadioButton_without_multimedia.Name = "RadioButton_without_multimedia"
        Me.RadioButton_without_multimedia.Size = New System.Drawing.Size(148, 17)
        Me.RadioButton_without_multimedia.TabIndex = 2
        Me.RadioButton_without_multimedia.Text = "News without multimedia"
        Me.RadioButton_without_multimedia.UseVisualStyleBackColor = True
        '
        'RadioButton_with_multimedia
        '
        Me.RadioButton_with_multimedia.AutoSize = True
        Me.RadioButton_with_multimedia.Location = New System.Drawing.Point(12, 52)
        Me.RadioButton_with_multimedia.Name = "RadioButton_with_multimedia"
        Me.RadioButton_with_multimedia.Size = New System.Drawing.Size(162, 17)
        Me.RadioButton_with_multimedia.TabIndex = 1
        Me.RadioButton_with_multimedia.Text = "All news, multimedia included"
        Me.RadioButton_with_multimedia.UseVisualStyleBackColor = True
        '
        'RadioButton_multimedia_only
        '
        Me.RadioButton_multimedia_only.AutoSize = True
        Me.RadioButton_multimedia_only.Location = New System.Drawing.Point(12, 26)
        Me.RadioButton_multimedia_only.Name = "RadioButton_multimedia_only"
        Me.RadioButton_multimedia_only.Size = New System.Drawing.Size(125, 17)
        Me.RadioButton_multimedia_only.TabIndex = 0
        Me.RadioButton_multimedia_only.Text = "Multimedia news only"
        Me.RadioButton_multimedia_only.UseVisualStyleBackColor = True
        '
        'GroupBox_date
        '
        Me.GroupBox_date.Controls.Add(Me.ComboBox_time)
        Me.GroupBox_date.Controls.Add(Me.NumericUpDown_number)
        Me.GroupBox_date.Controls.Add(Me.Label_to)
        Me.GroupBox_date.Controls.Add(Me.DateTimePicker_end)
        Me.GroupBox_date.Controls.Add(Me.DateTimePicker_start)
        Me.GroupBox_date.Controls.Add(Me.RadioButton_date_previous)
        Me.GroupBox_date.Controls.Add(Me.RadioButton_date_between)
        Me.GroupBox_date.Controls.Add(Me.RadioButton_date_Today)
        Me.GroupBox_date.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox_date.Name = "GroupBox_date"
        Me.GroupBox_date.Size = New System.Drawing.Size(440, 150)
        Me.GroupBox_date.TabIndex = 0
        Me.GroupBox_date.TabStop = False
        Me.GroupBox_date.Text = "Date"
        '
        'ComboBox_time
        '
        Me.ComboBox_time.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_time.FormattingEnabled = True
        Me.ComboBox_time.Items.AddRange(New Object() {"Hour", "Day", "Month"})
        Me.ComboBox_time.Location = New System.Drawing.Point(172, 104)
        Me.ComboBox_time.Name = "ComboBox_time"
        Me.ComboBox_time.Size = New System.Drawing.Size(100, 21)
        Me.ComboBox_time.TabIndex = 7
        '
        'NumericUpDown_number
        '
        Me.NumericUpDown_number.Location = New System.Drawing.Point(104, 104)
        Me.NumericUpDown_number.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDown_number.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_number.Name = "NumericUpDown_number"
        Me.NumericUpDown_number.Size = New System.Drawing.Size(60, 20)
        Me.NumericUpDown_number.TabIndex = 6
        Me.NumericUpDown_number.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label_to
        '
        Me.Label_to.AutoSize = True
        Me.Label_to.Location = New System.Drawing.Point(232, 68)
        Me.Label_to.Name = "Label_to"
        Me.Label_to.Size = New System.Drawing.Size(16, 13)
        Me.Label_to.TabIndex = 4
        Me.Label_to.Text = "to"
        '
        'DateTimePicker_end
        '
        Me.DateTimePicker_end.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker_end.Location = New System.Drawing.Point(256, 64)
        Me.DateTimePicker_end.Name = "DateTimePicker_end"
        Me.DateTimePicker_end.Size = New System.Drawing.Size(120, 20)
        Me.DateTimePicker_end.TabIndex = 5
        '
        'DateTimePicker_start
        '
        Me.DateTimePicker_start.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker_start.Location = New System.Drawing.Point(104, 64)
        Me.DateTimePicker_start.Name = "DateTimePicker_start"
        Me.DateTimePicker_start.Size = New System.Drawing.Size(120, 20)
        Me.DateTimePicker_start.TabIndex = 3
        '
        'RadioButton_date_previous
        '
        Me.RadioButton_date_previous.AutoSize = True
        Me.RadioButton_date_previous.Location = New System.Drawing.Point(12, 105)
        Me.RadioButton_date_previous.Name = "RadioButton_date_previous"
        Me.RadioButton_date_previous.Size = New System.Drawing.Size(66, 17)
        Me.RadioButton_date_previous.TabIndex = 2
        Me.RadioButton_date_previous.Text = "Previous"
        Me.RadioButton_date_previous.UseVisualStyleBackColor = True
        '
        'RadioButton_date_between
        '
        Me.RadioButton_date_between.AutoSize = True
        Me.RadioButton_date_between.Location = New System.Drawing.Point(12, 65)
        Me.RadioButton_date_between.Name = "RadioButton_date_between"
        Me.RadioButton_date_between.Size = New System.Drawing.Size(67, 17)
        Me.RadioButton_date_between.TabIndex = 1
        Me.RadioButton_date_between.Text = "Between"
        Me.RadioButton_date_between.UseVisualStyleBackColor = True
        '
        'RadioButton_date_Today
        '
        Me.RadioButton_date_Today.AutoSize = True
        Me.RadioButton_date_Today.Location = New System.Drawing.Point(12, 26)
        Me.RadioButton_date_Today.Name = "RadioButton_date_Today"
        Me.RadioButton_date_Today.Size = New System.Drawing.Size(55, 17)
        Me.RadioButton_date_Today.TabIndex = 0
        Me.RadioButton_date_Today.Text = "Today"
        Me.RadioButton_date_Today.UseVisualStyleBackColor = True
        '
        'TabPage_highlight
        '
        Me.TabPage_highlight.Controls.Add(Me.TreeView_highlight_eng)
        Me.TabPage_highlight.Controls.Add(Me.TreeView_highlight_th)
        Me.TabPage_highlight.Controls.Add(Me.Label_sector)
        Me.TabPage_highlight.Controls.Add(Me.Button_remove)
        Me.TabPage_highlight.Controls.Add(Me.ListView_stock)
        Me.TabPage_highlight.Controls.Add(Me.Button_add)
        Me.TabPage_highlight.Controls.Add(Me.TextBoxstock)
        Me.TabPage_highlight.Controls.Add(Me.Label_stock)
        Me.TabPage_highlight.Controls.Add(Me.CheckBox_highlight)
        Me.TabPage_highlight.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_highlight.Name = "TabPage_highlight"
        Me.TabPage_highlight.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_highlight.Size = New System.Drawing.Size(456, 318)
        Me.TabPage_highlight.TabIndex = 4
        Me.TabPage_highlight.Text = "Highlight"
        Me.TabPage_highlight.UseVisualStyleBackColor = True
        '
        'TreeView_highlight_eng
        '
        Me.TreeView_highlight_eng.CheckBoxes = True
        Me.TreeView_highlight_eng.HideSelection = False
        Me.TreeView_highlight_eng.Location = New System.Drawing.Point(214, 58)
        Me.TreeView_highlight_eng.Name = "TreeView_highlight_eng"
        Me.TreeView_highlight_eng.Size = New System.Drawing.Size(228, 248)
        Me.TreeView_highlight_eng.TabIndex = 8
        '
        'TreeView_highlight_th
        '
        Me.TreeView_highlight_th.CheckBoxes = True
        Me.TreeView_highlight_th.HideSelection = False
        Me.TreeView_highlight_th.Location = New System.Drawing.Point(214, 58)
        Me.TreeView_highlight_th.Name = "TreeView_highlight_th"
        Me.TreeView_highlight_th.Size = New System.Drawing.Size(228, 248)
        Me.TreeView_highlight_th.TabIndex = 7
        Me.TreeView_highlight_th.Visible = False
        '
        'Label_sector
        '
        Me.Label_sector.AutoSize = True
        Me.Label_sector.Location = New System.Drawing.Point(211, 40)
        Me.Label_sector.Name = "Label_sector"
        Me.Label_sector.Size = New System.Drawing.Size(38, 13)
        Me.Label_sector.TabIndex = 6
        Me.Label_sector.Text = "Sector"
        '
        'Button_remove
        '
        Me.Button_remove.Location = New System.Drawing.Point(12, 282)
        Me.Button_remove.Name = "Button_remove"
        Me.Button_remove.Size = New System.Drawing.Size(75, 24)
        Me.Button_remove.TabIndex = 5
        Me.Button_remove.Text = "Remove"
        Me.Button_remove.UseVisualStyleBackColor = True
        '
        'ListView_stock
        '
        Me.ListView_stock.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader_stock})
        Me.ListView_stock.FullRowSelect = True
        Me.ListView_stock.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView_stock.HideSelection = False
        Me.ListView_stock.Location = New System.Drawing.Point(12, 86)
        Me.ListView_stock.MultiSelect = False
        Me.ListView_stock.Name = "ListView_stock"
        Me.ListView_stock.Size = New System.Drawing.Size(190, 190)
        Me.ListView_stock.TabIndex = 4
        Me.ListView_stock.UseCompatibleStateImageBehavior = False
        Me.ListView_stock.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader_stock
        '
        Me.ColumnHeader_stock.Text = "Symbol"
        Me.ColumnHeader_stock.Width = 168
        '
        'Button_add
        '
        Me.Button_add.Location = New System.Drawing.Point(140, 56)
        Me.Button_add.Name = "Button_add"
        Me.Button_add.Size = New System.Drawing.Size(62, 24)
        Me.Button_add.TabIndex = 3
        Me.Button_add.Text = "Add"
        Me.Button_add.UseVisualStyleBackColor = True
        '
        'TextBoxstock
        '
        Me.TextBoxstock.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxstock.Location = New System.Drawing.Point(12, 58)
        Me.TextBoxstock.Name = "TextBoxstock"
        Me.TextBoxstock.Size = New System.Drawing.Size(122, 20)
        Me.TextBoxstock.TabIndex = 2
        '
        'Label_stock
        '
        Me.Label_stock.AutoSize = True
        Me.Label_stock.Location = New System.Drawing.Point(9, 40)
        Me.Label_stock.Name = "Label_stock"
        Me.Label_stock.Size = New System.Drawing.Size(35, 13)
        Me.Label_stock.TabIndex = 1
        Me.Label_stock.Text = "Stock"
        '
        'CheckBox_highlight
        '
        Me.CheckBox_highlight.AutoSize = True
        Me.CheckBox_highlight.Location = New System.Drawing.Point(12, 12)
        Me.CheckBox_highlight.Name = "CheckBox_highlight"
        Me.CheckBox_highlight.Size = New System.Drawing.Size(158, 17)
        Me.CheckBox_highlight.TabIndex = 0
        Me.CheckBox_highlight.Text = "Highlight news in these colours"
        Me.CheckBox_highlight.UseVisualStyleBackColor = True
        '
        'Button_OK
        '
        Me.Button_OK.Location = New System.Drawing.Point(316, 360)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(75, 24)
        Me.Button_OK.TabIndex = 1
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'Button_Cancel
        '
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Location = New System.Drawing.Point(397, 360)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(75, 24)
        Me.Button_Cancel.TabIndex = 2
        Me.Button_Cancel.Text = "Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'DialogOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button_Cancel
        Me.ClientSize = New System.Drawing.Size(480, 392)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.TabControl_option)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "News Options"
        Me.TabControl_option.ResumeLayout(False)
        Me.TabPage_source.ResumeLayout(False)
        Me.TabPage_source.PerformLayout()
        Me.TabPage_sector.ResumeLayout(False)
        Me.TabPage_sector.PerformLayout()
        Me.TabPage_category.ResumeLayout(False)
        Me.TabPage_category.PerformLayout()
        Me.TabPage_date.ResumeLayout(False)
        Me.GroupBox_multimedia.ResumeLayout(False)
        Me.GroupBox_multimedia.PerformLayout()
        Me.GroupBox_date.ResumeLayout(False)
        Me.GroupBox_date.PerformLayout()
        CType(Me.NumericUpDown_number, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_highlight.ResumeLayout(False)
        Me.TabPage_highlight.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl_option As System.Windows.Forms.TabControl
    Friend WithEvents TabPage_source As System.Windows.Forms.TabPage
    Friend WithEvents TreeView_source_Customize As System.Windows.Forms.TreeView
    Friend WithEvents RadioButton_source_customize As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_all As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage_sector As System.Windows.Forms.TabPage
    Friend WithEvents TreeView_sector_eng As System.Windows.Forms.TreeView
    Friend WithEvents TreeView_sector_th As System.Windows.Forms.TreeView
    Friend WithEvents RadioButton_sector_customize As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_sector_all As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage_category As System.Windows.Forms.TabPage
    Friend WithEvents TreeView_category_eng As System.Windows.Forms.TreeView
    Friend WithEvents TreeView_category_th As System.Windows.Forms.TreeView
    Friend WithEvents RadioButton_category_customize As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_category_all As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage_date As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox_multimedia As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton_without_multimedia As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_with_multimedia As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_multimedia_only As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox_date As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox_time As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDown_number As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label_to As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker_end As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker_start As System.Windows.Forms.DateTimePicker
    Friend WithEvents RadioButton_date_previous As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_date_between As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_date_Today As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage_highlight As System.Windows.Forms.TabPage
    Friend WithEvents TreeView_highlight_eng As System.Windows.Forms.TreeView
    Friend WithEvents TreeView_highlight_th As System.Windows.Forms.TreeView
    Friend WithEvents Label_sector As System.Windows.Forms.Label
    Friend WithEvents Button_remove As System.Windows.Forms.Button
    Friend WithEvents ListView_stock As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader_stock As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button_add As System.Windows.Forms.Button
    Friend WithEvents TextBoxstock As System.Windows.Forms.TextBox
    Friend WithEvents Label_stock As System.Windows.Forms.Label
    Friend WithEvents CheckBox_highlight As System.Windows.Forms.CheckBox
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button

End Class
