''' <summary>
''' The sections (AP_Sections): the main window's section list opens it, and sets its language
''' through LangLao and Langs. A row clicked in the grid comes into the boxes to be edited or
''' deleted.
''' </summary>
Public Class FrmSectors
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The captions and grid header are set before LoadData fills the rows. An MDLanguage of 0
    ''' picks the Lao captions, and any other value picks the English ones.
    ''' </summary>
    Private Sub FrmSectors_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If AllUser.MDLanguage = 0 Then
            LangLao()
        Else
            Langs()
        End If
        LoadData()
    End Sub

    Sub Langs()
        Label1.Text = "Section ID:"
        Label2.Text = "Section name:"
        BtnSave.Text = "Save"
        BtnEdit.Text = "Edit"
        BtnDelete.Text = "Delete"
        ' FormatString splits on "|" into the three column headers, numbering, id and name. The
        ' leading "<" left-aligns a column, and the trailing spaces set its width.
        Fg.FormatString = "NO|<Section ID    |<Section name                              "
    End Sub

    Sub LangLao()
        Label1.Text = "ລະຫັດພາກສ່ວນ:"
        Label2.Text = "ຊື່ພາກສ່ວນ:"
        BtnSave.Text = "ບັນທຶກ"
        BtnEdit.Text = "ແກ້ໄຂ"
        BtnDelete.Text = "ລຶບ"
        Fg.FormatString = "ລ/ດ|<ລະຫັດພາກສ່ວນ|<ຊື່ພາກສ່ວນ                                  "
    End Sub

    Private Sub LoadData()
        ' Rows come back sorted by Sec_id. Setting Fg.Rows to 1 keeps only the header row, so each
        ' reload after a save, edit or delete replaces the list instead of adding to it.
        Dim rs As ADODB.Recordset = MDConnection.Query("SELECT Sec_id, Sec_nmL FROM AP_Sections ORDER BY Sec_id")
        Fg.Rows = 1
        Do While Not rs.EOF
            ' Column 0 shows the record's AbsolutePosition, so the first section is numbered 1,
            ' the second 2, and so on. Chr(9) tabs split the string into the three cells.
            Fg.AddItem(CType(rs.AbsolutePosition, String) + Chr(9) + rs.Fields("Sec_id").Value.ToString + Chr(9) + rs.Fields("Sec_nmL").Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    Private Sub Fg_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg.ClickEvent
        ' Row 0 is the header, so a click there leaves the boxes as they are. Columns 1 and 2 are
        ' the Sec_id and Sec_nmL cells written by LoadData.
        If Fg.Row < 1 Then Exit Sub
        txtSecID.Text = Fg.TextMatrix(Fg.Row, 1)
        txtSecNm.Text = Fg.TextMatrix(Fg.Row, 2)
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        If Trim(txtSecID.Text) = "" Then
            MsgBox("ກະລຸນາໃສ່ ລະຫັດພາກສ່ວນ ກ່ອນ!")
            txtSecID.Focus()
            Exit Sub
        End If
        ' The id is trimmed the same way for this lookup and for the insert, so " A1" and "A1"
        ' count as the same id. If the id is already taken, the save stops and the cursor goes
        ' back to the id box.
        If MDConnection.Query("SELECT Sec_id FROM AP_Sections WHERE Sec_id = ?", Trim(txtSecID.Text)).RecordCount > 0 Then
            MsgBox("ລະຫັດ : " & Trim(txtSecID.Text) & " ນີ້ມີຢູ່ໃນຖານຂໍ້ມູນແລ້ວ ກະລຸນາເລືອກລະຫັດໃໝ່!")
            txtSecID.Focus()
            Exit Sub
        End If
        MDConnection.Query("INSERT INTO AP_Sections (Sec_id, Sec_nmL) VALUES (?, ?)", Trim(txtSecID.Text), Trim(txtSecNm.Text))
        MsgBox("ບັນທຶກສຳເລັດ")
        ' The boxes are cleared and the grid reloaded, so the new section shows in its Sec_id
        ' place.
        txtSecID.Text = ""
        txtSecNm.Text = ""
        LoadData()
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        If Trim(txtSecID.Text) = "" Then
            MsgBox("ກະລຸນາເລືອກ ພາກສ່ວນ ກ່ອນ!")
            Exit Sub
        End If
        ' Only the name is written. The id in the box selects the row, so changing the id box
        ' points the update at a different section rather than renaming an id.
        MDConnection.Query("UPDATE AP_Sections SET Sec_nmL = ? WHERE Sec_id = ?", Trim(txtSecNm.Text), Trim(txtSecID.Text))
        MsgBox("ແກ້ໄຂສຳເລັດ")
        LoadData()
    End Sub

    Private Sub BtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        If Trim(txtSecID.Text) = "" Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບ ພາກສ່ວນ : " & Trim(txtSecID.Text) & " ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            MDConnection.Query("DELETE FROM AP_Sections WHERE Sec_id = ?", Trim(txtSecID.Text))
            txtSecID.Text = ""
            txtSecNm.Text = ""
        End If
        ' The grid reloads whether the user answered Yes or No.
        LoadData()
    End Sub
End Class
