<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Opening_List
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnAddNew As System.Windows.Forms.Button
    Friend WithEvents BtnEdit As System.Windows.Forms.Button
    Friend WithEvents BtnDel As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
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

    ''' <summary>Sets a control's place, width and text and adds it to parent.</summary>
    Private Sub Put(ByVal c As System.Windows.Forms.Control, ByVal parent As System.Windows.Forms.Control, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, Optional ByVal text As String = Nothing)
        c.Location = New System.Drawing.Point(x, y)
        c.Size = New System.Drawing.Size(w, If(TypeOf c Is System.Windows.Forms.Button, 28, c.Height))
        If text IsNot Nothing Then c.Text = text
        If TypeOf c Is System.Windows.Forms.Label Then CType(c, System.Windows.Forms.Label).TextAlign = System.Drawing.ContentAlignment.MiddleRight
        parent.Controls.Add(c)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtIn_no = New System.Windows.Forms.TextBox() : Me.Fg1 = New AxVSFlex8U.AxVSFlexGrid()
        Me.LbTotal = New System.Windows.Forms.Label() : Me.lblpage_total = New System.Windows.Forms.TextBox()
        Me.txt_Hder = New System.Windows.Forms.TextBox() : Me.Fg2 = New AxVSFlex8U.AxVSFlexGrid()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker() : Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.cmb_Houang = New System.Windows.Forms.ComboBox() : Me.txtHouang_id = New System.Windows.Forms.TextBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox() : Me.Cmb_Depart_sub = New System.Windows.Forms.ComboBox()
        Me.Cmb_donner = New System.Windows.Forms.ComboBox() : Me.chk_department = New System.Windows.Forms.CheckBox()
        Me.txt_Depart_sub_id = New System.Windows.Forms.TextBox() : Me.txtdonner_ID = New System.Windows.Forms.TextBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox() : Me.DT_year2 = New System.Windows.Forms.DateTimePicker()
        Me.DT_year1 = New System.Windows.Forms.DateTimePicker() : Me.dpToDate = New System.Windows.Forms.DateTimePicker()
        Me.dpFromDate = New System.Windows.Forms.DateTimePicker() : Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label() : Me.txtbarance = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label() : Me.txtCr = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label() : Me.txtDr = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label() : Me.txtacc_nm = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label() : Me.Label4 = New System.Windows.Forms.Label()
        Me.Button12 = New System.Windows.Forms.Button() : Me.Label8 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox() : Me.Cmb_Component = New System.Windows.Forms.ComboBox()
        Me.txt_Component_id = New System.Windows.Forms.TextBox() : Me.Label9 = New System.Windows.Forms.Label()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.BtnAddNew = New System.Windows.Forms.Button() : Me.BtnEdit = New System.Windows.Forms.Button()
        Me.BtnDel = New System.Windows.Forms.Button() : Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button() : Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button() : Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button() : Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button() : Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button() : Me.Button11 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox() : Me.Label15 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton() : Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton() : Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton() : Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton() : Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton() : Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton() : Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        CType(Me.Fg1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fg2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Title and filters: year, fiscal year, unit, account, sort, department, section, office
        '
        Put(Me.Label15, Me, 5, 5, 400) : Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label15.Font = New System.Drawing.Font("Saysettha OT", 12.0!, System.Drawing.FontStyle.Bold)
        For Each d As System.Windows.Forms.DateTimePicker In New System.Windows.Forms.DateTimePicker() {Me.DT_year1, Me.DT_year2}
            d.Format = System.Windows.Forms.DateTimePickerFormat.Custom : d.CustomFormat = "yyyy" : d.ShowUpDown = True
        Next
        Put(Me.Label1, Me, 5, 43, 50, "ປີ :") : Put(Me.DT_year1, Me, 60, 40, 80) : Put(Me.Button9, Me, 145, 39, 80, "ສະແດງ")
        Put(Me.Label2, Me, 230, 43, 60, "ສົກປີ :") : Put(Me.DT_year2, Me, 295, 40, 80)
        Put(Me.Label3, Me, 380, 43, 80, "ໜ່ວຍງານ :") : Put(Me.Cmb_Component, Me, 465, 40, 260) : Put(Me.txt_Component_id, Me, 730, 40, 90)
        Put(Me.Label4, Me, 825, 43, 80, "ເລກບັນຊີ :") : Put(Me.txtIn_no, Me, 910, 40, 100) : Put(Me.Button11, Me, 1015, 39, 80, "ຄົ້ນຫາ")
        Put(Me.CheckBox3, Me, 5, 75, 80, "ພະແນກ") : Put(Me.Cmb_donner, Me, 90, 75, 180) : Put(Me.txtdonner_ID, Me, 275, 75, 50)
        Put(Me.chk_department, Me, 330, 75, 80, "ຂະແໜງ") : Put(Me.Cmb_Depart_sub, Me, 415, 75, 180) : Put(Me.txt_Depart_sub_id, Me, 600, 75, 50)
        Put(Me.CheckBox4, Me, 655, 75, 80, "ຫ້ອງການ") : Put(Me.cmb_Houang, Me, 740, 75, 150) : Put(Me.txtHouang_id, Me, 895, 75, 50)
        Put(Me.ComboBox3, Me, 950, 75, 145)
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Items.AddRange(New Object() {"ລຽງຕາມເລກບັນຊີ", "ລຽງຕາມໝວດ"})
        Me.Cmb_donner.Enabled = False : Me.cmb_Houang.Enabled = False
        Put(Me.Button4, Me, 1100, 39, 80, "ຄົ້ນຫາ") : Put(Me.Button2, Me, 1100, 74, 80, "ເອີ້ນຄືນ")
        '
        'The openings of the period
        '
        Me.Fg1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Fg1.Location = New System.Drawing.Point(5, 110) : Me.Fg1.Size = New System.Drawing.Size(1180, 440) : Me.Fg1.Name = "Fg1"
        Me.Controls.Add(Me.Fg1)
        '
        'Pages, totals and actions
        '
        For Each c As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.Button6, Me.lblpage_total, Me.Button7, Me.Button8, Me.LbTotal, Me.Label6, Me.txtDr, Me.Label7, Me.txtCr, Me.Label8, Me.txtbarance, Me.Label9, Me.txtacc_nm,
                                                                                           Me.BtnAddNew, Me.BtnEdit, Me.BtnDel, Me.Button3, Me.Button12, Me.Button16, Me.Button1}
            c.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Next
        Put(Me.Button6, Me, 5, 558, 40, "<") : Put(Me.lblpage_total, Me, 50, 558, 70) : Put(Me.Button7, Me, 125, 558, 40, ">")
        Put(Me.Button8, Me, 170, 558, 40, ">>") : Put(Me.LbTotal, Me, 215, 560, 160)
        Put(Me.Label6, Me, 380, 561, 50, "ໜີ້ :") : Put(Me.txtDr, Me, 435, 558, 150)
        Put(Me.Label7, Me, 590, 561, 50, "ມີ :") : Put(Me.txtCr, Me, 645, 558, 150)
        Put(Me.Label8, Me, 800, 561, 80, "ຍອດເຫຼືອ :") : Put(Me.txtbarance, Me, 885, 558, 150)
        Put(Me.Label9, Me, 5, 594, 95, "ຊື່ບັນຊີ :") : Put(Me.txtacc_nm, Me, 105, 591, 480)
        For Each t As System.Windows.Forms.TextBox In New System.Windows.Forms.TextBox() {Me.txtDr, Me.txtCr, Me.txtbarance, Me.lblpage_total, Me.txtacc_nm}
            t.ReadOnly = True
        Next
        For Each t As System.Windows.Forms.TextBox In New System.Windows.Forms.TextBox() {Me.txtDr, Me.txtCr, Me.txtbarance}
            t.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Next
        Put(Me.BtnAddNew, Me, 5, 627, 95, "ເພີ່ມໃໝ່") : Put(Me.BtnEdit, Me, 105, 627, 95, "ແກ້ໄຂ") : Put(Me.BtnDel, Me, 205, 627, 95, "ລຶບ")
        Put(Me.Button3, Me, 305, 627, 110, "ພິມ (ກີບ)") : Put(Me.Button12, Me, 420, 627, 110, "ພິມ (USD)")
        Put(Me.Button16, Me, 535, 627, 180) : Put(Me.Button1, Me, 720, 627, 95, "ປິດ")
        '
        'Panel4: month filters and line grid the list does not show
        '
        Me.Panel4.Visible = False : Me.Panel4.Location = New System.Drawing.Point(0, 0) : Me.Panel4.Size = New System.Drawing.Size(10, 10)
        Dim months() As System.Windows.Forms.RadioButton = {Me.RadioButton1, Me.RadioButton2, Me.RadioButton3, Me.RadioButton4, Me.RadioButton5, Me.RadioButton6, Me.RadioButton7, Me.RadioButton8, Me.RadioButton9, Me.RadioButton10, Me.RadioButton11, Me.RadioButton12, Me.RadioButton13}
        For i As Integer = 0 To months.Length - 1
            Put(months(i), Me.Panel4, 0, 0, 60, If(i < 12, CStr(i + 1), "ປີ"))
        Next
        For Each c As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.DateTimePicker1, Me.TextBox1, Me.ComboBox1, Me.Button5, Me.Button10, Me.txt_Hder, Me.dpFromDate, Me.dpToDate, Me.Fg2}
            Me.Panel4.Controls.Add(c)
        Next
        Me.Controls.Add(Me.Panel4)
        '
        'Frm_Opening_List
        '
        Me.ClientSize = New System.Drawing.Size(1190, 665)
        Me.Font = New System.Drawing.Font("Saysettha OT", 9.75!)
        Me.Name = "Frm_Opening_List"
        Me.Text = "ຍອດຍົກມາເບື້ອງຕົ້ນ"
        CType(Me.Fg1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Fg2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
