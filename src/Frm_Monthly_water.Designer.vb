<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Monthly_water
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Monthly_water))
        Me.txtQty_lit = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtAmt_lit = New System.Windows.Forms.TextBox
        Me.fg = New AxVSFlex8U.AxVSFlexGrid
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Cmb_Sections = New System.Windows.Forms.ComboBox
        Me.txtSection_ID = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtsym = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtQty_Pay = New System.Windows.Forms.TextBox
        Me.DT_Month = New System.Windows.Forms.DateTimePicker
        Me.Label6 = New System.Windows.Forms.Label
        Me.DT_year = New System.Windows.Forms.DateTimePicker
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtAmt_pay = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtpercen_Waste = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtQty_Waste = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.BtnSave = New System.Windows.Forms.Button
        Me.BtnAddNew = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Cmb_Component = New System.Windows.Forms.ComboBox
        Me.txt_Component_id = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtQty_lit_plan = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtAmt_lit_plan = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtQty_Pay_plan = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtQty_Waste_plan = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtpercen_Waste_plan = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtAmt_pay_plan = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txtQty_lit_Dift = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtAmt_lit_Dift = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtQty_Pay_Dift = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtQty_Waste_Dift = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtpercen_Waste_Dift = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtAmt_pay_Dift = New System.Windows.Forms.TextBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        CType(Me.fg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtQty_lit
        '
        Me.txtQty_lit.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtQty_lit.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQty_lit.Location = New System.Drawing.Point(140, 21)
        Me.txtQty_lit.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtQty_lit.Name = "txtQty_lit"
        Me.txtQty_lit.Size = New System.Drawing.Size(216, 35)
        Me.txtQty_lit.TabIndex = 339
        Me.txtQty_lit.Text = "0"
        Me.txtQty_lit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(31, 28)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(101, 24)
        Me.Label7.TabIndex = 338
        Me.Label7.Tag = "2037"
        Me.Label7.Text = "ຈຳນວນຜະລິດ:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAmt_lit
        '
        Me.txtAmt_lit.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtAmt_lit.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmt_lit.Location = New System.Drawing.Point(140, 56)
        Me.txtAmt_lit.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtAmt_lit.Name = "txtAmt_lit"
        Me.txtAmt_lit.Size = New System.Drawing.Size(216, 35)
        Me.txtAmt_lit.TabIndex = 341
        Me.txtAmt_lit.Text = "0"
        Me.txtAmt_lit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'fg
        '
        Me.fg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fg.DataSource = Nothing
        Me.fg.Location = New System.Drawing.Point(1, 327)
        Me.fg.Name = "fg"
        Me.fg.OcxState = CType(resources.GetObject("fg.OcxState"), System.Windows.Forms.AxHost.State)
        Me.fg.Size = New System.Drawing.Size(1194, 443)
        Me.fg.TabIndex = 342
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(26, 59)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 24)
        Me.Label1.TabIndex = 343
        Me.Label1.Tag = "2038"
        Me.Label1.Text = "ມູນຄ່າຜະລິດ:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Saysettha OT", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(612, -3)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(315, 47)
        Me.Label2.TabIndex = 344
        Me.Label2.Tag = "2036"
        Me.Label2.Text = "ບັນທຶກລາຍການບໍລິມາດນ້ຳ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Cmb_Sections
        '
        Me.Cmb_Sections.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Sections.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_Sections.FormattingEnabled = True
        Me.Cmb_Sections.Location = New System.Drawing.Point(212, 327)
        Me.Cmb_Sections.Name = "Cmb_Sections"
        Me.Cmb_Sections.Size = New System.Drawing.Size(379, 32)
        Me.Cmb_Sections.TabIndex = 345
        Me.Cmb_Sections.Visible = False
        '
        'txtSection_ID
        '
        Me.txtSection_ID.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSection_ID.Location = New System.Drawing.Point(609, 328)
        Me.txtSection_ID.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtSection_ID.Name = "txtSection_ID"
        Me.txtSection_ID.Size = New System.Drawing.Size(91, 35)
        Me.txtSection_ID.TabIndex = 346
        Me.txtSection_ID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtSection_ID.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(32, 331)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 24)
        Me.Label3.TabIndex = 347
        Me.Label3.Text = "ໂຄງປະກອບການຈັດຕັ້ງ"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Visible = False
        '
        'txtsym
        '
        Me.txtsym.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsym.Location = New System.Drawing.Point(226, 392)
        Me.txtsym.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtsym.Name = "txtsym"
        Me.txtsym.Size = New System.Drawing.Size(246, 35)
        Me.txtsym.TabIndex = 349
        Me.txtsym.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtsym.Visible = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(136, 395)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 29)
        Me.Label4.TabIndex = 348
        Me.Label4.Text = "ສັນຍາລັກ:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Visible = False
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(24, 101)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(113, 24)
        Me.Label5.TabIndex = 354
        Me.Label5.Tag = "2039"
        Me.Label5.Text = "ຈຳນວນຈຳໜ່າຍ:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtQty_Pay
        '
        Me.txtQty_Pay.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtQty_Pay.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQty_Pay.Location = New System.Drawing.Point(140, 93)
        Me.txtQty_Pay.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtQty_Pay.Name = "txtQty_Pay"
        Me.txtQty_Pay.Size = New System.Drawing.Size(216, 35)
        Me.txtQty_Pay.TabIndex = 353
        Me.txtQty_Pay.Text = "0"
        Me.txtQty_Pay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DT_Month
        '
        Me.DT_Month.CustomFormat = "MM/yyyy"
        Me.DT_Month.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT_Month.Location = New System.Drawing.Point(115, 46)
        Me.DT_Month.Name = "DT_Month"
        Me.DT_Month.ShowUpDown = True
        Me.DT_Month.Size = New System.Drawing.Size(110, 35)
        Me.DT_Month.TabIndex = 355
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 54)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 24)
        Me.Label6.TabIndex = 356
        Me.Label6.Tag = "2009"
        Me.Label6.Text = "ເດືອນ:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DT_year
        '
        Me.DT_year.CustomFormat = "yyyy"
        Me.DT_year.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT_year.Location = New System.Drawing.Point(102, 24)
        Me.DT_year.Name = "DT_year"
        Me.DT_year.ShowUpDown = True
        Me.DT_year.Size = New System.Drawing.Size(78, 35)
        Me.DT_year.TabIndex = 356
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(198, 25)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(72, 28)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Tag = "9002"
        Me.RadioButton2.Text = "ທັງໝົດ"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(21, 29)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(56, 28)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Tag = "9001"
        Me.RadioButton1.Text = "ໃນປີ"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(19, 137)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(118, 24)
        Me.Label8.TabIndex = 359
        Me.Label8.Tag = "2040"
        Me.Label8.Text = "ມູນຄ່າຈຳໜ່າຍ:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAmt_pay
        '
        Me.txtAmt_pay.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtAmt_pay.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmt_pay.Location = New System.Drawing.Point(140, 129)
        Me.txtAmt_pay.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtAmt_pay.Name = "txtAmt_pay"
        Me.txtAmt_pay.Size = New System.Drawing.Size(216, 35)
        Me.txtAmt_pay.TabIndex = 358
        Me.txtAmt_pay.Text = "0"
        Me.txtAmt_pay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(18, 207)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(114, 24)
        Me.Label9.TabIndex = 363
        Me.Label9.Tag = "2042"
        Me.Label9.Text = "ເປີເຊັນນ້ຳເສຍ:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtpercen_Waste
        '
        Me.txtpercen_Waste.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtpercen_Waste.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtpercen_Waste.Location = New System.Drawing.Point(140, 202)
        Me.txtpercen_Waste.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtpercen_Waste.Name = "txtpercen_Waste"
        Me.txtpercen_Waste.ReadOnly = True
        Me.txtpercen_Waste.Size = New System.Drawing.Size(216, 35)
        Me.txtpercen_Waste.TabIndex = 362
        Me.txtpercen_Waste.Text = "0"
        Me.txtpercen_Waste.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(26, 171)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(106, 24)
        Me.Label10.TabIndex = 361
        Me.Label10.Tag = "2041"
        Me.Label10.Text = "ຈຳນວນນ້ຳເສຍ:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtQty_Waste
        '
        Me.txtQty_Waste.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtQty_Waste.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQty_Waste.Location = New System.Drawing.Point(140, 166)
        Me.txtQty_Waste.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtQty_Waste.Name = "txtQty_Waste"
        Me.txtQty_Waste.ReadOnly = True
        Me.txtQty_Waste.Size = New System.Drawing.Size(216, 35)
        Me.txtQty_Waste.TabIndex = 360
        Me.txtQty_Waste.Text = "0"
        Me.txtQty_Waste.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(861, 331)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(136, 38)
        Me.Button1.TabIndex = 352
        Me.Button1.Text = "ປ່ຽນລະຫັດ"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button3.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(453, 3)
        Me.Button3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(130, 38)
        Me.Button3.TabIndex = 351
        Me.Button3.Tag = "3007"
        Me.Button3.Text = "ເບິ່ງ/ວິວ"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button7.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.Button7.Image = CType(resources.GetObject("Button7.Image"), System.Drawing.Image)
        Me.Button7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button7.Location = New System.Drawing.Point(332, 3)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(119, 38)
        Me.Button7.TabIndex = 350
        Me.Button7.Tag = "3006"
        Me.Button7.Text = "ລຶບ"
        Me.Button7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button7.UseVisualStyleBackColor = False
        '
        'BtnSave
        '
        Me.BtnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnSave.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.BtnSave.Image = CType(resources.GetObject("BtnSave.Image"), System.Drawing.Image)
        Me.BtnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSave.Location = New System.Drawing.Point(205, 3)
        Me.BtnSave.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(126, 38)
        Me.BtnSave.TabIndex = 181
        Me.BtnSave.Tag = "3004"
        Me.BtnSave.Text = "ບັນທຶກ"
        Me.BtnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSave.UseVisualStyleBackColor = False
        '
        'BtnAddNew
        '
        Me.BtnAddNew.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnAddNew.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnAddNew.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.BtnAddNew.Image = CType(resources.GetObject("BtnAddNew.Image"), System.Drawing.Image)
        Me.BtnAddNew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnAddNew.Location = New System.Drawing.Point(77, 3)
        Me.BtnAddNew.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.BtnAddNew.Name = "BtnAddNew"
        Me.BtnAddNew.Size = New System.Drawing.Size(126, 38)
        Me.BtnAddNew.TabIndex = 180
        Me.BtnAddNew.Tag = "3003"
        Me.BtnAddNew.Text = "ເພີ່ມໃໝ່"
        Me.BtnAddNew.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnAddNew.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
        Me.Button6.Location = New System.Drawing.Point(3, 3)
        Me.Button6.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(70, 37)
        Me.Button6.TabIndex = 179
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Cmb_Component
        '
        Me.Cmb_Component.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Cmb_Component.FormattingEnabled = True
        Me.Cmb_Component.Location = New System.Drawing.Point(322, 46)
        Me.Cmb_Component.Name = "Cmb_Component"
        Me.Cmb_Component.Size = New System.Drawing.Size(329, 32)
        Me.Cmb_Component.TabIndex = 45936
        '
        'txt_Component_id
        '
        Me.txt_Component_id.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Component_id.ForeColor = System.Drawing.Color.Red
        Me.txt_Component_id.Location = New System.Drawing.Point(379, 45)
        Me.txt_Component_id.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_Component_id.Name = "txt_Component_id"
        Me.txt_Component_id.Size = New System.Drawing.Size(58, 35)
        Me.txt_Component_id.TabIndex = 45938
        Me.txt_Component_id.Visible = False
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(229, 49)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(91, 28)
        Me.Label11.TabIndex = 45937
        Me.Label11.Tag = "2007"
        Me.Label11.Text = "ໜ່ວຍງານ"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtQty_lit)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtAmt_lit)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtQty_Pay)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtQty_Waste)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.txtpercen_Waste)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txtAmt_pay)
        Me.GroupBox1.Location = New System.Drawing.Point(383, 83)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(370, 243)
        Me.GroupBox1.TabIndex = 45962
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Tag = "9010"
        Me.GroupBox1.Text = "ຕົວຈິງ"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtQty_lit_plan)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.txtAmt_lit_plan)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.txtQty_Pay_plan)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.txtQty_Waste_plan)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.txtpercen_Waste_plan)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.txtAmt_pay_plan)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 84)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(370, 243)
        Me.GroupBox2.TabIndex = 45963
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Tag = "9009"
        Me.GroupBox2.Text = "ແຜນການ"
        '
        'txtQty_lit_plan
        '
        Me.txtQty_lit_plan.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQty_lit_plan.Location = New System.Drawing.Point(140, 21)
        Me.txtQty_lit_plan.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtQty_lit_plan.Name = "txtQty_lit_plan"
        Me.txtQty_lit_plan.Size = New System.Drawing.Size(216, 35)
        Me.txtQty_lit_plan.TabIndex = 339
        Me.txtQty_lit_plan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(31, 28)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(101, 24)
        Me.Label12.TabIndex = 338
        Me.Label12.Tag = "2037"
        Me.Label12.Text = "ຈຳນວນຜະລິດ:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAmt_lit_plan
        '
        Me.txtAmt_lit_plan.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmt_lit_plan.Location = New System.Drawing.Point(140, 58)
        Me.txtAmt_lit_plan.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtAmt_lit_plan.Name = "txtAmt_lit_plan"
        Me.txtAmt_lit_plan.Size = New System.Drawing.Size(216, 35)
        Me.txtAmt_lit_plan.TabIndex = 341
        Me.txtAmt_lit_plan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(26, 59)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(106, 24)
        Me.Label13.TabIndex = 343
        Me.Label13.Tag = "2038"
        Me.Label13.Text = "ມູນຄ່າຜະລິດ:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtQty_Pay_plan
        '
        Me.txtQty_Pay_plan.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQty_Pay_plan.Location = New System.Drawing.Point(140, 93)
        Me.txtQty_Pay_plan.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtQty_Pay_plan.Name = "txtQty_Pay_plan"
        Me.txtQty_Pay_plan.Size = New System.Drawing.Size(216, 35)
        Me.txtQty_Pay_plan.TabIndex = 353
        Me.txtQty_Pay_plan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(24, 101)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(113, 24)
        Me.Label14.TabIndex = 354
        Me.Label14.Tag = "2039"
        Me.Label14.Text = "ຈຳນວນຈຳໜ່າຍ:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(19, 137)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(118, 24)
        Me.Label15.TabIndex = 359
        Me.Label15.Tag = "2040"
        Me.Label15.Text = "ມູນຄ່າຈຳໜ່າຍ:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtQty_Waste_plan
        '
        Me.txtQty_Waste_plan.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQty_Waste_plan.Location = New System.Drawing.Point(140, 166)
        Me.txtQty_Waste_plan.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtQty_Waste_plan.Name = "txtQty_Waste_plan"
        Me.txtQty_Waste_plan.Size = New System.Drawing.Size(216, 35)
        Me.txtQty_Waste_plan.TabIndex = 360
        Me.txtQty_Waste_plan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(26, 171)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(106, 24)
        Me.Label16.TabIndex = 361
        Me.Label16.Tag = "2041"
        Me.Label16.Text = "ຈຳນວນນ້ຳເສຍ:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtpercen_Waste_plan
        '
        Me.txtpercen_Waste_plan.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtpercen_Waste_plan.Location = New System.Drawing.Point(140, 202)
        Me.txtpercen_Waste_plan.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtpercen_Waste_plan.Name = "txtpercen_Waste_plan"
        Me.txtpercen_Waste_plan.Size = New System.Drawing.Size(216, 35)
        Me.txtpercen_Waste_plan.TabIndex = 362
        Me.txtpercen_Waste_plan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(18, 207)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(114, 24)
        Me.Label17.TabIndex = 363
        Me.Label17.Tag = "2042"
        Me.Label17.Text = "ເປີເຊັນນ້ຳເສຍ:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAmt_pay_plan
        '
        Me.txtAmt_pay_plan.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmt_pay_plan.Location = New System.Drawing.Point(140, 129)
        Me.txtAmt_pay_plan.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtAmt_pay_plan.Name = "txtAmt_pay_plan"
        Me.txtAmt_pay_plan.Size = New System.Drawing.Size(216, 35)
        Me.txtAmt_pay_plan.TabIndex = 358
        Me.txtAmt_pay_plan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtQty_lit_Dift)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.txtAmt_lit_Dift)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.txtQty_Pay_Dift)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.txtQty_Waste_Dift)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.txtpercen_Waste_Dift)
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.txtAmt_pay_Dift)
        Me.GroupBox3.Location = New System.Drawing.Point(771, 84)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(370, 243)
        Me.GroupBox3.TabIndex = 45964
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Tag = "9011"
        Me.GroupBox3.Text = "ຜິດດ່ຽງ"
        '
        'txtQty_lit_Dift
        '
        Me.txtQty_lit_Dift.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtQty_lit_Dift.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQty_lit_Dift.Location = New System.Drawing.Point(140, 21)
        Me.txtQty_lit_Dift.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtQty_lit_Dift.Name = "txtQty_lit_Dift"
        Me.txtQty_lit_Dift.ReadOnly = True
        Me.txtQty_lit_Dift.Size = New System.Drawing.Size(216, 35)
        Me.txtQty_lit_Dift.TabIndex = 339
        Me.txtQty_lit_Dift.Text = "0"
        Me.txtQty_lit_Dift.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(31, 28)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(101, 24)
        Me.Label18.TabIndex = 338
        Me.Label18.Tag = "2037"
        Me.Label18.Text = "ຈຳນວນຜະລິດ:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAmt_lit_Dift
        '
        Me.txtAmt_lit_Dift.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtAmt_lit_Dift.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmt_lit_Dift.Location = New System.Drawing.Point(140, 56)
        Me.txtAmt_lit_Dift.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtAmt_lit_Dift.Name = "txtAmt_lit_Dift"
        Me.txtAmt_lit_Dift.ReadOnly = True
        Me.txtAmt_lit_Dift.Size = New System.Drawing.Size(216, 35)
        Me.txtAmt_lit_Dift.TabIndex = 341
        Me.txtAmt_lit_Dift.Text = "0"
        Me.txtAmt_lit_Dift.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(26, 59)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(106, 24)
        Me.Label19.TabIndex = 343
        Me.Label19.Tag = "2038"
        Me.Label19.Text = "ມູນຄ່າຜະລິດ:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtQty_Pay_Dift
        '
        Me.txtQty_Pay_Dift.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtQty_Pay_Dift.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQty_Pay_Dift.Location = New System.Drawing.Point(140, 93)
        Me.txtQty_Pay_Dift.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtQty_Pay_Dift.Name = "txtQty_Pay_Dift"
        Me.txtQty_Pay_Dift.ReadOnly = True
        Me.txtQty_Pay_Dift.Size = New System.Drawing.Size(216, 35)
        Me.txtQty_Pay_Dift.TabIndex = 353
        Me.txtQty_Pay_Dift.Text = "0"
        Me.txtQty_Pay_Dift.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(24, 101)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(113, 24)
        Me.Label20.TabIndex = 354
        Me.Label20.Tag = "2039"
        Me.Label20.Text = "ຈຳນວນຈຳໜ່າຍ:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(19, 137)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(118, 24)
        Me.Label21.TabIndex = 359
        Me.Label21.Tag = "2040"
        Me.Label21.Text = "ມູນຄ່າຈຳໜ່າຍ:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtQty_Waste_Dift
        '
        Me.txtQty_Waste_Dift.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtQty_Waste_Dift.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQty_Waste_Dift.Location = New System.Drawing.Point(140, 166)
        Me.txtQty_Waste_Dift.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtQty_Waste_Dift.Name = "txtQty_Waste_Dift"
        Me.txtQty_Waste_Dift.ReadOnly = True
        Me.txtQty_Waste_Dift.Size = New System.Drawing.Size(216, 35)
        Me.txtQty_Waste_Dift.TabIndex = 360
        Me.txtQty_Waste_Dift.Text = "0"
        Me.txtQty_Waste_Dift.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(26, 171)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(106, 24)
        Me.Label22.TabIndex = 361
        Me.Label22.Tag = "2041"
        Me.Label22.Text = "ຈຳນວນນ້ຳເສຍ:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtpercen_Waste_Dift
        '
        Me.txtpercen_Waste_Dift.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtpercen_Waste_Dift.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtpercen_Waste_Dift.Location = New System.Drawing.Point(140, 202)
        Me.txtpercen_Waste_Dift.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtpercen_Waste_Dift.Name = "txtpercen_Waste_Dift"
        Me.txtpercen_Waste_Dift.ReadOnly = True
        Me.txtpercen_Waste_Dift.Size = New System.Drawing.Size(216, 35)
        Me.txtpercen_Waste_Dift.TabIndex = 362
        Me.txtpercen_Waste_Dift.Text = "0"
        Me.txtpercen_Waste_Dift.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(18, 207)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(114, 24)
        Me.Label23.TabIndex = 363
        Me.Label23.Tag = "2042"
        Me.Label23.Text = "ເປີເຊັນນ້ຳເສຍ:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAmt_pay_Dift
        '
        Me.txtAmt_pay_Dift.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtAmt_pay_Dift.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmt_pay_Dift.Location = New System.Drawing.Point(140, 129)
        Me.txtAmt_pay_Dift.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtAmt_pay_Dift.Name = "txtAmt_pay_Dift"
        Me.txtAmt_pay_Dift.ReadOnly = True
        Me.txtAmt_pay_Dift.Size = New System.Drawing.Size(216, 35)
        Me.txtAmt_pay_Dift.TabIndex = 358
        Me.txtAmt_pay_Dift.Text = "0"
        Me.txtAmt_pay_Dift.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RadioButton1)
        Me.GroupBox4.Controls.Add(Me.RadioButton2)
        Me.GroupBox4.Controls.Add(Me.DT_year)
        Me.GroupBox4.Location = New System.Drawing.Point(865, 31)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(276, 65)
        Me.GroupBox4.TabIndex = 45965
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Tag = "9007"
        Me.GroupBox4.Text = "ສະແດງຂໍ້ມູນ"
        '
        'Frm_Monthly_water
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1207, 624)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Cmb_Component)
        Me.Controls.Add(Me.txt_Component_id)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.DT_Month)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.fg)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.txtSection_ID)
        Me.Controls.Add(Me.Cmb_Sections)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.BtnAddNew)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.txtsym)
        Me.Controls.Add(Me.Label4)
        Me.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.Name = "Frm_Monthly_water"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_Unit"
        CType(Me.fg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnAddNew As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents txtQty_lit As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtAmt_lit As System.Windows.Forms.TextBox
    Friend WithEvents fg As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Sections As System.Windows.Forms.ComboBox
    Friend WithEvents txtSection_ID As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtsym As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtQty_Pay As System.Windows.Forms.TextBox
    Friend WithEvents DT_Month As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtAmt_pay As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtpercen_Waste As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtQty_Waste As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents DT_year As System.Windows.Forms.DateTimePicker
    Friend WithEvents Cmb_Component As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Component_id As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtQty_lit_plan As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtAmt_lit_plan As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtQty_Pay_plan As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtQty_Waste_plan As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtpercen_Waste_plan As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtAmt_pay_plan As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtQty_lit_Dift As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtAmt_lit_Dift As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtQty_Pay_Dift As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtQty_Waste_Dift As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtpercen_Waste_Dift As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtAmt_pay_Dift As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
End Class
