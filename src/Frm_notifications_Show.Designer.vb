<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_notifications_Show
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_notifications_Show))
        Me.Label14 = New System.Windows.Forms.Label
        Me.M2 = New System.Windows.Forms.ComboBox
        Me.M1 = New System.Windows.Forms.ComboBox
        Me.Hyy = New System.Windows.Forms.DateTimePicker
        Me.Label12 = New System.Windows.Forms.Label
        Me.OptMonth_to_month = New System.Windows.Forms.RadioButton
        Me.FG_SEARCH = New AxVSFlex8U.AxVSFlexGrid
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Button3 = New System.Windows.Forms.Button
        Me.BtnEdit = New System.Windows.Forms.Button
        Me.rdo_All_Cus = New System.Windows.Forms.RadioButton
        Me.rdo_By_Cus = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.cmbMain_Cus_all = New System.Windows.Forms.CheckBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.FG1 = New AxVSFlex8U.AxVSFlexGrid
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.FG2 = New AxVSFlex8U.AxVSFlexGrid
        Me.txtSearch_cus_name = New System.Windows.Forms.TextBox
        Me.txtcus_ID = New System.Windows.Forms.TextBox
        Me.FG_AC_Book = New AxVSFlex8U.AxVSFlexGrid
        Me.FG_AC = New AxVSFlex8U.AxVSFlexGrid
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.txtSF_id = New System.Windows.Forms.TextBox
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.BtnSave = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.cmb_list = New System.Windows.Forms.ComboBox
        Me.cmb_chek = New System.Windows.Forms.ComboBox
        Me.BtnSearch = New System.Windows.Forms.Button
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Cmb_Status = New System.Windows.Forms.ComboBox
        Me.Txt_Referno = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txt_descrip = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtBill_no = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtTdate = New System.Windows.Forms.DateTimePicker
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtFdate = New System.Windows.Forms.DateTimePicker
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        CType(Me.FG_SEARCH, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.FG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.FG2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FG_AC_Book, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FG_AC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.Label14.Location = New System.Drawing.Point(232, 62)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(30, 24)
        Me.Label14.TabIndex = 45948
        Me.Label14.Tag = "2013"
        Me.Label14.Text = "ຫາ"
        Me.Label14.Visible = False
        '
        'M2
        '
        Me.M2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.M2.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.M2.FormattingEnabled = True
        Me.M2.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.M2.Location = New System.Drawing.Point(267, 60)
        Me.M2.Name = "M2"
        Me.M2.Size = New System.Drawing.Size(68, 32)
        Me.M2.TabIndex = 45947
        Me.M2.Visible = False
        '
        'M1
        '
        Me.M1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.M1.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.M1.FormattingEnabled = True
        Me.M1.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.M1.Location = New System.Drawing.Point(164, 57)
        Me.M1.Name = "M1"
        Me.M1.Size = New System.Drawing.Size(65, 32)
        Me.M1.TabIndex = 45946
        Me.M1.Visible = False
        '
        'Hyy
        '
        Me.Hyy.CustomFormat = "yyyy"
        Me.Hyy.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Hyy.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Hyy.Location = New System.Drawing.Point(384, 57)
        Me.Hyy.Name = "Hyy"
        Me.Hyy.ShowUpDown = True
        Me.Hyy.Size = New System.Drawing.Size(65, 35)
        Me.Hyy.TabIndex = 45945
        Me.Hyy.Visible = False
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(333, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(47, 24)
        Me.Label12.TabIndex = 45944
        Me.Label12.Tag = "2008"
        Me.Label12.Text = "ປີ"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label12.Visible = False
        '
        'OptMonth_to_month
        '
        Me.OptMonth_to_month.AutoSize = True
        Me.OptMonth_to_month.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptMonth_to_month.Location = New System.Drawing.Point(44, 57)
        Me.OptMonth_to_month.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OptMonth_to_month.Name = "OptMonth_to_month"
        Me.OptMonth_to_month.Size = New System.Drawing.Size(84, 28)
        Me.OptMonth_to_month.TabIndex = 45943
        Me.OptMonth_to_month.Tag = "2012"
        Me.OptMonth_to_month.Text = "ແຕ່ເດືອນ"
        Me.OptMonth_to_month.UseVisualStyleBackColor = True
        Me.OptMonth_to_month.Visible = False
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
        Me.Panel1.Location = New System.Drawing.Point(896, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(312, 40)
        Me.Panel1.TabIndex = 253
        Me.Panel1.Visible = False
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
        Me.Button3.Tag = "3010"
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
        Me.BtnEdit.Size = New System.Drawing.Size(122, 36)
        Me.BtnEdit.TabIndex = 279
        Me.BtnEdit.Tag = "3005"
        Me.BtnEdit.Text = "ແກ້ໄຂ"
        Me.BtnEdit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnEdit.UseVisualStyleBackColor = False
        '
        'rdo_All_Cus
        '
        Me.rdo_All_Cus.AutoSize = True
        Me.rdo_All_Cus.Location = New System.Drawing.Point(21, 17)
        Me.rdo_All_Cus.Name = "rdo_All_Cus"
        Me.rdo_All_Cus.Size = New System.Drawing.Size(72, 28)
        Me.rdo_All_Cus.TabIndex = 256
        Me.rdo_All_Cus.Tag = "9125"
        Me.rdo_All_Cus.Text = "ທັງໝົດ"
        Me.rdo_All_Cus.UseVisualStyleBackColor = True
        '
        'rdo_By_Cus
        '
        Me.rdo_By_Cus.AutoSize = True
        Me.rdo_By_Cus.Location = New System.Drawing.Point(216, 19)
        Me.rdo_By_Cus.Name = "rdo_By_Cus"
        Me.rdo_By_Cus.Size = New System.Drawing.Size(92, 28)
        Me.rdo_By_Cus.TabIndex = 256
        Me.rdo_By_Cus.Tag = "9126"
        Me.rdo_By_Cus.Text = "ຕາມສາຂາ"
        Me.rdo_By_Cus.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdo_By_Cus)
        Me.GroupBox1.Controls.Add(Me.rdo_All_Cus)
        Me.GroupBox1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(856, 65)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(389, 50)
        Me.GroupBox1.TabIndex = 257
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.cmbMain_Cus_all)
        Me.GroupBox2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(296, 600)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(128, 60)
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
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.FG1)
        Me.Panel2.Location = New System.Drawing.Point(856, 115)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(221, 364)
        Me.Panel2.TabIndex = 283
        Me.Panel2.Visible = False
        '
        'FG1
        '
        Me.FG1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FG1.DataSource = Nothing
        Me.FG1.Location = New System.Drawing.Point(0, 0)
        Me.FG1.Name = "FG1"
        Me.FG1.OcxState = CType(resources.GetObject("FG1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FG1.Size = New System.Drawing.Size(389, 304)
        Me.FG1.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBox1)
        Me.GroupBox3.Controls.Add(Me.FG2)
        Me.GroupBox3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(394, 456)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(258, 100)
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
        Me.txtSearch_cus_name.Location = New System.Drawing.Point(1087, 20)
        Me.txtSearch_cus_name.Multiline = True
        Me.txtSearch_cus_name.Name = "txtSearch_cus_name"
        Me.txtSearch_cus_name.Size = New System.Drawing.Size(102, 22)
        Me.txtSearch_cus_name.TabIndex = 260
        Me.txtSearch_cus_name.Visible = False
        '
        'txtcus_ID
        '
        Me.txtcus_ID.Location = New System.Drawing.Point(981, 10)
        Me.txtcus_ID.Multiline = True
        Me.txtcus_ID.Name = "txtcus_ID"
        Me.txtcus_ID.Size = New System.Drawing.Size(48, 26)
        Me.txtcus_ID.TabIndex = 260
        Me.txtcus_ID.Visible = False
        '
        'FG_AC_Book
        '
        Me.FG_AC_Book.DataSource = Nothing
        Me.FG_AC_Book.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FG_AC_Book.Location = New System.Drawing.Point(0, 0)
        Me.FG_AC_Book.Name = "FG_AC_Book"
        Me.FG_AC_Book.OcxState = CType(resources.GetObject("FG_AC_Book.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FG_AC_Book.Size = New System.Drawing.Size(647, 56)
        Me.FG_AC_Book.TabIndex = 275
        '
        'FG_AC
        '
        Me.FG_AC.DataSource = Nothing
        Me.FG_AC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FG_AC.Location = New System.Drawing.Point(0, 0)
        Me.FG_AC.Name = "FG_AC"
        Me.FG_AC.OcxState = CType(resources.GetObject("FG_AC.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FG_AC.Size = New System.Drawing.Size(124, 56)
        Me.FG_AC.TabIndex = 276
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(1021, -3)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(92, 26)
        Me.TextBox1.TabIndex = 260
        Me.TextBox1.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Saysettha OT", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(66, 6)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(948, 45)
        Me.Label1.TabIndex = 420
        Me.Label1.Tag = "9143"
        Me.Label1.Text = "ແຈ້ງການ"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.txtSF_id)
        Me.Panel4.Controls.Add(Me.Button5)
        Me.Panel4.Controls.Add(Me.Button6)
        Me.Panel4.Controls.Add(Me.Button4)
        Me.Panel4.Controls.Add(Me.BtnSave)
        Me.Panel4.Controls.Add(Me.Button2)
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Controls.Add(Me.txtSearch_cus_name)
        Me.Panel4.Controls.Add(Me.txtcus_ID)
        Me.Panel4.Controls.Add(Me.TextBox1)
        Me.Panel4.Location = New System.Drawing.Point(355, 412)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(129, 60)
        Me.Panel4.TabIndex = 45912
        Me.Panel4.Visible = False
        '
        'txtSF_id
        '
        Me.txtSF_id.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSF_id.Location = New System.Drawing.Point(373, 8)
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
        Me.Button5.Location = New System.Drawing.Point(675, 2)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(129, 41)
        Me.Button5.TabIndex = 45933
        Me.Button5.Tag = "3003"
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
        Me.Button6.Location = New System.Drawing.Point(805, 2)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(115, 41)
        Me.Button6.TabIndex = 45932
        Me.Button6.Tag = "3004"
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
        Me.Button4.Size = New System.Drawing.Size(121, 35)
        Me.Button4.TabIndex = 45931
        Me.Button4.Tag = "3003"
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
        Me.BtnSave.Location = New System.Drawing.Point(205, 8)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(115, 35)
        Me.BtnSave.TabIndex = 45930
        Me.BtnSave.Tag = "3004"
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
        Me.Panel6.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel6.Controls.Add(Me.cmb_list)
        Me.Panel6.Controls.Add(Me.cmb_chek)
        Me.Panel6.Controls.Add(Me.BtnSearch)
        Me.Panel6.Controls.Add(Me.FG_AC)
        Me.Panel6.Controls.Add(Me.FG_SEARCH)
        Me.Panel6.Location = New System.Drawing.Point(675, 48)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(124, 56)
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
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel5.Controls.Add(Me.Label14)
        Me.Panel5.Controls.Add(Me.M2)
        Me.Panel5.Controls.Add(Me.M1)
        Me.Panel5.Controls.Add(Me.Hyy)
        Me.Panel5.Controls.Add(Me.OptMonth_to_month)
        Me.Panel5.Controls.Add(Me.Label12)
        Me.Panel5.Controls.Add(Me.Cmb_Status)
        Me.Panel5.Controls.Add(Me.FG_AC_Book)
        Me.Panel5.Location = New System.Drawing.Point(19, 48)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(647, 56)
        Me.Panel5.TabIndex = 276
        '
        'Cmb_Status
        '
        Me.Cmb_Status.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.Cmb_Status.FormattingEnabled = True
        Me.Cmb_Status.Items.AddRange(New Object() {"Item", "Grp", "Cal"})
        Me.Cmb_Status.Location = New System.Drawing.Point(491, 47)
        Me.Cmb_Status.Name = "Cmb_Status"
        Me.Cmb_Status.Size = New System.Drawing.Size(107, 32)
        Me.Cmb_Status.TabIndex = 45912
        Me.Cmb_Status.Visible = False
        '
        'Txt_Referno
        '
        Me.Txt_Referno.BackColor = System.Drawing.Color.White
        Me.Txt_Referno.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Referno.Location = New System.Drawing.Point(153, 111)
        Me.Txt_Referno.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Txt_Referno.Name = "Txt_Referno"
        Me.Txt_Referno.Size = New System.Drawing.Size(209, 30)
        Me.Txt_Referno.TabIndex = 45914
        Me.Txt_Referno.Visible = False
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(11, 111)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(139, 28)
        Me.Label21.TabIndex = 45919
        Me.Label21.Tag = "2018"
        Me.Label21.Text = "ເອກະສານອ້າງອີງ :"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label21.Visible = False
        '
        'txt_descrip
        '
        Me.txt_descrip.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_descrip.BackColor = System.Drawing.Color.White
        Me.txt_descrip.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_descrip.Location = New System.Drawing.Point(16, 53)
        Me.txt_descrip.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txt_descrip.Multiline = True
        Me.txt_descrip.Name = "txt_descrip"
        Me.txt_descrip.ReadOnly = True
        Me.txt_descrip.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_descrip.Size = New System.Drawing.Size(1064, 426)
        Me.txt_descrip.TabIndex = 45918
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(12, 142)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(138, 28)
        Me.Label19.TabIndex = 45917
        Me.Label19.Tag = "2021"
        Me.Label19.Text = "ເນື້ອໃນ ພາສາລາວ :"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label19.Visible = False
        '
        'txtBill_no
        '
        Me.txtBill_no.BackColor = System.Drawing.Color.White
        Me.txtBill_no.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBill_no.Location = New System.Drawing.Point(153, 80)
        Me.txtBill_no.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtBill_no.Name = "txtBill_no"
        Me.txtBill_no.ReadOnly = True
        Me.txtBill_no.Size = New System.Drawing.Size(209, 30)
        Me.txtBill_no.TabIndex = 45915
        Me.txtBill_no.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtBill_no.Visible = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(28, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(122, 28)
        Me.Label4.TabIndex = 45916
        Me.Label4.Tag = "2017"
        Me.Label4.Text = "ໃບຢັ້ງຢືນ :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(367, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 24)
        Me.Label3.TabIndex = 45923
        Me.Label3.Tag = "2014"
        Me.Label3.Text = "ແຕ່ວັນທີ:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Visible = False
        '
        'txtTdate
        '
        Me.txtTdate.CustomFormat = "dd/MM/yyyy"
        Me.txtTdate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.txtTdate.Location = New System.Drawing.Point(599, 108)
        Me.txtTdate.Name = "txtTdate"
        Me.txtTdate.ShowUpDown = True
        Me.txtTdate.Size = New System.Drawing.Size(99, 30)
        Me.txtTdate.TabIndex = 45922
        Me.txtTdate.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(561, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 24)
        Me.Label5.TabIndex = 45920
        Me.Label5.Tag = "2013"
        Me.Label5.Text = "ເຖິງ:"
        Me.Label5.Visible = False
        '
        'txtFdate
        '
        Me.txtFdate.CustomFormat = "dd/MM/yyyy"
        Me.txtFdate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.txtFdate.Location = New System.Drawing.Point(450, 108)
        Me.txtFdate.Name = "txtFdate"
        Me.txtFdate.ShowUpDown = True
        Me.txtFdate.Size = New System.Drawing.Size(99, 30)
        Me.txtFdate.TabIndex = 46009
        Me.txtFdate.Visible = False
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button9.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.Image = CType(resources.GetObject("Button9.Image"), System.Drawing.Image)
        Me.Button9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button9.Location = New System.Drawing.Point(184, 12)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(113, 34)
        Me.Button9.TabIndex = 46008
        Me.Button9.Tag = "3004"
        Me.Button9.Text = "ບັນທຶກ"
        Me.Button9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button9.UseVisualStyleBackColor = False
        Me.Button9.Visible = False
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button7.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Image = CType(resources.GetObject("Button7.Image"), System.Drawing.Image)
        Me.Button7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button7.Location = New System.Drawing.Point(67, 12)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(115, 34)
        Me.Button7.TabIndex = 46007
        Me.Button7.Tag = "3003"
        Me.Button7.Text = "ເພີ່ມໃໝ່"
        Me.Button7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button7.UseVisualStyleBackColor = False
        Me.Button7.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(12, 11)
        Me.Button1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(49, 35)
        Me.Button1.TabIndex = 163
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Frm_notifications_Show
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1089, 496)
        Me.Controls.Add(Me.txt_descrip)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFdate)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtTdate)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Txt_Referno)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtBill_no)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_notifications_Show"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report customers owing"
        CType(Me.FG_SEARCH, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.FG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.FG2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FG_AC_Book, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FG_AC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents rdo_All_Cus As System.Windows.Forms.RadioButton
    Friend WithEvents rdo_By_Cus As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents FG1 As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents FG2 As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents cmbMain_Cus_all As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents FG_SEARCH As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents txtSearch_cus_name As System.Windows.Forms.TextBox
    Friend WithEvents txtcus_ID As System.Windows.Forms.TextBox
    Friend WithEvents FG_AC_Book As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents FG_AC As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnEdit As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents txtSF_id As System.Windows.Forms.TextBox
    Friend WithEvents BtnSearch As System.Windows.Forms.Button
    Friend WithEvents cmb_chek As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_list As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents M2 As System.Windows.Forms.ComboBox
    Friend WithEvents M1 As System.Windows.Forms.ComboBox
    Friend WithEvents Hyy As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents OptMonth_to_month As System.Windows.Forms.RadioButton
    Friend WithEvents Cmb_Status As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_Referno As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txt_descrip As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtBill_no As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents txtFdate As System.Windows.Forms.DateTimePicker
End Class
