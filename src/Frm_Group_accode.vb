''' <summary>
''' The account groups (AP_Group_Accc), opened from the main window's group buttons. A new group
''' gets the next two-digit id; a click on a row puts the group in the boxes for a new name; Save
''' adds or renames, Delete removes the chosen row, and the change-id button hands the chosen id to
''' Frm_Group_ACC_ChangID.
''' </summary>
Public Class Frm_Group_accode
    Dim rs As ADODB.Recordset

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    Private Sub Frm_Group_accode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If AllUser.MDLanguage = 0 Then
            Fg.FormatString = "ລ/ດ|<ລະຫັດກຸ່ມ|<ຊື່ກຸ່ມ                              "
        Else
            Label1.Text = "Group ID:"
            Label2.Text = "Group name:"
            Button1.Text = "Change ID"
            Fg.FormatString = "NO|<Group ID|<Group name                              "
        End If
        LoadData()
        BtnAddNew_Click(sender, e)
    End Sub

    Private Sub LoadData()
        Fg.Rows = 1
        rs = MDConnection.Query("SELECT Grp_Ac_ID, Grp_Ac_nm FROM AP_Group_Accc ORDER BY Grp_Ac_ID")
        Do While Not rs.EOF
            Fg.AddItem(CType(rs.AbsolutePosition, String) + Chr(9) + rs.Fields("Grp_Ac_ID").Value.ToString + Chr(9) + rs.Fields("Grp_Ac_nm").Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' The next id is the highest one's first two digits plus one ("07" gives "08"; none gives
    ''' "01"). An enabled id box means a new group: Save then refuses an id that is taken.
    ''' </summary>
    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNew.Click
        rs = MDConnection.Query("SELECT TOP 1 Grp_Ac_ID FROM AP_Group_Accc ORDER BY Grp_Ac_ID DESC")
        If rs.RecordCount > 0 Then
            txtID.Text = Format(Val(Mid(rs.Fields("Grp_Ac_ID").Value.ToString, 1, 2)) + 1, "00")
        Else
            txtID.Text = "01"
        End If
        txtName.Text = ""
        txtID.Enabled = True
        txtName.Focus()
    End Sub

    Private Sub Fg_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg.ClickEvent
        If Fg.Row < 1 Then Exit Sub
        txtID.Text = Fg.TextMatrix(Fg.Row, 1)
        txtName.Text = Fg.TextMatrix(Fg.Row, 2)
        txtID.Enabled = False
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        If Trim(txtID.Text) = "" Or Trim(txtName.Text) = "" Then
            MsgBox("ກະລຸນາໃສ່ ລະຫັດ ແລະ ຊື່ກຸ່ມ ກ່ອນ!")
            txtName.Focus()
            Exit Sub
        End If
        Dim found As Boolean = MDConnection.Query("SELECT Grp_Ac_ID FROM AP_Group_Accc WHERE Grp_Ac_ID = ?", Trim(txtID.Text)).RecordCount > 0
        If found And txtID.Enabled Then
            MsgBox("ລະຫັດ : " & Trim(txtID.Text) & " ມີໃນຖານຂໍ້ມູນແລ້ວ ກະລຸນາປ່ຽນ!")
            txtID.Focus()
            Exit Sub
        End If
        If found Then
            MDConnection.Query("UPDATE AP_Group_Accc SET Grp_Ac_nm = ? WHERE Grp_Ac_ID = ?", Trim(txtName.Text), Trim(txtID.Text))
        Else
            MDConnection.Query("INSERT INTO AP_Group_Accc (Grp_Ac_ID, Grp_Ac_nm) VALUES (?, ?)", Trim(txtID.Text), Trim(txtName.Text))
        End If
        txtID.Enabled = False
        MsgBox("ບັນທຶກສຳເລັດ")
        LoadData()
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        If Fg.Rows = 1 Or Fg.Row < 1 Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການ : " & Fg.TextMatrix(Fg.Row, 1) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            MDConnection.Query("DELETE FROM AP_Group_Accc WHERE Grp_Ac_ID = ?", Fg.TextMatrix(Fg.Row, 1))
            LoadData()
            BtnAddNew_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Frm_Group_ACC_ChangID loads the group named by SaleID when EditActive is set; it is let go
    ''' once closed, so the next change loads the group chosen then.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Fg.Rows = 1 Or Fg.Row < 1 Then
            MsgBox("ກະລຸນາເລືອກກຸ່ມ ກ່ອນ!")
            Exit Sub
        End If
        AllUser.EditActive = True
        AllUser.SaleID = Fg.TextMatrix(Fg.Row, 1)
        Frm_Group_ACC_ChangID.ShowDialog()
        Frm_Group_ACC_ChangID.Dispose()
        AllUser.EditActive = False
        LoadData()
        BtnAddNew_Click(sender, e)
    End Sub
End Class
