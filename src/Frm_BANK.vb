''' <summary>
''' The banks (AP_Bank), opened from the main window's bank list menu. A click on a row puts the
''' bank in the boxes for a new name; Save adds a new id or renames the chosen one, and Delete
''' removes the chosen row. Frm_Bank_Account and Frm_Book are this window on their own table.
''' </summary>
Public Class Frm_BANK
    Dim rs As ADODB.Recordset
    ' The table and its id and name columns; the grid headings (Lao, English), the English
    ' captions of the boxes and the message for an empty box.
    Protected Table As String = "AP_Bank", IdCol As String = "Bank_id", NameCol As String = "Bank_nm"
    Protected LaoHead As String = "ລ/ດ|<ລະຫັດທະນາຄານ|<ຊື່ທະນາຄານ                              "
    Protected EngHead As String = "NO|<Bank ID|<Bank name                              "
    Protected EngId As String = "Bank ID:", EngName As String = "Bank name:", Missing As String = "ກະລຸນາໃສ່ ລະຫັດ ແລະ ຊື່ທະນາຄານ ກ່ອນ!"

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    Private Sub Frm_BANK_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If AllUser.MDLanguage = 0 Then
            Fg.FormatString = LaoHead
        Else
            Label1.Text = EngId
            Label2.Text = EngName
            Fg.FormatString = EngHead
        End If
        LoadData()
    End Sub

    Private Sub LoadData()
        Fg.Rows = 1
        rs = MDConnection.Query("SELECT " & IdCol & ", " & NameCol & " FROM " & Table & " ORDER BY " & IdCol)
        Do While Not rs.EOF
            Fg.AddItem(CType(rs.AbsolutePosition, String) + Chr(9) + rs.Fields(0).Value.ToString + Chr(9) + rs.Fields(1).Value.ToString)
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
            MsgBox(Missing)
            txtID.Focus()
            Exit Sub
        End If
        Dim found As Boolean = MDConnection.Query("SELECT " & IdCol & " FROM " & Table & " WHERE " & IdCol & " = ?", Trim(txtID.Text)).RecordCount > 0
        If found And txtID.Enabled Then
            MsgBox("ລະຫັດ : " & Trim(txtID.Text) & " ມີໃນຖານຂໍ້ມູນແລ້ວ ກະລຸນາປ່ຽນ!")
            txtID.Focus()
            Exit Sub
        End If
        If found Then
            MDConnection.Query("UPDATE " & Table & " SET " & NameCol & " = ? WHERE " & IdCol & " = ?", Trim(txtName.Text), Trim(txtID.Text))
        Else
            MDConnection.Query("INSERT INTO " & Table & " (" & IdCol & ", " & NameCol & ") VALUES (?, ?)", Trim(txtID.Text), Trim(txtName.Text))
        End If
        txtID.Enabled = False
        MsgBox("ບັນທຶກສຳເລັດ")
        LoadData()
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        If Fg.Rows = 1 Or Fg.Row < 1 Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການ : " & Fg.TextMatrix(Fg.Row, 1) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            MDConnection.Query("DELETE FROM " & Table & " WHERE " & IdCol & " = ?", Fg.TextMatrix(Fg.Row, 1))
            BtnAddNew_Click(sender, e)
            LoadData()
        End If
    End Sub
End Class
