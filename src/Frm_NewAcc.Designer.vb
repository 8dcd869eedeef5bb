<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_NewAcc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_NewAcc))
        Me.BtnAddNew = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.BtnSave = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtAc_code = New System.Windows.Forms.TextBox
        Me.txtAc_NmL = New System.Windows.Forms.TextBox
        Me.txtAc_NmE = New System.Windows.Forms.TextBox
        Me.txt_H1 = New System.Windows.Forms.TextBox
        Me.txt_H2 = New System.Windows.Forms.TextBox
        Me.txt_H3 = New System.Windows.Forms.TextBox
        Me.txt_H4 = New System.Windows.Forms.TextBox
        Me.txt_other = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.CMB_Company = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txt_office_iD = New System.Windows.Forms.TextBox
        Me.txt_Remark = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtAc_code2 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmb_type = New System.Windows.Forms.ComboBox
        Me.cmb_rem = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.chk = New System.Windows.Forms.CheckBox
        Me.chk_id = New System.Windows.Forms.TextBox
        Me.txtrem_id = New System.Windows.Forms.TextBox
        Me.txtType_id = New System.Windows.Forms.TextBox
        Me.cmb_acc_type = New System.Windows.Forms.ComboBox
        Me.cmb_acc_type_E = New System.Windows.Forms.ComboBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Cmb_Depart = New System.Windows.Forms.ComboBox
        Me.txt_Depart_id = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'BtnAddNew
        '
        Me.BtnAddNew.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnAddNew.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnAddNew.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAddNew.Image = CType(resources.GetObject("BtnAddNew.Image"), System.Drawing.Image)
        Me.BtnAddNew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnAddNew.Location = New System.Drawing.Point(150, 6)
        Me.BtnAddNew.Name = "BtnAddNew"
        Me.BtnAddNew.Size = New System.Drawing.Size(120, 30)
        Me.BtnAddNew.TabIndex = 45631
        Me.BtnAddNew.Tag = "3003"
        Me.BtnAddNew.Text = "ເພີ່ມຂໍ້ມູນໃໝ່"
        Me.BtnAddNew.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnAddNew.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(5, 6)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(55, 30)
        Me.Button1.TabIndex = 45630
        Me.Button1.UseVisualStyleBackColor = False
        '
        'BtnSave
        '
        Me.BtnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnSave.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSave.Image = CType(resources.GetObject("BtnSave.Image"), System.Drawing.Image)
        Me.BtnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSave.Location = New System.Drawing.Point(272, 6)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(115, 30)
        Me.BtnSave.TabIndex = 45632
        Me.BtnSave.Tag = "3004"
        Me.BtnSave.Text = "ບັນທຶກ"
        Me.BtnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSave.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(89, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(165, 24)
        Me.Label1.TabIndex = 45633
        Me.Label1.Tag = "9028"
        Me.Label1.Text = "ເລກບັນຊີ :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(34, 111)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(220, 24)
        Me.Label2.TabIndex = 45634
        Me.Label2.Tag = "9037"
        Me.Label2.Text = "ຊື່ບັນຊີ ພາສາລາວ :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(23, 142)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(231, 24)
        Me.Label3.TabIndex = 45635
        Me.Label3.Tag = "9038"
        Me.Label3.Text = "ຊື່ບັນຊີ ພາສາອັງກິດ :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAc_code
        '
        Me.txtAc_code.Location = New System.Drawing.Point(269, 42)
        Me.txtAc_code.Name = "txtAc_code"
        Me.txtAc_code.Size = New System.Drawing.Size(277, 30)
        Me.txtAc_code.TabIndex = 45636
        '
        'txtAc_NmL
        '
        Me.txtAc_NmL.Location = New System.Drawing.Point(269, 106)
        Me.txtAc_NmL.Name = "txtAc_NmL"
        Me.txtAc_NmL.Size = New System.Drawing.Size(627, 30)
        Me.txtAc_NmL.TabIndex = 45637
        '
        'txtAc_NmE
        '
        Me.txtAc_NmE.Location = New System.Drawing.Point(269, 139)
        Me.txtAc_NmE.Name = "txtAc_NmE"
        Me.txtAc_NmE.Size = New System.Drawing.Size(627, 30)
        Me.txtAc_NmE.TabIndex = 45638
        '
        'txt_H1
        '
        Me.txt_H1.Location = New System.Drawing.Point(269, 73)
        Me.txt_H1.Name = "txt_H1"
        Me.txt_H1.Size = New System.Drawing.Size(100, 30)
        Me.txt_H1.TabIndex = 45640
        '
        'txt_H2
        '
        Me.txt_H2.Location = New System.Drawing.Point(456, 74)
        Me.txt_H2.Name = "txt_H2"
        Me.txt_H2.Size = New System.Drawing.Size(100, 30)
        Me.txt_H2.TabIndex = 45642
        '
        'txt_H3
        '
        Me.txt_H3.Location = New System.Drawing.Point(647, 73)
        Me.txt_H3.Name = "txt_H3"
        Me.txt_H3.Size = New System.Drawing.Size(100, 30)
        Me.txt_H3.TabIndex = 45644
        '
        'txt_H4
        '
        Me.txt_H4.Location = New System.Drawing.Point(836, 73)
        Me.txt_H4.Name = "txt_H4"
        Me.txt_H4.Size = New System.Drawing.Size(100, 30)
        Me.txt_H4.TabIndex = 45646
        '
        'txt_other
        '
        Me.txt_other.Location = New System.Drawing.Point(171, 330)
        Me.txt_other.Name = "txt_other"
        Me.txt_other.Size = New System.Drawing.Size(120, 30)
        Me.txt_other.TabIndex = 45648
        Me.txt_other.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(117, 333)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 24)
        Me.Label8.TabIndex = 45647
        Me.Label8.Text = "ອື່ນໆ :"
        Me.Label8.Visible = False
        '
        'CMB_Company
        '
        Me.CMB_Company.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMB_Company.FormattingEnabled = True
        Me.CMB_Company.Location = New System.Drawing.Point(414, 328)
        Me.CMB_Company.Name = "CMB_Company"
        Me.CMB_Company.Size = New System.Drawing.Size(277, 32)
        Me.CMB_Company.TabIndex = 45649
        Me.CMB_Company.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(292, 334)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(57, 24)
        Me.Label9.TabIndex = 45650
        Me.Label9.Text = "ສາຂາ :"
        Me.Label9.Visible = False
        '
        'txt_office_iD
        '
        Me.txt_office_iD.Location = New System.Drawing.Point(347, 330)
        Me.txt_office_iD.Name = "txt_office_iD"
        Me.txt_office_iD.Size = New System.Drawing.Size(65, 30)
        Me.txt_office_iD.TabIndex = 45651
        Me.txt_office_iD.Visible = False
        '
        'txt_Remark
        '
        Me.txt_Remark.Location = New System.Drawing.Point(171, 364)
        Me.txt_Remark.Multiline = True
        Me.txt_Remark.Name = "txt_Remark"
        Me.txt_Remark.Size = New System.Drawing.Size(520, 87)
        Me.txt_Remark.TabIndex = 45652
        Me.txt_Remark.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(89, 367)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 24)
        Me.Label10.TabIndex = 45653
        Me.Label10.Text = "ໝາຍເຫດ :"
        Me.Label10.Visible = False
        '
        'txtAc_code2
        '
        Me.txtAc_code2.Location = New System.Drawing.Point(594, 292)
        Me.txtAc_code2.Name = "txtAc_code2"
        Me.txtAc_code2.Size = New System.Drawing.Size(120, 30)
        Me.txtAc_code2.TabIndex = 45655
        Me.txtAc_code2.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(446, 293)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(142, 24)
        Me.Label11.TabIndex = 45654
        Me.Label11.Text = "ເລກບັນຊີງົບປະມານ :"
        Me.Label11.Visible = False
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(100, 174)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(154, 24)
        Me.Label12.TabIndex = 45656
        Me.Label12.Tag = "9039"
        Me.Label12.Text = "ປະເພດ :"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_type
        '
        Me.cmb_type.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_type.FormattingEnabled = True
        Me.cmb_type.Items.AddRange(New Object() {"ຊັບສົມບັດ", "ລາຍຮັບ ລາຍຈ່າຍ"})
        Me.cmb_type.Location = New System.Drawing.Point(269, 171)
        Me.cmb_type.Name = "cmb_type"
        Me.cmb_type.Size = New System.Drawing.Size(277, 32)
        Me.cmb_type.TabIndex = 45657
        '
        'cmb_rem
        '
        Me.cmb_rem.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_rem.FormattingEnabled = True
        Me.cmb_rem.Items.AddRange(New Object() {"ໜີ້", "ມີ"})
        Me.cmb_rem.Location = New System.Drawing.Point(269, 205)
        Me.cmb_rem.Name = "cmb_rem"
        Me.cmb_rem.Size = New System.Drawing.Size(120, 32)
        Me.cmb_rem.TabIndex = 45659
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(80, 208)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(174, 24)
        Me.Label13.TabIndex = 45658
        Me.Label13.Tag = "9040"
        Me.Label13.Text = "ຍອດເຫລຶອ :"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chk
        '
        Me.chk.AutoSize = True
        Me.chk.Font = New System.Drawing.Font("Saysettha OT", 12.0!)
        Me.chk.Location = New System.Drawing.Point(406, 209)
        Me.chk.Name = "chk"
        Me.chk.Size = New System.Drawing.Size(67, 28)
        Me.chk.TabIndex = 45660
        Me.chk.Tag = "9041"
        Me.chk.Text = "ຄ່າລົບ"
        Me.chk.UseVisualStyleBackColor = True
        '
        'chk_id
        '
        Me.chk_id.Location = New System.Drawing.Point(626, 173)
        Me.chk_id.Name = "chk_id"
        Me.chk_id.Size = New System.Drawing.Size(65, 30)
        Me.chk_id.TabIndex = 45661
        Me.chk_id.Visible = False
        '
        'txtrem_id
        '
        Me.txtrem_id.Location = New System.Drawing.Point(479, 205)
        Me.txtrem_id.Name = "txtrem_id"
        Me.txtrem_id.Size = New System.Drawing.Size(65, 30)
        Me.txtrem_id.TabIndex = 45662
        Me.txtrem_id.Visible = False
        '
        'txtType_id
        '
        Me.txtType_id.Location = New System.Drawing.Point(552, 171)
        Me.txtType_id.Name = "txtType_id"
        Me.txtType_id.Size = New System.Drawing.Size(65, 30)
        Me.txtType_id.TabIndex = 45663
        Me.txtType_id.Visible = False
        '
        'cmb_acc_type
        '
        Me.cmb_acc_type.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_acc_type.FormattingEnabled = True
        Me.cmb_acc_type.Items.AddRange(New Object() {"ບັນຊີແມ່ (P)", "ບັນຊີຍ່ອຍ (D)"})
        Me.cmb_acc_type.Location = New System.Drawing.Point(196, 457)
        Me.cmb_acc_type.Name = "cmb_acc_type"
        Me.cmb_acc_type.Size = New System.Drawing.Size(194, 32)
        Me.cmb_acc_type.TabIndex = 45664
        Me.cmb_acc_type.Visible = False
        '
        'cmb_acc_type_E
        '
        Me.cmb_acc_type_E.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_acc_type_E.FormattingEnabled = True
        Me.cmb_acc_type_E.Items.AddRange(New Object() {"Parent Account", "Detail Account"})
        Me.cmb_acc_type_E.Location = New System.Drawing.Point(399, 456)
        Me.cmb_acc_type_E.Name = "cmb_acc_type_E"
        Me.cmb_acc_type_E.Size = New System.Drawing.Size(194, 32)
        Me.cmb_acc_type_E.TabIndex = 45665
        Me.cmb_acc_type_E.Visible = False
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(160, 245)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(94, 28)
        Me.Label25.TabIndex = 45965
        Me.Label25.Tag = "2007"
        Me.Label25.Text = "ໜ່ວຍງານ:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Cmb_Depart
        '
        Me.Cmb_Depart.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_Depart.FormattingEnabled = True
        Me.Cmb_Depart.Items.AddRange(New Object() {"ໜີ້", "ມີ"})
        Me.Cmb_Depart.Location = New System.Drawing.Point(267, 240)
        Me.Cmb_Depart.Name = "Cmb_Depart"
        Me.Cmb_Depart.Size = New System.Drawing.Size(629, 32)
        Me.Cmb_Depart.TabIndex = 45966
        '
        'txt_Depart_id
        '
        Me.txt_Depart_id.Location = New System.Drawing.Point(697, 173)
        Me.txt_Depart_id.Name = "txt_Depart_id"
        Me.txt_Depart_id.Size = New System.Drawing.Size(65, 30)
        Me.txt_Depart_id.TabIndex = 45967
        Me.txt_Depart_id.Visible = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(150, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 24)
        Me.Label4.TabIndex = 45968
        Me.Label4.Tag = "9028"
        Me.Label4.Text = "Level1 :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(377, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 24)
        Me.Label5.TabIndex = 45969
        Me.Label5.Tag = "9028"
        Me.Label5.Text = "Level2 :"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(568, 76)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 24)
        Me.Label6.TabIndex = 45970
        Me.Label6.Tag = "9028"
        Me.Label6.Text = "Level3 :"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(754, 76)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 24)
        Me.Label7.TabIndex = 45971
        Me.Label7.Tag = "9028"
        Me.Label7.Text = "Level4 :"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Frm_NewAcc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(957, 276)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txt_Depart_id)
        Me.Controls.Add(Me.Cmb_Depart)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.cmb_acc_type_E)
        Me.Controls.Add(Me.cmb_acc_type)
        Me.Controls.Add(Me.txtType_id)
        Me.Controls.Add(Me.txtrem_id)
        Me.Controls.Add(Me.chk_id)
        Me.Controls.Add(Me.chk)
        Me.Controls.Add(Me.cmb_rem)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.cmb_type)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtAc_code2)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txt_Remark)
        Me.Controls.Add(Me.txt_office_iD)
        Me.Controls.Add(Me.CMB_Company)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txt_other)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txt_H4)
        Me.Controls.Add(Me.txt_H3)
        Me.Controls.Add(Me.txt_H2)
        Me.Controls.Add(Me.txt_H1)
        Me.Controls.Add(Me.txtAc_NmE)
        Me.Controls.Add(Me.txtAc_NmL)
        Me.Controls.Add(Me.txtAc_code)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.BtnAddNew)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Frm_NewAcc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_NewAcc"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnAddNew As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAc_code As System.Windows.Forms.TextBox
    Friend WithEvents txtAc_NmL As System.Windows.Forms.TextBox
    Friend WithEvents txtAc_NmE As System.Windows.Forms.TextBox
    Friend WithEvents txt_H1 As System.Windows.Forms.TextBox
    Friend WithEvents txt_H2 As System.Windows.Forms.TextBox
    Friend WithEvents txt_H3 As System.Windows.Forms.TextBox
    Friend WithEvents txt_H4 As System.Windows.Forms.TextBox
    Friend WithEvents txt_other As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CMB_Company As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_office_iD As System.Windows.Forms.TextBox
    Friend WithEvents txt_Remark As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtAc_code2 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmb_type As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_rem As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chk As System.Windows.Forms.CheckBox
    Friend WithEvents chk_id As System.Windows.Forms.TextBox
    Friend WithEvents txtrem_id As System.Windows.Forms.TextBox
    Friend WithEvents txtType_id As System.Windows.Forms.TextBox
    Friend WithEvents cmb_acc_type As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_acc_type_E As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Depart As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Depart_id As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
