' Keeps a financial report form's date pickers, caption and SQL filter fragments in step as the
' user picks a month, year, half-year or fiscal year, or narrows by stock, department,
' sub-department and K. Date handlers write dpFromDate and dpToDate for the chosen span, and
' DT_date1 and DT_date2 for the part of an October-to-September fiscal year before it. Setting a
' picker's Value fires that picker's own handler before the next line runs, so handlers chain and
' the last write wins. Combo handlers cascade: selecting the first item of a freshly filled list
' fires the next lookup, which stores an id and a clause in the shared fields Sql, Sql2,
' shr_cuntry and shr_Department. Dates are built as day-first strings and read back with CDate, so
' the current culture must parse dd/MM/yyyy.
Partial Class FrmRpt_Financial_Table3
    Inherits System.Windows.Forms.Form

    Private Sub dpMonth_ValueChanged(sender As Object, e As EventArgs) Handles dpMonth.ValueChanged
        ' Rebuilds the picked date as the 1st of its month, so 15 March 2024 becomes 1 March 2024;
        ' the write re-enters this handler once, and that second run finds the value unchanged.
        dpMonth.Value = CDate("01" & "/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))
        ' The Text tests assume the picker shows only the month number. October to December take
        ' their year from dpYear, and the Else branch uses dpMonth's own year.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value
            ' DateDiff of a date with itself is 0, so this is the month's 1st, plus one month,
            ' less one day: 1/3/2024 becomes 1/4/2024, then 31/3/2024. The "M/yyyy" string is read
            ' month-first.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If

        Dim Year2 As Integer
        Dim datetext1, datetext2 As Date
        datetext1 = Today
        Year2 = (datetext1.Year)
        Year2 = Format(dpMonth.Value, "yyyy")
        Dim MonthNo As Integer
        MonthNo = Format(dpMonth.Value, "MM")
        ' MdStartDate and MdToDate are kept as dd-MM-yyyy strings: the month's 1st and 31 July of
        ' the same year.
        MdStartDate = Format(CDate("01/" & MonthNo & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")


        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' An Integer compared with a string is compared as a number here. DT_date1 to DT_date2 is
        ' the part of the fiscal year from 1 October that lies before the picked month: March 2024
        ' gives 1/10/2023 to 29/2/2024, and November 2024 gives 1/10/2024 to 31/10/2024.
        If MonthNo < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & Year2 - 1), "dd/MM/yyyy")
            datetext2 = MdStartDate
            datetext2 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = datetext2
        ElseIf MonthNo = "10" Then
            DT_date1.Value = CDate("1/10/" & (Year2))
            DT_date2.Value = CDate("30/09/" & Year2)
        Else
            DT_date1.Value = CDate("1/10/" & Year2)
            datetext2 = MdStartDate
            datetext2 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = datetext2

        End If
        ' Month caption, written last so it replaces the range caption that the dpFromDate handler
        ' wrote during this run.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub


    Private Sub DTmonth_from_ValueChanged(sender As Object, e As EventArgs) Handles DTmonth_from.ValueChanged
        ' Sets dpToDate to the last day of DTmonth_from's month in dpYear's year. The branches
        ' keep that for October to December and, for January to September, recompute it in
        ' dpAllYear's year: dpYear 2023 with March gives 31/3/2024.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            ' For December the end date from the first line stands, and dpFromDate is reset to the
            ' 1st of dpMonth's month in dpYear's year.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If

    End Sub

    Private Sub dpYear_ValueChanged(sender As Object, e As EventArgs) Handles dpYear.ValueChanged
        Dim NewDate As Date
        NewDate = Now
        ' dpAllYear gets today's day and month in the year after dpYear's.
        NewDate = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = NewDate
        ' Months before October fall in the fiscal year's second calendar year, so they take
        ' dpAllYear's year: dpYear 2023 with March gives 1/3/2024, and with November gives
        ' 1/11/2023.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        ' Assigning DTmonth_from runs its handler, which sets dpToDate to match.
        DTmonth_from.Value = dpMonth.Value
    End Sub

    Private Sub dpFromDate_ValueChanged(sender As Object, e As EventArgs) Handles dpFromDate.ValueChanged
        ' The range caption is rewritten on each change; handlers that write their own caption
        ' after moving both ends, such as DT6month_ValueChanged, replace it.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked Then
            Dim Year2 As Integer
            Dim datetext1, datetext2 As Date
            datetext1 = Today
            Year2 = (datetext1.Year)
            Year2 = Format(dpFromDate.Value, "yyyy")
            Dim MonthNo As Integer
            MonthNo = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & MonthNo & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' Same fiscal split as in dpMonth_ValueChanged, but keyed on dpFromDate's month. For
            ' January to September the span ends at dpToDate instead: 15/3/2024 to 20/3/2024 gives
            ' 1/10/2023 to 20/3/2024.
            If MonthNo < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & Year2 - 1), "dd/MM/yyyy")
                datetext2 = MdStartDate
                datetext2 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf MonthNo = "10" Then
                DT_date1.Value = CDate("1/10/" & (Year2))
                DT_date2.Value = CDate("30/09/" & Year2)
            Else
                ' For November and December the span ends the day before the month's 1st, whatever
                ' day dpFromDate holds: 5/11/2024 gives 1/10/2024 to 31/10/2024.
                DT_date1.Value = CDate("1/10/" & Year2)
                datetext2 = MdStartDate
                datetext2 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = datetext2
            End If
        End If
    End Sub

    Private Sub DTgrpYR_ValueChanged(sender As Object, e As EventArgs) Handles DTgrpYR.ValueChanged
        ' Reruns Cmbgrp_SelectedIndexChanged with this picker's sender and arguments, so a year
        ' change takes the same path as a selection there.
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub DT6month_ValueChanged(sender As Object, e As EventArgs) Handles DT6month.ValueChanged
        ' Index 0 is 1 January to 30 June (six months on, less one day), and any other index is 1
        ' July to 31 December. Writing .Text makes each picker parse the date and fire its handler
        ' before the caption below replaces theirs.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກ" & "ປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub Button2_Click_2(sender As Object, e As EventArgs)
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

    Private Sub dpToDate_ValueChanged(sender As Object, e As EventArgs) Handles dpToDate.ValueChanged
        ' Mirrors dpFromDate_ValueChanged, so whichever end of the range changes, the caption and
        ' the DT_date1 to DT_date2 span are rebuilt from dpFromDate's month and dpToDate.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked Then
            Dim Year2 As Integer
            Dim datetext1, datetext2 As Date
            datetext1 = Today
            Year2 = (datetext1.Year)
            Year2 = Format(dpFromDate.Value, "yyyy")
            Dim MonthNo As Integer
            MonthNo = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & MonthNo & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")


            If MonthNo < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & Year2 - 1), "dd/MM/yyyy")
                datetext2 = MdStartDate
                datetext2 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf MonthNo = "10" Then
                DT_date1.Value = CDate("1/10/" & (Year2))
                DT_date2.Value = CDate("30/09/" & Year2)
            Else
                DT_date1.Value = CDate("1/10/" & Year2)
                datetext2 = MdStartDate
                datetext2 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = datetext2
            End If
        End If
    End Sub

    Private Sub TextBox3_TextChanged_2(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
        ' Partial match on supplier id, with single quotes doubled so typed text stays inside the
        ' N'...' literal; Load_Main_CUS runs on every text change.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            ' Fills the stock list with group 01 names in ST_id order.
            Call load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                ' Selecting the first item fires txtST_nm_SelectedIndexChanged, which sets
                ' txtST_id first, so the clause on the next line uses that stock's id.
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If
        Else
            ' Unchecking drops the stock clause and empties both boxes.
            Sql = ""
            txtST_nm.Items.Clear()
            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If
    End Sub

    Private Sub txtST_nm_SelectedIndexChanged(sender As Object, e As EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' Looks the stock up by its shown name; when no row matches, txtST_id and Sql keep their
        ' previous values.
        Call LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            ' Departments with Depart_id 00 are left out. Selecting index 0 fires
            ' Cmb_Depart_SelectedIndexChanged, which loads that department's id.
            Call load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                Cmb_Depart.SelectedIndex = 0
            End If
        Else
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If

    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rsBook As New ADODB.Recordset
        Call LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rsBook)
        If rsBook.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rsBook.Fields("Depart_id").Value)
            ' Sub-departments are reloaded only while chk_department is checked, and selecting the
            ' first sets both sub-department clauses. With none found, the id and both clauses are
            ' cleared, so no earlier filter stays.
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

    Private Sub chk_department_CheckedChanged(sender As Object, e As EventArgs) Handles chk_department.CheckedChanged
        ' Does nothing unless CheckBox3, which fills the department list, is checked.
        If CheckBox3.Checked = True Then
            If (chk_department.Checked = True) Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    ' Selecting index 0 already runs Cmb_Depart_sub_SelectedIndexChanged, which
                    ' fills txt_Depart_sub_id; the two clauses are then rebuilt from that id.
                    Cmb_Depart_sub.SelectedIndex = 0
                    shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                    shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""

                    shr_cuntry = ""
                    shr_Department = ""
                End If
            Else
                Cmb_Depart_sub.Items.Clear()
                shr_cuntry = ""
                shr_Department = ""
            End If
        End If
    End Sub

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rsBook As New ADODB.Recordset
        Call LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rsBook)
        If rsBook.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rsBook.Fields("Depart_sub_id").Value)
            ' One sub-department id filters two tables: shr_cuntry applies it to gen_jn and
            ' shr_Department to Opening.
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If
        '=======================================================
        If CheckBox4.Checked = True Then
            ' K names are reloaded whenever the sub-department changes, and selecting the first
            ' fires cmb_Houang_SelectedIndexChanged to set txtHouang_id.
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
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

    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            ' Same reload as in Cmb_Depart_sub_SelectedIndexChanged, for when CheckBox4 is ticked
            ' after a sub-department is already chosen.
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0
            End If
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub

    Private Sub cmb_Houang_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        ' Matching on both name and sub-department resolves a K name used under several
        ' sub-departments to the chosen one; with no match, txtHouang_id keeps its old value.
        Call LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rs.Fields("K_id").Value)
        End If
    End Sub

    Private Sub DT_year1_ValueChanged(sender As Object, e As EventArgs) Handles DT_year1.ValueChanged
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        ' Calendar year: 1 January plus twelve months, less one day, is 31 December. Both writes
        ' go through .Text and fire the range handlers before the caption below.
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub


    Private Sub DT_year2_ValueChanged(sender As Object, e As EventArgs) Handles DT_year2.ValueChanged

        ' The fiscal year ends in YIFY's year and starts on 1 October of the year before: a 2024
        ' pick gives 1/10/2023 to 30/09/2024.
        Dim YIFY As Integer = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & YIFY - 1), "dd/MM/yyyy")
        dpFromDate.Value = Format(CDate("1/10/" & YIFY - 1), "dd/MM/yyyy")
        ' These writes fire the range handlers, whose range caption replaces the year caption that
        ' DT_year1's handler wrote.
        dpToDate.Value = CDate("30/09/" & YIFY)

    End Sub

End Class
