''' <summary>
''' The chart of accounts (ACC_CODE), opened from the main window's account list menu and button.
''' Search lists the accounts whose code or name holds the text typed (all when empty). New opens
''' Frm_NewAcc blank; Edit (or a double click) hands the chosen account to Frm_NewAcc through the
''' AllUser fields it reads; Delete removes the account from ACC_CODE and ACC_CODE2; the change-id
''' button hands the chosen code to Frm_ChangeAcc.
''' </summary>
Public Class FrmAcc_Code
    Dim rs As ADODB.Recordset

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    Private Sub FrmAcc_Code_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If AllUser.MDLanguage = 0 Then
            Fg1.FormatString = "ລ/ດ|<ລະຫັດບັນຊີ        |<ຊື່ບັນຊີ                              |<ຊື່ບັນຊີ (ອັງກິດ)                        |<ປະເພດ          |<ລະດັບ1|<ລະດັບ2|<ລະດັບ3|<ລະດັບ4|<ສຳນັກງານ"
        Else
            Label1.Text = "Code or name:"
            Fg1.FormatString = "NO|<Account code    |<Account name                        |<English name                        |<Type              |<Level1|<Level2|<Level3|<Level4|<Office"
        End If
        LoadData()
    End Sub

    Private Sub LoadData()
        Fg1.Rows = 1
        Dim s As String = "%" & Trim(txtSearch.Text) & "%"
        rs = MDConnection.Query("SELECT * FROM ACC_CODE WHERE AC_CODE LIKE ? OR Name_L LIKE ? OR Name_E LIKE ? ORDER BY AC_CODE", s, s, s)
        Do While Not rs.EOF
            Fg1.AddItem(rs.AbsolutePosition & vbTab & rs.Fields("AC_CODE").Value.ToString & vbTab & rs.Fields("Name_L").Value.ToString & vbTab & rs.Fields("Name_E").Value.ToString & vbTab & rs.Fields("Acc_Type").Value.ToString & vbTab & rs.Fields("H1").Value.ToString & vbTab & rs.Fields("H2").Value.ToString & vbTab & rs.Fields("H3").Value.ToString & vbTab & rs.Fields("H4").Value.ToString & vbTab & rs.Fields("office_id").Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        LoadData()
    End Sub

    ''' <summary>Frm_NewAcc reads EditActive and the account fields when it loads, so an open one is closed first.</summary>
    Private Sub OpenAccount(ByVal edit As Boolean)
        If Frm_NewAcc.Visible Then Frm_NewAcc.Close()
        AllUser.EditActive = edit
        Frm_NewAcc.MdiParent = FrmAP_Main
        Frm_NewAcc.Show()
    End Sub

    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNew.Click
        OpenAccount(False)
    End Sub

    ''' <summary>Fills the fields Frm_NewAcc shows in edit mode from the chosen account's row.</summary>
    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        If Fg1.Rows = 1 Or Fg1.Row < 1 Then Exit Sub
        rs = MDConnection.Query("SELECT * FROM ACC_CODE WHERE AC_CODE = ?", Fg1.TextMatrix(Fg1.Row, 1))
        If rs.RecordCount = 0 Then Exit Sub
        AllUser.Acc_Code = rs.Fields("AC_CODE").Value.ToString
        AllUser.Acc_Code2 = rs.Fields("AC_CODE2").Value.ToString
        AllUser.Acc_NmL = rs.Fields("Name_L").Value.ToString
        AllUser.Acc_NmE = rs.Fields("Name_E").Value.ToString
        AllUser.SCT = rs.Fields("section").Value.ToString
        AllUser.SCT_ID = rs.Fields("section_ID").Value.ToString
        AllUser.LOT = rs.Fields("loop").Value.ToString
        AllUser.LOT_ID = rs.Fields("loop_ID").Value.ToString
        AllUser.MDOther = rs.Fields("other").Value.ToString
        AllUser.MD_OffID = rs.Fields("Company").Value.ToString
        AllUser.MD_Remark = rs.Fields("Remark").Value.ToString
        OpenAccount(True)
    End Sub

    Private Sub Fg1_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg1.DblClick
        BtnEdit_Click(sender, e)
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        If Fg1.Rows = 1 Or Fg1.Row < 1 Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການ : " & Fg1.TextMatrix(Fg1.Row, 1) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            MDConnection.Query("DELETE FROM ACC_CODE WHERE AC_CODE = ?", Fg1.TextMatrix(Fg1.Row, 1))
            MDConnection.Query("DELETE FROM ACC_CODE2 WHERE AC_CODE = ?", Fg1.TextMatrix(Fg1.Row, 1))
            LoadData()
        End If
    End Sub

    ''' <summary>
    ''' Frm_ChangeAcc loads the account named by Acc_Code when EditActive is set; it is let go once
    ''' closed, so the next change loads the account chosen then.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Fg1.Rows = 1 Or Fg1.Row < 1 Then Exit Sub
        AllUser.EditActive = True
        AllUser.Acc_Code = Fg1.TextMatrix(Fg1.Row, 1)
        Frm_ChangeAcc.ShowDialog()
        Frm_ChangeAcc.Dispose()
        AllUser.EditActive = False
        LoadData()
    End Sub
End Class
