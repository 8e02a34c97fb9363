<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.tabControlMain = New System.Windows.Forms.TabControl()
        Me.tabPage_ma_mi = New System.Windows.Forms.TabPage()
        Me.TabControl_ma_mi = New System.Windows.Forms.TabControl()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.button1 = New System.Windows.Forms.Button()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.XMLButton = New System.Windows.Forms.Button()
        Me.PreviewButton = New System.Windows.Forms.Button()
        Me.Check3rdButton = New System.Windows.Forms.Button()
        Me.CheckButton = New System.Windows.Forms.Button()
        Me.XSDButton = New System.Windows.Forms.Button()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.FileDirButton = New System.Windows.Forms.Button()
        Me.XMLFile_textBox = New System.Windows.Forms.TextBox()
        Me.TabPage_cd_ic_id = New System.Windows.Forms.TabPage()
        Me.qiAvailablePageTextBox = New System.Windows.Forms.TextBox()
        Me.qiCurrentPageTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.InvoiceButton = New System.Windows.Forms.Button()
        Me.SupAdoszamTextBox = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.IndexNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.DirectionComboBox = New System.Windows.Forms.ComboBox()
        Me.SzamlaszamTextBox = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabControl_cd_ic_id = New System.Windows.Forms.TabControl()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.TabPage15 = New System.Windows.Forms.TabPage()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.TabPage16 = New System.Windows.Forms.TabPage()
        Me.button5 = New System.Windows.Forms.Button()
        Me.TabPage_id = New System.Windows.Forms.TabPage()
        Me.TabControl_params = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.DateTimePicker4 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker3 = New System.Windows.Forms.DateTimePicker()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TabPage17 = New System.Windows.Forms.TabPage()
        Me.TabPage18 = New System.Windows.Forms.TabPage()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.DirectionComboBox2 = New System.Windows.Forms.ComboBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.IndexNumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.TabPage_tl = New System.Windows.Forms.TabPage()
        Me.qtlAvailablePageTextBox = New System.Windows.Forms.TextBox()
        Me.qtlCurrentpageTextBox = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TolDateTimePickerQtl = New System.Windows.Forms.DateTimePicker()
        Me.IgDateTimePickerQtl = New System.Windows.Forms.DateTimePicker()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.IndexNumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.tabPage_ts = New System.Windows.Forms.TabPage()
        Me.TrackingCheckBox = New System.Windows.Forms.CheckBox()
        Me.OriginalRequestcheckBox = New System.Windows.Forms.CheckBox()
        Me.textBox2 = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.button2 = New System.Windows.Forms.Button()
        Me.tabPage_qt = New System.Windows.Forms.TabPage()
        Me.textBox4 = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.button4 = New System.Windows.Forms.Button()
        Me.tabPage_te = New System.Windows.Forms.TabPage()
        Me.button3 = New System.Windows.Forms.Button()
        Me.TabPage_qsm = New System.Windows.Forms.TabPage()
        Me.tabPage_version = New System.Windows.Forms.TabPage()
        Me.SettingsButton = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tabControlMain.SuspendLayout()
        Me.tabPage_ma_mi.SuspendLayout()
        Me.TabControl_ma_mi.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.TabPage_cd_ic_id.SuspendLayout()
        CType(Me.IndexNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl_cd_ic_id.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        Me.TabPage16.SuspendLayout()
        Me.TabPage_id.SuspendLayout()
        Me.TabControl_params.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.IndexNumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_tl.SuspendLayout()
        CType(Me.IndexNumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPage_ts.SuspendLayout()
        Me.tabPage_qt.SuspendLayout()
        Me.tabPage_te.SuspendLayout()
        Me.tabPage_version.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.tabControlMain, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridView1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox2, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 135.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 115.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1184, 511)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'tabControlMain
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tabControlMain, 2)
        Me.tabControlMain.Controls.Add(Me.tabPage_ma_mi)
        Me.tabControlMain.Controls.Add(Me.TabPage_cd_ic_id)
        Me.tabControlMain.Controls.Add(Me.TabPage_id)
        Me.tabControlMain.Controls.Add(Me.TabPage_tl)
        Me.tabControlMain.Controls.Add(Me.tabPage_ts)
        Me.tabControlMain.Controls.Add(Me.tabPage_qt)
        Me.tabControlMain.Controls.Add(Me.tabPage_te)
        Me.tabControlMain.Controls.Add(Me.TabPage_qsm)
        Me.tabControlMain.Controls.Add(Me.tabPage_version)
        Me.tabControlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabControlMain.Location = New System.Drawing.Point(3, 3)
        Me.tabControlMain.Name = "tabControlMain"
        Me.tabControlMain.SelectedIndex = 0
        Me.tabControlMain.Size = New System.Drawing.Size(1178, 129)
        Me.tabControlMain.TabIndex = 1
        '
        'tabPage_ma_mi
        '
        Me.tabPage_ma_mi.Controls.Add(Me.TabControl_ma_mi)
        Me.tabPage_ma_mi.Controls.Add(Me.XMLButton)
        Me.tabPage_ma_mi.Controls.Add(Me.PreviewButton)
        Me.tabPage_ma_mi.Controls.Add(Me.Check3rdButton)
        Me.tabPage_ma_mi.Controls.Add(Me.CheckButton)
        Me.tabPage_ma_mi.Controls.Add(Me.XSDButton)
        Me.tabPage_ma_mi.Controls.Add(Me.RadioButton2)
        Me.tabPage_ma_mi.Controls.Add(Me.RadioButton1)
        Me.tabPage_ma_mi.Controls.Add(Me.FileDirButton)
        Me.tabPage_ma_mi.Controls.Add(Me.XMLFile_textBox)
        Me.tabPage_ma_mi.Location = New System.Drawing.Point(4, 22)
        Me.tabPage_ma_mi.Name = "tabPage_ma_mi"
        Me.tabPage_ma_mi.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage_ma_mi.Size = New System.Drawing.Size(1170, 103)
        Me.tabPage_ma_mi.TabIndex = 0
        Me.tabPage_ma_mi.Text = "manageAnnulment/Invoice"
        Me.tabPage_ma_mi.UseVisualStyleBackColor = True
        '
        'TabControl_ma_mi
        '
        Me.TabControl_ma_mi.Controls.Add(Me.TabPage13)
        Me.TabControl_ma_mi.Controls.Add(Me.TabPage14)
        Me.TabControl_ma_mi.Location = New System.Drawing.Point(5, 1)
        Me.TabControl_ma_mi.Name = "TabControl_ma_mi"
        Me.TabControl_ma_mi.SelectedIndex = 0
        Me.TabControl_ma_mi.Size = New System.Drawing.Size(282, 100)
        Me.TabControl_ma_mi.TabIndex = 15
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.TextBox5)
        Me.TabPage13.Controls.Add(Me.Button16)
        Me.TabPage13.Location = New System.Drawing.Point(4, 22)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage13.Size = New System.Drawing.Size(274, 74)
        Me.TabPage13.TabIndex = 0
        Me.TabPage13.Text = "manageAnnulment"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(156, 26)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.Size = New System.Drawing.Size(100, 20)
        Me.TextBox5.TabIndex = 12
        Me.TextBox5.Text = "ANNUL"
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(21, 24)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(105, 23)
        Me.Button16.TabIndex = 11
        Me.Button16.Text = "manageAnnulment"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.button1)
        Me.TabPage14.Controls.Add(Me.comboBox1)
        Me.TabPage14.Location = New System.Drawing.Point(4, 22)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage14.Size = New System.Drawing.Size(274, 74)
        Me.TabPage14.TabIndex = 1
        Me.TabPage14.Text = "manageInvoice"
        Me.TabPage14.UseVisualStyleBackColor = True
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(20, 26)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(100, 23)
        Me.button1.TabIndex = 3
        Me.button1.Text = "manageInvoice"
        Me.button1.UseVisualStyleBackColor = True
        '
        'comboBox1
        '
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.FormattingEnabled = True
        Me.comboBox1.Items.AddRange(New Object() {"CREATE", "MODIFY", "STORNO"})
        Me.comboBox1.Location = New System.Drawing.Point(137, 28)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(121, 21)
        Me.comboBox1.TabIndex = 7
        '
        'XMLButton
        '
        Me.XMLButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XMLButton.Image = My.Resources.Resources.xml_4
        Me.XMLButton.Location = New System.Drawing.Point(1100, 18)
        Me.XMLButton.Name = "XMLButton"
        Me.XMLButton.Size = New System.Drawing.Size(62, 62)
        Me.XMLButton.TabIndex = 14
        Me.XMLButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.XMLButton.UseVisualStyleBackColor = True
        '
        'PreviewButton
        '
        Me.PreviewButton.Image = My.Resources.Resources.Actions_document_preview_icon
        Me.PreviewButton.Location = New System.Drawing.Point(820, 35)
        Me.PreviewButton.Name = "PreviewButton"
        Me.PreviewButton.Size = New System.Drawing.Size(39, 34)
        Me.PreviewButton.TabIndex = 13
        Me.PreviewButton.Text = "..."
        Me.PreviewButton.UseVisualStyleBackColor = True
        '
        'Check3rdButton
        '
        Me.Check3rdButton.Location = New System.Drawing.Point(864, 55)
        Me.Check3rdButton.Name = "Check3rdButton"
        Me.Check3rdButton.Size = New System.Drawing.Size(48, 34)
        Me.Check3rdButton.TabIndex = 12
        Me.Check3rdButton.Text = "3rd Check"
        Me.Check3rdButton.UseVisualStyleBackColor = True
        '
        'CheckButton
        '
        Me.CheckButton.Location = New System.Drawing.Point(864, 16)
        Me.CheckButton.Name = "CheckButton"
        Me.CheckButton.Size = New System.Drawing.Size(48, 34)
        Me.CheckButton.TabIndex = 11
        Me.CheckButton.Text = "Check"
        Me.CheckButton.UseVisualStyleBackColor = True
        '
        'XSDButton
        '
        Me.XSDButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XSDButton.Image = My.Resources.Resources.xsd
        Me.XSDButton.Location = New System.Drawing.Point(1032, 18)
        Me.XSDButton.Name = "XSDButton"
        Me.XSDButton.Size = New System.Drawing.Size(62, 62)
        Me.XSDButton.TabIndex = 10
        Me.XSDButton.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(323, 56)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(91, 17)
        Me.RadioButton2.TabIndex = 9
        Me.RadioButton2.Text = "XML könyvtár"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(324, 31)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(63, 17)
        Me.RadioButton1.TabIndex = 8
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "XML fájl"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'FileDirButton
        '
        Me.FileDirButton.Location = New System.Drawing.Point(777, 41)
        Me.FileDirButton.Name = "FileDirButton"
        Me.FileDirButton.Size = New System.Drawing.Size(39, 23)
        Me.FileDirButton.TabIndex = 6
        Me.FileDirButton.Text = "..."
        Me.FileDirButton.UseVisualStyleBackColor = True
        '
        'XMLFile_textBox
        '
        Me.XMLFile_textBox.Location = New System.Drawing.Point(424, 42)
        Me.XMLFile_textBox.Name = "XMLFile_textBox"
        Me.XMLFile_textBox.Size = New System.Drawing.Size(344, 20)
        Me.XMLFile_textBox.TabIndex = 5
        '
        'TabPage_cd_ic_id
        '
        Me.TabPage_cd_ic_id.Controls.Add(Me.qiAvailablePageTextBox)
        Me.TabPage_cd_ic_id.Controls.Add(Me.qiCurrentPageTextBox)
        Me.TabPage_cd_ic_id.Controls.Add(Me.Label1)
        Me.TabPage_cd_ic_id.Controls.Add(Me.Label7)
        Me.TabPage_cd_ic_id.Controls.Add(Me.InvoiceButton)
        Me.TabPage_cd_ic_id.Controls.Add(Me.SupAdoszamTextBox)
        Me.TabPage_cd_ic_id.Controls.Add(Me.Label14)
        Me.TabPage_cd_ic_id.Controls.Add(Me.IndexNumericUpDown)
        Me.TabPage_cd_ic_id.Controls.Add(Me.Label13)
        Me.TabPage_cd_ic_id.Controls.Add(Me.DirectionComboBox)
        Me.TabPage_cd_ic_id.Controls.Add(Me.SzamlaszamTextBox)
        Me.TabPage_cd_ic_id.Controls.Add(Me.Label12)
        Me.TabPage_cd_ic_id.Controls.Add(Me.TabControl_cd_ic_id)
        Me.TabPage_cd_ic_id.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_cd_ic_id.Name = "TabPage_cd_ic_id"
        Me.TabPage_cd_ic_id.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_cd_ic_id.Size = New System.Drawing.Size(1170, 103)
        Me.TabPage_cd_ic_id.TabIndex = 10
        Me.TabPage_cd_ic_id.Text = "queryInvoiceChainDigest/queryInvoiceCheck/queryInvoiceData"
        Me.TabPage_cd_ic_id.UseVisualStyleBackColor = True
        '
        'qiAvailablePageTextBox
        '
        Me.qiAvailablePageTextBox.Location = New System.Drawing.Point(1099, 64)
        Me.qiAvailablePageTextBox.Name = "qiAvailablePageTextBox"
        Me.qiAvailablePageTextBox.ReadOnly = True
        Me.qiAvailablePageTextBox.Size = New System.Drawing.Size(52, 20)
        Me.qiAvailablePageTextBox.TabIndex = 36
        '
        'qiCurrentPageTextBox
        '
        Me.qiCurrentPageTextBox.Location = New System.Drawing.Point(1099, 25)
        Me.qiCurrentPageTextBox.Name = "qiCurrentPageTextBox"
        Me.qiCurrentPageTextBox.ReadOnly = True
        Me.qiCurrentPageTextBox.Size = New System.Drawing.Size(52, 20)
        Me.qiCurrentPageTextBox.TabIndex = 35
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(1016, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "availablePage:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(1022, 28)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 13)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "cuurentPage:"
        '
        'InvoiceButton
        '
        Me.InvoiceButton.Location = New System.Drawing.Point(916, 62)
        Me.InvoiceButton.Name = "InvoiceButton"
        Me.InvoiceButton.Size = New System.Drawing.Size(87, 23)
        Me.InvoiceButton.TabIndex = 32
        Me.InvoiceButton.Text = "Invoice"
        Me.InvoiceButton.UseVisualStyleBackColor = True
        '
        'SupAdoszamTextBox
        '
        Me.SupAdoszamTextBox.Enabled = False
        Me.SupAdoszamTextBox.Location = New System.Drawing.Point(765, 47)
        Me.SupAdoszamTextBox.Name = "SupAdoszamTextBox"
        Me.SupAdoszamTextBox.Size = New System.Drawing.Size(108, 20)
        Me.SupAdoszamTextBox.TabIndex = 31
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(706, 51)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 13)
        Me.Label14.TabIndex = 30
        Me.Label14.Text = "Adószám:"
        '
        'IndexNumericUpDown
        '
        Me.IndexNumericUpDown.Enabled = False
        Me.IndexNumericUpDown.Location = New System.Drawing.Point(953, 25)
        Me.IndexNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.IndexNumericUpDown.Name = "IndexNumericUpDown"
        Me.IndexNumericUpDown.Size = New System.Drawing.Size(50, 20)
        Me.IndexNumericUpDown.TabIndex = 29
        Me.IndexNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(884, 29)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(64, 13)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "BatchIndex:"
        '
        'DirectionComboBox
        '
        Me.DirectionComboBox.FormattingEnabled = True
        Me.DirectionComboBox.Items.AddRange(New Object() {"Kibocsátott számla", "Befogadott számla"})
        Me.DirectionComboBox.Location = New System.Drawing.Point(565, 48)
        Me.DirectionComboBox.Name = "DirectionComboBox"
        Me.DirectionComboBox.Size = New System.Drawing.Size(127, 21)
        Me.DirectionComboBox.TabIndex = 27
        '
        'SzamlaszamTextBox
        '
        Me.SzamlaszamTextBox.Location = New System.Drawing.Point(454, 48)
        Me.SzamlaszamTextBox.Name = "SzamlaszamTextBox"
        Me.SzamlaszamTextBox.Size = New System.Drawing.Size(100, 20)
        Me.SzamlaszamTextBox.TabIndex = 26
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(363, 50)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(77, 13)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Számla száma:"
        '
        'TabControl_cd_ic_id
        '
        Me.TabControl_cd_ic_id.Controls.Add(Me.TabPage10)
        Me.TabControl_cd_ic_id.Controls.Add(Me.TabPage15)
        Me.TabControl_cd_ic_id.Controls.Add(Me.TabPage16)
        Me.TabControl_cd_ic_id.Location = New System.Drawing.Point(5, 5)
        Me.TabControl_cd_ic_id.Name = "TabControl_cd_ic_id"
        Me.TabControl_cd_ic_id.SelectedIndex = 0
        Me.TabControl_cd_ic_id.Size = New System.Drawing.Size(348, 94)
        Me.TabControl_cd_ic_id.TabIndex = 24
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.Button13)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage10.Size = New System.Drawing.Size(340, 68)
        Me.TabPage10.TabIndex = 0
        Me.TabPage10.Text = "queryInvoiceChainDigest"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(85, 21)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(138, 23)
        Me.Button13.TabIndex = 16
        Me.Button13.Text = "queryInvoiceChainDigest"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'TabPage15
        '
        Me.TabPage15.Controls.Add(Me.Button12)
        Me.TabPage15.Location = New System.Drawing.Point(4, 22)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage15.Size = New System.Drawing.Size(340, 68)
        Me.TabPage15.TabIndex = 1
        Me.TabPage15.Text = "queryInvoiceCheck"
        Me.TabPage15.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(100, 23)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(108, 23)
        Me.Button12.TabIndex = 9
        Me.Button12.Text = "queryInvoiceCheck"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'TabPage16
        '
        Me.TabPage16.Controls.Add(Me.button5)
        Me.TabPage16.Location = New System.Drawing.Point(4, 22)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage16.Size = New System.Drawing.Size(340, 68)
        Me.TabPage16.TabIndex = 2
        Me.TabPage16.Text = "queryInvoiceData"
        Me.TabPage16.UseVisualStyleBackColor = True
        '
        'button5
        '
        Me.button5.Location = New System.Drawing.Point(104, 23)
        Me.button5.Name = "button5"
        Me.button5.Size = New System.Drawing.Size(100, 23)
        Me.button5.TabIndex = 4
        Me.button5.Text = "queryInvoiceData"
        Me.button5.UseVisualStyleBackColor = True
        '
        'TabPage_id
        '
        Me.TabPage_id.Controls.Add(Me.TabControl_params)
        Me.TabPage_id.Controls.Add(Me.Label9)
        Me.TabPage_id.Controls.Add(Me.DirectionComboBox2)
        Me.TabPage_id.Controls.Add(Me.TextBox9)
        Me.TabPage_id.Controls.Add(Me.TextBox10)
        Me.TabPage_id.Controls.Add(Me.Label17)
        Me.TabPage_id.Controls.Add(Me.Label18)
        Me.TabPage_id.Controls.Add(Me.IndexNumericUpDown2)
        Me.TabPage_id.Controls.Add(Me.Label20)
        Me.TabPage_id.Controls.Add(Me.Button14)
        Me.TabPage_id.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_id.Name = "TabPage_id"
        Me.TabPage_id.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_id.Size = New System.Drawing.Size(1170, 103)
        Me.TabPage_id.TabIndex = 7
        Me.TabPage_id.Text = "queryInvoiceDigest"
        Me.TabPage_id.UseVisualStyleBackColor = True
        '
        'TabControl_params
        '
        Me.TabControl_params.Controls.Add(Me.TabPage5)
        Me.TabControl_params.Controls.Add(Me.TabPage7)
        Me.TabControl_params.Controls.Add(Me.TabPage17)
        Me.TabControl_params.Controls.Add(Me.TabPage18)
        Me.TabControl_params.Location = New System.Drawing.Point(141, 3)
        Me.TabControl_params.Name = "TabControl_params"
        Me.TabControl_params.SelectedIndex = 0
        Me.TabControl_params.Size = New System.Drawing.Size(345, 100)
        Me.TabControl_params.TabIndex = 43
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.DateTimePicker4)
        Me.TabPage5.Controls.Add(Me.DateTimePicker3)
        Me.TabPage5.Controls.Add(Me.Label16)
        Me.TabPage5.Controls.Add(Me.Label15)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(337, 74)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "mandatory"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'DateTimePicker4
        '
        Me.DateTimePicker4.Location = New System.Drawing.Point(75, 42)
        Me.DateTimePicker4.Name = "DateTimePicker4"
        Me.DateTimePicker4.Size = New System.Drawing.Size(130, 20)
        Me.DateTimePicker4.TabIndex = 38
        '
        'DateTimePicker3
        '
        Me.DateTimePicker3.Location = New System.Drawing.Point(75, 8)
        Me.DateTimePicker3.Name = "DateTimePicker3"
        Me.DateTimePicker3.Size = New System.Drawing.Size(130, 20)
        Me.DateTimePicker3.TabIndex = 39
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(48, 46)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(21, 13)
        Me.Label16.TabIndex = 36
        Me.Label16.Text = "-ig:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(18, 10)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(51, 13)
        Me.Label15.TabIndex = 37
        Me.Label15.Text = "Kelte -tól:"
        '
        'TabPage7
        '
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(337, 74)
        Me.TabPage7.TabIndex = 1
        Me.TabPage7.Text = "additional"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'TabPage17
        '
        Me.TabPage17.Location = New System.Drawing.Point(4, 22)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage17.Size = New System.Drawing.Size(337, 74)
        Me.TabPage17.TabIndex = 2
        Me.TabPage17.Text = "relational"
        Me.TabPage17.UseVisualStyleBackColor = True
        '
        'TabPage18
        '
        Me.TabPage18.Location = New System.Drawing.Point(4, 22)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage18.Size = New System.Drawing.Size(337, 74)
        Me.TabPage18.TabIndex = 3
        Me.TabPage18.Text = "transaction"
        Me.TabPage18.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(655, 62)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(33, 13)
        Me.Label9.TabIndex = 41
        Me.Label9.Text = "Irány:"
        '
        'DirectionComboBox2
        '
        Me.DirectionComboBox2.FormattingEnabled = True
        Me.DirectionComboBox2.Items.AddRange(New Object() {"Kibocsátott számla", "Befogadott számla"})
        Me.DirectionComboBox2.Location = New System.Drawing.Point(705, 59)
        Me.DirectionComboBox2.Name = "DirectionComboBox2"
        Me.DirectionComboBox2.Size = New System.Drawing.Size(127, 21)
        Me.DirectionComboBox2.TabIndex = 40
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(940, 56)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.ReadOnly = True
        Me.TextBox9.Size = New System.Drawing.Size(52, 20)
        Me.TextBox9.TabIndex = 31
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(940, 17)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.ReadOnly = True
        Me.TextBox10.Size = New System.Drawing.Size(52, 20)
        Me.TextBox10.TabIndex = 30
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(857, 59)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(77, 13)
        Me.Label17.TabIndex = 29
        Me.Label17.Text = "availablePage:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(863, 20)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(71, 13)
        Me.Label18.TabIndex = 28
        Me.Label18.Text = "cuurentPage:"
        '
        'IndexNumericUpDown2
        '
        Me.IndexNumericUpDown2.Location = New System.Drawing.Point(705, 23)
        Me.IndexNumericUpDown2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.IndexNumericUpDown2.Name = "IndexNumericUpDown2"
        Me.IndexNumericUpDown2.Size = New System.Drawing.Size(50, 20)
        Me.IndexNumericUpDown2.TabIndex = 25
        Me.IndexNumericUpDown2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(636, 27)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(61, 13)
        Me.Label20.TabIndex = 23
        Me.Label20.Text = "Lap száma:"
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(16, 33)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(110, 23)
        Me.Button14.TabIndex = 22
        Me.Button14.Text = "queryInvoiceDigest"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'TabPage_tl
        '
        Me.TabPage_tl.Controls.Add(Me.qtlAvailablePageTextBox)
        Me.TabPage_tl.Controls.Add(Me.qtlCurrentpageTextBox)
        Me.TabPage_tl.Controls.Add(Me.Label8)
        Me.TabPage_tl.Controls.Add(Me.Label10)
        Me.TabPage_tl.Controls.Add(Me.TolDateTimePickerQtl)
        Me.TabPage_tl.Controls.Add(Me.IgDateTimePickerQtl)
        Me.TabPage_tl.Controls.Add(Me.Label22)
        Me.TabPage_tl.Controls.Add(Me.Label23)
        Me.TabPage_tl.Controls.Add(Me.IndexNumericUpDown3)
        Me.TabPage_tl.Controls.Add(Me.Label24)
        Me.TabPage_tl.Controls.Add(Me.Button17)
        Me.TabPage_tl.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_tl.Name = "TabPage_tl"
        Me.TabPage_tl.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_tl.Size = New System.Drawing.Size(1170, 103)
        Me.TabPage_tl.TabIndex = 11
        Me.TabPage_tl.Text = "queryTransactionList:"
        Me.TabPage_tl.UseVisualStyleBackColor = True
        '
        'qtlAvailablePageTextBox
        '
        Me.qtlAvailablePageTextBox.Location = New System.Drawing.Point(625, 61)
        Me.qtlAvailablePageTextBox.Name = "qtlAvailablePageTextBox"
        Me.qtlAvailablePageTextBox.ReadOnly = True
        Me.qtlAvailablePageTextBox.Size = New System.Drawing.Size(52, 20)
        Me.qtlAvailablePageTextBox.TabIndex = 50
        '
        'qtlCurrentpageTextBox
        '
        Me.qtlCurrentpageTextBox.Location = New System.Drawing.Point(625, 22)
        Me.qtlCurrentpageTextBox.Name = "qtlCurrentpageTextBox"
        Me.qtlCurrentpageTextBox.ReadOnly = True
        Me.qtlCurrentpageTextBox.Size = New System.Drawing.Size(52, 20)
        Me.qtlCurrentpageTextBox.TabIndex = 49
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(542, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 13)
        Me.Label8.TabIndex = 48
        Me.Label8.Text = "availablePage:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(548, 25)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(71, 13)
        Me.Label10.TabIndex = 47
        Me.Label10.Text = "cuurentPage:"
        '
        'TolDateTimePickerQtl
        '
        Me.TolDateTimePickerQtl.CustomFormat = ""
        Me.TolDateTimePickerQtl.Location = New System.Drawing.Point(225, 19)
        Me.TolDateTimePickerQtl.Name = "TolDateTimePickerQtl"
        Me.TolDateTimePickerQtl.Size = New System.Drawing.Size(130, 20)
        Me.TolDateTimePickerQtl.TabIndex = 46
        '
        'IgDateTimePickerQtl
        '
        Me.IgDateTimePickerQtl.Location = New System.Drawing.Point(225, 53)
        Me.IgDateTimePickerQtl.Name = "IgDateTimePickerQtl"
        Me.IgDateTimePickerQtl.Size = New System.Drawing.Size(130, 20)
        Me.IgDateTimePickerQtl.TabIndex = 45
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(168, 21)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(51, 13)
        Me.Label22.TabIndex = 44
        Me.Label22.Text = "Kelte -tól:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(198, 57)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(21, 13)
        Me.Label23.TabIndex = 43
        Me.Label23.Text = "-ig:"
        '
        'IndexNumericUpDown3
        '
        Me.IndexNumericUpDown3.Location = New System.Drawing.Point(468, 35)
        Me.IndexNumericUpDown3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.IndexNumericUpDown3.Name = "IndexNumericUpDown3"
        Me.IndexNumericUpDown3.Size = New System.Drawing.Size(50, 20)
        Me.IndexNumericUpDown3.TabIndex = 42
        Me.IndexNumericUpDown3.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(399, 39)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(61, 13)
        Me.Label24.TabIndex = 41
        Me.Label24.Text = "Lap száma:"
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(19, 32)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(110, 23)
        Me.Button17.TabIndex = 40
        Me.Button17.Text = "queryTransactionList"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'tabPage_ts
        '
        Me.tabPage_ts.Controls.Add(Me.TrackingCheckBox)
        Me.tabPage_ts.Controls.Add(Me.OriginalRequestcheckBox)
        Me.tabPage_ts.Controls.Add(Me.textBox2)
        Me.tabPage_ts.Controls.Add(Me.label2)
        Me.tabPage_ts.Controls.Add(Me.button2)
        Me.tabPage_ts.Location = New System.Drawing.Point(4, 22)
        Me.tabPage_ts.Name = "tabPage_ts"
        Me.tabPage_ts.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage_ts.Size = New System.Drawing.Size(1170, 103)
        Me.tabPage_ts.TabIndex = 1
        Me.tabPage_ts.Text = "queryTransactionStatus"
        Me.tabPage_ts.UseVisualStyleBackColor = True
        '
        'TrackingCheckBox
        '
        Me.TrackingCheckBox.AutoSize = True
        Me.TrackingCheckBox.Location = New System.Drawing.Point(482, 34)
        Me.TrackingCheckBox.Name = "TrackingCheckBox"
        Me.TrackingCheckBox.Size = New System.Drawing.Size(95, 17)
        Me.TrackingCheckBox.TabIndex = 8
        Me.TrackingCheckBox.Text = "E-mail követés"
        Me.TrackingCheckBox.UseVisualStyleBackColor = True
        '
        'OriginalRequestcheckBox
        '
        Me.OriginalRequestcheckBox.AutoSize = True
        Me.OriginalRequestcheckBox.Location = New System.Drawing.Point(362, 35)
        Me.OriginalRequestcheckBox.Name = "OriginalRequestcheckBox"
        Me.OriginalRequestcheckBox.Size = New System.Drawing.Size(101, 17)
        Me.OriginalRequestcheckBox.TabIndex = 7
        Me.OriginalRequestcheckBox.Text = "OriginalRequest"
        Me.OriginalRequestcheckBox.UseVisualStyleBackColor = True
        '
        'textBox2
        '
        Me.textBox2.Location = New System.Drawing.Point(245, 33)
        Me.textBox2.Name = "textBox2"
        Me.textBox2.Size = New System.Drawing.Size(100, 20)
        Me.textBox2.TabIndex = 5
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(165, 37)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(77, 13)
        Me.label2.TabIndex = 4
        Me.label2.Text = "Tranzakció ID:"
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(17, 32)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(134, 23)
        Me.button2.TabIndex = 3
        Me.button2.Text = "queryTransactionStatus"
        Me.button2.UseVisualStyleBackColor = True
        '
        'tabPage_qt
        '
        Me.tabPage_qt.Controls.Add(Me.textBox4)
        Me.tabPage_qt.Controls.Add(Me.label4)
        Me.tabPage_qt.Controls.Add(Me.button4)
        Me.tabPage_qt.Location = New System.Drawing.Point(4, 22)
        Me.tabPage_qt.Name = "tabPage_qt"
        Me.tabPage_qt.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage_qt.Size = New System.Drawing.Size(1161, 103)
        Me.tabPage_qt.TabIndex = 3
        Me.tabPage_qt.Text = "queryTaxPayer"
        Me.tabPage_qt.UseVisualStyleBackColor = True
        '
        'textBox4
        '
        Me.textBox4.Location = New System.Drawing.Point(204, 33)
        Me.textBox4.Name = "textBox4"
        Me.textBox4.Size = New System.Drawing.Size(108, 20)
        Me.textBox4.TabIndex = 5
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(147, 37)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(53, 13)
        Me.label4.TabIndex = 4
        Me.label4.Text = "Adószám:"
        '
        'button4
        '
        Me.button4.Location = New System.Drawing.Point(32, 32)
        Me.button4.Name = "button4"
        Me.button4.Size = New System.Drawing.Size(100, 23)
        Me.button4.TabIndex = 3
        Me.button4.Text = "queryTaxPayer"
        Me.button4.UseVisualStyleBackColor = True
        '
        'tabPage_te
        '
        Me.tabPage_te.Controls.Add(Me.button3)
        Me.tabPage_te.Location = New System.Drawing.Point(4, 22)
        Me.tabPage_te.Name = "tabPage_te"
        Me.tabPage_te.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage_te.Size = New System.Drawing.Size(1161, 103)
        Me.tabPage_te.TabIndex = 2
        Me.tabPage_te.Text = "tokenExchange"
        Me.tabPage_te.UseVisualStyleBackColor = True
        '
        'button3
        '
        Me.button3.Location = New System.Drawing.Point(32, 32)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(100, 23)
        Me.button3.TabIndex = 3
        Me.button3.Text = "tokenExchange"
        Me.button3.UseVisualStyleBackColor = True
        '
        'TabPage_qsm
        '
        Me.TabPage_qsm.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_qsm.Name = "TabPage_qsm"
        Me.TabPage_qsm.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_qsm.Size = New System.Drawing.Size(1161, 103)
        Me.TabPage_qsm.TabIndex = 8
        Me.TabPage_qsm.Text = "queryServiceMetrics"
        Me.TabPage_qsm.UseVisualStyleBackColor = True
        '
        'tabPage_version
        '
        Me.tabPage_version.Controls.Add(Me.SettingsButton)
        Me.tabPage_version.Controls.Add(Me.Label6)
        Me.tabPage_version.Controls.Add(Me.Label5)
        Me.tabPage_version.Controls.Add(Me.Label3)
        Me.tabPage_version.Location = New System.Drawing.Point(4, 22)
        Me.tabPage_version.Name = "tabPage_version"
        Me.tabPage_version.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage_version.Size = New System.Drawing.Size(1161, 103)
        Me.tabPage_version.TabIndex = 5
        Me.tabPage_version.Text = "Verzió"
        Me.tabPage_version.UseVisualStyleBackColor = True
        '
        'SettingsButton
        '
        Me.SettingsButton.Location = New System.Drawing.Point(268, 39)
        Me.SettingsButton.Name = "SettingsButton"
        Me.SettingsButton.Size = New System.Drawing.Size(75, 23)
        Me.SettingsButton.TabIndex = 3
        Me.SettingsButton.Text = "Beállítások"
        Me.SettingsButton.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(22, 69)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Label6"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 44)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Label5"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Label3"
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TableLayoutPanel1.SetColumnSpan(Me.DataGridView1, 2)
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(3, 399)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(1178, 109)
        Me.DataGridView1.TabIndex = 6
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(3, 138)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(586, 255)
        Me.RichTextBox1.TabIndex = 7
        Me.RichTextBox1.Text = ""
        '
        'RichTextBox2
        '
        Me.RichTextBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox2.Location = New System.Drawing.Point(595, 138)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.Size = New System.Drawing.Size(586, 255)
        Me.RichTextBox2.TabIndex = 8
        Me.RichTextBox2.Text = ""
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1184, 511)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "Main"
        Me.Text = "Onlineszamla példaprogram VB .NET"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.tabControlMain.ResumeLayout(False)
        Me.tabPage_ma_mi.ResumeLayout(False)
        Me.tabPage_ma_mi.PerformLayout()
        Me.TabControl_ma_mi.ResumeLayout(False)
        Me.TabPage13.ResumeLayout(False)
        Me.TabPage13.PerformLayout()
        Me.TabPage14.ResumeLayout(False)
        Me.TabPage_cd_ic_id.ResumeLayout(False)
        Me.TabPage_cd_ic_id.PerformLayout()
        CType(Me.IndexNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl_cd_ic_id.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage15.ResumeLayout(False)
        Me.TabPage16.ResumeLayout(False)
        Me.TabPage_id.ResumeLayout(False)
        Me.TabPage_id.PerformLayout()
        Me.TabControl_params.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.IndexNumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_tl.ResumeLayout(False)
        Me.TabPage_tl.PerformLayout()
        CType(Me.IndexNumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPage_ts.ResumeLayout(False)
        Me.tabPage_ts.PerformLayout()
        Me.tabPage_qt.ResumeLayout(False)
        Me.tabPage_qt.PerformLayout()
        Me.tabPage_te.ResumeLayout(False)
        Me.tabPage_version.ResumeLayout(False)
        Me.tabPage_version.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tabControlMain As System.Windows.Forms.TabControl
    Private WithEvents tabPage_ma_mi As System.Windows.Forms.TabPage
    Private WithEvents comboBox1 As System.Windows.Forms.ComboBox
    Private WithEvents FileDirButton As System.Windows.Forms.Button
    Private WithEvents XMLFile_textBox As System.Windows.Forms.TextBox
    Private WithEvents button1 As System.Windows.Forms.Button
    Private WithEvents tabPage_ts As System.Windows.Forms.TabPage
    Private WithEvents textBox2 As System.Windows.Forms.TextBox
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents button2 As System.Windows.Forms.Button
    Private WithEvents tabPage_te As System.Windows.Forms.TabPage
    Private WithEvents button3 As System.Windows.Forms.Button
    Private WithEvents tabPage_qt As System.Windows.Forms.TabPage
    Private WithEvents textBox4 As System.Windows.Forms.TextBox
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents button4 As System.Windows.Forms.Button
    Private WithEvents tabPage_version As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Private WithEvents OriginalRequestcheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents XSDButton As System.Windows.Forms.Button
    Private WithEvents CheckButton As System.Windows.Forms.Button
    Private WithEvents Check3rdButton As System.Windows.Forms.Button
    Friend WithEvents SettingsButton As System.Windows.Forms.Button
    Friend WithEvents TrackingCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents PreviewButton As System.Windows.Forms.Button
    Friend WithEvents XMLButton As System.Windows.Forms.Button
    Friend WithEvents TabPage_id As System.Windows.Forms.TabPage
    Friend WithEvents DateTimePicker3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker4 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Private WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents TabPage_qsm As System.Windows.Forms.TabPage
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents DirectionComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents IndexNumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TabPage_cd_ic_id As System.Windows.Forms.TabPage
    Friend WithEvents TabPage_tl As System.Windows.Forms.TabPage
    Private WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents TolDateTimePickerQtl As System.Windows.Forms.DateTimePicker
    Friend WithEvents IgDateTimePickerQtl As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents IndexNumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Private WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents TabControl_ma_mi As System.Windows.Forms.TabControl
    Friend WithEvents TabPage13 As System.Windows.Forms.TabPage
    Private WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents TabPage14 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Private WithEvents SupAdoszamTextBox As System.Windows.Forms.TextBox
    Private WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents IndexNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents DirectionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SzamlaszamTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TabControl_cd_ic_id As System.Windows.Forms.TabControl
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage15 As System.Windows.Forms.TabPage
    Private WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents TabPage16 As System.Windows.Forms.TabPage
    Private WithEvents button5 As System.Windows.Forms.Button
    Friend WithEvents InvoiceButton As System.Windows.Forms.Button
    Friend WithEvents TabControl_params As System.Windows.Forms.TabControl
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage17 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage18 As System.Windows.Forms.TabPage
    Friend WithEvents qiAvailablePageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents qiCurrentPageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents qtlAvailablePageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents qtlCurrentpageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
