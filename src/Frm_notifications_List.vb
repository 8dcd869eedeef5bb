''' <summary>
''' The list of notices (Notifications) whose start date falls between two dates, opened from the
''' main window's notice menu. New opens Frm_notifications_Show blank; Edit (or a double click)
''' opens it on the chosen notice through AllUser.SaleID; Delete removes the notice and its
''' branches (Notifications_Item).
''' </summary>
Public Class Frm_notifications_List
    Dim rs As ADODB.Recordset

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    ''' <summary>The dates cover the year of the working date (today when none is set).</summary>
    Private Sub Frm_notifications_List_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim d As Date = If(MWorkSetting = "", Date.Today, CDate(MWorkSetting))
        txtFdate.Value = DateSerial(Year(d), 1, 1)
        txtTdate.Value = DateSerial(Year(d), 12, 31)
        If AllUser.MDLanguage = 0 Then
            Fg1.FormatString = "ລ/ດ|<ເລກທີ            |<ເລກອ້າງອີງ|<ແຕ່ວັນທີ      |<ຫາວັນທີ      |<ເນື້ອໃນ                                                  "
        Else
            Label1.Text = "From:"
            Label2.Text = "To:"
            Fg1.FormatString = "NO|<Number          |<Refer no|<From          |<To            |<Text                                                  "
        End If
        LoadData()
    End Sub

    Private Sub LoadData()
        Fg1.Rows = 1
        rs = MDConnection.Query("SELECT certify, Referno, from_date, to_date, descrip FROM Notifications WHERE from_date BETWEEN ? AND ? ORDER BY certify", Format(txtFdate.Value, "yyyy-MM-dd"), Format(txtTdate.Value, "yyyy-MM-dd"))
        Do While Not rs.EOF
            Fg1.AddItem(rs.AbsolutePosition & vbTab & rs.Fields("certify").Value.ToString & vbTab & rs.Fields("Referno").Value.ToString & vbTab & Format(CDate(rs.Fields("from_date").Value), "dd/MM/yyyy") & vbTab & Format(CDate(rs.Fields("to_date").Value), "dd/MM/yyyy") & vbTab & rs.Fields("descrip").Value.ToString)
            rs.MoveNext()
        Loop
    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        LoadData()
    End Sub

    ''' <summary>Frm_notifications_Show reads EditActive, SaleID and MD_FROM (opened from here, it is editable) when it loads, so an open one is closed first.</summary>
    Private Sub OpenNotice(ByVal edit As Boolean)
        If Frm_notifications_Show.Visible Then Frm_notifications_Show.Close()
        AllUser.EditActive = edit
        AllUser.MD_FROM = Me.Name
        Frm_notifications_Show.MdiParent = FrmAP_Main
        Frm_notifications_Show.WindowState = FormWindowState.Maximized
        Frm_notifications_Show.Show()
    End Sub

    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNew.Click
        OpenNotice(False)
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        If Fg1.Rows = 1 Or Fg1.Row < 1 Then Exit Sub
        AllUser.SaleID = Fg1.TextMatrix(Fg1.Row, 1)
        OpenNotice(True)
    End Sub

    Private Sub Fg1_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fg1.DblClick
        BtnEdit_Click(sender, e)
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        If Fg1.Rows = 1 Or Fg1.Row < 1 Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການ : " & Fg1.TextMatrix(Fg1.Row, 1) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            MDConnection.Query("DELETE FROM Notifications_Item WHERE certify = ?", Fg1.TextMatrix(Fg1.Row, 1))
            MDConnection.Query("DELETE FROM Notifications WHERE certify = ?", Fg1.TextMatrix(Fg1.Row, 1))
            LoadData()
        End If
    End Sub
End Class
