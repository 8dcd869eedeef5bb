''' <summary>
''' The suppliers (AP_Suppliers) that vouchers name and the reports list: the main window's
''' supplier lists open it, and set its language through LangLao and Langs. A supplier is kept
''' under the company (AllUser.Company) that the stock-in list reads them by. A row clicked in
''' the grid comes into the boxes to be edited or deleted.
''' </summary>
Public Class FrmSuppliers
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A language flag of 0 picks the Lao captions, and any other value picks English. Both
    ''' routines set the grid's header through FormatString before LoadData adds rows under it.
    ''' </summary>
    Private Sub FrmSuppliers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If AllUser.MDLanguage = 0 Then
            LangLao()
        Else
            Langs()
        End If
        LoadData()
    End Sub

    Sub Langs()
        Label1.Text = "Supplier ID:"
        Label2.Text = "Supplier name:"
        BtnSave.Text = "Save"
        BtnEdit.Text = "Edit"
        BtnDelete.Text = "Delete"
        Fg.FormatString = "NO|<Supplier ID   |<Supplier name                             "
    End Sub

    Sub LangLao()
        Label1.Text = "ລະຫັດຜູ້ສະໜອງ:"
        Label2.Text = "ຊື່ຜູ້ສະໜອງ:"
        BtnSave.Text = "ບັນທຶກ"
        BtnEdit.Text = "ແກ້ໄຂ"
        BtnDelete.Text = "ລຶບ"
        Fg.FormatString = "ລ/ດ|<ລະຫັດຜູ້ສະໜອງ|<ຊື່ຜູ້ສະໜອງ                                 "
    End Sub

    Private Sub LoadData()
        Dim rs As ADODB.Recordset = MDConnection.Query("SELECT Supp_ID, Supp_nmL FROM AP_Suppliers ORDER BY Supp_ID")
        ' Setting Rows to 1 keeps only the header row, so each reload rebuilds the list rather
        ' than appending to it.
        Fg.Rows = 1
        Do While Not rs.EOF
            ' AddItem splits the text on Chr(9) into columns. Column 0 takes the recordset's
            ' 1-based AbsolutePosition, so the first supplier shows as 1.
            Fg.AddItem(CType(rs.AbsolutePosition, String) + Chr(9) + rs.Fields("Supp_ID").Value.ToString + Chr(9) + rs.Fields("Supp_nmL").Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    Private Sub Fg_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg.ClickEvent
        ' Row 0 is the header, so a click there leaves the boxes as they are.
        If Fg.Row < 1 Then Exit Sub
        txtSuppID.Text = Fg.TextMatrix(Fg.Row, 1)
        txtSuppNm.Text = Fg.TextMatrix(Fg.Row, 2)
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        If Trim(txtSuppID.Text) = "" Then
            MsgBox("ກະລຸນາໃສ່ ລະຫັດຜູ້ສະໜອງ ກ່ອນ!")
            txtSuppID.Focus()
            Exit Sub
        End If
        ' The ID is checked against every supplier row, whatever its company, so Save only adds
        ' new IDs. Renaming an existing supplier goes through BtnEdit.
        If MDConnection.Query("SELECT Supp_ID FROM AP_Suppliers WHERE Supp_ID = ?", Trim(txtSuppID.Text)).RecordCount > 0 Then
            MsgBox("ລະຫັດ : " & Trim(txtSuppID.Text) & " ນີ້ມີຢູ່ໃນຖານຂໍ້ມູນແລ້ວ ກະລຸນາເລືອກລະຫັດໃໝ່!")
            txtSuppID.Focus()
            Exit Sub
        End If
        ' The new row takes the signed-in user's company. The ID and the name are both trimmed, so
        ' leading spaces never reach the table.
        MDConnection.Query("INSERT INTO AP_Suppliers (Supp_ID, Supp_nmL, Company) VALUES (?, ?, ?)", Trim(txtSuppID.Text), Trim(txtSuppNm.Text), AllUser.Company)
        MsgBox("ບັນທຶກສຳເລັດ")
        txtSuppID.Text = ""
        txtSuppNm.Text = ""
        LoadData()
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        If Trim(txtSuppID.Text) = "" Then
            MsgBox("ກະລຸນາເລືອກ ຜູ້ສະໜອງ ກ່ອນ!")
            Exit Sub
        End If
        ' Only the name changes. The row is found by the trimmed ID, so an ID that matches no
        ' supplier changes nothing and still shows the success message.
        MDConnection.Query("UPDATE AP_Suppliers SET Supp_nmL = ? WHERE Supp_ID = ?", Trim(txtSuppNm.Text), Trim(txtSuppID.Text))
        MsgBox("ແກ້ໄຂສຳເລັດ")
        LoadData()
    End Sub

    Private Sub BtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        If Trim(txtSuppID.Text) = "" Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບ ຜູ້ສະໜອງ : " & Trim(txtSuppID.Text) & " ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            MDConnection.Query("DELETE FROM AP_Suppliers WHERE Supp_ID = ?", Trim(txtSuppID.Text))
            txtSuppID.Text = ""
            txtSuppNm.Text = ""
        End If
        ' Runs whether or not the user confirmed, so the list is refreshed either way.
        LoadData()
    End Sub
End Class
