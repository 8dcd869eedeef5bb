Partial Class FrmRpt_Barnce_Yearly
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRpt_Barnce_Yearly))
        Me.dpFromDate = New System.Windows.Forms.DateTimePicker()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Cmb_donner = New System.Windows.Forms.ComboBox()
        Me.txtdonner_ID = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtSig4 = New System.Windows.Forms.TextBox()
        Me.txtSig3 = New System.Windows.Forms.TextBox()
        Me.txtSig2 = New System.Windows.Forms.TextBox()
        Me.txtSig1 = New System.Windows.Forms.TextBox()
        Me.txtNo_id = New System.Windows.Forms.TextBox()
        Me.txtheader1 = New System.Windows.Forms.TextBox()
        Me.txtplace = New System.Windows.Forms.TextBox()
        Me.FG1 = New AxVSFlex8U.AxVSFlexGrid()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Rdo_USD = New System.Windows.Forms.RadioButton()
        Me.Rdo_kip = New System.Windows.Forms.RadioButton()
        Me.dpToDate = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Rdo_barance_Edit = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.DT_Yearly = New System.Windows.Forms.DateTimePicker()
        Me.Rdo_barance_income = New System.Windows.Forms.RadioButton()
        Me.Rdo_barance_in_pay_Befor = New System.Windows.Forms.RadioButton()
        Me.Rdo_barance_in_pay_after = New System.Windows.Forms.RadioButton()
        Me.Rdo_barance_Befor = New System.Windows.Forms.RadioButton()
        Me.Rdo_barance_after = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Rdo_barance_Fro_code_book = New System.Windows.Forms.RadioButton()
        Me.Rdo_barance_Group = New System.Windows.Forms.RadioButton()
        Me.Rdo_barance_normal = New System.Windows.Forms.RadioButton()
        Me.chk_121_129 = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.rdo_By_Cus = New System.Windows.Forms.RadioButton()
        Me.rdo_All_Cus = New System.Windows.Forms.RadioButton()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        CType(Me.FG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'dpFromDate
        '
        Me.dpFromDate.CustomFormat = "dd/MM/yyyy"
        Me.dpFromDate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpFromDate.Location = New System.Drawing.Point(13, 79)
        Me.dpFromDate.Name = "dpFromDate"
        Me.dpFromDate.ShowUpDown = True
        Me.dpFromDate.Size = New System.Drawing.Size(138, 35)
        Me.dpFromDate.TabIndex = 45931
        '
        'ComboBox1
        '
        Me.ComboBox1.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"ໃບດູ່ນດ່ຽງ ກ່ອນການປັບປຸງ", "ໃບດູ່ນດ່ຽງ ສະເພາະການປັບປຸງ", "ໃບດູ່ນດ່ຽງ ຫລັງການປັບປຸງ"})
        Me.ComboBox1.Location = New System.Drawing.Point(13, 41)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(461, 32)
        Me.ComboBox1.TabIndex = 45930
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(184, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(114, 27)
        Me.Label3.TabIndex = 45908
        Me.Label3.Text = "ແຫລ່ງລາຍຮັບ:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Cmb_donner
        '
        Me.Cmb_donner.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.Cmb_donner.FormattingEnabled = True
        Me.Cmb_donner.Location = New System.Drawing.Point(315, 5)
        Me.Cmb_donner.Name = "Cmb_donner"
        Me.Cmb_donner.Size = New System.Drawing.Size(158, 32)
        Me.Cmb_donner.TabIndex = 45907
        '
        'txtdonner_ID
        '
        Me.txtdonner_ID.BackColor = System.Drawing.Color.White
        Me.txtdonner_ID.Location = New System.Drawing.Point(341, 3)
        Me.txtdonner_ID.Name = "txtdonner_ID"
        Me.txtdonner_ID.ReadOnly = True
        Me.txtdonner_ID.Size = New System.Drawing.Size(31, 35)
        Me.txtdonner_ID.TabIndex = 45906
        Me.txtdonner_ID.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Location = New System.Drawing.Point(14, 9)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(251, 46)
        Me.Panel1.TabIndex = 253
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(76, 3)
        Me.Button3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(130, 40)
        Me.Button3.TabIndex = 160
        Me.Button3.Tag = "3010"
        Me.Button3.Text = "ເບິ່ງ/ວິວ"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(1, 2)
        Me.Button1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(57, 40)
        Me.Button1.TabIndex = 163
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.UseVisualStyleBackColor = False
        '
        'txtSig4
        '
        Me.txtSig4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSig4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSig4.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSig4.Location = New System.Drawing.Point(1011, 267)
        Me.txtSig4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSig4.Name = "txtSig4"
        Me.txtSig4.Size = New System.Drawing.Size(253, 35)
        Me.txtSig4.TabIndex = 267
        Me.txtSig4.Text = "ຜູ້ສະຫຼຸບ"
        '
        'txtSig3
        '
        Me.txtSig3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSig3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSig3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSig3.Location = New System.Drawing.Point(1011, 226)
        Me.txtSig3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSig3.Name = "txtSig3"
        Me.txtSig3.Size = New System.Drawing.Size(253, 35)
        Me.txtSig3.TabIndex = 266
        '
        'txtSig2
        '
        Me.txtSig2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSig2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSig2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSig2.Location = New System.Drawing.Point(1011, 185)
        Me.txtSig2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSig2.Name = "txtSig2"
        Me.txtSig2.Size = New System.Drawing.Size(253, 35)
        Me.txtSig2.TabIndex = 265
        '
        'txtSig1
        '
        Me.txtSig1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSig1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSig1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSig1.Location = New System.Drawing.Point(1011, 143)
        Me.txtSig1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSig1.Name = "txtSig1"
        Me.txtSig1.Size = New System.Drawing.Size(253, 35)
        Me.txtSig1.TabIndex = 264
        Me.txtSig1.Text = "ພະແນກການເງິນ"
        '
        'txtNo_id
        '
        Me.txtNo_id.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNo_id.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtNo_id.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNo_id.Location = New System.Drawing.Point(1011, 102)
        Me.txtNo_id.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtNo_id.Name = "txtNo_id"
        Me.txtNo_id.Size = New System.Drawing.Size(253, 35)
        Me.txtNo_id.TabIndex = 263
        '
        'txtheader1
        '
        Me.txtheader1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtheader1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtheader1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtheader1.Location = New System.Drawing.Point(1011, 60)
        Me.txtheader1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtheader1.Name = "txtheader1"
        Me.txtheader1.Size = New System.Drawing.Size(253, 35)
        Me.txtheader1.TabIndex = 262
        Me.txtheader1.Text = "ໃບດູນດ່ຽງບັນຊີ"
        '
        'txtplace
        '
        Me.txtplace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtplace.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtplace.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtplace.Location = New System.Drawing.Point(1011, 308)
        Me.txtplace.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtplace.Name = "txtplace"
        Me.txtplace.Size = New System.Drawing.Size(253, 35)
        Me.txtplace.TabIndex = 261
        Me.txtplace.Text = "ວຽງຈັນ ວັນທີ:.............................."
        '
        'FG1
        '
        Me.FG1.DataSource = Nothing
        Me.FG1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FG1.Location = New System.Drawing.Point(0, 0)
        Me.FG1.Name = "FG1"
        Me.FG1.OcxState = CType(resources.GetObject("FG1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FG1.Size = New System.Drawing.Size(404, 414)
        Me.FG1.TabIndex = 276
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Saysettha OT", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(272, 8)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(341, 51)
        Me.Label1.TabIndex = 420
        Me.Label1.Tag = "2068"
        Me.Label1.Text = "ໃບດູນດ່ຽງບັນຊີ ປະຈຳປີ"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.Rdo_USD)
        Me.Panel3.Controls.Add(Me.Rdo_kip)
        Me.Panel3.Location = New System.Drawing.Point(15, 418)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(408, 43)
        Me.Panel3.TabIndex = 45909
        Me.Panel3.Visible = False
        '
        'Rdo_USD
        '
        Me.Rdo_USD.AutoSize = True
        Me.Rdo_USD.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rdo_USD.Location = New System.Drawing.Point(230, 5)
        Me.Rdo_USD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Rdo_USD.Name = "Rdo_USD"
        Me.Rdo_USD.Size = New System.Drawing.Size(119, 28)
        Me.Rdo_USD.TabIndex = 45929
        Me.Rdo_USD.Text = "ດູນນດ່ຽງໂດລາ"
        Me.Rdo_USD.UseVisualStyleBackColor = True
        '
        'Rdo_kip
        '
        Me.Rdo_kip.AutoSize = True
        Me.Rdo_kip.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rdo_kip.Location = New System.Drawing.Point(24, 2)
        Me.Rdo_kip.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Rdo_kip.Name = "Rdo_kip"
        Me.Rdo_kip.Size = New System.Drawing.Size(102, 28)
        Me.Rdo_kip.TabIndex = 45928
        Me.Rdo_kip.Text = "ດູນນດ່ຽງກີບ"
        Me.Rdo_kip.UseVisualStyleBackColor = True
        '
        'dpToDate
        '
        Me.dpToDate.CustomFormat = "dd/MM/yyyy"
        Me.dpToDate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpToDate.Location = New System.Drawing.Point(171, 79)
        Me.dpToDate.Name = "dpToDate"
        Me.dpToDate.ShowUpDown = True
        Me.dpToDate.Size = New System.Drawing.Size(138, 35)
        Me.dpToDate.TabIndex = 45932
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Rdo_barance_Edit)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.DT_Yearly)
        Me.GroupBox1.Controls.Add(Me.Rdo_barance_income)
        Me.GroupBox1.Controls.Add(Me.Rdo_barance_in_pay_Befor)
        Me.GroupBox1.Controls.Add(Me.Rdo_barance_in_pay_after)
        Me.GroupBox1.Controls.Add(Me.Rdo_barance_Befor)
        Me.GroupBox1.Controls.Add(Me.Rdo_barance_after)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(15, 60)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(463, 282)
        Me.GroupBox1.TabIndex = 45933
        Me.GroupBox1.TabStop = False
        '
        'Rdo_barance_Edit
        '
        Me.Rdo_barance_Edit.AutoSize = True
        Me.Rdo_barance_Edit.ForeColor = System.Drawing.Color.Blue
        Me.Rdo_barance_Edit.Location = New System.Drawing.Point(33, 90)
        Me.Rdo_barance_Edit.Name = "Rdo_barance_Edit"
        Me.Rdo_barance_Edit.Size = New System.Drawing.Size(263, 28)
        Me.Rdo_barance_Edit.TabIndex = 45935
        Me.Rdo_barance_Edit.TabStop = True
        Me.Rdo_barance_Edit.Tag = "2080"
        Me.Rdo_barance_Edit.Text = "ໃບດູນດ່ຽງປະຈຳປີ ສະເພາະການປັບປຸງ"
        Me.Rdo_barance_Edit.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(33, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(69, 27)
        Me.Label10.TabIndex = 45934
        Me.Label10.Tag = "2008"
        Me.Label10.Text = "ປະຈຳປີ:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DT_Yearly
        '
        Me.DT_Yearly.CustomFormat = "yyyy"
        Me.DT_Yearly.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DT_Yearly.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT_Yearly.Location = New System.Drawing.Point(108, 16)
        Me.DT_Yearly.Name = "DT_Yearly"
        Me.DT_Yearly.ShowUpDown = True
        Me.DT_Yearly.Size = New System.Drawing.Size(97, 35)
        Me.DT_Yearly.TabIndex = 45933
        '
        'Rdo_barance_income
        '
        Me.Rdo_barance_income.AutoSize = True
        Me.Rdo_barance_income.ForeColor = System.Drawing.Color.Blue
        Me.Rdo_barance_income.Location = New System.Drawing.Point(33, 238)
        Me.Rdo_barance_income.Name = "Rdo_barance_income"
        Me.Rdo_barance_income.Size = New System.Drawing.Size(298, 28)
        Me.Rdo_barance_income.TabIndex = 4
        Me.Rdo_barance_income.TabStop = True
        Me.Rdo_barance_income.Tag = "2084"
        Me.Rdo_barance_income.Text = "ໃບດູນດ່ຽງ ພາຍຫລັງການສ້າງບັນຊີຜົນໄດ້ຮັບ"
        Me.Rdo_barance_income.UseVisualStyleBackColor = True
        '
        'Rdo_barance_in_pay_Befor
        '
        Me.Rdo_barance_in_pay_Befor.AutoSize = True
        Me.Rdo_barance_in_pay_Befor.ForeColor = System.Drawing.Color.Blue
        Me.Rdo_barance_in_pay_Befor.Location = New System.Drawing.Point(33, 199)
        Me.Rdo_barance_in_pay_Befor.Name = "Rdo_barance_in_pay_Befor"
        Me.Rdo_barance_in_pay_Befor.Size = New System.Drawing.Size(364, 28)
        Me.Rdo_barance_in_pay_Befor.TabIndex = 3
        Me.Rdo_barance_in_pay_Befor.TabStop = True
        Me.Rdo_barance_in_pay_Befor.Tag = "2083"
        Me.Rdo_barance_in_pay_Befor.Text = "ໃບດູນດ່ຽງ ລາຍຮັບ -  ລາຍຈ່າຍ ພາຍຫລັງການປັບ" & _
            "ປຸງ"
        Me.Rdo_barance_in_pay_Befor.UseVisualStyleBackColor = True
        '
        'Rdo_barance_in_pay_after
        '
        Me.Rdo_barance_in_pay_after.AutoSize = True
        Me.Rdo_barance_in_pay_after.ForeColor = System.Drawing.Color.Blue
        Me.Rdo_barance_in_pay_after.Location = New System.Drawing.Point(33, 162)
        Me.Rdo_barance_in_pay_after.Name = "Rdo_barance_in_pay_after"
        Me.Rdo_barance_in_pay_after.Size = New System.Drawing.Size(232, 28)
        Me.Rdo_barance_in_pay_after.TabIndex = 2
        Me.Rdo_barance_in_pay_after.TabStop = True
        Me.Rdo_barance_in_pay_after.Tag = "2082"
        Me.Rdo_barance_in_pay_after.Text = "ໃບດູນດ່ຽງ ລາຍຮັບ -  ລາຍຈ່າຍ"
        Me.Rdo_barance_in_pay_after.UseVisualStyleBackColor = True
        '
        'Rdo_barance_Befor
        '
        Me.Rdo_barance_Befor.AutoSize = True
        Me.Rdo_barance_Befor.ForeColor = System.Drawing.Color.Blue
        Me.Rdo_barance_Befor.Location = New System.Drawing.Point(33, 128)
        Me.Rdo_barance_Befor.Name = "Rdo_barance_Befor"
        Me.Rdo_barance_Befor.Size = New System.Drawing.Size(269, 28)
        Me.Rdo_barance_Befor.TabIndex = 1
        Me.Rdo_barance_Befor.TabStop = True
        Me.Rdo_barance_Befor.Tag = "2081"
        Me.Rdo_barance_Befor.Text = "ໃບດູນດ່ຽງປະຈຳປີ ພາຍຫລັງການປັບປຸງ"
        Me.Rdo_barance_Befor.UseVisualStyleBackColor = True
        '
        'Rdo_barance_after
        '
        Me.Rdo_barance_after.AutoSize = True
        Me.Rdo_barance_after.ForeColor = System.Drawing.Color.Blue
        Me.Rdo_barance_after.Location = New System.Drawing.Point(33, 56)
        Me.Rdo_barance_after.Name = "Rdo_barance_after"
        Me.Rdo_barance_after.Size = New System.Drawing.Size(176, 28)
        Me.Rdo_barance_after.TabIndex = 0
        Me.Rdo_barance_after.TabStop = True
        Me.Rdo_barance_after.Tag = "2079"
        Me.Rdo_barance_after.Text = "ໃບດູນດ່ຽງປະຈຳປີທົ່ວໄປ"
        Me.Rdo_barance_after.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Rdo_barance_Fro_code_book)
        Me.GroupBox2.Controls.Add(Me.Rdo_barance_Group)
        Me.GroupBox2.Controls.Add(Me.Rdo_barance_normal)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(15, 331)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox2.Size = New System.Drawing.Size(463, 50)
        Me.GroupBox2.TabIndex = 45934
        Me.GroupBox2.TabStop = False
        '
        'Rdo_barance_Fro_code_book
        '
        Me.Rdo_barance_Fro_code_book.AutoSize = True
        Me.Rdo_barance_Fro_code_book.ForeColor = System.Drawing.Color.Red
        Me.Rdo_barance_Fro_code_book.Location = New System.Drawing.Point(313, 18)
        Me.Rdo_barance_Fro_code_book.Name = "Rdo_barance_Fro_code_book"
        Me.Rdo_barance_Fro_code_book.Size = New System.Drawing.Size(130, 28)
        Me.Rdo_barance_Fro_code_book.TabIndex = 7
        Me.Rdo_barance_Fro_code_book.TabStop = True
        Me.Rdo_barance_Fro_code_book.Tag = "2087"
        Me.Rdo_barance_Fro_code_book.Text = "ສະເພາະບັນຊີແມ່"
        Me.Rdo_barance_Fro_code_book.UseVisualStyleBackColor = True
        '
        'Rdo_barance_Group
        '
        Me.Rdo_barance_Group.AutoSize = True
        Me.Rdo_barance_Group.ForeColor = System.Drawing.Color.Red
        Me.Rdo_barance_Group.Location = New System.Drawing.Point(153, 18)
        Me.Rdo_barance_Group.Name = "Rdo_barance_Group"
        Me.Rdo_barance_Group.Size = New System.Drawing.Size(121, 28)
        Me.Rdo_barance_Group.TabIndex = 6
        Me.Rdo_barance_Group.TabStop = True
        Me.Rdo_barance_Group.Tag = "2086"
        Me.Rdo_barance_Group.Text = "ຕາມໝວດບັນຊີ"
        Me.Rdo_barance_Group.UseVisualStyleBackColor = True
        '
        'Rdo_barance_normal
        '
        Me.Rdo_barance_normal.AutoSize = True
        Me.Rdo_barance_normal.ForeColor = System.Drawing.Color.Red
        Me.Rdo_barance_normal.Location = New System.Drawing.Point(33, 18)
        Me.Rdo_barance_normal.Name = "Rdo_barance_normal"
        Me.Rdo_barance_normal.Size = New System.Drawing.Size(97, 28)
        Me.Rdo_barance_normal.TabIndex = 5
        Me.Rdo_barance_normal.TabStop = True
        Me.Rdo_barance_normal.Tag = "2085"
        Me.Rdo_barance_normal.Text = "ແບບທົ່ວໄປ"
        Me.Rdo_barance_normal.UseVisualStyleBackColor = True
        '
        'chk_121_129
        '
        Me.chk_121_129.AutoSize = True
        Me.chk_121_129.Location = New System.Drawing.Point(47, 384)
        Me.chk_121_129.Name = "chk_121_129"
        Me.chk_121_129.Size = New System.Drawing.Size(272, 28)
        Me.chk_121_129.TabIndex = 0
        Me.chk_121_129.Tag = "2088"
        Me.chk_121_129.Text = "ຫັກລ້າງບັນຊີຜົນໄດ້ຮັບ 121 ແລະ 129"
        Me.chk_121_129.UseVisualStyleBackColor = True
        Me.chk_121_129.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.ComboBox1)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.dpToDate)
        Me.Panel2.Controls.Add(Me.txtdonner_ID)
        Me.Panel2.Controls.Add(Me.dpFromDate)
        Me.Panel2.Controls.Add(Me.Cmb_donner)
        Me.Panel2.Location = New System.Drawing.Point(36, 454)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(130, 36)
        Me.Panel2.TabIndex = 45935
        Me.Panel2.Visible = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(895, 267)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 24)
        Me.Label8.TabIndex = 45941
        Me.Label8.Tag = "2032"
        Me.Label8.Text = "ລາຍເຊັນ4:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(895, 229)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 24)
        Me.Label7.TabIndex = 45940
        Me.Label7.Tag = "2031"
        Me.Label7.Text = "ລາຍເຊັນ3:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(895, 191)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 24)
        Me.Label6.TabIndex = 45939
        Me.Label6.Tag = "2030"
        Me.Label6.Text = "ລາຍເຊັນ2:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(895, 148)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 24)
        Me.Label5.TabIndex = 45938
        Me.Label5.Tag = "2029"
        Me.Label5.Text = "ລາຍເຊັນ1:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(895, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 24)
        Me.Label4.TabIndex = 45937
        Me.Label4.Tag = "2028"
        Me.Label4.Text = "ຫົວຂໍ້ນ້ອຍ:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(889, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 24)
        Me.Label2.TabIndex = 45936
        Me.Label2.Tag = "2027"
        Me.Label2.Text = "ຫົວຂໍ້ໃຫ່ຍ:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(895, 310)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(110, 24)
        Me.Label9.TabIndex = 45942
        Me.Label9.Tag = "2033"
        Me.Label9.Text = "ສະຖານທີ່:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel5.Controls.Add(Me.rdo_By_Cus)
        Me.Panel5.Controls.Add(Me.rdo_All_Cus)
        Me.Panel5.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.Panel5.Location = New System.Drawing.Point(481, 73)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(408, 36)
        Me.Panel5.TabIndex = 45963
        '
        'rdo_By_Cus
        '
        Me.rdo_By_Cus.AutoSize = True
        Me.rdo_By_Cus.Location = New System.Drawing.Point(235, 3)
        Me.rdo_By_Cus.Name = "rdo_By_Cus"
        Me.rdo_By_Cus.Size = New System.Drawing.Size(114, 28)
        Me.rdo_By_Cus.TabIndex = 256
        Me.rdo_By_Cus.Tag = "9126"
        Me.rdo_By_Cus.Text = "ຕາມພາກສ່ວນ"
        Me.rdo_By_Cus.UseVisualStyleBackColor = True
        '
        'rdo_All_Cus
        '
        Me.rdo_All_Cus.AutoSize = True
        Me.rdo_All_Cus.Location = New System.Drawing.Point(31, 3)
        Me.rdo_All_Cus.Name = "rdo_All_Cus"
        Me.rdo_All_Cus.Size = New System.Drawing.Size(72, 28)
        Me.rdo_All_Cus.TabIndex = 256
        Me.rdo_All_Cus.Tag = "9125"
        Me.rdo_All_Cus.Text = "ທັງໝົດ"
        Me.rdo_All_Cus.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.FG1)
        Me.Panel4.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.Panel4.Location = New System.Drawing.Point(481, 112)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(408, 418)
        Me.Panel4.TabIndex = 45964
        '
        'FrmRpt_Barnce_Yearly
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1276, 542)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.chk_121_129)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtSig4)
        Me.Controls.Add(Me.txtSig3)
        Me.Controls.Add(Me.txtSig2)
        Me.Controls.Add(Me.txtSig1)
        Me.Controls.Add(Me.txtNo_id)
        Me.Controls.Add(Me.txtheader1)
        Me.Controls.Add(Me.txtplace)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Margin = New System.Windows.Forms.Padding(4, 7, 4, 7)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRpt_Barnce_Yearly"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report customers owing"
        Me.Panel1.ResumeLayout(False)
        CType(Me.FG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
