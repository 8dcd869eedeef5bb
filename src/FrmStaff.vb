''' <summary>
''' A staff member (AP_Staffs): FrmStaff_item opens it to add one (AllUser.Staff_Add_New = 1),
''' and the main window sets its language through LangLao and Langs.
''' </summary>
Public Class FrmStaff
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub FrmStaff_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If AllUser.MDLanguage = 0 Then
            LangLao()
        Else
            Langs()
        End If
        ' A Staff_Add_New of 1 marks an add-new opening, so both boxes start empty. Any other
        ' value leaves whatever text they already hold.
        If AllUser.Staff_Add_New = 1 Then
            txtStaffID.Text = ""
            txtStaffNm.Text = ""
        End If
    End Sub

    Sub Langs()
        Label1.Text = "Staff ID:"
        Label2.Text = "Staff name:"
        BtnSave.Text = "Save"
    End Sub

    Sub LangLao()
        Label1.Text = "ລະຫັດ ພ/ງ:"
        Label2.Text = "ຊື່ພະນັກງານ:"
        BtnSave.Text = "ບັນທຶກ"
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        If Trim(txtStaffID.Text) = "" Then
            MsgBox("ກະລຸນາໃສ່ ລະຫັດພະນັກງານ ກ່ອນ!")
            txtStaffID.Focus()
            Exit Sub
        End If
        ' Both the lookup and the insert use the trimmed id. An id already in AP_Staffs keeps the
        ' form open with the cursor back in the id box.
        If MDConnection.Query("SELECT Stff_Id FROM AP_Staffs WHERE Stff_Id = ?", Trim(txtStaffID.Text)).RecordCount > 0 Then
            MsgBox("ລະຫັດ : " & Trim(txtStaffID.Text) & " ນີ້ມີຢູ່ໃນຖານຂໍ້ມູນແລ້ວ ກະລຸນາເລືອກລະຫັດໃໝ່!")
            txtStaffID.Focus()
            Exit Sub
        End If
        MDConnection.Query("INSERT INTO AP_Staffs (Stff_Id, Stff_nmL) VALUES (?, ?)", Trim(txtStaffID.Text), Trim(txtStaffNm.Text))
        ' The flag goes back to 0 only after the row is inserted. The form closes only on this
        ' successful path; an empty or duplicate id leaves it open.
        AllUser.Staff_Add_New = 0
        MsgBox("ບັນທຶກສຳເລັດ")
        Me.Close()
    End Sub
End Class
