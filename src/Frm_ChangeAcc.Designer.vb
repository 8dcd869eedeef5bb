<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ChangeAcc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_ChangeAcc))
        Me.BtnAddNew = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtAc_code = New System.Windows.Forms.TextBox()
        Me.txtAc_NmL = New System.Windows.Forms.TextBox()
        Me.txtAc_NmE = New System.Windows.Forms.TextBox()
        Me.txt_section = New System.Windows.Forms.TextBox()
        Me.txtsection_id = New System.Windows.Forms.TextBox()
        Me.txt_loop = New System.Windows.Forms.TextBox()
        Me.txtloop_ID = New System.Windows.Forms.TextBox()
        Me.txt_other = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CMB_Company = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_office_iD = New System.Windows.Forms.TextBox()
        Me.txt_Remark = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtAc_codenew = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'BtnAddNew
        '
        Me.BtnAddNew.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAddNew.Image = My.Resources.Resources.New2
        Me.BtnAddNew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnAddNew.Location = New System.Drawing.Point(482, 293)
        Me.BtnAddNew.Name = "BtnAddNew"
        Me.BtnAddNew.Size = New System.Drawing.Size(120, 30)
        Me.BtnAddNew.TabIndex = 45631
        Me.BtnAddNew.Text = "ເພີ່ມຂໍ້ມູນໃໝ່"
        Me.BtnAddNew.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnAddNew.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = My.Resources.Resources.Close_Form
        Me.Button1.Location = New System.Drawing.Point(8, 6)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(30, 30)
        Me.Button1.TabIndex = 45630
        Me.Button1.UseVisualStyleBackColor = True
        '
        'BtnSave
        '
        Me.BtnSave.Font = New System.Drawing.Font("Saysettha OT", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSave.Image = CType(resources.GetObject("BtnSave.Image"), System.Drawing.Image)
        Me.BtnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSave.Location = New System.Drawing.Point(42, 8)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(120, 30)
        Me.BtnSave.TabIndex = 45632
        Me.BtnSave.Tag = "3004"
        Me.BtnSave.Text = "ຕົກລົງ"
        Me.BtnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(83, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 24)
        Me.Label1.TabIndex = 45633
        Me.Label1.Tag = "9042"
        Me.Label1.Text = "ເລກບັນຊີເກົ່າ"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(136, 334)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 24)
        Me.Label2.TabIndex = 45634
        Me.Label2.Text = "ຊື່ບັນຊີ ພາສາລາວ :"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(125, 365)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 24)
        Me.Label3.TabIndex = 45635
        Me.Label3.Text = "ຊື່ບັນຊີ ພາສາອັງກິດ :"
        '
        'txtAc_code
        '
        Me.txtAc_code.Location = New System.Drawing.Point(205, 52)
        Me.txtAc_code.Name = "txtAc_code"
        Me.txtAc_code.Size = New System.Drawing.Size(172, 30)
        Me.txtAc_code.TabIndex = 45636
        '
        'txtAc_NmL
        '
        Me.txtAc_NmL.Location = New System.Drawing.Point(272, 329)
        Me.txtAc_NmL.Name = "txtAc_NmL"
        Me.txtAc_NmL.Size = New System.Drawing.Size(520, 30)
        Me.txtAc_NmL.TabIndex = 45637
        '
        'txtAc_NmE
        '
        Me.txtAc_NmE.Location = New System.Drawing.Point(272, 362)
        Me.txtAc_NmE.Name = "txtAc_NmE"
        Me.txtAc_NmE.Size = New System.Drawing.Size(520, 30)
        Me.txtAc_NmE.TabIndex = 45638
        '
        'txt_section
        '
        Me.txt_section.Location = New System.Drawing.Point(583, 137)
        Me.txt_section.Name = "txt_section"
        Me.txt_section.Size = New System.Drawing.Size(66, 30)
        Me.txt_section.TabIndex = 45640
        Me.txt_section.Visible = False
        '
        'txtsection_id
        '
        Me.txtsection_id.Location = New System.Drawing.Point(654, 137)
        Me.txtsection_id.Name = "txtsection_id"
        Me.txtsection_id.Size = New System.Drawing.Size(69, 30)
        Me.txtsection_id.TabIndex = 45642
        Me.txtsection_id.Visible = False
        '
        'txt_loop
        '
        Me.txt_loop.Location = New System.Drawing.Point(728, 138)
        Me.txt_loop.Name = "txt_loop"
        Me.txt_loop.Size = New System.Drawing.Size(69, 30)
        Me.txt_loop.TabIndex = 45644
        Me.txt_loop.Visible = False
        '
        'txtloop_ID
        '
        Me.txtloop_ID.Location = New System.Drawing.Point(800, 139)
        Me.txtloop_ID.Name = "txtloop_ID"
        Me.txtloop_ID.Size = New System.Drawing.Size(69, 30)
        Me.txtloop_ID.TabIndex = 45646
        Me.txtloop_ID.Visible = False
        '
        'txt_other
        '
        Me.txt_other.Location = New System.Drawing.Point(272, 394)
        Me.txt_other.Name = "txt_other"
        Me.txt_other.Size = New System.Drawing.Size(120, 30)
        Me.txt_other.TabIndex = 45648
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(218, 397)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 24)
        Me.Label8.TabIndex = 45647
        Me.Label8.Text = "ອື່ນໆ :"
        '
        'CMB_Company
        '
        Me.CMB_Company.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMB_Company.FormattingEnabled = True
        Me.CMB_Company.Location = New System.Drawing.Point(515, 392)
        Me.CMB_Company.Name = "CMB_Company"
        Me.CMB_Company.Size = New System.Drawing.Size(277, 32)
        Me.CMB_Company.TabIndex = 45649
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(393, 398)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(57, 24)
        Me.Label9.TabIndex = 45650
        Me.Label9.Text = "ສາຂາ :"
        '
        'txt_office_iD
        '
        Me.txt_office_iD.Location = New System.Drawing.Point(448, 394)
        Me.txt_office_iD.Name = "txt_office_iD"
        Me.txt_office_iD.Size = New System.Drawing.Size(65, 30)
        Me.txt_office_iD.TabIndex = 45651
        '
        'txt_Remark
        '
        Me.txt_Remark.Location = New System.Drawing.Point(269, 428)
        Me.txt_Remark.Multiline = True
        Me.txt_Remark.Name = "txt_Remark"
        Me.txt_Remark.Size = New System.Drawing.Size(523, 87)
        Me.txt_Remark.TabIndex = 45652
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(187, 431)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 24)
        Me.Label10.TabIndex = 45653
        Me.Label10.Text = "ໝາຍເຫດ :"
        '
        'txtAc_codenew
        '
        Me.txtAc_codenew.Location = New System.Drawing.Point(205, 85)
        Me.txtAc_codenew.Name = "txtAc_codenew"
        Me.txtAc_codenew.Size = New System.Drawing.Size(172, 30)
        Me.txtAc_codenew.TabIndex = 45655
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(80, 87)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(119, 24)
        Me.Label11.TabIndex = 45654
        Me.Label11.Tag = "9043"
        Me.Label11.Text = "ເລກບັນຊີໃໝ່"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Saysettha OT", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Red
        Me.Label12.Location = New System.Drawing.Point(199, 5)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(171, 31)
        Me.Label12.TabIndex = 45656
        Me.Label12.Tag = "9044"
        Me.Label12.Text = "ປ່ຽນເລກລະຫັດບັນຊີ"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(800, 105)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(69, 30)
        Me.TextBox1.TabIndex = 45664
        Me.TextBox1.Visible = False
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(801, 71)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(68, 32)
        Me.Label13.TabIndex = 45663
        Me.Label13.Text = "ລູກຮ່ວງ "
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label13.Visible = False
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(728, 105)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(69, 30)
        Me.TextBox2.TabIndex = 45662
        Me.TextBox2.Visible = False
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(728, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(69, 30)
        Me.Label14.TabIndex = 45661
        Me.Label14.Text = "ຮ່ວງ "
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label14.Visible = False
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(654, 104)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(69, 30)
        Me.TextBox3.TabIndex = 45660
        Me.TextBox3.Visible = False
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(654, 71)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(69, 32)
        Me.Label15.TabIndex = 45659
        Me.Label15.Text = "ພາກສ່ວນ "
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label15.Visible = False
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(582, 104)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(67, 30)
        Me.TextBox4.TabIndex = 45658
        Me.TextBox4.Visible = False
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Saysettha OT", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(580, 71)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(69, 32)
        Me.Label16.TabIndex = 45657
        Me.Label16.Text = "ພາກ "
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label16.Visible = False
        '
        'Frm_ChangeAcc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(417, 187)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtAc_codenew)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txt_Remark)
        Me.Controls.Add(Me.txt_office_iD)
        Me.Controls.Add(Me.CMB_Company)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txt_other)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtloop_ID)
        Me.Controls.Add(Me.txt_loop)
        Me.Controls.Add(Me.txtsection_id)
        Me.Controls.Add(Me.txt_section)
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
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Frm_ChangeAcc"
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
    Friend WithEvents txt_section As System.Windows.Forms.TextBox
    Friend WithEvents txtsection_id As System.Windows.Forms.TextBox
    Friend WithEvents txt_loop As System.Windows.Forms.TextBox
    Friend WithEvents txtloop_ID As System.Windows.Forms.TextBox
    Friend WithEvents txt_other As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CMB_Company As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_office_iD As System.Windows.Forms.TextBox
    Friend WithEvents txt_Remark As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtAc_codenew As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
End Class
