Partial Class FrmRpt_Statement_of_cash_flows1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRpt_Statement_of_cash_flows1))
        Me.Label10 = New System.Windows.Forms.Label()
        Me.dpToDate = New System.Windows.Forms.DateTimePicker()
        Me.dpFromDate = New System.Windows.Forms.DateTimePicker()
        Me.OptDuring = New System.Windows.Forms.RadioButton()
        Me.lblToDate = New System.Windows.Forms.Label()
        Me.lblFromDate = New System.Windows.Forms.Label()
        Me.dpAllYear = New System.Windows.Forms.DateTimePicker()
        Me.DT6month = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.L5 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Lb = New System.Windows.Forms.TextBox()
        Me.M2 = New System.Windows.Forms.ComboBox()
        Me.M1 = New System.Windows.Forms.ComboBox()
        Me.Hyy = New System.Windows.Forms.DateTimePicker()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.OptMonth_to_month = New System.Windows.Forms.RadioButton()
        Me.DT6month2 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker3 = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.OptGrp = New System.Windows.Forms.RadioButton()
        Me.Cmb_donner = New System.Windows.Forms.ComboBox()
        Me.txtdonner_ID = New System.Windows.Forms.TextBox()
        Me.DT_year2 = New System.Windows.Forms.DateTimePicker()
        Me.Cmbgrp = New System.Windows.Forms.ComboBox()
        Me.Opt6month = New System.Windows.Forms.RadioButton()
        Me.DT_year1 = New System.Windows.Forms.DateTimePicker()
        Me.dpMonth = New System.Windows.Forms.DateTimePicker()
        Me.OptYear = New System.Windows.Forms.RadioButton()
        Me.Cmb6month = New System.Windows.Forms.ComboBox()
        Me.OptMonth = New System.Windows.Forms.RadioButton()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.chk_USD = New System.Windows.Forms.RadioButton()
        Me.chk_kip = New System.Windows.Forms.RadioButton()
        Me.dpYear = New System.Windows.Forms.DateTimePicker()
        Me.DTmonth_from = New System.Windows.Forms.DateTimePicker()
        Me.DTgrpYR = New System.Windows.Forms.DateTimePicker()
        Me.FG_SEARCH = New AxVSFlex8U.AxVSFlexGrid()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.BtnEdit = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.rdo_All_Cus = New System.Windows.Forms.RadioButton()
        Me.rdo_By_Cus = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.cmbMain_Cus_all = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.cmb_Houang = New System.Windows.Forms.ComboBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Cmb_Depart = New System.Windows.Forms.ComboBox()
        Me.txtdepart_ID = New System.Windows.Forms.TextBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Cmb_Depart_sub = New System.Windows.Forms.ComboBox()
        Me.chk_department = New System.Windows.Forms.CheckBox()
        Me.txtHouang_id = New System.Windows.Forms.TextBox()
        Me.txt_Depart_sub_id = New System.Windows.Forms.TextBox()
        Me.FG1 = New AxVSFlex8U.AxVSFlexGrid()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.FG2 = New AxVSFlex8U.AxVSFlexGrid()
        Me.txtSearch_cus_name = New System.Windows.Forms.TextBox()
        Me.txtcus_ID = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSig4 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSig3 = New System.Windows.Forms.TextBox()
        Me.txtSig2 = New System.Windows.Forms.TextBox()
        Me.txtSig1 = New System.Windows.Forms.TextBox()
        Me.txtNo_id = New System.Windows.Forms.TextBox()
        Me.txtheader1 = New System.Windows.Forms.TextBox()
        Me.txtplace = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.FG_AC_Book = New AxVSFlex8U.AxVSFlexGrid()
        Me.FG_AC = New AxVSFlex8U.AxVSFlexGrid()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.txtST_id = New System.Windows.Forms.TextBox()
        Me.txtST_nm = New System.Windows.Forms.ComboBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Rdo_USD = New System.Windows.Forms.RadioButton()
        Me.Rdo_kip = New System.Windows.Forms.RadioButton()
        Me.DT_date2 = New System.Windows.Forms.DateTimePicker()
        Me.DT_date1 = New System.Windows.Forms.DateTimePicker()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.txtSF_id = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.cmb_list = New System.Windows.Forms.ComboBox()
        Me.cmb_chek = New System.Windows.Forms.ComboBox()
        Me.BtnSearch = New System.Windows.Forms.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.GroupBox5.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.FG_SEARCH, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.FG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.FG2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FG_AC_Book, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FG_AC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(226, 25)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(38, 24)
        Me.Label10.TabIndex = 152
        Me.Label10.Text = "ເຖິງ:"
        '
        'dpToDate
        '
        Me.dpToDate.CustomFormat = "dd/MM/yyyy"
        Me.dpToDate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpToDate.Location = New System.Drawing.Point(266, 21)
        Me.dpToDate.Name = "dpToDate"
        Me.dpToDate.ShowUpDown = True
        Me.dpToDate.Size = New System.Drawing.Size(128, 35)
        Me.dpToDate.TabIndex = 3
        '
        'dpFromDate
        '
        Me.dpFromDate.CustomFormat = "dd/MM/yyyy"
        Me.dpFromDate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpFromDate.Location = New System.Drawing.Point(99, 21)
        Me.dpFromDate.Name = "dpFromDate"
        Me.dpFromDate.ShowUpDown = True
        Me.dpFromDate.Size = New System.Drawing.Size(123, 35)
        Me.dpFromDate.TabIndex = 2
        '
        'OptDuring
        '
        Me.OptDuring.AutoSize = True
        Me.OptDuring.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDuring.Location = New System.Drawing.Point(10, 25)
        Me.OptDuring.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OptDuring.Name = "OptDuring"
        Me.OptDuring.Size = New System.Drawing.Size(79, 28)
        Me.OptDuring.TabIndex = 1
        Me.OptDuring.Text = "ແຕ່ວັນທີ່"
        Me.OptDuring.UseVisualStyleBackColor = True
        '
        'lblToDate
        '
        Me.lblToDate.BackColor = System.Drawing.Color.White
        Me.lblToDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblToDate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToDate.Location = New System.Drawing.Point(649, 141)
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Size = New System.Drawing.Size(110, 29)
        Me.lblToDate.TabIndex = 15
        Me.lblToDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblToDate.Visible = False
        '
        'lblFromDate
        '
        Me.lblFromDate.BackColor = System.Drawing.Color.White
        Me.lblFromDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFromDate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromDate.Location = New System.Drawing.Point(649, 90)
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.Size = New System.Drawing.Size(110, 30)
        Me.lblFromDate.TabIndex = 11
        Me.lblFromDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblFromDate.Visible = False
        '
        'dpAllYear
        '
        Me.dpAllYear.CustomFormat = "yyyy"
        Me.dpAllYear.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpAllYear.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpAllYear.Location = New System.Drawing.Point(757, 332)
        Me.dpAllYear.Name = "dpAllYear"
        Me.dpAllYear.ShowUpDown = True
        Me.dpAllYear.Size = New System.Drawing.Size(66, 35)
        Me.dpAllYear.TabIndex = 17
        Me.dpAllYear.Visible = False
        '
        'DT6month
        '
        Me.DT6month.CustomFormat = "yyyy"
        Me.DT6month.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DT6month.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT6month.Location = New System.Drawing.Point(227, 129)
        Me.DT6month.Name = "DT6month"
        Me.DT6month.ShowUpDown = True
        Me.DT6month.Size = New System.Drawing.Size(65, 35)
        Me.DT6month.TabIndex = 14
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.L5)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.Lb)
        Me.GroupBox5.Controls.Add(Me.M2)
        Me.GroupBox5.Controls.Add(Me.M1)
        Me.GroupBox5.Controls.Add(Me.Hyy)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.OptMonth_to_month)
        Me.GroupBox5.Controls.Add(Me.DT6month2)
        Me.GroupBox5.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox5.Controls.Add(Me.DateTimePicker2)
        Me.GroupBox5.Controls.Add(Me.DateTimePicker3)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.OptGrp)
        Me.GroupBox5.Controls.Add(Me.Cmb_donner)
        Me.GroupBox5.Controls.Add(Me.txtdonner_ID)
        Me.GroupBox5.Controls.Add(Me.DT_year2)
        Me.GroupBox5.Controls.Add(Me.Cmbgrp)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.DT6month)
        Me.GroupBox5.Controls.Add(Me.Opt6month)
        Me.GroupBox5.Controls.Add(Me.DT_year1)
        Me.GroupBox5.Controls.Add(Me.dpMonth)
        Me.GroupBox5.Controls.Add(Me.dpToDate)
        Me.GroupBox5.Controls.Add(Me.OptYear)
        Me.GroupBox5.Controls.Add(Me.dpFromDate)
        Me.GroupBox5.Controls.Add(Me.Cmb6month)
        Me.GroupBox5.Controls.Add(Me.OptMonth)
        Me.GroupBox5.Controls.Add(Me.OptDuring)
        Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox5.Location = New System.Drawing.Point(13, 57)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox5.Size = New System.Drawing.Size(513, 259)
        Me.GroupBox5.TabIndex = 250
        Me.GroupBox5.TabStop = False
        '
        'L5
        '
        Me.L5.BackColor = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.L5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.L5.Location = New System.Drawing.Point(366, 168)
        Me.L5.Name = "L5"
        Me.L5.Size = New System.Drawing.Size(141, 30)
        Me.L5.TabIndex = 45942
        Me.L5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.L5.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.Label14.Location = New System.Drawing.Point(165, 167)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(30, 24)
        Me.Label14.TabIndex = 45948
        Me.Label14.Text = "ຫາ"
        '
        'Lb
        '
        Me.Lb.BackColor = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Lb.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Lb.Location = New System.Drawing.Point(366, 134)
        Me.Lb.Name = "Lb"
        Me.Lb.Size = New System.Drawing.Size(141, 30)
        Me.Lb.TabIndex = 45941
        Me.Lb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Lb.Visible = False
        '
        'M2
        '
        Me.M2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.M2.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.M2.FormattingEnabled = True
        Me.M2.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.M2.Location = New System.Drawing.Point(196, 165)
        Me.M2.Name = "M2"
        Me.M2.Size = New System.Drawing.Size(68, 32)
        Me.M2.TabIndex = 45947
        '
        'M1
        '
        Me.M1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.M1.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.M1.FormattingEnabled = True
        Me.M1.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.M1.Location = New System.Drawing.Point(97, 162)
        Me.M1.Name = "M1"
        Me.M1.Size = New System.Drawing.Size(65, 32)
        Me.M1.TabIndex = 45946
        '
        'Hyy
        '
        Me.Hyy.CustomFormat = "yyyy"
        Me.Hyy.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Hyy.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Hyy.Location = New System.Drawing.Point(294, 162)
        Me.Hyy.Name = "Hyy"
        Me.Hyy.ShowUpDown = True
        Me.Hyy.Size = New System.Drawing.Size(65, 35)
        Me.Hyy.TabIndex = 45945
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(261, 171)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(32, 24)
        Me.Label12.TabIndex = 45944
        Me.Label12.Text = "ປີ"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'OptMonth_to_month
        '
        Me.OptMonth_to_month.AutoSize = True
        Me.OptMonth_to_month.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptMonth_to_month.Location = New System.Drawing.Point(10, 162)
        Me.OptMonth_to_month.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OptMonth_to_month.Name = "OptMonth_to_month"
        Me.OptMonth_to_month.Size = New System.Drawing.Size(84, 28)
        Me.OptMonth_to_month.TabIndex = 45943
        Me.OptMonth_to_month.Text = "ແຕ່ເດືອນ"
        Me.OptMonth_to_month.UseVisualStyleBackColor = True
        '
        'DT6month2
        '
        Me.DT6month2.CustomFormat = "yyyy"
        Me.DT6month2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DT6month2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT6month2.Location = New System.Drawing.Point(441, 116)
        Me.DT6month2.Name = "DT6month2"
        Me.DT6month2.ShowUpDown = True
        Me.DT6month2.Size = New System.Drawing.Size(66, 35)
        Me.DT6month2.TabIndex = 45929
        Me.DT6month2.Visible = False
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CustomFormat = "yyyy"
        Me.DateTimePicker1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(227, 93)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.ShowUpDown = True
        Me.DateTimePicker1.Size = New System.Drawing.Size(65, 35)
        Me.DateTimePicker1.TabIndex = 45926
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.CustomFormat = "yyyy"
        Me.DateTimePicker2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker2.Location = New System.Drawing.Point(441, 80)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.ShowUpDown = True
        Me.DateTimePicker2.Size = New System.Drawing.Size(66, 35)
        Me.DateTimePicker2.TabIndex = 45927
        Me.DateTimePicker2.Visible = False
        '
        'DateTimePicker3
        '
        Me.DateTimePicker3.CustomFormat = "MM"
        Me.DateTimePicker3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker3.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker3.Location = New System.Drawing.Point(228, 93)
        Me.DateTimePicker3.Name = "DateTimePicker3"
        Me.DateTimePicker3.ShowUpDown = True
        Me.DateTimePicker3.Size = New System.Drawing.Size(54, 35)
        Me.DateTimePicker3.TabIndex = 45925
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(250, 209)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 24)
        Me.Label3.TabIndex = 45908
        Me.Label3.Text = "ຜູ້ໃຫ້ທຶນ:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Visible = False
        '
        'OptGrp
        '
        Me.OptGrp.AutoSize = True
        Me.OptGrp.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptGrp.Location = New System.Drawing.Point(11, 98)
        Me.OptGrp.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OptGrp.Name = "OptGrp"
        Me.OptGrp.Size = New System.Drawing.Size(56, 28)
        Me.OptGrp.TabIndex = 8
        Me.OptGrp.Text = "ງວດ"
        Me.OptGrp.UseVisualStyleBackColor = True
        '
        'Cmb_donner
        '
        Me.Cmb_donner.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.Cmb_donner.FormattingEnabled = True
        Me.Cmb_donner.Location = New System.Drawing.Point(329, 206)
        Me.Cmb_donner.Name = "Cmb_donner"
        Me.Cmb_donner.Size = New System.Drawing.Size(169, 32)
        Me.Cmb_donner.TabIndex = 45907
        Me.Cmb_donner.Visible = False
        '
        'txtdonner_ID
        '
        Me.txtdonner_ID.BackColor = System.Drawing.Color.White
        Me.txtdonner_ID.Location = New System.Drawing.Point(380, 205)
        Me.txtdonner_ID.Name = "txtdonner_ID"
        Me.txtdonner_ID.ReadOnly = True
        Me.txtdonner_ID.Size = New System.Drawing.Size(28, 30)
        Me.txtdonner_ID.TabIndex = 45906
        Me.txtdonner_ID.Visible = False
        '
        'DT_year2
        '
        Me.DT_year2.CustomFormat = "yyyy"
        Me.DT_year2.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.DT_year2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT_year2.Location = New System.Drawing.Point(179, 199)
        Me.DT_year2.Name = "DT_year2"
        Me.DT_year2.ShowUpDown = True
        Me.DT_year2.Size = New System.Drawing.Size(65, 34)
        Me.DT_year2.TabIndex = 45924
        Me.DT_year2.Visible = False
        '
        'Cmbgrp
        '
        Me.Cmbgrp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmbgrp.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmbgrp.FormattingEnabled = True
        Me.Cmbgrp.Items.AddRange(New Object() {"ງວດ 1", "ງວດ 2", "ງວດ 3", "ງວດ 4"})
        Me.Cmbgrp.Location = New System.Drawing.Point(99, 95)
        Me.Cmbgrp.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Cmbgrp.Name = "Cmbgrp"
        Me.Cmbgrp.Size = New System.Drawing.Size(123, 32)
        Me.Cmbgrp.TabIndex = 9
        '
        'Opt6month
        '
        Me.Opt6month.AutoSize = True
        Me.Opt6month.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Opt6month.Location = New System.Drawing.Point(9, 130)
        Me.Opt6month.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Opt6month.Name = "Opt6month"
        Me.Opt6month.Size = New System.Drawing.Size(73, 28)
        Me.Opt6month.TabIndex = 12
        Me.Opt6month.Text = "6ເດືອນ"
        Me.Opt6month.UseVisualStyleBackColor = True
        '
        'DT_year1
        '
        Me.DT_year1.CustomFormat = "yyyy"
        Me.DT_year1.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.DT_year1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT_year1.Location = New System.Drawing.Point(99, 199)
        Me.DT_year1.Name = "DT_year1"
        Me.DT_year1.ShowUpDown = True
        Me.DT_year1.Size = New System.Drawing.Size(74, 34)
        Me.DT_year1.TabIndex = 45923
        '
        'dpMonth
        '
        Me.dpMonth.CustomFormat = "MM/yyyy"
        Me.dpMonth.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpMonth.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpMonth.Location = New System.Drawing.Point(99, 58)
        Me.dpMonth.Name = "dpMonth"
        Me.dpMonth.ShowUpDown = True
        Me.dpMonth.Size = New System.Drawing.Size(123, 35)
        Me.dpMonth.TabIndex = 5
        '
        'OptYear
        '
        Me.OptYear.AutoSize = True
        Me.OptYear.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptYear.Location = New System.Drawing.Point(11, 202)
        Me.OptYear.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OptYear.Name = "OptYear"
        Me.OptYear.Size = New System.Drawing.Size(38, 28)
        Me.OptYear.TabIndex = 16
        Me.OptYear.Text = "ປີ"
        Me.OptYear.UseVisualStyleBackColor = True
        '
        'Cmb6month
        '
        Me.Cmb6month.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb6month.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb6month.FormattingEnabled = True
        Me.Cmb6month.Items.AddRange(New Object() {"ຕົ້ນປີ", "ທ້າຍປີ"})
        Me.Cmb6month.Location = New System.Drawing.Point(98, 129)
        Me.Cmb6month.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Cmb6month.Name = "Cmb6month"
        Me.Cmb6month.Size = New System.Drawing.Size(123, 32)
        Me.Cmb6month.TabIndex = 13
        '
        'OptMonth
        '
        Me.OptMonth.AutoSize = True
        Me.OptMonth.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptMonth.Location = New System.Drawing.Point(10, 63)
        Me.OptMonth.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OptMonth.Name = "OptMonth"
        Me.OptMonth.Size = New System.Drawing.Size(64, 28)
        Me.OptMonth.TabIndex = 4
        Me.OptMonth.Text = "ເດືອນ"
        Me.OptMonth.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel7.Controls.Add(Me.chk_USD)
        Me.Panel7.Controls.Add(Me.chk_kip)
        Me.Panel7.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.Panel7.Location = New System.Drawing.Point(870, 19)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(122, 49)
        Me.Panel7.TabIndex = 45931
        Me.Panel7.Visible = False
        '
        'chk_USD
        '
        Me.chk_USD.AutoSize = True
        Me.chk_USD.Location = New System.Drawing.Point(133, 7)
        Me.chk_USD.Name = "chk_USD"
        Me.chk_USD.Size = New System.Drawing.Size(128, 28)
        Me.chk_USD.TabIndex = 1
        Me.chk_USD.TabStop = True
        Me.chk_USD.Text = "ສະກຸນເງິນໂດລາ"
        Me.chk_USD.UseVisualStyleBackColor = True
        '
        'chk_kip
        '
        Me.chk_kip.AutoSize = True
        Me.chk_kip.Location = New System.Drawing.Point(9, 7)
        Me.chk_kip.Name = "chk_kip"
        Me.chk_kip.Size = New System.Drawing.Size(111, 28)
        Me.chk_kip.TabIndex = 0
        Me.chk_kip.TabStop = True
        Me.chk_kip.Text = "ສະກຸນເງິນກິບ"
        Me.chk_kip.UseVisualStyleBackColor = True
        '
        'dpYear
        '
        Me.dpYear.CustomFormat = "yyyy"
        Me.dpYear.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpYear.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpYear.Location = New System.Drawing.Point(690, 331)
        Me.dpYear.Name = "dpYear"
        Me.dpYear.ShowUpDown = True
        Me.dpYear.Size = New System.Drawing.Size(65, 35)
        Me.dpYear.TabIndex = 7
        Me.dpYear.Visible = False
        '
        'DTmonth_from
        '
        Me.DTmonth_from.CustomFormat = "MM"
        Me.DTmonth_from.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTmonth_from.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTmonth_from.Location = New System.Drawing.Point(638, 330)
        Me.DTmonth_from.Name = "DTmonth_from"
        Me.DTmonth_from.ShowUpDown = True
        Me.DTmonth_from.Size = New System.Drawing.Size(43, 35)
        Me.DTmonth_from.TabIndex = 6
        Me.DTmonth_from.Visible = False
        '
        'DTgrpYR
        '
        Me.DTgrpYR.CustomFormat = "yyyy"
        Me.DTgrpYR.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTgrpYR.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTgrpYR.Location = New System.Drawing.Point(476, 118)
        Me.DTgrpYR.Name = "DTgrpYR"
        Me.DTgrpYR.ShowUpDown = True
        Me.DTgrpYR.Size = New System.Drawing.Size(65, 35)
        Me.DTgrpYR.TabIndex = 10
        Me.DTgrpYR.Visible = False
        '
        'FG_SEARCH
        '
        Me.FG_SEARCH.DataSource = Nothing
        Me.FG_SEARCH.Location = New System.Drawing.Point(25, 60)
        Me.FG_SEARCH.Name = "FG_SEARCH"
        Me.FG_SEARCH.OcxState = CType(resources.GetObject("FG_SEARCH.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FG_SEARCH.Size = New System.Drawing.Size(192, 192)
        Me.FG_SEARCH.TabIndex = 259
        Me.FG_SEARCH.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.BtnEdit)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Location = New System.Drawing.Point(12, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(312, 40)
        Me.Panel1.TabIndex = 253
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(51, 2)
        Me.Button3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(116, 35)
        Me.Button3.TabIndex = 160
        Me.Button3.Text = "ເບິ່ງ/ວິວ"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.UseVisualStyleBackColor = False
        '
        'BtnEdit
        '
        Me.BtnEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnEdit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnEdit.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.BtnEdit.Image = CType(resources.GetObject("BtnEdit.Image"), System.Drawing.Image)
        Me.BtnEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnEdit.Location = New System.Drawing.Point(171, 2)
        Me.BtnEdit.Name = "BtnEdit"
        Me.BtnEdit.Size = New System.Drawing.Size(135, 36)
        Me.BtnEdit.TabIndex = 279
        Me.BtnEdit.Text = "ແກ້ໄຂ"
        Me.BtnEdit.UseVisualStyleBackColor = False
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
        Me.Button1.Size = New System.Drawing.Size(49, 35)
        Me.Button1.TabIndex = 163
        Me.Button1.UseVisualStyleBackColor = False
        '
        'rdo_All_Cus
        '
        Me.rdo_All_Cus.AutoSize = True
        Me.rdo_All_Cus.Checked = True
        Me.rdo_All_Cus.Location = New System.Drawing.Point(21, 16)
        Me.rdo_All_Cus.Name = "rdo_All_Cus"
        Me.rdo_All_Cus.Size = New System.Drawing.Size(134, 28)
        Me.rdo_All_Cus.TabIndex = 256
        Me.rdo_All_Cus.TabStop = True
        Me.rdo_All_Cus.Text = "ຜູ້ສະໜອງທັງໝົດ"
        Me.rdo_All_Cus.UseVisualStyleBackColor = True
        Me.rdo_All_Cus.Visible = False
        '
        'rdo_By_Cus
        '
        Me.rdo_By_Cus.AutoSize = True
        Me.rdo_By_Cus.Location = New System.Drawing.Point(232, 16)
        Me.rdo_By_Cus.Name = "rdo_By_Cus"
        Me.rdo_By_Cus.Size = New System.Drawing.Size(118, 28)
        Me.rdo_By_Cus.TabIndex = 256
        Me.rdo_By_Cus.Text = "ຕາມຜູ້ສະໜອງ"
        Me.rdo_By_Cus.UseVisualStyleBackColor = True
        Me.rdo_By_Cus.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdo_By_Cus)
        Me.GroupBox1.Controls.Add(Me.rdo_All_Cus)
        Me.GroupBox1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(1084, 456)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(397, 50)
        Me.GroupBox1.TabIndex = 257
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.cmbMain_Cus_all)
        Me.GroupBox2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(23, 595)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(0, 0)
        Me.GroupBox2.TabIndex = 258
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ຜູ້ສະໜອງ"
        Me.GroupBox2.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RadioButton3)
        Me.GroupBox4.Controls.Add(Me.RadioButton2)
        Me.GroupBox4.Controls.Add(Me.RadioButton1)
        Me.GroupBox4.Location = New System.Drawing.Point(282, 85)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(393, 59)
        Me.GroupBox4.TabIndex = 282
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Visible = False
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Checked = True
        Me.RadioButton3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton3.Location = New System.Drawing.Point(19, 15)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(72, 28)
        Me.RadioButton3.TabIndex = 280
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "ທັງໝົດ"
        Me.RadioButton3.UseVisualStyleBackColor = True
        Me.RadioButton3.Visible = False
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.Location = New System.Drawing.Point(271, 16)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(48, 28)
        Me.RadioButton2.TabIndex = 257
        Me.RadioButton2.Text = "ລົດ"
        Me.RadioButton2.UseVisualStyleBackColor = True
        Me.RadioButton2.Visible = False
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(161, 16)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(66, 28)
        Me.RadioButton1.TabIndex = 279
        Me.RadioButton1.Text = "ອາໄຫຼ່"
        Me.RadioButton1.UseVisualStyleBackColor = True
        Me.RadioButton1.Visible = False
        '
        'cmbMain_Cus_all
        '
        Me.cmbMain_Cus_all.AutoSize = True
        Me.cmbMain_Cus_all.Location = New System.Drawing.Point(10, 27)
        Me.cmbMain_Cus_all.Name = "cmbMain_Cus_all"
        Me.cmbMain_Cus_all.Size = New System.Drawing.Size(73, 28)
        Me.cmbMain_Cus_all.TabIndex = 1
        Me.cmbMain_Cus_all.Text = "ທັງໝົດ"
        Me.cmbMain_Cus_all.UseVisualStyleBackColor = True
        Me.cmbMain_Cus_all.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.TextBox3)
        Me.Panel2.Controls.Add(Me.GroupBox8)
        Me.Panel2.Controls.Add(Me.FG1)
        Me.Panel2.Controls.Add(Me.GroupBox3)
        Me.Panel2.Controls.Add(Me.lblToDate)
        Me.Panel2.Controls.Add(Me.lblFromDate)
        Me.Panel2.Controls.Add(Me.DTgrpYR)
        Me.Panel2.Location = New System.Drawing.Point(199, 595)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(0, 13)
        Me.Panel2.TabIndex = 283
        Me.Panel2.Visible = False
        '
        'TextBox3
        '
        Me.TextBox3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(205, 176)
        Me.TextBox3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(398, 35)
        Me.TextBox3.TabIndex = 282
        Me.TextBox3.Visible = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.cmb_Houang)
        Me.GroupBox8.Controls.Add(Me.CheckBox4)
        Me.GroupBox8.Controls.Add(Me.Cmb_Depart)
        Me.GroupBox8.Controls.Add(Me.txtdepart_ID)
        Me.GroupBox8.Controls.Add(Me.CheckBox3)
        Me.GroupBox8.Controls.Add(Me.Cmb_Depart_sub)
        Me.GroupBox8.Controls.Add(Me.chk_department)
        Me.GroupBox8.Controls.Add(Me.txtHouang_id)
        Me.GroupBox8.Controls.Add(Me.txt_Depart_sub_id)
        Me.GroupBox8.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(109, 41)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(401, 141)
        Me.GroupBox8.TabIndex = 419
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "ກົມກອງ"
        Me.GroupBox8.Visible = False
        '
        'cmb_Houang
        '
        Me.cmb_Houang.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.cmb_Houang.FormattingEnabled = True
        Me.cmb_Houang.Location = New System.Drawing.Point(124, 88)
        Me.cmb_Houang.Name = "cmb_Houang"
        Me.cmb_Houang.Size = New System.Drawing.Size(271, 32)
        Me.cmb_Houang.TabIndex = 45891
        Me.cmb_Houang.Visible = False
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(17, 90)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(57, 28)
        Me.CheckBox4.TabIndex = 45890
        Me.CheckBox4.Text = "ຮ່ວງ"
        Me.CheckBox4.UseVisualStyleBackColor = True
        Me.CheckBox4.Visible = False
        '
        'Cmb_Depart
        '
        Me.Cmb_Depart.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.Cmb_Depart.FormattingEnabled = True
        Me.Cmb_Depart.Location = New System.Drawing.Point(124, 21)
        Me.Cmb_Depart.Name = "Cmb_Depart"
        Me.Cmb_Depart.Size = New System.Drawing.Size(271, 32)
        Me.Cmb_Depart.TabIndex = 45889
        Me.Cmb_Depart.Visible = False
        '
        'txtdepart_ID
        '
        Me.txtdepart_ID.BackColor = System.Drawing.Color.White
        Me.txtdepart_ID.Location = New System.Drawing.Point(130, 18)
        Me.txtdepart_ID.Name = "txtdepart_ID"
        Me.txtdepart_ID.ReadOnly = True
        Me.txtdepart_ID.Size = New System.Drawing.Size(28, 35)
        Me.txtdepart_ID.TabIndex = 420
        Me.txtdepart_ID.Visible = False
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(16, 23)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(99, 28)
        Me.CheckBox3.TabIndex = 45888
        Me.CheckBox3.Text = "ກົມກອງຫຼັກ"
        Me.CheckBox3.UseVisualStyleBackColor = True
        Me.CheckBox3.Visible = False
        '
        'Cmb_Depart_sub
        '
        Me.Cmb_Depart_sub.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.Cmb_Depart_sub.FormattingEnabled = True
        Me.Cmb_Depart_sub.Location = New System.Drawing.Point(124, 55)
        Me.Cmb_Depart_sub.Name = "Cmb_Depart_sub"
        Me.Cmb_Depart_sub.Size = New System.Drawing.Size(271, 32)
        Me.Cmb_Depart_sub.TabIndex = 45887
        Me.Cmb_Depart_sub.Visible = False
        '
        'chk_department
        '
        Me.chk_department.AutoSize = True
        Me.chk_department.Location = New System.Drawing.Point(17, 59)
        Me.chk_department.Name = "chk_department"
        Me.chk_department.Size = New System.Drawing.Size(107, 28)
        Me.chk_department.TabIndex = 45886
        Me.chk_department.Text = "ກົມກອງຍ່ອຍ"
        Me.chk_department.UseVisualStyleBackColor = True
        Me.chk_department.Visible = False
        '
        'txtHouang_id
        '
        Me.txtHouang_id.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHouang_id.Location = New System.Drawing.Point(122, 90)
        Me.txtHouang_id.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtHouang_id.Name = "txtHouang_id"
        Me.txtHouang_id.ReadOnly = True
        Me.txtHouang_id.Size = New System.Drawing.Size(83, 30)
        Me.txtHouang_id.TabIndex = 348
        Me.txtHouang_id.Visible = False
        '
        'txt_Depart_sub_id
        '
        Me.txt_Depart_sub_id.BackColor = System.Drawing.Color.White
        Me.txt_Depart_sub_id.Location = New System.Drawing.Point(124, 57)
        Me.txt_Depart_sub_id.Name = "txt_Depart_sub_id"
        Me.txt_Depart_sub_id.ReadOnly = True
        Me.txt_Depart_sub_id.Size = New System.Drawing.Size(28, 35)
        Me.txt_Depart_sub_id.TabIndex = 420
        Me.txt_Depart_sub_id.Visible = False
        '
        'FG1
        '
        Me.FG1.DataSource = Nothing
        Me.FG1.Location = New System.Drawing.Point(0, 0)
        Me.FG1.Name = "FG1"
        Me.FG1.OcxState = CType(resources.GetObject("FG1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FG1.Size = New System.Drawing.Size(170, 120)
        Me.FG1.TabIndex = 0
        Me.FG1.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBox1)
        Me.GroupBox3.Controls.Add(Me.FG2)
        Me.GroupBox3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(551, 14)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(258, 89)
        Me.GroupBox3.TabIndex = 258
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "ລູກຄ້າຍ່ອຍ"
        Me.GroupBox3.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(10, 25)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(73, 28)
        Me.CheckBox1.TabIndex = 1
        Me.CheckBox1.Text = "ທັງໝົດ"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'FG2
        '
        Me.FG2.DataSource = Nothing
        Me.FG2.Location = New System.Drawing.Point(6, 54)
        Me.FG2.Name = "FG2"
        Me.FG2.OcxState = CType(resources.GetObject("FG2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FG2.Size = New System.Drawing.Size(372, 224)
        Me.FG2.TabIndex = 0
        Me.FG2.Visible = False
        '
        'txtSearch_cus_name
        '
        Me.txtSearch_cus_name.Location = New System.Drawing.Point(1138, 51)
        Me.txtSearch_cus_name.Multiline = True
        Me.txtSearch_cus_name.Name = "txtSearch_cus_name"
        Me.txtSearch_cus_name.Size = New System.Drawing.Size(102, 265)
        Me.txtSearch_cus_name.TabIndex = 260
        Me.txtSearch_cus_name.Visible = False
        '
        'txtcus_ID
        '
        Me.txtcus_ID.Location = New System.Drawing.Point(998, 149)
        Me.txtcus_ID.Multiline = True
        Me.txtcus_ID.Name = "txtcus_ID"
        Me.txtcus_ID.Size = New System.Drawing.Size(48, 141)
        Me.txtcus_ID.TabIndex = 260
        Me.txtcus_ID.Visible = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(547, 256)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 24)
        Me.Label8.TabIndex = 273
        Me.Label8.Text = "ລາຍເຊັນ4:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(547, 220)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 24)
        Me.Label7.TabIndex = 272
        Me.Label7.Text = "ລາຍເຊັນ3:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(547, 184)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 24)
        Me.Label6.TabIndex = 271
        Me.Label6.Text = "ລາຍເຊັນ2:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(547, 148)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 24)
        Me.Label5.TabIndex = 270
        Me.Label5.Text = "ລາຍເຊັນ1:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(547, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 24)
        Me.Label4.TabIndex = 269
        Me.Label4.Text = "ຫົວຂໍ້ນ້ອຍ:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSig4
        '
        Me.txtSig4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSig4.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSig4.Location = New System.Drawing.Point(638, 254)
        Me.txtSig4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSig4.Name = "txtSig4"
        Me.txtSig4.Size = New System.Drawing.Size(422, 35)
        Me.txtSig4.TabIndex = 267
        Me.txtSig4.Text = "ຜູ້ສະຫຼຸບ"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(551, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 24)
        Me.Label2.TabIndex = 268
        Me.Label2.Text = "ຫົວຂໍ້ໃຫ່ຍ:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSig3
        '
        Me.txtSig3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSig3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSig3.Location = New System.Drawing.Point(638, 218)
        Me.txtSig3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSig3.Name = "txtSig3"
        Me.txtSig3.Size = New System.Drawing.Size(422, 35)
        Me.txtSig3.TabIndex = 266
        '
        'txtSig2
        '
        Me.txtSig2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSig2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSig2.Location = New System.Drawing.Point(638, 182)
        Me.txtSig2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSig2.Name = "txtSig2"
        Me.txtSig2.Size = New System.Drawing.Size(422, 35)
        Me.txtSig2.TabIndex = 265
        '
        'txtSig1
        '
        Me.txtSig1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSig1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSig1.Location = New System.Drawing.Point(638, 145)
        Me.txtSig1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSig1.Name = "txtSig1"
        Me.txtSig1.Size = New System.Drawing.Size(422, 35)
        Me.txtSig1.TabIndex = 264
        Me.txtSig1.Text = "ພະແນກການເງິນ"
        '
        'txtNo_id
        '
        Me.txtNo_id.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtNo_id.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNo_id.Location = New System.Drawing.Point(638, 109)
        Me.txtNo_id.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtNo_id.Name = "txtNo_id"
        Me.txtNo_id.Size = New System.Drawing.Size(422, 35)
        Me.txtNo_id.TabIndex = 263
        '
        'txtheader1
        '
        Me.txtheader1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtheader1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtheader1.Location = New System.Drawing.Point(638, 73)
        Me.txtheader1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtheader1.Name = "txtheader1"
        Me.txtheader1.Size = New System.Drawing.Size(422, 35)
        Me.txtheader1.TabIndex = 262
        Me.txtheader1.Text = "ໃບລາຍງານກະແສເງິນສົດ (ທາງກົງ)"
        '
        'txtplace
        '
        Me.txtplace.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtplace.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtplace.Location = New System.Drawing.Point(638, 290)
        Me.txtplace.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtplace.Name = "txtplace"
        Me.txtplace.Size = New System.Drawing.Size(422, 35)
        Me.txtplace.TabIndex = 261
        Me.txtplace.Text = "ວຽງຈັນ ວັນທີ:.............................."
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(547, 292)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(89, 24)
        Me.Label9.TabIndex = 274
        Me.Label9.Text = "ສະຖານທີ່:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FG_AC_Book
        '
        Me.FG_AC_Book.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FG_AC_Book.DataSource = Nothing
        Me.FG_AC_Book.Location = New System.Drawing.Point(0, 0)
        Me.FG_AC_Book.Name = "FG_AC_Book"
        Me.FG_AC_Book.OcxState = CType(resources.GetObject("FG_AC_Book.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FG_AC_Book.Size = New System.Drawing.Size(492, 246)
        Me.FG_AC_Book.TabIndex = 275
        '
        'FG_AC
        '
        Me.FG_AC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.FG_AC.DataSource = Nothing
        Me.FG_AC.Location = New System.Drawing.Point(0, 0)
        Me.FG_AC.Name = "FG_AC"
        Me.FG_AC.OcxState = CType(resources.GetObject("FG_AC.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FG_AC.Size = New System.Drawing.Size(500, 246)
        Me.FG_AC.TabIndex = 276
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(905, 139)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(92, 141)
        Me.TextBox1.TabIndex = 260
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.RadioButton4)
        Me.GroupBox6.Controls.Add(Me.RadioButton5)
        Me.GroupBox6.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(870, 8)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(59, 40)
        Me.GroupBox6.TabIndex = 258
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Visible = False
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(232, 16)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(103, 28)
        Me.RadioButton4.TabIndex = 256
        Me.RadioButton4.Text = "ແບບລະອຽດ"
        Me.RadioButton4.UseVisualStyleBackColor = True
        Me.RadioButton4.Visible = False
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Checked = True
        Me.RadioButton5.Location = New System.Drawing.Point(21, 16)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(106, 28)
        Me.RadioButton5.TabIndex = 256
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Text = "ແບບສັງລວມ"
        Me.RadioButton5.UseVisualStyleBackColor = True
        Me.RadioButton5.Visible = False
        '
        'txtST_id
        '
        Me.txtST_id.BackColor = System.Drawing.Color.White
        Me.txtST_id.Location = New System.Drawing.Point(1180, 345)
        Me.txtST_id.Name = "txtST_id"
        Me.txtST_id.ReadOnly = True
        Me.txtST_id.Size = New System.Drawing.Size(28, 30)
        Me.txtST_id.TabIndex = 279
        Me.txtST_id.Visible = False
        '
        'txtST_nm
        '
        Me.txtST_nm.FormattingEnabled = True
        Me.txtST_nm.Location = New System.Drawing.Point(898, 345)
        Me.txtST_nm.Name = "txtST_nm"
        Me.txtST_nm.Size = New System.Drawing.Size(276, 29)
        Me.txtST_nm.TabIndex = 278
        Me.txtST_nm.Visible = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.CheckBox2.Location = New System.Drawing.Point(774, 345)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(127, 28)
        Me.CheckBox2.TabIndex = 280
        Me.CheckBox2.Text = "ສາງສິນຄ້າຫຼັກ :"
        Me.CheckBox2.UseVisualStyleBackColor = True
        Me.CheckBox2.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Saysettha OT", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(319, 6)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(727, 45)
        Me.Label1.TabIndex = 420
        Me.Label1.Text = "ໃບລາຍງານກະແສເງິນສົດ (ທາງກົງ)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.Rdo_USD)
        Me.Panel3.Controls.Add(Me.Rdo_kip)
        Me.Panel3.Location = New System.Drawing.Point(34, 270)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(492, 38)
        Me.Panel3.TabIndex = 45909
        Me.Panel3.Visible = False
        '
        'Rdo_USD
        '
        Me.Rdo_USD.AutoSize = True
        Me.Rdo_USD.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rdo_USD.Location = New System.Drawing.Point(204, 4)
        Me.Rdo_USD.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Rdo_USD.Name = "Rdo_USD"
        Me.Rdo_USD.Size = New System.Drawing.Size(119, 28)
        Me.Rdo_USD.TabIndex = 45929
        Me.Rdo_USD.Text = "ດູນນດ່ຽງໂດລາ"
        Me.Rdo_USD.UseVisualStyleBackColor = True
        Me.Rdo_USD.Visible = False
        '
        'Rdo_kip
        '
        Me.Rdo_kip.AutoSize = True
        Me.Rdo_kip.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rdo_kip.Location = New System.Drawing.Point(9, 4)
        Me.Rdo_kip.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Rdo_kip.Name = "Rdo_kip"
        Me.Rdo_kip.Size = New System.Drawing.Size(102, 28)
        Me.Rdo_kip.TabIndex = 45928
        Me.Rdo_kip.Text = "ດູນນດ່ຽງກີບ"
        Me.Rdo_kip.UseVisualStyleBackColor = True
        Me.Rdo_kip.Visible = False
        '
        'DT_date2
        '
        Me.DT_date2.CustomFormat = "dd/MM/yyyy"
        Me.DT_date2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DT_date2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT_date2.Location = New System.Drawing.Point(532, 326)
        Me.DT_date2.Name = "DT_date2"
        Me.DT_date2.ShowUpDown = True
        Me.DT_date2.Size = New System.Drawing.Size(100, 35)
        Me.DT_date2.TabIndex = 45911
        Me.DT_date2.Visible = False
        '
        'DT_date1
        '
        Me.DT_date1.CustomFormat = "dd/MM/yyyy"
        Me.DT_date1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DT_date1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT_date1.Location = New System.Drawing.Point(423, 325)
        Me.DT_date1.Name = "DT_date1"
        Me.DT_date1.ShowUpDown = True
        Me.DT_date1.Size = New System.Drawing.Size(106, 35)
        Me.DT_date1.TabIndex = 45910
        Me.DT_date1.Visible = False
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.txtSF_id)
        Me.Panel4.Controls.Add(Me.Button5)
        Me.Panel4.Controls.Add(Me.Button6)
        Me.Panel4.Controls.Add(Me.Button4)
        Me.Panel4.Controls.Add(Me.BtnSave)
        Me.Panel4.Controls.Add(Me.Button2)
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Location = New System.Drawing.Point(13, 326)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1047, 301)
        Me.Panel4.TabIndex = 45912
        Me.Panel4.Visible = False
        '
        'txtSF_id
        '
        Me.txtSF_id.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSF_id.Location = New System.Drawing.Point(293, 8)
        Me.txtSF_id.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSF_id.Name = "txtSF_id"
        Me.txtSF_id.Size = New System.Drawing.Size(141, 35)
        Me.txtSF_id.TabIndex = 45934
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button5.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
        Me.Button5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button5.Location = New System.Drawing.Point(537, 13)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(96, 30)
        Me.Button5.TabIndex = 45933
        Me.Button5.Text = "ເພີ່ມແຖວ"
        Me.Button5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button6.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
        Me.Button6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button6.Location = New System.Drawing.Point(635, 13)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(115, 30)
        Me.Button6.TabIndex = 45932
        Me.Button6.Text = "ບັນທຶກ"
        Me.Button6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button4.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button4.Location = New System.Drawing.Point(78, 8)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(96, 35)
        Me.Button4.TabIndex = 45931
        Me.Button4.Text = "ເພີ່ມແຖວ"
        Me.Button4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button4.UseVisualStyleBackColor = False
        '
        'BtnSave
        '
        Me.BtnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnSave.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSave.Image = CType(resources.GetObject("BtnSave.Image"), System.Drawing.Image)
        Me.BtnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSave.Location = New System.Drawing.Point(176, 8)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(115, 35)
        Me.BtnSave.TabIndex = 45930
        Me.BtnSave.Text = "ບັນທຶກ"
        Me.BtnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSave.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(21, 8)
        Me.Button2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(51, 35)
        Me.Button2.TabIndex = 278
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel6.Controls.Add(Me.cmb_list)
        Me.Panel6.Controls.Add(Me.cmb_chek)
        Me.Panel6.Controls.Add(Me.BtnSearch)
        Me.Panel6.Controls.Add(Me.FG_AC)
        Me.Panel6.Controls.Add(Me.FG_SEARCH)
        Me.Panel6.Location = New System.Drawing.Point(536, 48)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(500, 246)
        Me.Panel6.TabIndex = 277
        '
        'cmb_list
        '
        Me.cmb_list.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.cmb_list.FormattingEnabled = True
        Me.cmb_list.Items.AddRange(New Object() {"ຍອດເຫລືອ", "ເຄື່ອນໄຫວ"})
        Me.cmb_list.Location = New System.Drawing.Point(252, 74)
        Me.cmb_list.Name = "cmb_list"
        Me.cmb_list.Size = New System.Drawing.Size(169, 32)
        Me.cmb_list.TabIndex = 45909
        Me.cmb_list.Visible = False
        '
        'cmb_chek
        '
        Me.cmb_chek.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.cmb_chek.FormattingEnabled = True
        Me.cmb_chek.Items.AddRange(New Object() {"DR", "CR", "DR-CR", "CR-DR"})
        Me.cmb_chek.Location = New System.Drawing.Point(252, 112)
        Me.cmb_chek.Name = "cmb_chek"
        Me.cmb_chek.Size = New System.Drawing.Size(169, 32)
        Me.cmb_chek.TabIndex = 45908
        Me.cmb_chek.Visible = False
        '
        'BtnSearch
        '
        Me.BtnSearch.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSearch.Location = New System.Drawing.Point(233, 80)
        Me.BtnSearch.Name = "BtnSearch"
        Me.BtnSearch.Size = New System.Drawing.Size(34, 26)
        Me.BtnSearch.TabIndex = 365
        Me.BtnSearch.Tag = "3012"
        Me.BtnSearch.Text = "....."
        Me.BtnSearch.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnSearch.UseVisualStyleBackColor = True
        Me.BtnSearch.Visible = False
        '
        'Panel5
        '
        Me.Panel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel5.Controls.Add(Me.FG_AC_Book)
        Me.Panel5.Location = New System.Drawing.Point(19, 48)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(492, 246)
        Me.Panel5.TabIndex = 276
        '
        'FrmRpt_Statement_of_cash_flows1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1082, 639)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.txtSig4)
        Me.Controls.Add(Me.txtSig3)
        Me.Controls.Add(Me.txtSig2)
        Me.Controls.Add(Me.txtSig1)
        Me.Controls.Add(Me.txtNo_id)
        Me.Controls.Add(Me.txtheader1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.txtplace)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.DT_date2)
        Me.Controls.Add(Me.DT_date1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtST_id)
        Me.Controls.Add(Me.dpYear)
        Me.Controls.Add(Me.txtST_nm)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.txtSearch_cus_name)
        Me.Controls.Add(Me.dpAllYear)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.txtcus_ID)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.DTmonth_from)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRpt_Statement_of_cash_flows"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report customers owing"
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.FG_SEARCH, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.FG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.FG2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FG_AC_Book, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FG_AC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
