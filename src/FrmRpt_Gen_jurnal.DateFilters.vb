' Keeps the report's date range, dpFromDate to dpToDate, in step with whichever period picker the
' user changes: a month, a quarter, a half year, a calendar year or a fiscal year running from 1
' October to 30 September. It also writes a matching caption into txtNo_id. Other handlers turn
' stock, department, sub-department, K and donor choices into SQL filter fragments kept in
' form-level fields (Sql, Sql2, shr_cuntry, shr_Department, Shr_Donnor), looking up IDs by display
' name through LoadRs and filling lists through load_Cmb. The lists cascade: setting SelectedIndex
' to 0 on a freshly cleared list raises that list's own handler, which fills the next list or
' builds the next filter.
Partial Public Class FrmRpt_Gen_jurnal
    Inherits System.Windows.Forms.Form


    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged

        ' DateDiff of a value with itself is 0, so this adds one month to the first of the chosen
        ' month and steps back a day, giving that month's last day. For example, month 2 with
        ' dpYear in 2024 gives 1 Mar 2024 minus one day, which is 29 Feb 2024.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", CDate(DTmonth_from.Value), CDate(DTmonth_from.Value)) + 1), CDate(Month((DTmonth_from.Value)) & "/" & Year(dpYear.Value))))

        ' The comparison relies on DTmonth_from's Text showing the month number. October and
        ' November take dpYear, the fiscal year's start year. The last branch takes dpAllYear, the
        ' end year, which matches the choice of year at the dpFromDate line in dpYear's handler.
        If DTmonth_from.Text = "10" Then

            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", CDate(DTmonth_from.Value), CDate(DTmonth_from.Value)) + 1), CDate(Month((DTmonth_from.Value)) & "/" & Year(dpYear.Value))))

        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", CDate(DTmonth_from.Value), CDate(DTmonth_from.Value)) + 1), CDate(Month((DTmonth_from.Value)) & "/" & Year(dpYear.Value))))

        ElseIf DTmonth_from.Text = "12" Then
            ' For December only the start date is reset. It uses dpMonth and dpYear in a
            ' day/month/year string, and dpToDate is left as it was.
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", CDate(DTmonth_from.Value), CDate(DTmonth_from.Value)) + 1), CDate(Month((DTmonth_from.Value)) & "/" & Year(dpAllYear.Value))))
        End If

    End Sub
    ''' <summary>
    ''' The order of steps matters here. Setting dpAllYear runs its handler, which writes dpYear
    ''' back as one year earlier. That can raise this handler once more before the values settle.
    ''' </summary>
    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim mnt As Date
        mnt = Now

        ' Today's date in the year after dpYear's; 29 February gives the 28th in a year without it.
        mnt = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = mnt


        ' Months January to September belong to the fiscal end year (dpAllYear) and October to
        ' December to the start year (dpYear). For example, March with dpYear 2023 gives
        ' 1/03/2024.
        dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        ' The chosen month's last day: DTmonth_from's handler runs only when its value changes.
        dpToDate.Value = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 1, dpFromDate.Value))
        ' Assigning the same month raises no event, which is why the range is already set above.
        DTmonth_from.Value = dpMonth.Value

    End Sub

    ''' <summary>
    ''' The caption is a fixed label followed by both dates. When OptDuring is checked, it also
    ''' derives a second range, DT_date1 and DT_date2, from the fiscal year that dpFromDate falls
    ''' in.
    ''' </summary>
    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value



        If OptDuring.Checked = True Then
            Dim Mnow As Date
            Dim mYEAR As Integer
            Dim tmnt As Integer
            Mnow = Today
            mYEAR = Mnow.Year

            ' Format returns text, which is converted to Integer on assignment. mYEAR therefore
            ' ends up as dpFromDate's year, not the current year.
            mYEAR = Format(dpFromDate.Value, "yyyy")

            tmnt = Format(dpFromDate.Value, "MM")

            MdStartDate = Format(CDate("01" & "/" & tmnt & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            ' MdToDate is always 31 July of dpToDate's year, whatever period is chosen.
            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' tmnt is an Integer, so the comparison with "10" is numeric. January to September
            ' starts DT_date1 at 1 October of the previous year and ends DT_date2 at dpToDate.
            If tmnt < "10" Then
                DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & mYEAR - 1), "dd/MM/yyyy")

                Dim da As Date

                da = MdStartDate
                da = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf tmnt = "10" Then
                DT_date1.Value = CDate("1" & "/" & "10" & "/" & mYEAR)
                DT_date2.Value = CDate("30" & "/" & "09" & "/" & mYEAR)

            Else
                DT_date1.Value = CDate("1" & "/" & "10" & "/" & mYEAR)

                Dim da As Date

                da = MdStartDate
                da = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = da
            End If


        End If

    End Sub

    ''' <summary>
    ''' A change of year re-runs the quarter-group selection logic, so the range follows the new
    ''' year.
    ''' </summary>
    Private Sub DTgrpYR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Index 0 is January to June and any other index is July to December. The six-month step minus
    ''' one day lands on 30 June or 31 December. Writing Text instead of Value still raises each
    ''' picker's ValueChanged.
    ''' </summary>
    Private Sub DT6month_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged



        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01" & "/" & "01" & "/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01" & "/" & "01" & "/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01" & "/" & "07" & "/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01" & "/" & "07" & "/" & Year(DT6month.Value))))
        End If
        ' The caption joins a fixed label, the half chosen in Cmb6month and the year.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")

    End Sub

    ''' <summary>
    ''' SQLQUERY is cleared first. Inst, ADD_Header and Load_data_To_Report_ENG then run in that
    ''' order.
    ''' </summary>
    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SQLQUERY = ""
        Call Inst()
        Call ADD_Header()

        Call Load_data_To_Report_ENG()
    End Sub

    Private Sub Load_data_To_Report_ENG()


    End Sub


    ''' <summary>
    ''' Builds the same caption as the date pickers' handlers, for the current range.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub

    ''' <summary>
    ''' This mirrors dpFromDate's handler. Handlers that set both ends run it twice, and only the
    ''' second run sees both new dates.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value


        If OptDuring.Checked = True Then
            Dim Mnow As Date
            Dim mYEAR As Integer
            Dim tmnt As Integer
            Mnow = Today
            mYEAR = Mnow.Year

            mYEAR = Format(dpFromDate.Value, "yyyy")

            tmnt = Format(dpFromDate.Value, "MM")

            MdStartDate = Format(CDate("01" & "/" & tmnt & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If tmnt < "10" Then
                DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & mYEAR - 1), "dd/MM/yyyy")

                Dim da As Date

                da = MdStartDate
                da = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf tmnt = "10" Then
                DT_date1.Value = CDate("1" & "/" & "10" & "/" & mYEAR)
                DT_date2.Value = CDate("30" & "/" & "09" & "/" & mYEAR)

            Else
                DT_date1.Value = CDate("1" & "/" & "10" & "/" & mYEAR)

                Dim da As Date

                da = MdStartDate
                da = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = da
            End If


        End If
    End Sub
    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' Quotes are doubled for the N'' literal; % and _ typed by the user still act as LIKE
        ' wildcards. This runs once the key has changed Text, so the filter uses the text with
        ' this key.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        ' Load_Main_CUS runs again with the new Sql2 on every keystroke.
        Call Load_Main_CUS()

    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged

        ' After Items.Clear the index is -1, so selecting 0 raises txtST_nm's handler. That
        ' handler fills txtST_id before Sql is built from it on the next line.
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            ' Lists only the stock rows with grp_id 01, ordered by ST_id.
            Call load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If
        Else
            ' An empty Sql drops the stock filter.
            Sql = ""
            txtST_nm.Items.Clear()
            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If

    End Sub

    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' If no row matches the name, txtST_id and Sql keep their earlier values. rs is a shared
        ' recordset, and this call reloads it.
        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub


    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged

        ' The list excludes Depart_id 00. Selecting the first entry cascades into Cmb_Depart's
        ' handler, which loads the sub-departments.
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            Call load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                Cmb_Depart.SelectedIndex = 0
            End If
        Else
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""

        End If
    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim RsLoad As New ADODB.Recordset
        ' The department ID is found by display name. Sub-departments are reloaded only while
        ' chk_department is checked.
        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", RsLoad)
        If RsLoad.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(RsLoad.Fields("Depart_id").Value)
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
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

    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' This acts only while the department box is checked, because it needs txtdepart_ID from
        ' Cmb_Depart's lookup.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0

                    ' Selecting index 0 above has already run the sub-department handler, which
                    ' set txt_Depart_sub_id. The same ID filters gen_jn and Opening through two
                    ' separate fragments.
                    shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                    shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    shr_cuntry = ""
                    shr_Department = ""
                End If
            Else
                ' Unchecking empties both fragments, which removes the sub-department filter.
                Cmb_Depart_sub.Items.Clear()
                shr_cuntry = ""
                shr_Department = ""

            End If
        End If

    End Sub

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim RsLoad As New ADODB.Recordset
        ' The sub-department is looked up by name. The filters are rebuilt only when a row is
        ' found, and the K list depends on the ID found.
        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", RsLoad)
        If RsLoad.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(RsLoad.Fields("Depart_sub_id").Value)
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            ' K entries are limited to the current sub-department. Selecting the first one fills
            ' txtHouang_id through cmb_Houang's handler.
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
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
    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            ' This uses whatever sub-department ID is already shown. If it is empty, the query
            ' matches rows with an empty Depart_sub_id.
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0
            End If
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub

    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rschonhoung As New ADODB.Recordset
        ' Names are matched within the current sub-department, so the same K_Nm under another
        ' sub-department is not picked up.
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rschonhoung)
        If rschonhoung.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rschonhoung.Fields("K_id").Value)
        End If


    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        ' Sets a calendar year from 1 January to 31 December, reached by adding 12 months and
        ' stepping back a day.
        dpFromDate.Text = CDate("01" & "/" & "01" & "/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01" & "/" & "01" & "/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)


    End Sub
    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged

        Dim dyear As Integer = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1" & "/" & "10" & "/" & dyear - 1), "dd/MM/yyyy")
        ' For example, DT_year2 in 2024 gives a range from 1 Oct 2023 to 30 Sep 2024.
        dpFromDate.Value = Format(CDate("1" & "/" & "10" & "/" & dyear - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30" & "/" & "09" & "/" & dyear)


    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ' Indexes 0 to 3 start the range on 1 January, 1 April, 1 July or 1 October, and each
        ' spans three months. For example, index 2 in 2024 gives 1 Jul to 30 Sep. Any other index
        ' leaves the range unchanged.
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01" & "/" & "01" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01" & "/" & "01" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01" & "/" & "04" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01" & "/" & "04" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01" & "/" & "07" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01" & "/" & "07" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01" & "/" & "10" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01" & "/" & "10" & "/" & Year(DateTimePicker1.Value))))
        End If

    End Sub
    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged


    End Sub


    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim RsLoad As New ADODB.Recordset
        ' The donor is matched on Don_Sym, and the recordset is closed once Don_ID has been read.
        LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", RsLoad)
        If RsLoad.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(RsLoad.Fields("Don_ID").Value)

        End If
        RsLoad.Close()
        ' The first entry means no donor filter. For any other entry, a missed lookup leaves
        ' txtdonner_ID, and so the filter, at its earlier value.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub dpAllYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpAllYear.ValueChanged
        ' dpAllYear is the fiscal year's end year; dpYear, its start, is one year before.
        dpYear.Value = DateAdd(DateInterval.Year, -1, dpAllYear.Value)
        ' Reassigning the month runs DTmonth_from's handler when the value differs, so the month's
        ' end date follows the new years.
        DTmonth_from.Value = dpMonth.Value
    End Sub

    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        ' The chosen month, first to last day.
        dpFromDate.Value = New Date(Year(dpMonth.Value), Month(dpMonth.Value), 1)
        ' For example, February 2024 gives 1 Feb plus one month, 1 Mar, minus one day, which is 29
        ' Feb 2024.
        dpToDate.Value = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 1, dpFromDate.Value))
        ' The caption is a fixed label followed by the month and year in MM/yyyy form.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub
End Class
