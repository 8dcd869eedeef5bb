' Lists opening-balance records in a paged grid and lets the user narrow, delete, print and open
' them for entry. Filter handlers each write a SQL fragment into shared variables (Sql, sql2,
' shr_cuntry, shr_Department, shr_section, S_code) and most then set P to 1, call PageCnt with
' StrSQL and ConString, and show "1/" plus Last_page in lblpage_total. Some handlers only store a
' fragment, which takes effect on the next reload or report. Deleting archives the selected
' account's Opening rows into Opening_ED, removes them and writes an AP_History entry. The print
' button builds its own query from several of the same fragments and shows a Crystal report in
' FrmPreview.
Partial Public Class Frm_Opening_List
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Secondary grid; BtnDel_Click resets it to the header row plus one blank row.
    ''' </summary>
    Friend WithEvents Fg2 As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents cmb_Houang As System.Windows.Forms.ComboBox
    Friend WithEvents txtHouang_id As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb_Depart_sub As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_donner As System.Windows.Forms.ComboBox
    Friend WithEvents chk_department As System.Windows.Forms.CheckBox
    Friend WithEvents txt_Depart_sub_id As System.Windows.Forms.TextBox
    Friend WithEvents txtdonner_ID As System.Windows.Forms.TextBox

    ''' <summary>
    ''' ORDER BY clause chosen in ComboBox3_SelectedIndexChanged; it is held here for whatever query
    ''' reads it.
    ''' </summary>
    Dim or_der As String

    ''' <summary>
    ''' Each month handler (6 through 12) sets the header caption, restricts Sql to that month of
    ''' the current calendar year and reloads from page 1. The handler does not test Checked, so it
    ''' also runs when its button is unchecked. For month 6 the fragment is "AND MONTH
    ''' (AP_Gen_Account.date_work)='06' AND YEAR(...)='" plus Year(Date.Today) plus "'".
    ''' </summary>
    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 6"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='06' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        ' Last_page is read after this call, so the label reflects the page count for the new
        ' filter.
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        ' Re-enables the form after the reload.
        Me.Enabled = True
    End Sub

    Private Sub RadioButton7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 7"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='07' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton8.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 8"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='08' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton9.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 9"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='09' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton10.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 10"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='10' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton11.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 11"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='11' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub RadioButton12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton12.CheckedChanged
        txt_Hder.Text = "ປະຈໍາເດືອນ 12"
        Sql = "AND MONTH (AP_Gen_Account.date_work)='12' AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' The caption year comes from TextBox1, which DateTimePicker1_ValueChanged fills. The SQL
    ''' filter uses Year(Date.Today) and keeps every month of that year.
    ''' </summary>
    Private Sub RadioButton13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton13.CheckedChanged
        txt_Hder.Text = "ປະຈໍາປີ " & TextBox1.Text & ""
        Sql = " AND YEAR(AP_Gen_Account.date_work)='" & Year(Date.Today) & "'"
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub txtFdate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ' Stores only the four-digit year of the picked date, for use in the yearly caption.
        TextBox1.Text = Format(DateTimePicker1.Value, "yyyy")
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' After a Yes confirmation, deletes every AP_Gen_Account row whose Bill_ID equals the trimmed
    ''' text in column 1 of the current Fg1 row. Single quotes are doubled so the value stays inside
    ''' the SQL literal.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການໃບຮຽກເກັບເງິນ : " & Trim(Fg1.TextMatrix(Fg1.Row, 1)) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim SQL As String = "Delete From AP_Gen_Account Where  Bill_ID='" & Replace(Trim(Fg1.TextMatrix(Fg1.Row, 1)), "'", "''") & "'"
            Conn.Execute(SQL)
        End If
    End Sub

    Private Sub Button12_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' EditActive False with Edit_Pro 0 marks a new entry for frmOpening, which opens maximised as
    ''' an MDI child of FrmAP_Main.
    ''' </summary>
    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNew.Click
        EditActive = False
        Edit_Pro = 0
        frmOpening.MdiParent = FrmAP_Main
        frmOpening.Show()
        frmOpening.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        ' Stops when the current row has no id in column 1 or the grid holds only its header row
        ' (Rows = 1).
        If Fg1.TextMatrix(Fg1.Row, 1) = "" Or Fg1.Rows = 1 Then Exit Sub
        EditActive = True
        ' Edit_Pro 1 together with EditActive True tells frmOpening to open in edit mode.
        Edit_Pro = 1
        frmOpening.MdiParent = FrmAP_Main
        frmOpening.Show()
        frmOpening.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        ' Uses the same guard as BtnEdit, so a delete needs a real data row.
        If Fg1.TextMatrix(Fg1.Row, 1) = "" Or Fg1.Rows = 1 Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບລາຍການ : " & Trim(Fg1.TextMatrix(Fg1.Row, 1)) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            Dim SQL As String

            ' Copies the rows into Opening_ED before deleting them, adding Getdate(), MUserName
            ' and COMPUTER_NM as the deletion stamp. If the delete ran first, nothing would be
            ' left to copy. Rows are matched on the year of open_year, AccCD and open_com_id
            ' rather than on grid cells, so every Opening row for that account, company and year
            ' is archived.
            SQL = " insert into Opening_ED (Bill_Auto, date_work, Off_Id, com_ID, cat_id, Don_ID, acc_code, acc_name, Curr_i, Rate_i, amount_dr, amount_cr, amt_dr, amt_cr, amt_USD_dr, " & _
                    "    amt_USD_cr, last_update, last_user, pc_nm, last_update_Del, last_user_Del, pc_nm_Del, lck) " & _
                    "       SELECT  Bill_Auto, date_work, Off_Id, com_ID, cat_id, Don_ID, acc_code, acc_name, Curr_i, Rate_i, amount_dr, amount_cr, amt_dr, amt_cr, amt_USD_dr, " & _
                    "    amt_USD_cr, last_update, last_user, pc_nm, Getdate() ,N'" & Replace(MUserName, "'", "''") & "' , '" & Replace(COMPUTER_NM, "'", "''") & "' , lck " & _
                    " FROM         Opening       where year(Opening.date_work) = N'" & Year(open_year) & "' and  Opening.acc_code= '" & Replace(AccCD, "'", "''") & "' and  Opening.com_ID='" & Replace(open_com_id, "'", "''") & "' "
            Conn.Execute(SQL)


            ' Uses the same WHERE clause as the archive insert, so exactly the copied rows are
            ' removed.
            Conn.Execute("Delete From Opening Where      year(Opening.date_work) = N'" & Year(open_year) & "' and  Opening.acc_code= '" & Replace(AccCD, "'", "''") & "' and  Opening.com_ID='" & Replace(open_com_id, "'", "''") & "' ")


            ' The certify value joins grid columns 2, 3 and 12 with hyphens, and the action text
            ' includes columns 3 and 7. The amount is column 5 plus column 6 (for example 150 and
            ' 0 give 150). CDbl raises an exception if either cell is empty or non-numeric. The
            ' user id, dp and department come from the FrmLogin controls.
            SQL = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to,amt , LastUser, pcName)  VALUES(N'" & Replace(Trim(Fg1.TextMatrix(Fg1.Row, 2)), "'", "''") & "-" & Replace(Trim(Fg1.TextMatrix(Fg1.Row, 3)), "'", "''") & "-" & Replace(Trim(Fg1.TextMatrix(Fg1.Row, 12)), "'", "''") & _
                    "' , Getdate(),  N'ລຶບລາຍການຍອດຍົກ (" & Replace(Fg1.TextMatrix(Fg1.Row, 3), "'", "''") & "), " & Replace(Fg1.TextMatrix(Fg1.Row, 7), "'", "''") & "' , N'" & Replace(FrmLogin.txtUserID.Text, "'", "''") & "', N'" & Replace(FrmLogin.txtdp.Text, "'", "''") & "', N'" & Replace(FrmLogin.Cmb_Depart.Text, "'", "''") & "', " & _
                    CDbl(Fg1.TextMatrix(Fg1.Row, 5)) + CDbl(Fg1.TextMatrix(Fg1.Row, 6)) & ", N'" & Replace(MUserName, "'", "''") & "', '" & Replace(COMPUTER_NM, "'", "''") & "')"
            Conn.Execute(SQL)

            P = 1
            PageCnt(StrSQL, ConString, P, 500)
            lblpage_total.Text = "1/" & Last_page
            Me.Enabled = True
        End If
        ' Runs whether or not the user confirmed. It moves to the first data row, leaves Fg2 with
        ' a header and one empty row, and reloads the current page P.
        Fg1.Row = 1
        Fg2.Rows = 1
        Fg2.Rows += 1
        PageCnt(StrSQL, ConString, P, 500)
    End Sub


    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' Replaces any month, year or range filter in Sql with the calendar year of DT_year1 on
        ' Opening.date_work.
        Sql = "  and year(Opening.date_work) ='" & Year(DT_year1.Value) & "'    "
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

    End Sub

    Private Sub Button11_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' Matches any account code that contains the typed text (for example "11" matches "1101"
        ' and "2110"). An empty box clears sql2, so no account filter applies.
        sql2 = " AND Opening.acc_code LIKE N'%" & Replace(txtIn_no.Text, "'", "''") & "%'   "
        If txtIn_no.Text = "" Then sql2 = ""
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        ' Fills Cmb_donner from Depart, excluding Depart_id 00, and selects the first entry.
        ' Setting SelectedIndex raises Cmb_donner_SelectedIndexChanged before the filter is built.
        ' The filter uses whatever txtdonner_ID holds at that moment.
        If CheckBox3.Checked = True Then
            Cmb_donner.Enabled = True
            Cmb_donner.Items.Clear()
            Call load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_donner)
            If Cmb_donner.Items.Count > 0 Then
                Cmb_donner.SelectedIndex = 0
                shr_cuntry = " AND Depart.Depart_id = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
            End If
        Else
            ' Unchecking empties the list and drops the shr_cuntry filter. Both branches then
            ' reload from page 1.
            Cmb_donner.Items.Clear()
            Cmb_donner.Text = ""
            shr_cuntry = ""
        End If
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True

    End Sub


    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim Rs As New ADODB.Recordset
    End Sub

    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Acts only while CheckBox3 is checked, because the sub-department list is keyed on the
        ' Depart id in txtdonner_ID.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdonner_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                ' If the department has no sub-departments, the combo and txt_Depart_sub_id are
                ' cleared. The filter below then compares against an empty id.
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                End If

                ' This handler does not reload the grid. shr_Department applies on the next
                ' PageCnt call or in the Button12 report query.
                shr_Department = " AND Depart_sub.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            Else
                Cmb_Depart_sub.Items.Clear()
                Cmb_Depart_sub.Text = ""
                shr_Department = ""
            End If
        End If
    End Sub

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged

    End Sub


    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then

            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            ' Lists every AP_K name and preselects the first. The filter is built from
            ' txtHouang_id afterwards, whether or not the list is empty.
            Call load_Cmb("select K_Nm from AP_K   ", "K_Nm", cmb_Houang)

            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0
            End If
            ' shr_section is also written by Cmb_Component_SelectedIndexChanged, so whichever
            ' handler ran last decides the section filter.
            shr_section = " AND AP_K.K_id = N'" & Replace(txtHouang_id.Text, "'", "''") & "' "
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
            shr_section = ""
        End If
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged

    End Sub

    Private Sub Fg2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fg2.SelChange

    End Sub

    Private Sub Label15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label15.Click

    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        ' Only stores the year filter; the grid is not reloaded until a button or checkbox handler
        ' calls PageCnt.
        Sql = "   and year(Opening.date_work) ='" & Year(DT_year1.Value) & "'    "
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim x As Integer
        ' Builds a fiscal year ending on 30 September of the picked year. For a picked year Y, the
        ' range runs from "1/10/" of Y-1 (read day/month, matching the "30/09/" end) to 30/09/Y.
        x = DT_year2.Value.Year
        dpFromDate.Value = Format(CDate("1/10/" & x - 1), "dd/MM/yyyy")
        dpToDate.Value = "30/09/" & x
        ' Changing DT_year1 raises DT_year1_ValueChanged, which sets Sql to a year filter. The
        ' next line runs afterwards and replaces it with the BETWEEN range, so the range is what
        ' remains.
        DT_year1.Value = Format(CDate("1/10/" & x - 1), "dd/MM/yyyy")
        Sql = " AND Opening.date_work  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'   "
    End Sub

    Private Sub txtCr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCr.TextChanged

    End Sub

    Private Sub txtdonner_ID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtdonner_ID.TextChanged

    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        ' Index 0 orders by account code alone. Any other index orders by category, then account
        ' code.
        If ComboBox3.SelectedIndex = 0 Then
            or_der = " ORDER BY  dbo.Opening.acc_code"

        Else
            or_der = " ORDER BY dbo.AP_List_of_Category.cat_id, dbo.Opening.acc_code"
        End If
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Dim Str As String
        Dim Rs As ADODB.Recordset
        ' Component "00" means no component filter. Otherwise both bounds are the typed id, so the
        ' condition keeps com_ID values that start with it. For example, "0102" yields
        ' left(Opening.com_ID,'4') between '0102' and '0102'.
        If txt_Component_id.Text = "00" Then S_code = ""
        If txt_Component_id.Text <> "00" Then S_code = "  and  left(Opening.com_ID,'" & Len(txt_Component_id.Text) & "')>='" & Replace(txt_Component_id.Text, "'", "''") & "' and  left(Opening.com_ID,'" & Len(txt_Component_id.Text) & "')<='" & Replace(txt_Component_id.Text, "'", "''") & "'    "
        Rs = RSC


        ' The report query applies Sql, sql2, shr_Department and S_code, plus a fixed order by
        ' account code and then company. It does not use shr_cuntry, shr_section or or_der.
        Str = " SELECT     Opening.*, ACC_CODE.Name_L, ACC_CODE.Name_E," & _
                       "          AP_Office.off_id, AP_Office.off_nm, AP_Office.off_nmE" & _
                                            "      FROM         Opening INNER JOIN" & _
                                            "       ACC_CODE ON Opening.acc_code = ACC_CODE.AC_CODE INNER JOIN" & _
                                            "      AP_Office ON Opening.com_ID = AP_Office.off_id" & _
                                            "   where 1=1 " & Sql & " " & sql2 & "  " & shr_Department & "  " & S_code & "  ORDER BY  dbo.Opening.acc_code ,   dbo.Opening.com_id"

        Call LoadRs(Str, RSC)
        ' An empty result shows a message and stops before any report object is created.
        If Rs.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If

        Dim f As New FrmPreview
        ' Ids shorter than six characters use CrystalReport_Opening_USD_list; longer ones use the
        ' _ALL variant. Both branches fill Text5 with the component text and Text14 with DT_year1
        ' as MM/yyyy.
        If Len(txt_Component_id.Text) < 6 Then
            Dim R As New CrystalReport_Opening_USD_list
            Dim txta As CrystalDecisions.CrystalReports.Engine.TextObject
            txta = R.ReportDefinition.ReportObjects.Item("Text5")
            txta.Text = Cmb_Component.Text

            txta = R.ReportDefinition.ReportObjects.Item("Text14")
            txta.Text = "ລາຍງານປະຈໍາເດືອນ: " & Format(DT_year1.Value, "MM/yyyy")
            R.SetDataSource(RSC)
            R.Refresh()
            f.ReportViewer.ReportSource = R
            f.ReportViewer.Zoom(100)
            f.ReportViewer.DisplayGroupTree = False
            f.WindowState = FormWindowState.Maximized
            f.Show()
        Else
            Dim R As New CrystalReport_Opening_USD_list_ALL
            Dim txta As CrystalDecisions.CrystalReports.Engine.TextObject
            txta = R.ReportDefinition.ReportObjects.Item("Text5")
            txta.Text = Cmb_Component.Text

            txta = R.ReportDefinition.ReportObjects.Item("Text14")
            txta.Text = "ລາຍງານປະຈໍາເດືອນ: " & Format(DT_year1.Value, "MM/yyyy")
            R.SetDataSource(RSC)
            R.Refresh()
            f.ReportViewer.ReportSource = R
            f.ReportViewer.Zoom(100)
            f.ReportViewer.DisplayGroupTree = False
            f.WindowState = FormWindowState.Maximized
            f.Show()
        End If
        Rs = Nothing
    End Sub

    Private Sub Cmb_Component_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Component.SelectedIndexChanged
        Dim Str, strQuery, a As String
        Dim Rs As New ADODB.Recordset
        ' The combo text is the office id padded to 11 characters, then a space, then the name
        ' (see the KeyPress handler). The first 12 characters, trimmed, give the id, and the text
        ' from position 12 on, trimmed, gives the name. For "0102" plus 7 spaces plus " Finance",
        ' the id is "0102" and the name is "Finance".
        a = Trim(Cmb_Component.Text)
        Str = Microsoft.VisualBasic.Left(a, 12)
        Str = Trim(Str)
        strQuery = "Select off_id From AP_Office Where off_nm=N'" & Replace(Trim(Mid(Trim(a), 12, Len(a) - 11)), "'", "''") & "' and   off_id = '" & Replace(Trim(Str), "'", "''") & "'   "
        Call LoadRs(strQuery, Rs)
        ' Both id and name must match an AP_Office row. Otherwise txt_Component_id is cleared, and
        ' the else branch below then builds a filter on an empty id.
        If Rs.RecordCount > 0 Then
            txt_Component_id.Text = Trim(Rs.Fields("off_id").Value)
        Else
            txt_Component_id.Text = ""
        End If

        If txt_Component_id.Text = "00" Then
            shr_section = ""
        Else
            shr_section = " AND Opening.com_ID = N'" & Replace(txt_Component_id.Text, "'", "''") & "' "
        End If
        P = 1
        PageCnt(StrSQL, ConString, P, 500)
        lblpage_total.Text = "1/" & Last_page
        Me.Enabled = True
    End Sub

    Private Sub txt_Component_id_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Component_id.KeyPress
        Dim Str As String
        Dim Rs As ADODB.Recordset
        ' Pressing Enter looks up the typed id and rewrites the combo text in the padded "id +
        ' name" layout. Ids longer than 11 characters make Space receive a negative count, which
        ' raises an exception. An unknown id leaves the focus in the box.
        If e.KeyChar = Chr(13) Then
            Rs = New ADODB.Recordset
            Str = "SELECT *  FROM AP_Office WHERE off_id='" & Replace(Trim(txt_Component_id.Text), "'", "''") & "'   "
            Call LoadRs(Str, Rs)
            If Rs.RecordCount > 0 Then
                Cmb_Component.Text = Trim(Rs.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(Rs.Fields("off_id").Value.ToString))) & " " & Trim(Rs.Fields("off_nm").Value.ToString)
            Else
                txt_Component_id.Focus()
            End If
        End If
    End Sub

    Private Sub txt_Component_id_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Component_id.TextChanged

    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' A company must be chosen (Com_pany not empty) before the change dialog opens modally.
        If Com_pany = "" Then
            MsgBox("ກະລຸນາເລືອກໜ່ວຍງານກ່ອນ", vbOKOnly)
            Exit Sub
        Else
            Frm_Chang_Com_Open.ShowDialog()
        End If
    End Sub

End Class
