' Date pickers on a report form, kept in step by their change handlers. The month, year,
' half-year, calendar-year and fiscal-year pickers each derive a from/to range into dpFromDate and
' dpToDate. They also build the txtNo_id caption and the fiscal-to-date pair DT_date1/DT_date2,
' whose year runs from 1 October to 30 September. Setting one picker raises another picker's
' handler, so the values left behind depend on the order of assignments. Checkbox and combo
' handlers fill cascading lists (stock, department, sub-department, AP_K) and set the SQL fragment
' strings Sql, Sql2, shr_cuntry and shr_Department from the chosen IDs.
Imports Microsoft.Office.Interop
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.Shared
Imports ADODB
Imports System.Drawing.Printing
Imports System.Data.OleDb
Partial Public Class FrmRpt_Fixacc
    Inherits System.Windows.Forms.Form

    Private Sub dpMonth_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        ' Snaps the picked date to the 1st of its month; assigning Value here re-raises this
        ' handler, but the second pass leaves the value unchanged, so the chain stops.
        dpMonth.Value = "01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value)

        Dim CurrentYears, CurrentMonths, CurrentDays, Vars As String
        Dim mmMonths, mmYears As Integer
        Dim mmDate As Date

        ' Branches on the picker's displayed text; for 10, 11 and 12 the year comes from dpYear,
        ' otherwise from dpMonth itself.
        If Me.dpMonth.Text = "10" Then
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf Me.dpMonth.Text = "11" Then
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf Me.dpMonth.Text = "12" Then
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            ' DateDiff of a value with itself is always 0, so this adds one month to the first of
            ' the month and steps back a day, giving the month's last day; March 2024 yields
            ' 31/03/2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate("" & Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value) & "")))
        End If

        CurrentYears = Today.Year
        ' mmYears and mmMonths are Integers, so the later comparisons against "10" are numeric,
        ' not text comparisons.
        mmYears = Format(dpMonth.Value, "yyyy")
        mmMonths = Format(dpMonth.Value, "MM")

        MdStartDate = Format(CDate("01" & "/" & mmMonths & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31" & "/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' Fiscal-to-date span: for March 2024, DT_date1 is 1/10/2023 and DT_date2 is the day
        ' before MdStartDate, 29/02/2024.
        If mmMonths < "10" Then
            DT_date1.Value = Format(CDate("1" & "/10/" & mmYears - 1), "dd/MM/yyyy")
            Dim _y As Date = MdStartDate
            _y = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = _y

        ElseIf mmMonths = "10" Then
            DT_date1.Value = "1" & "/10/" & mmYears
            DT_date2.Value = "30" & "/09/" & mmYears
        Else
            DT_date1.Value = "1" & "/10/" & mmYears
            Dim _Y As Date = MdStartDate
            _Y = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = _Y
        End If

        txtNo_id.Text = "ປະຈໍາເດືອນ" & " " & (Format(dpMonth.Value, "MM/yyyy"))
    End Sub

    Private Sub DTmonth_from_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged
        ' Sets the month-end using dpYear's year; the branches below may overwrite it, and each
        ' assignment to dpToDate raises its own handler.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate("" & Month(DTmonth_from.Value) & "/" & Year(dpYear.Value) & "")))
        If Me.DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate("" & Month(DTmonth_from.Value) & "/" & Year(dpYear.Value) & "")))

        ElseIf Me.DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate("" & Month(DTmonth_from.Value) & "/" & Year(dpYear.Value) & "")))
        ElseIf Me.DTmonth_from.Text = "12" Then
            ' For December only dpFromDate is rebuilt, so dpToDate keeps the value computed above
            ' with dpYear's year.
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
        Else
            ' Other months take the year from dpAllYear; with dpYear 2024 and March picked,
            ' dpToDate becomes 31/03/2025.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate("" & Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value) & "")))
        End If
    End Sub

    Private Sub dpYear_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim ddnow As Date
        ddnow = Now
        ' Only the year part matters downstream: dpYear 2024 gives 2025.
        ddnow = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = ddnow
        ' Months before October fall in the following calendar year: with dpYear 2024, March gives
        ' 1/03/2025 and November gives 1/11/2024.
        dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        ' Setting DTmonth_from raises its handler, which then recomputes dpToDate.
        DTmonth_from.Value = dpMonth.Value

    End Sub

    Private Sub dpFromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        ' The caption is rebuilt on every change, even when OptDuring is not checked.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        Dim mmMonths, mmYears As Integer
        Dim CurrentYears, CurrentMonths, CurrentDays, Vars As String
        Dim mmDate, _Day As Date
        If OptDuring.Checked = True Then

            CurrentYears = Today.Year
            mmYears = Format(dpFromDate.Value, "yyyy")

            mmMonths = Format(dpFromDate.Value, "MM")


            MdStartDate = Format(CDate("01" & "/" & mmMonths & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' Same fiscal split as the dpMonth handler, except that months before October end
            ' DT_date2 at dpToDate rather than at the day before the month start.
            If mmMonths < "10" Then
                DT_date1.Value = Format(CDate("1" & "/10/" & mmYears - 1), "dd/MM/yyyy")
                Dim _y As Date = MdStartDate
                _y = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value

            ElseIf mmMonths = "10" Then
                DT_date1.Value = "1" & "/10/" & mmYears
                DT_date2.Value = "30" & "/09/" & mmYears
            Else
                DT_date1.Value = "1" & "/10/" & mmYears
                Dim _Y As Date = MdStartDate
                _Y = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = _Y
            End If
        End If

    End Sub

    Private Sub DTgrpYR_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        ' Passes its own sender and args on, so Cmbgrp_SelectedIndexChanged runs as if its combo
        ' had changed.
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub DT6month_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        ' Index 0 selects January to June; any other index selects July to December. For 2024 that
        ' is 01/01/2024 to 30/06/2024, or 01/07/2024 to 31/12/2024.
        If Me.Cmb6month.SelectedIndex = 0 Then
            ' Writes through Text rather than Value, so the Date is converted to a string and
            ' parsed back by the picker.
            dpFromDate.Text = CDate("01" & "/" & "01" & "/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01" & "/" & "01" & "/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01" & "/" & "07" & "/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01" & "/" & "07" & "/" & Year(DT6month.Value))))
        End If

        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SQLQUERY is cleared before Inst and ADD_Header run, so they start from an empty query.
        SQLQUERY = ""
        Inst()
        ADD_Header()


        ' Load_data_To_Report_ENG has no statements, so nothing further happens after the header
        ' step.
        Call Load_data_To_Report_ENG()
    End Sub
    Private Sub Load_data_To_Report_ENG()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub

    Private Sub dpToDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        Dim mmMonths, mmYears As Integer
        Dim CurrentYears, CurrentMonths, CurrentDays, Vars As String
        Dim mmDate, _Day As Date
        ' Mirrors dpFromDate_ValueChanged, so the fiscal span is refreshed whichever end of the
        ' range changes.
        If OptDuring.Checked = True Then

            CurrentYears = Today.Year
            mmYears = Format(dpFromDate.Value, "yyyy")

            mmMonths = Format(dpFromDate.Value, "MM")


            MdStartDate = Format(CDate("01" & "/" & mmMonths & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If mmMonths < "10" Then
                DT_date1.Value = Format(CDate("1" & "/10/" & mmYears - 1), "dd/MM/yyyy")
                Dim _y As Date = MdStartDate
                _y = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value

            ElseIf mmMonths = "10" Then
                DT_date1.Value = "1" & "/10/" & mmYears
                DT_date2.Value = "30" & "/09/" & mmYears
            Else
                DT_date1.Value = "1" & "/10/" & mmYears
                Dim _Y As Date = MdStartDate
                _Y = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = _Y
            End If
        End If

    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This rebuilds the filter on every change of the text. Quotes are doubled, and the % on
        ' both sides makes it a contains-match on Supp_ID.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(Me.TextBox3.Text), "'", "''") & "%'"
        Call Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            Me.txtST_nm.Items.Clear()
            Call load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & txtST_id.Text & "' "
            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If
        Else
            ' Unchecking removes the stock filter entirely by emptying Sql and both stock boxes.
            Sql = ""
            txtST_nm.Items.Clear()
            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If
    End Sub

    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' Uses rs declared outside this method; when no stock has this name, txtST_id and Sql keep
        ' their previous values.
        Call LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & txtST_id.Text & "' "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        ' Lists departments other than Depart_id 00; selecting the first one raises
        ' Cmb_Depart_SelectedIndexChanged, which resolves its ID.
        If CheckBox3.Checked = True Then
            Me.Cmb_Depart.Enabled = True
            Me.Cmb_Depart.Items.Clear()
            Call load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                Cmb_Depart.SelectedIndex = 0

            End If
        Else
            ' Unchecking empties the list but leaves Cmb_Depart enabled and txtdepart_ID
            ' unchanged.
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If
    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs As New Recordset
        Call LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs.Fields("Depart_id").Value)
            ' Sub-departments are reloaded only when chk_department is on; otherwise shr_cuntry
            ' and shr_Department keep whatever they held before.
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    Me.Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    shr_cuntry = ""
                    shr_Department = ""
                End If
            End If
        End If
    End Sub

    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Does nothing unless CheckBox3 is on, because txtdepart_ID is only filled from the
        ' department list.
        If Me.CheckBox3.Checked = True Then
            If Me.chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' SelectedIndex = 0 has already raised the sub-department handler, so
                    ' txt_Depart_sub_id holds the first entry's ID when these filters are built.
                    shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "
                    shr_Department = " AND Opening.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "

                Else
                    Me.Cmb_Depart_sub.Text = ""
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

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rs As New Recordset
        Call LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs.Fields("Depart_sub_id").Value)
            ' The same ID feeds two filters: shr_cuntry restricts gen_jn rows and shr_Department
            ' restricts Opening rows.
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "

        End If
        ' The AP_K list depends on the sub-department just resolved, so it is rebuilt here
        ' whenever CheckBox4 is on.
        If CheckBox4.Checked = True Then
            Me.cmb_Houang.Enabled = True
            Me.cmb_Houang.Items.Clear()
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0

            Else
                Me.cmb_Houang.Items.Clear()
                cmb_Houang.Text = ""
            End If
        Else
            Me.cmb_Houang.Items.Clear()
            Me.cmb_Houang.Text = ""
        End If
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            Me.cmb_Houang.Enabled = True
            Me.cmb_Houang.Items.Clear()
            ' Uses the current txt_Depart_sub_id; if it is empty or stale, the list shows whatever
            ' AP_K rows match that value.
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0

            End If
        Else
            Me.cmb_Houang.Items.Clear()
            Me.cmb_Houang.Text = ""
        End If
    End Sub

    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rs As New Recordset
        ' The match is on both K_Nm and Depart_sub_id, so a name is resolved only within the
        ' selected sub-department; with no match, txtHouang_id keeps its old value.
        Call LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rs.Fields("K_id").Value)
        End If
    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        ' Calendar year: 2024 gives 01/01/2024 to 31/12/2024, twelve months from 1 January less
        ' one day.
        dpFromDate.Text = CDate("01" & "/" & "01" & "/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01" & "/" & "01" & "/" & Year(DT_year1.Value))))
        ' The caption reads dpFromDate back after the Text assignment, so it shows the year the
        ' picker actually parsed.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub
    Private Sub DT_year2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim DtYr As Integer
        DtYr = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1" & "/10/" & DtYr - 1), "dd/MM/yyyy")
        ' Fiscal year ending in the picked year: DT_year2 in 2025 gives 1/10/2024 as the start.
        dpFromDate.Value = Format(CDate("1" & "/10/" & DtYr - 1), "dd/MM/yyyy")
        ' The end is fixed at 30 September of DtYr, replacing the 31 December that DT_year1's
        ' handler wrote.
        dpToDate.Value = CDate("30" & "/09/" & DtYr)
    End Sub

End Class
