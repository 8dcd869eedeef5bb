''' <summary>
''' The units (AP_Unit) of the projects (AP_K), opened from the main window's unit list menu; the
''' payment and receipt forms pick a unit of their project from these. A click on a row puts the
''' unit in the boxes; Save adds a new unit or changes the chosen one's name and project, and
''' Delete removes the chosen row.
''' </summary>
Public Class Frm_UnitS
    Dim rs As ADODB.Recordset

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    Private Sub Frm_UnitS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If AllUser.MDLanguage = 0 Then
            Fg.FormatString = "ລ/ດ|<ລະຫັດໜ່ວຍງານ|<ຊື່ໜ່ວຍງານ                        |<ລະຫັດໂຄງການ|<ຊື່ໂຄງການ                        "
        Else
            Label1.Text = "Unit ID:"
            Label2.Text = "Unit name:"
            Label3.Text = "Project ID:"
            Fg.FormatString = "NO|<Unit ID|<Unit name                        |<Project ID|<Project name                        "
        End If
        LoadData()
    End Sub

    Private Sub LoadData()
        Fg.Rows = 1
        rs = MDConnection.Query("SELECT AP_Unit.Unit_id, AP_Unit.U_name, AP_Unit.K_id, AP_K.K_Nm FROM AP_Unit LEFT JOIN AP_K ON AP_Unit.K_id = AP_K.K_id ORDER BY AP_Unit.Unit_id")
        Do While Not rs.EOF
            Fg.AddItem(CType(rs.AbsolutePosition, String) + Chr(9) + rs.Fields("Unit_id").Value.ToString + Chr(9) + rs.Fields("U_name").Value.ToString + Chr(9) + rs.Fields("K_id").Value.ToString + Chr(9) + rs.Fields("K_Nm").Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    ''' <summary>An enabled id box means a new unit: Save then refuses an id that is taken.</summary>
    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNew.Click
        txtID.Text = ""
        txtName.Text = ""
        txtK_id.Text = ""
        txtID.Enabled = True
        txtID.Focus()
    End Sub

    Private Sub Fg_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg.ClickEvent
        If Fg.Row < 1 Then Exit Sub
        txtID.Text = Fg.TextMatrix(Fg.Row, 1)
        txtName.Text = Fg.TextMatrix(Fg.Row, 2)
        txtK_id.Text = Fg.TextMatrix(Fg.Row, 3)
        txtID.Enabled = False
    End Sub

    ''' <summary>The unit pickers list a project's units only, so a unit is saved with its project.</summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        If Trim(txtID.Text) = "" Or Trim(txtName.Text) = "" Or Trim(txtK_id.Text) = "" Then
            MsgBox("ກະລຸນາໃສ່ ລະຫັດ, ຊື່ໜ່ວຍງານ ແລະ ລະຫັດໂຄງການ ກ່ອນ!")
            txtID.Focus()
            Exit Sub
        End If
        Dim found As Boolean = MDConnection.Query("SELECT Unit_id FROM AP_Unit WHERE Unit_id = ?", Trim(txtID.Text)).RecordCount > 0
        If found And txtID.Enabled Then
            MsgBox("ລະຫັດ : " & Trim(txtID.Text) & " ມີໃນຖານຂໍ້ມູນແລ້ວ ກະລຸນາປ່ຽນ!")
            txtID.Focus()
            Exit Sub
        End If
        If found Then
            MDConnection.Query("UPDATE AP_Unit SET U_name = ?, K_id = ? WHERE Unit_id = ?", Trim(txtName.Text), Trim(txtK_id.Text), Trim(txtID.Text))
        Else
            MDConnection.Query("INSERT INTO AP_Unit (Unit_id, U_name, K_id) VALUES (?, ?, ?)", Trim(txtID.Text), Trim(txtName.Text), Trim(txtK_id.Text))
        End If
        txtID.Enabled = False
        MsgBox("ບັນທຶກສຳເລັດ")
        LoadData()
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        If Fg.Rows = 1 Or Fg.Row < 1 Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການ : " & Fg.TextMatrix(Fg.Row, 1) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            MDConnection.Query("DELETE FROM AP_Unit WHERE Unit_id = ?", Fg.TextMatrix(Fg.Row, 1))
            BtnAddNew_Click(sender, e)
            LoadData()
        End If
    End Sub
End Class
