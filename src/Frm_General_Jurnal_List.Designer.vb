' Designer part of Frm_General_Jurnal_List: the controls its code uses.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_General_Jurnal_List
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents BtnAddNew As System.Windows.Forms.Button
    Friend WithEvents BtnEdit As System.Windows.Forms.Button
    Friend WithEvents BtnDel As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtFdate = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTdate = New System.Windows.Forms.DateTimePicker()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtIn_no = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.Panel()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.txt_Hder = New System.Windows.Forms.TextBox()
        Me.BtnAddNew = New System.Windows.Forms.Button()
        Me.BtnEdit = New System.Windows.Forms.Button()
        Me.BtnDel = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.lblpage_total = New System.Windows.Forms.TextBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.LbTotal = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Cmb_donner = New System.Windows.Forms.ComboBox()
        Me.txtdonner_ID = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Cmb_Component = New System.Windows.Forms.ComboBox()
        Me.txt_Component_id = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtac_code = New System.Windows.Forms.TextBox()
        Me.cmb_acc_type = New System.Windows.Forms.ComboBox()
        Me.chk_department = New System.Windows.Forms.CheckBox()
        Me.Cmb_Depart = New System.Windows.Forms.ComboBox()
        Me.txtdepart_ID = New System.Windows.Forms.TextBox()
        Me.Cmb_Depart_sub = New System.Windows.Forms.ComboBox()
        Me.txt_Depart_sub_id = New System.Windows.Forms.TextBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.cmb_Houang = New System.Windows.Forms.ComboBox()
        Me.txtHouang_id = New System.Windows.Forms.TextBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Fg1 = New AxVSFlex8U.AxVSFlexGrid()
        Me.Fg2 = New AxVSFlex8U.AxVSFlexGrid()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        CType(Me.Fg1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fg2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.ClientSize = New System.Drawing.Size(1280, 680)
        Me.Label15.Location = New System.Drawing.Point(10, 8)
        Me.Label15.Size = New System.Drawing.Size(500, 26)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "ລາຍການ ລົງບັນຊີທົວໄປ"
        Me.Label15.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Controls.Add(Me.Label15)
        Me.txtFdate.Location = New System.Drawing.Point(10, 40)
        Me.txtFdate.Size = New System.Drawing.Size(120, 24)
        Me.txtFdate.Name = "txtFdate"
        Me.txtFdate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Controls.Add(Me.txtFdate)
        Me.Label2.Location = New System.Drawing.Point(133, 42)
        Me.Label2.Size = New System.Drawing.Size(40, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "ເຖິງ"
        Me.Controls.Add(Me.Label2)
        Me.txtTdate.Location = New System.Drawing.Point(175, 40)
        Me.txtTdate.Size = New System.Drawing.Size(120, 24)
        Me.txtTdate.Name = "txtTdate"
        Me.txtTdate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Controls.Add(Me.txtTdate)
        Me.Button9.Location = New System.Drawing.Point(300, 38)
        Me.Button9.Size = New System.Drawing.Size(90, 28)
        Me.Button9.Name = "Button9"
        Me.Button9.Text = "ຄົ້ນຫາ"
        Me.Controls.Add(Me.Button9)
        Me.Label3.Location = New System.Drawing.Point(395, 42)
        Me.Label3.Size = New System.Drawing.Size(80, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "ໃບຢັ້ງຢືນ:"
        Me.Controls.Add(Me.Label3)
        Me.txtIn_no.Location = New System.Drawing.Point(475, 40)
        Me.txtIn_no.Size = New System.Drawing.Size(150, 24)
        Me.txtIn_no.Name = "txtIn_no"
        Me.Controls.Add(Me.txtIn_no)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 690)
        Me.GroupBox1.Size = New System.Drawing.Size(600, 30)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Visible = False
        Me.Controls.Add(Me.GroupBox1)
        Me.RadioButton1.Location = New System.Drawing.Point(4, 4)
        Me.RadioButton1.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Text = "1"
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.RadioButton2.Location = New System.Drawing.Point(46, 4)
        Me.RadioButton2.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Text = "2"
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.RadioButton3.Location = New System.Drawing.Point(88, 4)
        Me.RadioButton3.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Text = "3"
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.RadioButton4.Location = New System.Drawing.Point(130, 4)
        Me.RadioButton4.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Text = "4"
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.RadioButton5.Location = New System.Drawing.Point(172, 4)
        Me.RadioButton5.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Text = "5"
        Me.GroupBox1.Controls.Add(Me.RadioButton5)
        Me.RadioButton6.Location = New System.Drawing.Point(214, 4)
        Me.RadioButton6.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Text = "6"
        Me.GroupBox1.Controls.Add(Me.RadioButton6)
        Me.RadioButton7.Location = New System.Drawing.Point(256, 4)
        Me.RadioButton7.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Text = "7"
        Me.GroupBox1.Controls.Add(Me.RadioButton7)
        Me.RadioButton8.Location = New System.Drawing.Point(298, 4)
        Me.RadioButton8.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Text = "8"
        Me.GroupBox1.Controls.Add(Me.RadioButton8)
        Me.RadioButton9.Location = New System.Drawing.Point(340, 4)
        Me.RadioButton9.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Text = "9"
        Me.GroupBox1.Controls.Add(Me.RadioButton9)
        Me.RadioButton10.Location = New System.Drawing.Point(382, 4)
        Me.RadioButton10.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Text = "10"
        Me.GroupBox1.Controls.Add(Me.RadioButton10)
        Me.RadioButton11.Location = New System.Drawing.Point(424, 4)
        Me.RadioButton11.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Text = "11"
        Me.GroupBox1.Controls.Add(Me.RadioButton11)
        Me.RadioButton12.Location = New System.Drawing.Point(466, 4)
        Me.RadioButton12.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Text = "12"
        Me.GroupBox1.Controls.Add(Me.RadioButton12)
        Me.RadioButton13.Location = New System.Drawing.Point(508, 4)
        Me.RadioButton13.Size = New System.Drawing.Size(44, 22)
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.Text = "ປີ"
        Me.GroupBox1.Controls.Add(Me.RadioButton13)
        Me.RadioButton14.Location = New System.Drawing.Point(554, 4)
        Me.RadioButton14.Size = New System.Drawing.Size(40, 22)
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.Text = "..."
        Me.GroupBox1.Controls.Add(Me.RadioButton14)
        Me.DateTimePicker1.Location = New System.Drawing.Point(0, 0)
        Me.DateTimePicker1.Size = New System.Drawing.Size(10, 10)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Visible = False
        Me.GroupBox1.Controls.Add(Me.DateTimePicker1)
        Me.TextBox1.Location = New System.Drawing.Point(0, 0)
        Me.TextBox1.Size = New System.Drawing.Size(10, 10)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Visible = False
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.ComboBox1.Location = New System.Drawing.Point(0, 0)
        Me.ComboBox1.Size = New System.Drawing.Size(10, 10)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Visible = False
        Me.ComboBox1.Items.Add("ທັງໝົດ")
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.txt_Hder.Location = New System.Drawing.Point(560, 8)
        Me.txt_Hder.Size = New System.Drawing.Size(400, 24)
        Me.txt_Hder.Name = "txt_Hder"
        Me.txt_Hder.ReadOnly = True
        Me.Controls.Add(Me.txt_Hder)
        Me.BtnAddNew.Location = New System.Drawing.Point(10, 640)
        Me.BtnAddNew.Size = New System.Drawing.Size(80, 32)
        Me.BtnAddNew.Name = "BtnAddNew"
        Me.BtnAddNew.Text = "ເພີ່ມໃໝ່"
        Me.BtnAddNew.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.BtnAddNew)
        Me.BtnEdit.Location = New System.Drawing.Point(95, 640)
        Me.BtnEdit.Size = New System.Drawing.Size(80, 32)
        Me.BtnEdit.Name = "BtnEdit"
        Me.BtnEdit.Text = "ແກ້ໄຂ"
        Me.BtnEdit.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.BtnEdit)
        Me.BtnDel.Location = New System.Drawing.Point(180, 640)
        Me.BtnDel.Size = New System.Drawing.Size(80, 32)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Text = "ລຶບ"
        Me.BtnDel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.BtnDel)
        Me.Button2.Location = New System.Drawing.Point(265, 640)
        Me.Button2.Size = New System.Drawing.Size(80, 32)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "ເອີ້ນຄືນ"
        Me.Button2.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button2)
        Me.Button3.Location = New System.Drawing.Point(350, 640)
        Me.Button3.Size = New System.Drawing.Size(80, 32)
        Me.Button3.Name = "Button3"
        Me.Button3.Text = "ເບິ່ງຂໍ້ມູນ"
        Me.Button3.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button3)
        Me.Button4.Location = New System.Drawing.Point(435, 640)
        Me.Button4.Size = New System.Drawing.Size(36, 32)
        Me.Button4.Name = "Button4"
        Me.Button4.Text = "<<"
        Me.Button4.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button4)
        Me.Button6.Location = New System.Drawing.Point(473, 640)
        Me.Button6.Size = New System.Drawing.Size(36, 32)
        Me.Button6.Name = "Button6"
        Me.Button6.Text = "<"
        Me.Button6.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button6)
        Me.lblpage_total.Location = New System.Drawing.Point(569, 644)
        Me.lblpage_total.Size = New System.Drawing.Size(60, 24)
        Me.lblpage_total.Name = "lblpage_total"
        Me.lblpage_total.ReadOnly = True
        Me.lblpage_total.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.lblpage_total)
        Me.Button7.Location = New System.Drawing.Point(569, 640)
        Me.Button7.Size = New System.Drawing.Size(36, 32)
        Me.Button7.Name = "Button7"
        Me.Button7.Text = ">"
        Me.Button7.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button7)
        Me.Button8.Location = New System.Drawing.Point(607, 640)
        Me.Button8.Size = New System.Drawing.Size(36, 32)
        Me.Button8.Name = "Button8"
        Me.Button8.Text = ">>"
        Me.Button8.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button8)
        Me.LbTotal.Location = New System.Drawing.Point(1040, 646)
        Me.LbTotal.Size = New System.Drawing.Size(150, 22)
        Me.LbTotal.Name = "LbTotal"
        Me.LbTotal.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.LbTotal)
        Me.Button5.Location = New System.Drawing.Point(0, 0)
        Me.Button5.Size = New System.Drawing.Size(10, 10)
        Me.Button5.Name = "Button5"
        Me.Button5.Visible = False
        Me.Controls.Add(Me.Button5)
        Me.Button10.Location = New System.Drawing.Point(0, 0)
        Me.Button10.Size = New System.Drawing.Size(10, 10)
        Me.Button10.Name = "Button10"
        Me.Button10.Visible = False
        Me.Controls.Add(Me.Button10)
        Me.Button1.Location = New System.Drawing.Point(1190, 4)
        Me.Button1.Size = New System.Drawing.Size(80, 28)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "ອອກ"
        Me.Button1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button1)
        Me.Label1.Location = New System.Drawing.Point(660, 42)
        Me.Label1.Size = New System.Drawing.Size(40, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "ທຶນ:"
        Me.Controls.Add(Me.Label1)
        Me.Cmb_donner.Location = New System.Drawing.Point(700, 40)
        Me.Cmb_donner.Size = New System.Drawing.Size(160, 24)
        Me.Cmb_donner.Name = "Cmb_donner"
        Me.Controls.Add(Me.Cmb_donner)
        Me.txtdonner_ID.Location = New System.Drawing.Point(862, 40)
        Me.txtdonner_ID.Size = New System.Drawing.Size(50, 24)
        Me.txtdonner_ID.Name = "txtdonner_ID"
        Me.Controls.Add(Me.txtdonner_ID)
        Me.Label6.Location = New System.Drawing.Point(920, 42)
        Me.Label6.Size = New System.Drawing.Size(70, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "ໜ່ວຍງານ:"
        Me.Controls.Add(Me.Label6)
        Me.Cmb_Component.Location = New System.Drawing.Point(990, 40)
        Me.Cmb_Component.Size = New System.Drawing.Size(200, 24)
        Me.Cmb_Component.Name = "Cmb_Component"
        Me.Controls.Add(Me.Cmb_Component)
        Me.txt_Component_id.Location = New System.Drawing.Point(1192, 40)
        Me.txt_Component_id.Size = New System.Drawing.Size(78, 24)
        Me.txt_Component_id.Name = "txt_Component_id"
        Me.Controls.Add(Me.txt_Component_id)
        Me.Label7.Location = New System.Drawing.Point(10, 72)
        Me.Label7.Size = New System.Drawing.Size(70, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "ເລກບັນຊີ:"
        Me.Controls.Add(Me.Label7)
        Me.txtac_code.Location = New System.Drawing.Point(80, 70)
        Me.txtac_code.Size = New System.Drawing.Size(110, 24)
        Me.txtac_code.Name = "txtac_code"
        Me.Controls.Add(Me.txtac_code)
        Me.cmb_acc_type.Location = New System.Drawing.Point(225, 70)
        Me.cmb_acc_type.Size = New System.Drawing.Size(160, 24)
        Me.cmb_acc_type.Name = "cmb_acc_type"
        Me.cmb_acc_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_acc_type.Items.AddRange(New Object() {"ທັງໝົດ", "GENERAL JOURNAL"})
        Me.Controls.Add(Me.cmb_acc_type)
        Me.chk_department.Location = New System.Drawing.Point(390, 70)
        Me.chk_department.Size = New System.Drawing.Size(20, 24)
        Me.chk_department.Name = "chk_department"
        Me.Controls.Add(Me.chk_department)
        Me.Cmb_Depart.Location = New System.Drawing.Point(410, 70)
        Me.Cmb_Depart.Size = New System.Drawing.Size(150, 24)
        Me.Cmb_Depart.Name = "Cmb_Depart"
        Me.Controls.Add(Me.Cmb_Depart)
        Me.txtdepart_ID.Location = New System.Drawing.Point(562, 70)
        Me.txtdepart_ID.Size = New System.Drawing.Size(50, 24)
        Me.txtdepart_ID.Name = "txtdepart_ID"
        Me.Controls.Add(Me.txtdepart_ID)
        Me.Cmb_Depart_sub.Location = New System.Drawing.Point(615, 70)
        Me.Cmb_Depart_sub.Size = New System.Drawing.Size(150, 24)
        Me.Cmb_Depart_sub.Name = "Cmb_Depart_sub"
        Me.Controls.Add(Me.Cmb_Depart_sub)
        Me.txt_Depart_sub_id.Location = New System.Drawing.Point(767, 70)
        Me.txt_Depart_sub_id.Size = New System.Drawing.Size(50, 24)
        Me.txt_Depart_sub_id.Name = "txt_Depart_sub_id"
        Me.Controls.Add(Me.txt_Depart_sub_id)
        Me.CheckBox4.Location = New System.Drawing.Point(822, 70)
        Me.CheckBox4.Size = New System.Drawing.Size(20, 24)
        Me.CheckBox4.Name = "CheckBox4"
        Me.Controls.Add(Me.CheckBox4)
        Me.cmb_Houang.Location = New System.Drawing.Point(842, 70)
        Me.cmb_Houang.Size = New System.Drawing.Size(150, 24)
        Me.cmb_Houang.Name = "cmb_Houang"
        Me.Controls.Add(Me.cmb_Houang)
        Me.txtHouang_id.Location = New System.Drawing.Point(994, 70)
        Me.txtHouang_id.Size = New System.Drawing.Size(50, 24)
        Me.txtHouang_id.Name = "txtHouang_id"
        Me.Controls.Add(Me.txtHouang_id)
        Me.CheckBox3.Location = New System.Drawing.Point(1050, 70)
        Me.CheckBox3.Size = New System.Drawing.Size(100, 24)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Text = "ທັງໝົດ"
        Me.Controls.Add(Me.CheckBox3)
        Me.Button14.Location = New System.Drawing.Point(1180, 68)
        Me.Button14.Size = New System.Drawing.Size(90, 28)
        Me.Button14.Name = "Button14"
        Me.Button14.Text = "ຄົ້ນຫາ"
        Me.Controls.Add(Me.Button14)
        Me.Fg1.Location = New System.Drawing.Point(10, 100)
        Me.Fg1.Size = New System.Drawing.Size(1260, 430)
        Me.Fg1.Name = "Fg1"
        Me.Fg1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Fg1)
        Me.Fg2.Location = New System.Drawing.Point(10, 535)
        Me.Fg2.Size = New System.Drawing.Size(1260, 100)
        Me.Fg2.Name = "Fg2"
        Me.Fg2.Visible = False
        Me.Fg2.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Fg2)
        Me.Button11.Location = New System.Drawing.Point(628, 38)
        Me.Button11.Size = New System.Drawing.Size(26, 28)
        Me.Button11.Name = "Button11"
        Me.Button11.Text = "..."
        Me.Controls.Add(Me.Button11)
        Me.Button12.Location = New System.Drawing.Point(650, 640)
        Me.Button12.Size = New System.Drawing.Size(80, 32)
        Me.Button12.Name = "Button12"
        Me.Button12.Text = "USD"
        Me.Button12.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button12)
        Me.Button13.Location = New System.Drawing.Point(735, 640)
        Me.Button13.Size = New System.Drawing.Size(90, 32)
        Me.Button13.Name = "Button13"
        Me.Button13.Text = "ມູນຄ່າເດີມ"
        Me.Button13.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button13)
        Me.Button15.Location = New System.Drawing.Point(830, 640)
        Me.Button15.Size = New System.Drawing.Size(100, 32)
        Me.Button15.Name = "Button15"
        Me.Button15.Text = "ເປີດໃບຢັ້ງຢືນ"
        Me.Button15.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button15)
        Me.Button16.Location = New System.Drawing.Point(935, 640)
        Me.Button16.Size = New System.Drawing.Size(100, 32)
        Me.Button16.Name = "Button16"
        Me.Button16.Text = "ພິມໃບຢັ້ງຢືນ"
        Me.Button16.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.Controls.Add(Me.Button16)
        Me.Name = "Frm_General_Jurnal_List"
        Me.Text = "ລາຍການປຶ້ມບັນຊີປະຈໍາວັນ"
        CType(Me.Fg1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Fg2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
End Class
