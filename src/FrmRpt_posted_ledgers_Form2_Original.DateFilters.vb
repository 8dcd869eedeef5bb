' Event handlers for a ledger report's filter panel. They turn period choices (half-year, calendar
' year, fiscal year, quarter, month range, day range) into dpFromDate/dpToDate and a caption in
' txtNo_id. They turn stock, department, sub-department, category and donor choices into SQL
' condition fragments kept in shared variables (Sql, Sql2, shr_cuntry, shr_cuntry2,
' shr_Department, Shr_Cat). Each fragment starts with AND so it can follow an existing WHERE
' clause. Lookups chain through events: a combo shows names, and its SelectedIndexChanged handler
' queries the matching row for the id, writes it to a text box and builds the fragment from it,
' doubling quotes inside N'...'.
Imports ADODB

Partial Public Class FrmRpt_posted_ledgers_Form2_Original
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 0 gives January to June; any other index gives July to December of the picked year.
    ''' The end date is the start plus 6 months minus one day, e.g. 01/07/2024 becomes 01/01/2025,
    ''' then 31/12/2024. Date strings are written day/month/year, so CDate depends on a culture that
    ''' reads dd/MM.
    ''' </summary>
    Private Sub DT6month_ValueChanged(sender As Object, e As EventArgs) Handles DT6month.ValueChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        ' Written after dpToDate changes, because dpToDate_ValueChanged also writes txtNo_id; the
        ' caption set last is the one that stays.
        txtNo_id.Text = "6 ເດືອນ" + Cmb6month.Text + "  ສົກປິ " + Format(DT6month.Value, "yyyy")

    End Sub
    Private Sub Button2_Click_2(sender As Object, e As EventArgs)
        ' SQLQUERY is emptied before Inst and ADD_Header run, and those two run in that order
        ' before the report load.
        SQLQUERY = ""
        Inst()

        ADD_Header()
        Load_data_To_Report_ENG()

    End Sub
    Private Sub Load_data_To_Report_ENG()



    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub


    ''' <summary>
    ''' Each change of the end date rewrites the caption. When OptDuring is checked,
    ''' DT_date1/DT_date2 are set to a window that starts on 1 October, chosen by the month of
    ''' dpFromDate.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(sender As Object, e As EventArgs) Handles dpToDate.ValueChanged
        Dim nDay, nDat As Integer
        Dim D, d1, D2 As Date
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Select Case OptDuring.Checked
            Case True
                D2 = Today
                nDay = D2.Year
                nDay = Format(dpFromDate.Value, "yyyy")
                nDat = Format(dpFromDate.Value, "MM")
                ' MdStartDate becomes the first day of dpFromDate's month, e.g. 15/03/2024 gives
                ' 01-03-2024.
                MdStartDate = Format(CDate("01/" & nDat & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
                MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
                ' nDat is an Integer, so the string "10" is converted to a number and months
                ' compare numerically.
                If nDat < "10" Then
                    ' Months 1 to 9 belong to the period that began 1 October of the previous
                    ' year, e.g. March 2024 gives 01/10/2023, and the window ends on dpToDate.
                    DT_date1.Value = Format(CDate("1/10/" & nDay - 1), "dd/MM/yyyy")
                    d1 = MdStartDate
                    d1 = DateAdd("d", -1, MdStartDate)
                    DT_date2.Value = dpToDate.Value
                Else
                    ' From month 10 ends on 30 September, the day before it starts.
                    If nDat = "10" Then
                        DT_date1.Value = CDate("1/10/" & nDay)
                        DT_date2.Value = CDate("30/09/" & nDay)
                    Else
                        ' Months 11 and 12 start on 1 October of the same year and end the day
                        ' before MdStartDate, e.g. December 2024 gives 01/10/2024 to 30/11/2024.
                        DT_date1.Value = CDate("1/10/" & nDay)
                        D = MdStartDate
                        D = DateAdd("d", -1, MdStartDate)
                        DT_date2.Value = D
                    End If
                End If

        End Select
    End Sub


    Private Sub TextBox3_TextChanged_2(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
        ' Runs on every change of the text. Quotes are doubled so the typed text stays inside the
        ' N'...' literal.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        ' Items.Clear resets the index to -1, so selecting index 0 raises
        ' txtST_nm_SelectedIndexChanged, which fills txtST_id before Sql is rebuilt from it. Only
        ' stocks with grp_id 01 are listed.
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If
        Else
            ' Unchecking removes the stock condition entirely.
            Sql = ""
            txtST_nm.Items.Clear()
            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If
    End Sub

    Private Sub txtST_nm_SelectedIndexChanged(sender As Object, e As EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' The id is found by matching the displayed name. With several matches the first row is
        ' used; with none, txtST_id and Sql keep their previous values.
        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        ' Department 00 is left out of the list. Selecting the first item raises
        ' Cmb_Depart_SelectedIndexChanged, which resolves its id.
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                Cmb_Depart.SelectedIndex = 0
            End If

        Else
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Resolves the department id by name. When chk_department is checked, it refills the
    ''' sub-department list. Selecting its first item fills the sub-department filters through
    ''' Cmb_Depart_sub_SelectedIndexChanged; with no sub-departments, both filters are cleared.
    ''' </summary>
    Private Sub Cmb_Depart_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs.Fields("Depart_id").Value)
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    shr_cuntry = ""
                    shr_Department = ""

                End If
            End If
        End If
    End Sub

    Private Sub chk_department_CheckedChanged(sender As Object, e As EventArgs) Handles chk_department.CheckedChanged
        ' Does nothing unless the department filter (CheckBox3) is on.
        If CheckBox3.Checked = True Then
            If Me.chk_department.Checked = True Then
                Me.Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Me.Cmb_Depart_sub)
                If Me.Cmb_Depart_sub.Items.Count > 0 Then
                    Me.Cmb_Depart_sub.SelectedIndex = 0
                    ' Built after SelectedIndex = 0, whose handler has already put the first
                    ' sub-department's id into txt_Depart_sub_id.
                    shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(Me.txt_Depart_sub_id.Text, "'", "''") & "' "
                    shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(Me.txt_Depart_sub_id.Text, "'", "''") & "' "

                Else
                    Me.Cmb_Depart_sub.Text = ""
                    Me.txt_Depart_sub_id.Text = ""
                    shr_cuntry = ""
                    shr_Department = ""
                End If
            Else
                Me.Cmb_Depart_sub.Items.Clear()
                shr_cuntry = ""
                shr_Department = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the sub-department condition on both gen_jn and Opening. Then, when CheckBox4 is on, it
    ''' reloads cmb_Houang with the rows of AP_K that belong to this sub-department.
    ''' </summary>
    Private Sub Cmb_Depart_sub_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs.Fields("Depart_sub_id").Value)
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(Me.txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(Me.txt_Depart_sub_id.Text, "'", "''") & "' "
        End If
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0
            Else
                cmb_Houang.Items.Clear()

                cmb_Houang.Text = ""
            End If
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If

    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        ' Uses whatever sub-department id is currently in txt_Depart_sub_id; an empty id yields an
        ' empty list.
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0

            End If
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub

    Private Sub cmb_Houang_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        ' The name is matched together with the sub-department id, so the same K_Nm under another
        ' sub-department is not picked.
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rs.Fields("K_id").Value)
        End If

    End Sub

    Private Sub DT_year1_ValueChanged(sender As Object, e As EventArgs) Handles DT_year1.ValueChanged
        ' Calendar year: 01/01/2024 plus 12 months minus one day gives 31/12/2024.
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        ' Set after dpToDate, whose own handler would otherwise leave its date-range caption.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)


    End Sub

    Private Sub DT_year2_ValueChanged(sender As Object, e As EventArgs) Handles DT_year2.ValueChanged
        Dim nIN As Integer
        nIN = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & nIN - 1), "dd/MM/yyyy")
        ' For 2024 in DT_year2, the range is 01/10/2023 to 30/09/2024. Setting dpToDate raises
        ' dpToDate_ValueChanged, so the caption becomes that handler's date range.
        dpFromDate.Value = Format(CDate("1/10/" & nIN - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & nIN)

    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        ' Indexes 0 to 3 start the quarter in January, April, July or October; the end is the
        ' start plus 3 months minus one day, e.g. index 1 in 2024 gives 01/04/2024 to 30/06/2024.
        ' Any other index leaves both dates unchanged.
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If

    End Sub

    Private Sub DateTimePicker2_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker2.ValueChanged
        Dim A As Date = Now
        ' Moves DateTimePicker1 to today's day and month in the year before the picked one.
        ' Picking 2025 gives a date in 2024, which raises DateTimePicker1_ValueChanged and
        ' recomputes the quarter in that year.
        A = Today.AddYears(Year(DateTimePicker2.Value) - 1 - Today.Year)
        DateTimePicker1.Value = A
    End Sub

    Private Sub txtacc_from_TextChanged(sender As Object, e As EventArgs) Handles txtacc_from.TextChanged
        ' Mirrors the start account into the end account so that one account is selected by
        ' default; the end box can still be edited afterwards.
        txtacc_to.Text = txtacc_from.Text
    End Sub

    Private Sub Rdo_acc_one_CheckedChanged(sender As Object, e As EventArgs) Handles Rdo_acc_one.CheckedChanged
        If Rdo_acc_one.Checked = True Then
            txtacc_from.Enabled = True
            txtacc_to.Enabled = True
        Else
            txtacc_from.Enabled = False
            txtacc_to.Enabled = False

        End If
    End Sub

    Private Sub FG_SelChange(sender As Object, e As EventArgs) Handles FG.SelChange

    End Sub

    Private Sub GroupBox5_Enter(sender As Object, e As EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub txtheader1_TextChanged(sender As Object, e As EventArgs) Handles txtheader1.TextChanged

    End Sub

    Private Sub DT_date1_ValueChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub DT_date2_ValueChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub DT6month2_ValueChanged(sender As Object, e As EventArgs) Handles DT6month2.ValueChanged
        Dim A As Date = Now
        ' Setting DT6month raises DT6month_ValueChanged, whose January/July range is then replaced
        ' here. For DT6month2 = 2025, index 0 gives 01/10/2024 to 31/03/2025, and any other index
        ' gives 01/04/2025 to 30/09/2025.
        A = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = A
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" + Cmb6month.Text + "  ສົກປິ " + Format(DT6month.Value, "yyyy") + " - " + Format(DT6month2.Value, "yyyy")

    End Sub

    Private Sub Rdo_by_Cat_CheckedChanged(sender As Object, e As EventArgs) Handles Rdo_by_Cat.CheckedChanged
        ' Each item is the category id padded with spaces to 10 characters, followed by the local
        ' name; cmb_Cat_SelectedIndexChanged depends on that fixed width. An id longer than 10
        ' characters makes Space's count negative, which raises an error.
        If Rdo_by_Cat.Checked = True Then
            Dim rs As Recordset = New Recordset
            LoadRs("select G_cat_id,cat_id,cat_nm_L from AP_List_of_Category order by G_cat_id,cat_id", rs)
            If rs.RecordCount > 0 Then
                cmb_Cat.Items.Clear()
                cmb_Cat.Items.Add("All")
                Do While Not rs.EOF
                    cmb_Cat.Items.Add(Trim(rs.Fields("cat_id").Value.ToString) + Space(10 - Len(Trim(rs.Fields("cat_id").Value.ToString))) + Trim(rs.Fields("cat_nm_L").Value.ToString))
                    rs.MoveNext()
                Loop

            End If
            cmb_Cat.SelectedIndex = 0
        Else
            cmb_Cat.Text = ""
            txt_Cat_id.Text = ""
            Shr_Cat = ""
        End If

    End Sub

    Private Sub cmb_Cat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_Cat.SelectedIndexChanged
        Dim rs As ADODB.Recordset
        Dim SF As String
        rs = New ADODB.Recordset
        SF = Trim(cmb_Cat.Text)
        ' Index 0 is the added "All" entry and -1 means no selection; both remove the category
        ' condition.
        If cmb_Cat.SelectedIndex <= 0 Then
            Shr_Cat = ""
        Else
            ' Cuts the name after the 10-character id column, e.g. "A1        Food" gives "Food".
            ' If no row matches, the previous txt_Cat_id is still used below.
            LoadRs("Select * From AP_List_of_Category Where cat_nm_L=N'" & Replace(Mid(Trim(SF), 11, Len(SF) - 10), "'", "''") & "'  ", rs)
            If rs.RecordCount > 0 Then
                txt_Cat_id.Text = Trim(rs.Fields("cat_id").Value)
            End If
            Shr_Cat = " and gen_jn.cat_id=N'" & Replace(txt_Cat_id.Text, "'", "''") & "' "
        End If

    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        LoadRs("Select * From AP_Donnor Where Don_nm_l=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(rs.Fields("Don_ID").Value)
        End If
        rs.Close()
        ' shr_cuntry is shared with the sub-department handlers, which store a gen_jn condition in
        ' it. Whichever handler runs last decides its content. Index 0 clears only shr_cuntry, not
        ' shr_cuntry2.
        If Cmb_donner.SelectedIndex = 0 Then
            shr_cuntry = ""

        Else
            shr_cuntry2 = " AND RPT_Bank_Book.Don_ID = N'" & Replace(Me.txtdonner_ID.Text, "'", "''") & "' "
            shr_cuntry = " AND RPT_Ledgers.Don_ID = N'" & Replace(Me.txtdonner_ID.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub Rdo_by_Ac_CheckedChanged(sender As Object, e As EventArgs) Handles Rdo_by_Ac.CheckedChanged
        ' Switching to by-account clears the category selection and its condition.
        If Rdo_by_Ac.Checked = True Then
            cmb_Cat.Text = ""
            txt_Cat_id.Text = ""
            Shr_Cat = ""

        End If
    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(sender As Object, e As EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        ' The year comes from MWorkSetting. Forcing M2 up to M1 raises M2_SelectedIndexChanged,
        ' which recomputes the range.
        Hyy.Value = MWorkSetting
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
    End Sub

    Private Sub M1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles M1.SelectedIndexChanged
        ' Keeps M1 ≤ M2 by dragging M2 forward when M1 passes it.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        LoadHalfYear()

    End Sub

    Private Sub M2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles M2.SelectedIndexChanged
        ' Keeps M1 ≤ M2 by dragging M1 back when M2 moves before it.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
        LoadHalfYear()

    End Sub

    Private Sub Hyy_ValueChanged(sender As Object, e As EventArgs) Handles Hyy.ValueChanged

    End Sub

    ''' <summary>
    ''' Months are combo index + 1, and the year comes from Hyy. The end date is the first day of
    ''' M2's month plus one month minus one day. For example, indexes 1 and 3 in 2024 give
    ''' 01-02-2024 to 30-04-2024. Equal indexes (a single month) take the Else branch, which
    ''' computes the same dates with a one-month caption.
    ''' </summary>
    Private Sub LoadHalfYear()
        Dim MM1 As Double
        Dim MM2 As Double
        Dim Md As Date
        Dim Md2 As Date
        If M1.SelectedIndex < M2.SelectedIndex Then
            MM1 = M1.SelectedIndex + 1
            MM2 = M2.SelectedIndex + 1

            MdStartDate = Format(CDate("01" & "/" & CStr(MM1) & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & CStr(MM2) & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            ' The dd-MM-yyyy string is converted back to a Date by DateAdd, so the culture must
            ' read day first.
            Md2 = DateAdd("M", 1, MdToDate)

            Md = DateAdd("d", -1, Md2)

            MdToDate = Format(Md, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text

        Else
            MM1 = M1.SelectedIndex + 1
            MM2 = M2.SelectedIndex + 1

            MdStartDate = Format(CDate("01" & "/" & CStr(MM1) & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & CStr(MM2) & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            Md2 = DateAdd("M", 1, MdToDate)

            Md = DateAdd("d", -1, Md2)

            MdToDate = Format(Md, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text

        End If

        Me.dpFromDate.Value = MdStartDate
        Me.dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate

        ' Written last, because setting dpToDate above raises dpToDate_ValueChanged, which
        ' overwrites txtNo_id.
        txtNo_id.Text = Lb.Text
    End Sub
End Class
