''' <summary>
''' Opened by the general journal list (Frm_Acc_Gen_List): locks the chosen voucher (AllUser.SaleID)
''' by setting my_lock to 1 on its journal lines. A locked voucher can be neither edited nor
''' deleted from the list. FrmUnLock is this window setting my_lock back to 0.
''' </summary>
Public Class FrmLock
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtcertify As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    ' The my_lock value Button1 writes, and the message that follows.
    Protected LockValue As Integer = 1, Done As String = "ລັອກສຳເລັດ"

    Public Sub New()
        txtcertify = New System.Windows.Forms.TextBox With {.Location = New System.Drawing.Point(12, 12), .Size = New System.Drawing.Size(300, 24), .ReadOnly = True}
        Button1 = New System.Windows.Forms.Button With {.Location = New System.Drawing.Point(12, 45), .Size = New System.Drawing.Size(145, 32), .Text = "ລັອກ"}
        Button2 = New System.Windows.Forms.Button With {.Location = New System.Drawing.Point(167, 45), .Size = New System.Drawing.Size(145, 32), .Text = "ອອກ"}
        Controls.AddRange(New System.Windows.Forms.Control() {txtcertify, Button1, Button2})
        ClientSize = New System.Drawing.Size(324, 90)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Text = "ລັອກໃບຢັ້ງຢືນ"
    End Sub

    Private Sub FrmLock_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtcertify.Text = AllUser.SaleID
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If txtcertify.Text = "" Then
            MsgBox("ກະລຸນາເລືອກໃບຢັ້ງຢືນກ່ອນ")
            Exit Sub
        End If
        MDConnection.Query("UPDATE gen_jn SET my_lock = " & LockValue & " WHERE certify = ?", txtcertify.Text)
        MsgBox(Done)
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
