Imports ADODB

''' <summary>
''' The sign-in window. It checks the user and password against AP_Users, keeps the user, the
''' office and the department that FrmAP_Main and the forms read (AllUser, txtUserID, txtdp,
''' Cmb_Depart, txt_Depart_id), then opens the main window.
''' </summary>
Public Class FrmLogin
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Cmb_Depart As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Depart_id As System.Windows.Forms.TextBox
    Friend WithEvents txtdp As System.Windows.Forms.TextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' Controls are built here in code. AddRow places the four caption and box pairs in rows 36
    ''' pixels apart, so rows 0 to 3 start at y 20, 56, 92 and 128. The last box ends at 158, above
    ''' the buttons at 170.
    ''' </summary>
    Public Sub New()
        Me.txtUserID = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Cmb_Depart = New System.Windows.Forms.ComboBox()
        Me.txt_Depart_id = New System.Windows.Forms.TextBox()
        Me.txtdp = New System.Windows.Forms.TextBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        AddRow("ລະຫັດຜູ້ໃຊ້:", Me.txtUserID, 0)
        AddRow("ລະຫັດຜ່ານ:", Me.txtPassword, 1)
        AddRow("ພະແນກ:", Me.Cmb_Depart, 2)
        AddRow("ສຳນັກງານ:", Me.txtdp, 3)
        Me.txtPassword.PasswordChar = "*"c
        Me.Cmb_Depart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtdp.ReadOnly = True
        ' txt_Depart_id never shows. It only carries the Depart_id that
        ' Cmb_Depart_SelectedIndexChanged looks up, and it is added to Controls separately because
        ' it does not go through AddRow.
        Me.txt_Depart_id.Visible = False
        Me.BtnOK.Text = "ເຂົ້າລະບົບ"
        Me.BtnOK.Location = New System.Drawing.Point(140, 170)
        Me.BtnOK.Size = New System.Drawing.Size(110, 32)
        Me.BtnCancel.Text = "ອອກ"
        Me.BtnCancel.Location = New System.Drawing.Point(260, 170)
        Me.BtnCancel.Size = New System.Drawing.Size(110, 32)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txt_Depart_id, Me.BtnOK, Me.BtnCancel})
        ' Enter in any box runs BtnOK_Click, and Escape runs BtnCancel_Click.
        Me.AcceptButton = Me.BtnOK
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(400, 220)
        Me.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "FrmLogin"
        Me.Text = "DRAVOTRA"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' The caption is right-aligned in a 120-pixel label starting at x 10, so its text ends 10
    ''' pixels left of the box at x 140.
    ''' </summary>
    Private Sub AddRow(ByVal caption As String, ByVal box As System.Windows.Forms.Control, ByVal row As Integer)
        Dim lbl As New System.Windows.Forms.Label
        lbl.Text = caption
        lbl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        lbl.Location = New System.Drawing.Point(10, 20 + row * 36)
        lbl.Size = New System.Drawing.Size(120, 30)
        box.Location = New System.Drawing.Point(140, 20 + row * 36)
        box.Size = New System.Drawing.Size(230, 30)
        Me.Controls.Add(lbl)
        Me.Controls.Add(box)
    End Sub

    Private Sub FrmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cmb_Depart.Items.Clear()
        ' Rows with Depart_id 00 are left out of the list. Clearing first means the combo holds
        ' only this query's names.
        Functions.load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
        ' Selecting the first name raises SelectedIndexChanged, which fills txt_Depart_id. With an
        ' empty list nothing is selected and txt_Depart_id keeps its text.
        If Cmb_Depart.Items.Count > 0 Then Cmb_Depart.SelectedIndex = 0
    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs As ADODB.Recordset = MDConnection.Query("SELECT Depart_id FROM Depart WHERE Depart_nm = ?", Cmb_Depart.Text)
        ' Cleared before the check so that a name with no match leaves it empty instead of keeping
        ' the previous department's id. When several rows share the name, the current row's id is
        ' taken.
        txt_Depart_id.Text = ""
        If rs.RecordCount > 0 Then txt_Depart_id.Text = rs.Fields("Depart_id").Value.ToString
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' The user id is trimmed but the password is passed as typed, so spaces in it count. The
        ' LEFT JOIN lets a user whose office has no AP_Office row still sign in, with an empty
        ' office name in txtdp.
        Dim rs As ADODB.Recordset = MDConnection.Query("SELECT AP_Users.*, AP_Office.off_nm FROM AP_Users LEFT JOIN AP_Office ON AP_Users.Off_id = AP_Office.off_id " & _
                                          "WHERE AP_Users.Usr_id = ? AND AP_Users.Usr_pwd = ?", Trim(txtUserID.Text), txtPassword.Text)
        If rs.RecordCount = 0 Then
            MsgBox("ລະຫັດຜູ້ໃຊ້ ຫຼື ລະຫັດຜ່ານ ບໍ່ຖືກຕ້ອງ", MsgBoxStyle.Exclamation, "DRAVOTRA")
            ' On failure the form stays open with focus on the password box for another try.
            txtPassword.Focus()
            Exit Sub
        End If
        AllUser.MUserID = rs.Fields("Usr_id").Value.ToString
        AllUser.MUserName = rs.Fields("Usr_nm").Value.ToString
        AllUser.MD_STUSER = rs.Fields("Usr_status").Value.ToString
        AllUser.Mpermiss = rs.Fields("Permiss").Value.ToString
        AllUser.Off_Id = rs.Fields("Off_id").Value.ToString
        AllUser.MS_COMPANY = rs.Fields("Company").Value.ToString
        AllUser.MS_SECTION = rs.Fields("Section").Value.ToString
        AllUser.MDWrite = rs.Fields("Usr_write").Value
        AllUser.MDEdit = rs.Fields("Usr_edit").Value
        AllUser.MDDelete = rs.Fields("Usr_delete").Value
        txtdp.Text = rs.Fields("off_nm").Value.ToString
        ' Cleared so the box is empty when this form is shown again to change the user.
        txtPassword.Text = ""
        ' The form is hidden, not closed, so the values left in its controls stay readable. If the
        ' main window is already open, ShowUser is called on it instead of showing it a second
        ' time.
        Me.Hide()
        If FrmAP_Main.Visible Then FrmAP_Main.ShowUser() Else FrmAP_Main.Show()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' Opened again to change the user, the window only hides, so the main window stays.
        If Application.OpenForms("FrmAP_Main") Is Nothing Then Me.Close() Else Me.Hide()
    End Sub
End Class
