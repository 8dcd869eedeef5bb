<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmOpening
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmOpening))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtAcc_code_old = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.txt_Component_id2 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Cmb_Component = New System.Windows.Forms.ComboBox()
        Me.txtamt_Cr_USD = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txt_Component_id = New System.Windows.Forms.TextBox()
        Me.txtamt_Dr_USD = New System.Windows.Forms.TextBox()
        Me.CheckCut_qty = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.cmb_donnor = New System.Windows.Forms.ComboBox()
        Me.txtdonnor_id = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txt_cat_id = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Cmb_cat = New System.Windows.Forms.ComboBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.txtBill_no = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtamt_Cr = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtRate = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtamt_Cr_KIP = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtamt_Dr_KIP = New System.Windows.Forms.TextBox()
        Me.CMB_Curr = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.DT_year1 = New System.Windows.Forms.DateTimePicker()
        Me.dpAllYear = New System.Windows.Forms.DateTimePicker()
        Me.dpToDate = New System.Windows.Forms.DateTimePicker()
        Me.DT_year2 = New System.Windows.Forms.DateTimePicker()
        Me.dpFromDate = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtAcc_code = New System.Windows.Forms.TextBox()
        Me.txtAcc_nm = New System.Windows.Forms.TextBox()
        Me.txtamt_Dr = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtlost_no = New System.Windows.Forms.DateTimePicker()
        Me.dtExpt = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtLotNo = New System.Windows.Forms.TextBox()
        Me.lblLost_No = New System.Windows.Forms.Label()
        Me.lblExpt_dt = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPrice = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtin_dt = New System.Windows.Forms.DateTimePicker()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.txtAcc_code_old)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.txt_Component_id2)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.Cmb_Component)
        Me.Panel1.Controls.Add(Me.txtamt_Cr_USD)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.txt_Component_id)
        Me.Panel1.Controls.Add(Me.txtamt_Dr_USD)
        Me.Panel1.Controls.Add(Me.CheckCut_qty)
        Me.Panel1.Controls.Add(Me.GroupBox6)
        Me.Panel1.Controls.Add(Me.txtBill_no)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.txtamt_Cr)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.txtRate)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.txtamt_Cr_KIP)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtamt_Dr_KIP)
        Me.Panel1.Controls.Add(Me.CMB_Curr)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label46)
        Me.Panel1.Controls.Add(Me.DT_year1)
        Me.Panel1.Controls.Add(Me.dpAllYear)
        Me.Panel1.Controls.Add(Me.dpToDate)
        Me.Panel1.Controls.Add(Me.DT_year2)
        Me.Panel1.Controls.Add(Me.dpFromDate)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtAcc_code)
        Me.Panel1.Controls.Add(Me.txtAcc_nm)
        Me.Panel1.Controls.Add(Me.txtamt_Dr)
        Me.Panel1.Location = New System.Drawing.Point(12, 50)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1158, 399)
        Me.Panel1.TabIndex = 108
        '
        'txtAcc_code_old
        '
        Me.txtAcc_code_old.BackColor = System.Drawing.Color.White
        Me.txtAcc_code_old.Location = New System.Drawing.Point(975, 156)
        Me.txtAcc_code_old.Name = "txtAcc_code_old"
        Me.txtAcc_code_old.Size = New System.Drawing.Size(180, 35)
        Me.txtAcc_code_old.TabIndex = 45961
        Me.txtAcc_code_old.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(1088, 3)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(56, 33)
        Me.CheckBox1.TabIndex = 45960
        Me.CheckBox1.Tag = "9141"
        Me.CheckBox1.Text = "HQ"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'txt_Component_id2
        '
        Me.txt_Component_id2.BackColor = System.Drawing.Color.White
        Me.txt_Component_id2.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Component_id2.ForeColor = System.Drawing.Color.Red
        Me.txt_Component_id2.Location = New System.Drawing.Point(458, 4)
        Me.txt_Component_id2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_Component_id2.Name = "txt_Component_id2"
        Me.txt_Component_id2.Size = New System.Drawing.Size(161, 35)
        Me.txt_Component_id2.TabIndex = 45959
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Blue
        Me.Label18.Location = New System.Drawing.Point(403, 154)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(199, 24)
        Me.Label18.TabIndex = 45958
        Me.Label18.Tag = "9035"
        Me.Label18.Text = "ຈໍານວນຈົດມີ (USD):"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Cmb_Component
        '
        Me.Cmb_Component.FormattingEnabled = True
        Me.Cmb_Component.Location = New System.Drawing.Point(627, 4)
        Me.Cmb_Component.Name = "Cmb_Component"
        Me.Cmb_Component.Size = New System.Drawing.Size(455, 37)
        Me.Cmb_Component.TabIndex = 110
        '
        'txtamt_Cr_USD
        '
        Me.txtamt_Cr_USD.BackColor = System.Drawing.Color.White
        Me.txtamt_Cr_USD.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txtamt_Cr_USD.ForeColor = System.Drawing.Color.Blue
        Me.txtamt_Cr_USD.Location = New System.Drawing.Point(608, 151)
        Me.txtamt_Cr_USD.Name = "txtamt_Cr_USD"
        Me.txtamt_Cr_USD.ReadOnly = True
        Me.txtamt_Cr_USD.Size = New System.Drawing.Size(174, 35)
        Me.txtamt_Cr_USD.TabIndex = 45957
        Me.txtamt_Cr_USD.Text = "0.00"
        Me.txtamt_Cr_USD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Blue
        Me.Label19.Location = New System.Drawing.Point(0, 154)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(213, 24)
        Me.Label19.TabIndex = 45956
        Me.Label19.Tag = "9034"
        Me.Label19.Text = "ຈໍານວນຈົດໜີ້ (USD):"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Component_id
        '
        Me.txt_Component_id.BackColor = System.Drawing.Color.White
        Me.txt_Component_id.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Component_id.ForeColor = System.Drawing.Color.Red
        Me.txt_Component_id.Location = New System.Drawing.Point(983, 198)
        Me.txt_Component_id.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_Component_id.Name = "txt_Component_id"
        Me.txt_Component_id.Size = New System.Drawing.Size(172, 35)
        Me.txt_Component_id.TabIndex = 403
        Me.txt_Component_id.Visible = False
        '
        'txtamt_Dr_USD
        '
        Me.txtamt_Dr_USD.BackColor = System.Drawing.Color.White
        Me.txtamt_Dr_USD.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txtamt_Dr_USD.ForeColor = System.Drawing.Color.Blue
        Me.txtamt_Dr_USD.Location = New System.Drawing.Point(219, 151)
        Me.txtamt_Dr_USD.Name = "txtamt_Dr_USD"
        Me.txtamt_Dr_USD.ReadOnly = True
        Me.txtamt_Dr_USD.Size = New System.Drawing.Size(176, 35)
        Me.txtamt_Dr_USD.TabIndex = 45955
        Me.txtamt_Dr_USD.Text = "0.00"
        Me.txtamt_Dr_USD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CheckCut_qty
        '
        Me.CheckCut_qty.AutoSize = True
        Me.CheckCut_qty.Checked = True
        Me.CheckCut_qty.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckCut_qty.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckCut_qty.Location = New System.Drawing.Point(890, 158)
        Me.CheckCut_qty.Name = "CheckCut_qty"
        Me.CheckCut_qty.Size = New System.Drawing.Size(100, 33)
        Me.CheckCut_qty.TabIndex = 25
        Me.CheckCut_qty.Text = "ຕັດຈໍານວນ"
        Me.CheckCut_qty.UseVisualStyleBackColor = True
        Me.CheckCut_qty.Visible = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cmb_donnor)
        Me.GroupBox6.Controls.Add(Me.txtdonnor_id)
        Me.GroupBox6.Controls.Add(Me.Label17)
        Me.GroupBox6.Controls.Add(Me.txt_cat_id)
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Controls.Add(Me.Cmb_cat)
        Me.GroupBox6.Controls.Add(Me.RadioButton1)
        Me.GroupBox6.Controls.Add(Me.RadioButton4)
        Me.GroupBox6.Controls.Add(Me.RadioButton3)
        Me.GroupBox6.Controls.Add(Me.RadioButton2)
        Me.GroupBox6.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox6.Location = New System.Drawing.Point(158, 235)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(695, 140)
        Me.GroupBox6.TabIndex = 45954
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Visible = False
        '
        'cmb_donnor
        '
        Me.cmb_donnor.FormattingEnabled = True
        Me.cmb_donnor.Location = New System.Drawing.Point(116, 93)
        Me.cmb_donnor.Name = "cmb_donnor"
        Me.cmb_donnor.Size = New System.Drawing.Size(218, 37)
        Me.cmb_donnor.TabIndex = 405
        '
        'txtdonnor_id
        '
        Me.txtdonnor_id.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdonnor_id.ForeColor = System.Drawing.Color.Red
        Me.txtdonnor_id.Location = New System.Drawing.Point(340, 93)
        Me.txtdonnor_id.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtdonnor_id.Name = "txtdonnor_id"
        Me.txtdonnor_id.Size = New System.Drawing.Size(58, 35)
        Me.txtdonnor_id.TabIndex = 407
        Me.txtdonnor_id.Visible = False
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(23, 96)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(91, 28)
        Me.Label17.TabIndex = 406
        Me.Label17.Text = "ແຫລ່ງທຶນ"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_cat_id
        '
        Me.txt_cat_id.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_cat_id.ForeColor = System.Drawing.Color.Red
        Me.txt_cat_id.Location = New System.Drawing.Point(469, 96)
        Me.txt_cat_id.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txt_cat_id.Name = "txt_cat_id"
        Me.txt_cat_id.Size = New System.Drawing.Size(58, 35)
        Me.txt_cat_id.TabIndex = 404
        Me.txt_cat_id.Visible = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(6, 62)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(108, 28)
        Me.Label6.TabIndex = 402
        Me.Label6.Text = "ປະເພດລາຍຈ່າຍ"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Cmb_cat
        '
        Me.Cmb_cat.FormattingEnabled = True
        Me.Cmb_cat.Location = New System.Drawing.Point(116, 59)
        Me.Cmb_cat.Name = "Cmb_cat"
        Me.Cmb_cat.Size = New System.Drawing.Size(571, 37)
        Me.Cmb_cat.TabIndex = 111
        '
        'RadioButton1
        '
        Me.RadioButton1.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.RadioButton1.Font = New System.Drawing.Font("Times New Roman", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.ForeColor = System.Drawing.Color.Red
        Me.RadioButton1.Location = New System.Drawing.Point(445, 23)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(53, 33)
        Me.RadioButton1.TabIndex = 45949
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "K"
        Me.RadioButton1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RadioButton1.UseVisualStyleBackColor = False
        Me.RadioButton1.Visible = False
        '
        'RadioButton4
        '
        Me.RadioButton4.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.RadioButton4.Font = New System.Drawing.Font("Times New Roman", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton4.ForeColor = System.Drawing.Color.Red
        Me.RadioButton4.Location = New System.Drawing.Point(598, 23)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(53, 33)
        Me.RadioButton4.TabIndex = 45952
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "E"
        Me.RadioButton4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RadioButton4.UseVisualStyleBackColor = False
        Me.RadioButton4.Visible = False
        '
        'RadioButton3
        '
        Me.RadioButton3.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.RadioButton3.Font = New System.Drawing.Font("Times New Roman", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton3.ForeColor = System.Drawing.Color.Red
        Me.RadioButton3.Location = New System.Drawing.Point(550, 23)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(53, 33)
        Me.RadioButton3.TabIndex = 45951
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "$"
        Me.RadioButton3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RadioButton3.UseVisualStyleBackColor = False
        Me.RadioButton3.Visible = False
        '
        'RadioButton2
        '
        Me.RadioButton2.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.RadioButton2.Font = New System.Drawing.Font("Times New Roman", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.ForeColor = System.Drawing.Color.Red
        Me.RadioButton2.Location = New System.Drawing.Point(497, 23)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(53, 33)
        Me.RadioButton2.TabIndex = 45950
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "B"
        Me.RadioButton2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RadioButton2.UseVisualStyleBackColor = False
        Me.RadioButton2.Visible = False
        '
        'txtBill_no
        '
        Me.txtBill_no.Location = New System.Drawing.Point(907, 219)
        Me.txtBill_no.Multiline = True
        Me.txtBill_no.Name = "txtBill_no"
        Me.txtBill_no.Size = New System.Drawing.Size(195, 34)
        Me.txtBill_no.TabIndex = 45953
        Me.txtBill_no.Visible = False
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(346, 7)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(106, 28)
        Me.Label15.TabIndex = 401
        Me.Label15.Tag = "2007"
        Me.Label15.Text = "ສາຂາ"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtamt_Cr
        '
        Me.txtamt_Cr.BackColor = System.Drawing.Color.White
        Me.txtamt_Cr.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txtamt_Cr.ForeColor = System.Drawing.Color.Blue
        Me.txtamt_Cr.Location = New System.Drawing.Point(608, 77)
        Me.txtamt_Cr.Name = "txtamt_Cr"
        Me.txtamt_Cr.Size = New System.Drawing.Size(174, 35)
        Me.txtamt_Cr.TabIndex = 2
        Me.txtamt_Cr.Text = "0.00"
        Me.txtamt_Cr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Blue
        Me.Label14.Location = New System.Drawing.Point(779, 79)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(100, 28)
        Me.Label14.TabIndex = 45948
        Me.Label14.Tag = "2023"
        Me.Label14.Text = "ສະກຸນເງິນ :"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRate
        '
        Me.txtRate.BackColor = System.Drawing.Color.PaleGreen
        Me.txtRate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txtRate.ForeColor = System.Drawing.Color.Blue
        Me.txtRate.Location = New System.Drawing.Point(879, 116)
        Me.txtRate.Multiline = True
        Me.txtRate.Name = "txtRate"
        Me.txtRate.Size = New System.Drawing.Size(203, 32)
        Me.txtRate.TabIndex = 45946
        Me.txtRate.Text = "0.00"
        Me.txtRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Blue
        Me.Label12.Location = New System.Drawing.Point(783, 118)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 28)
        Me.Label12.TabIndex = 45947
        Me.Label12.Tag = "2024"
        Me.Label12.Text = "ອັດຕາແລກ :"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(403, 117)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(199, 24)
        Me.Label9.TabIndex = 45945
        Me.Label9.Tag = "9033"
        Me.Label9.Text = "ຈໍານວນຈົດມີ (ກິບ):"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtamt_Cr_KIP
        '
        Me.txtamt_Cr_KIP.BackColor = System.Drawing.Color.White
        Me.txtamt_Cr_KIP.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txtamt_Cr_KIP.ForeColor = System.Drawing.Color.Blue
        Me.txtamt_Cr_KIP.Location = New System.Drawing.Point(608, 114)
        Me.txtamt_Cr_KIP.Name = "txtamt_Cr_KIP"
        Me.txtamt_Cr_KIP.ReadOnly = True
        Me.txtamt_Cr_KIP.Size = New System.Drawing.Size(174, 35)
        Me.txtamt_Cr_KIP.TabIndex = 45944
        Me.txtamt_Cr_KIP.Text = "0.00"
        Me.txtamt_Cr_KIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(0, 117)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(213, 24)
        Me.Label5.TabIndex = 45943
        Me.Label5.Tag = "9032"
        Me.Label5.Text = "ຈໍານວນຈົດໜີ້ (ກິບ):"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtamt_Dr_KIP
        '
        Me.txtamt_Dr_KIP.BackColor = System.Drawing.Color.White
        Me.txtamt_Dr_KIP.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txtamt_Dr_KIP.ForeColor = System.Drawing.Color.Blue
        Me.txtamt_Dr_KIP.Location = New System.Drawing.Point(217, 114)
        Me.txtamt_Dr_KIP.Name = "txtamt_Dr_KIP"
        Me.txtamt_Dr_KIP.ReadOnly = True
        Me.txtamt_Dr_KIP.Size = New System.Drawing.Size(178, 35)
        Me.txtamt_Dr_KIP.TabIndex = 45942
        Me.txtamt_Dr_KIP.Text = "0.00"
        Me.txtamt_Dr_KIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CMB_Curr
        '
        Me.CMB_Curr.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMB_Curr.FormattingEnabled = True
        Me.CMB_Curr.Items.AddRange(New Object() {"LAK", "THB", "USD"})
        Me.CMB_Curr.Location = New System.Drawing.Point(879, 79)
        Me.CMB_Curr.Name = "CMB_Curr"
        Me.CMB_Curr.Size = New System.Drawing.Size(203, 29)
        Me.CMB_Curr.TabIndex = 45941
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(447, 82)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(155, 24)
        Me.Label8.TabIndex = 45938
        Me.Label8.Tag = "9031"
        Me.Label8.Text = "ມູນຄ່າເດີມມີ:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Blue
        Me.Label11.Location = New System.Drawing.Point(58, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(155, 24)
        Me.Label11.TabIndex = 45936
        Me.Label11.Tag = "9030"
        Me.Label11.Text = "ມູນຄ່າເດີມໜີ້:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Saysettha OT", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(350, 347)
        Me.Label46.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(25, 37)
        Me.Label46.TabIndex = 45932
        Me.Label46.Text = "-"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label46.Visible = False
        '
        'DT_year1
        '
        Me.DT_year1.CustomFormat = "yyyy"
        Me.DT_year1.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.DT_year1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT_year1.Location = New System.Drawing.Point(272, 348)
        Me.DT_year1.Name = "DT_year1"
        Me.DT_year1.ShowUpDown = True
        Me.DT_year1.Size = New System.Drawing.Size(74, 34)
        Me.DT_year1.TabIndex = 45933
        Me.DT_year1.Visible = False
        '
        'dpAllYear
        '
        Me.dpAllYear.CustomFormat = "yyyy"
        Me.dpAllYear.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpAllYear.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpAllYear.Location = New System.Drawing.Point(785, 347)
        Me.dpAllYear.Name = "dpAllYear"
        Me.dpAllYear.ShowUpDown = True
        Me.dpAllYear.Size = New System.Drawing.Size(66, 35)
        Me.dpAllYear.TabIndex = 45931
        Me.dpAllYear.Visible = False
        '
        'dpToDate
        '
        Me.dpToDate.CustomFormat = "dd/MM/yyyy"
        Me.dpToDate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpToDate.Location = New System.Drawing.Point(651, 347)
        Me.dpToDate.Name = "dpToDate"
        Me.dpToDate.Size = New System.Drawing.Size(128, 35)
        Me.dpToDate.TabIndex = 45930
        Me.dpToDate.Visible = False
        '
        'DT_year2
        '
        Me.DT_year2.CustomFormat = "yyyy"
        Me.DT_year2.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.DT_year2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT_year2.Location = New System.Drawing.Point(374, 348)
        Me.DT_year2.Name = "DT_year2"
        Me.DT_year2.ShowUpDown = True
        Me.DT_year2.Size = New System.Drawing.Size(78, 34)
        Me.DT_year2.TabIndex = 45934
        Me.DT_year2.Visible = False
        '
        'dpFromDate
        '
        Me.dpFromDate.CustomFormat = "dd/MM/yyyy"
        Me.dpFromDate.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpFromDate.Location = New System.Drawing.Point(217, 3)
        Me.dpFromDate.Name = "dpFromDate"
        Me.dpFromDate.ShowUpDown = True
        Me.dpFromDate.Size = New System.Drawing.Size(123, 35)
        Me.dpFromDate.TabIndex = 45929
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(47, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(166, 27)
        Me.Label7.TabIndex = 43
        Me.Label7.Tag = "9027"
        Me.Label7.Text = "ວັນທີ:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(45, 45)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(168, 27)
        Me.Label13.TabIndex = 40
        Me.Label13.Tag = "9028"
        Me.Label13.Text = "ເລກບັນຊີ :"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(403, 41)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(49, 34)
        Me.Button2.TabIndex = 21
        Me.Button2.Text = "..."
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(885, 258)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(161, 27)
        Me.Label1.TabIndex = 11
        Me.Label1.Tag = "9029"
        Me.Label1.Text = "ຊີ່ບັນຊີ :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.Visible = False
        '
        'txtAcc_code
        '
        Me.txtAcc_code.BackColor = System.Drawing.Color.White
        Me.txtAcc_code.Location = New System.Drawing.Point(217, 40)
        Me.txtAcc_code.Name = "txtAcc_code"
        Me.txtAcc_code.Size = New System.Drawing.Size(180, 35)
        Me.txtAcc_code.TabIndex = 0
        '
        'txtAcc_nm
        '
        Me.txtAcc_nm.Location = New System.Drawing.Point(458, 42)
        Me.txtAcc_nm.Name = "txtAcc_nm"
        Me.txtAcc_nm.ReadOnly = True
        Me.txtAcc_nm.Size = New System.Drawing.Size(624, 35)
        Me.txtAcc_nm.TabIndex = 8
        '
        'txtamt_Dr
        '
        Me.txtamt_Dr.BackColor = System.Drawing.Color.White
        Me.txtamt_Dr.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txtamt_Dr.ForeColor = System.Drawing.Color.Blue
        Me.txtamt_Dr.Location = New System.Drawing.Point(217, 77)
        Me.txtamt_Dr.Name = "txtamt_Dr"
        Me.txtamt_Dr.Size = New System.Drawing.Size(178, 35)
        Me.txtamt_Dr.TabIndex = 3
        Me.txtamt_Dr.Text = "0.00"
        Me.txtamt_Dr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(647, 467)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(201, 27)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "ຈໍານວນໃນສາງ :"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label10.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(663, 442)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(198, 27)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "ລາຄາຕົ້ນທຶນສາງ :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Visible = False
        '
        'dtlost_no
        '
        Me.dtlost_no.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtlost_no.Location = New System.Drawing.Point(1005, 337)
        Me.dtlost_no.Name = "dtlost_no"
        Me.dtlost_no.Size = New System.Drawing.Size(170, 35)
        Me.dtlost_no.TabIndex = 27
        Me.dtlost_no.Visible = False
        '
        'dtExpt
        '
        Me.dtExpt.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtExpt.Location = New System.Drawing.Point(1005, 374)
        Me.dtExpt.Name = "dtExpt"
        Me.dtExpt.Size = New System.Drawing.Size(170, 35)
        Me.dtExpt.TabIndex = 26
        Me.dtExpt.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(866, 247)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 24)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Lot NO:"
        Me.Label4.Visible = False
        '
        'txtLotNo
        '
        Me.txtLotNo.Location = New System.Drawing.Point(937, 243)
        Me.txtLotNo.Multiline = True
        Me.txtLotNo.Name = "txtLotNo"
        Me.txtLotNo.Size = New System.Drawing.Size(139, 34)
        Me.txtLotNo.TabIndex = 22
        Me.txtLotNo.Visible = False
        '
        'lblLost_No
        '
        Me.lblLost_No.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLost_No.Location = New System.Drawing.Point(800, 341)
        Me.lblLost_No.Name = "lblLost_No"
        Me.lblLost_No.Size = New System.Drawing.Size(201, 27)
        Me.lblLost_No.TabIndex = 19
        Me.lblLost_No.Text = "Lost ວັນທີ່:"
        Me.lblLost_No.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblLost_No.Visible = False
        '
        'lblExpt_dt
        '
        Me.lblExpt_dt.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpt_dt.Location = New System.Drawing.Point(800, 376)
        Me.lblExpt_dt.Name = "lblExpt_dt"
        Me.lblExpt_dt.Size = New System.Drawing.Size(201, 27)
        Me.lblExpt_dt.TabIndex = 19
        Me.lblExpt_dt.Text = "ວັນທີໝົດອາຍຸ:"
        Me.lblExpt_dt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblExpt_dt.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(796, 287)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(195, 27)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "ລາຄາຂາຍ:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label2.Visible = False
        '
        'txtPrice
        '
        Me.txtPrice.BackColor = System.Drawing.Color.White
        Me.txtPrice.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrice.Location = New System.Drawing.Point(999, 285)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.ReadOnly = True
        Me.txtPrice.Size = New System.Drawing.Size(170, 30)
        Me.txtPrice.TabIndex = 4
        Me.txtPrice.Text = "0.00"
        Me.txtPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPrice.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(3, 2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(49, 33)
        Me.Button1.TabIndex = 109
        Me.Button1.UseVisualStyleBackColor = False
        '
        'txtin_dt
        '
        Me.txtin_dt.CustomFormat = "dd/MM/yyyy"
        Me.txtin_dt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.txtin_dt.Location = New System.Drawing.Point(879, 2)
        Me.txtin_dt.Name = "txtin_dt"
        Me.txtin_dt.Size = New System.Drawing.Size(122, 35)
        Me.txtin_dt.TabIndex = 166
        Me.txtin_dt.Value = New Date(2009, 12, 28, 0, 0, 0, 0)
        Me.txtin_dt.Visible = False
        '
        'Label16
        '
        Me.Label16.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.Font = New System.Drawing.Font("Saysettha OT", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(316, 6)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(653, 41)
        Me.Label16.TabIndex = 312
        Me.Label16.Tag = "9036"
        Me.Label16.Text = "ປຶ້ມບັນທຶກລາຍການຍອດຍົກເບື້ອງຕົ້ນ"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button9.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.Image = CType(resources.GetObject("Button9.Image"), System.Drawing.Image)
        Me.Button9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button9.Location = New System.Drawing.Point(174, 2)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(113, 35)
        Me.Button9.TabIndex = 46007
        Me.Button9.Tag = "3004"
        Me.Button9.Text = "ບັນທຶກ"
        Me.Button9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button5.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
        Me.Button5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button5.Location = New System.Drawing.Point(58, 2)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(115, 35)
        Me.Button5.TabIndex = 46008
        Me.Button5.Tag = "3003"
        Me.Button5.Text = "ເພີ່ມໃໝ່"
        Me.Button5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button5.UseVisualStyleBackColor = False
        '
        'FrmOpening
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 29.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1170, 458)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtin_dt)
        Me.Controls.Add(Me.dtlost_no)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.dtExpt)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.txtLotNo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtPrice)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblLost_No)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblExpt_dt)
        Me.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.Name = "FrmOpening"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAcc_code As System.Windows.Forms.TextBox
    Friend WithEvents txtAcc_nm As System.Windows.Forms.TextBox
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtamt_Dr As System.Windows.Forms.TextBox
    Friend WithEvents txtamt_Cr As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtLotNo As System.Windows.Forms.TextBox
    Friend WithEvents CheckCut_qty As System.Windows.Forms.CheckBox
    Friend WithEvents txtin_dt As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtExpt As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblExpt_dt As System.Windows.Forms.Label
    Friend WithEvents lblLost_No As System.Windows.Forms.Label
    Friend WithEvents dtlost_no As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents DT_year1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpAllYear As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents DT_year2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtamt_Cr_KIP As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtamt_Dr_KIP As System.Windows.Forms.TextBox
    Friend WithEvents CMB_Curr As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtRate As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents txtBill_no As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_cat_id As System.Windows.Forms.TextBox
    Friend WithEvents txt_Component_id As System.Windows.Forms.TextBox
    Friend WithEvents Cmb_cat As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Component As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmb_donnor As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtdonnor_id As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtamt_Cr_USD As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtamt_Dr_USD As System.Windows.Forms.TextBox
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents txt_Component_id2 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents txtAcc_code_old As System.Windows.Forms.TextBox
End Class
