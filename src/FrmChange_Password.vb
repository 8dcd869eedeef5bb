''' <summary>
''' The password change of the security menu: the signed-in user gives the password in use and
''' the new one twice; AP_Users keeps the new one.
''' </summary>
Public Class FrmChange_Password
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtOld As System.Windows.Forms.TextBox
    Friend WithEvents txtNew As System.Windows.Forms.TextBox
    Friend WithEvents txtConfirm As System.Windows.Forms.TextBox
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button

    ''' <summary>
    ''' The three boxes mask their text. AcceptButton makes Enter run the save checks, and
    ''' CancelButton makes Esc close without saving.
    ''' </summary>
    Public Sub New()
        Me.txtOld = New System.Windows.Forms.TextBox With {.PasswordChar = "*"c}
        Me.txtNew = New System.Windows.Forms.TextBox With {.PasswordChar = "*"c}
        Me.txtConfirm = New System.Windows.Forms.TextBox With {.PasswordChar = "*"c}
        Me.BtnSave = New System.Windows.Forms.Button With {.Text = "ບັນທຶກ", .Location = New System.Drawing.Point(140, 130), .Size = New System.Drawing.Size(110, 32)}
        Me.BtnClose = New System.Windows.Forms.Button With {.Text = "ປິດ", .Location = New System.Drawing.Point(260, 130), .Size = New System.Drawing.Size(110, 32)}
        Me.SuspendLayout()
        AddRow("ລະຫັດຜ່ານເກົ່າ:", Me.txtOld, 0)
        AddRow("ລະຫັດຜ່ານໃໝ່:", Me.txtNew, 1)
        AddRow("ຢືນຢັນລະຫັດ:", Me.txtConfirm, 2)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.BtnSave, Me.BtnClose})
        Me.AcceptButton = Me.BtnSave
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(400, 175)
        Me.Font = New System.Drawing.Font("Saysettha OT", 11.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "FrmChange_Password"
        Me.Text = "ການປ່ຽນລະຫັດຜ່ານ"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Places one caption and its box on the given row at y = 15 + row * 36. Rows 0, 1 and 2 sit at
    ''' 15, 51 and 87, each 30 high with 6 pixels between. Captions are right-aligned from x 10, and
    ''' boxes start at x 140.
    ''' </summary>
    Private Sub AddRow(ByVal caption As String, ByVal box As System.Windows.Forms.Control, ByVal row As Integer)
        Me.Controls.Add(New System.Windows.Forms.Label With {.Text = caption, .TextAlign = System.Drawing.ContentAlignment.MiddleRight, .Location = New System.Drawing.Point(10, 15 + row * 36), .Size = New System.Drawing.Size(120, 30)})
        box.Location = New System.Drawing.Point(140, 15 + row * 36)
        box.Size = New System.Drawing.Size(230, 30)
        Me.Controls.Add(box)
    End Sub

    ''' <summary>
    ''' The main window shows this form through its default instance. A dialog closed after
    ''' ShowDialog is hidden rather than disposed, so the boxes are cleared here to drop the last
    ''' attempt's text.
    ''' </summary>
    Private Sub FrmChange_Password_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtOld.Text = ""
        txtNew.Text = ""
        txtConfirm.Text = ""
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' The old password must match the signed-in user's row in AP_Users, and no row back means
        ' a wrong password. Nothing else is checked until it matches.
        If MDConnection.Query("SELECT Usr_id FROM AP_Users WHERE Usr_id = ? AND Usr_pwd = ?", AllUser.MUserID, txtOld.Text).RecordCount = 0 Then
            MsgBox("ລະຫັດຜ່ານເກົ່າ ບໍ່ຖືກຕ້ອງ", MsgBoxStyle.Exclamation)
            txtOld.Focus()
            Exit Sub
        End If
        ' An empty new password, or two boxes that differ, stops the save. VB's Or evaluates both
        ' sides, which does no harm here.
        If txtNew.Text = "" Or txtNew.Text <> txtConfirm.Text Then
            MsgBox("ກະລຸນາໃສ່ ລະຫັດຜ່ານໃໝ່ ໃຫ້ກົງກັນທັງສອງຊ່ອງ!", MsgBoxStyle.Exclamation)
            txtNew.Focus()
            Exit Sub
        End If
        ' Reached only after both checks pass, so the stored password changes only for the
        ' signed-in user.
        MDConnection.Query("UPDATE AP_Users SET Usr_pwd = ? WHERE Usr_id = ?", txtNew.Text, AllUser.MUserID)
        MsgBox("ບັນທຶກສຳເລັດ")
        Me.Close()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
End Class
