''' <summary>
''' The bank accounts (AP_Bank_Account) that payments and receipts are drawn on, opened from the
''' main window's deposit account menu. A click on a row puts the account in the boxes for a new
''' name; Save adds a new account or renames the chosen one, and Delete removes the chosen row.
''' </summary>
Public Class Frm_Bank_Account
    Dim rs As ADODB.Recordset

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    Private Sub Frm_Bank_Account_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If AllUser.MDLanguage = 0 Then
            Fg.FormatString = "ລ/ດ|<ເລກບັນຊີ|<ຊື່ບັນຊີ                              "
        Else
            Label1.Text = "Account ID:"
            Label2.Text = "Account name:"
            Fg.FormatString = "NO|<Account ID|<Account name                              "
        End If
        LoadData()
    End Sub

    Private Sub LoadData()
        Fg.Rows = 1
        rs = MDConnection.Query("SELECT Account_id, Account_nm FROM AP_Bank_Account ORDER BY Account_id")
        Do While Not rs.EOF
            Fg.AddItem(CType(rs.AbsolutePosition, String) + Chr(9) + rs.Fields("Account_id").Value.ToString + Chr(9) + rs.Fields("Account_nm").Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    ''' <summary>An enabled id box means a new one: Save then refuses an id that is taken.</summary>
    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNew.Click
        txtID.Text = ""
        txtName.Text = ""
        txtID.Enabled = True
        txtID.Focus()
    End Sub

    Private Sub Fg_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg.ClickEvent
        If Fg.Row < 1 Then Exit Sub
        txtID.Text = Fg.TextMatrix(Fg.Row, 1)
        txtName.Text = Fg.TextMatrix(Fg.Row, 2)
        txtID.Enabled = False
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        If Trim(txtID.Text) = "" Or Trim(txtName.Text) = "" Then
            MsgBox("ກະລຸນາໃສ່ ເລກບັນຊີ ແລະ ຊື່ບັນຊີ ກ່ອນ!")
            txtID.Focus()
            Exit Sub
        End If
        Dim found As Boolean = MDConnection.Query("SELECT Account_id FROM AP_Bank_Account WHERE Account_id = ?", Trim(txtID.Text)).RecordCount > 0
        If found And txtID.Enabled Then
            MsgBox("ລະຫັດ : " & Trim(txtID.Text) & " ມີໃນຖານຂໍ້ມູນແລ້ວ ກະລຸນາປ່ຽນ!")
            txtID.Focus()
            Exit Sub
        End If
        If found Then
            MDConnection.Query("UPDATE AP_Bank_Account SET Account_nm = ? WHERE Account_id = ?", Trim(txtName.Text), Trim(txtID.Text))
        Else
            MDConnection.Query("INSERT INTO AP_Bank_Account (Account_id, Account_nm) VALUES (?, ?)", Trim(txtID.Text), Trim(txtName.Text))
        End If
        txtID.Enabled = False
        MsgBox("ບັນທຶກສຳເລັດ")
        LoadData()
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        If Fg.Rows = 1 Or Fg.Row < 1 Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການ : " & Fg.TextMatrix(Fg.Row, 1) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            MDConnection.Query("DELETE FROM AP_Bank_Account WHERE Account_id = ?", Fg.TextMatrix(Fg.Row, 1))
            BtnAddNew_Click(sender, e)
            LoadData()
        End If
    End Sub
End Class
