' Keeps the payables report form's period and filter controls in step. Each date picker's change
' handler works out start and end dates for a month, a half-year, a calendar year or an October to
' September fiscal year, and writes a caption into txtNo_id. Setting a picker's Value inside a
' handler raises that picker's own ValueChanged, so the handlers run as a chain: dpMonth sets
' DTmonth_from, which sets dpToDate, whose handler recomputes the fiscal-to-date range. Date
' strings are built day first and need a culture that parses them that way. Combo handlers look up
' ids by display name and build SQL filter fragments in Sql, Sql2 and AllUser; reselecting index 0
' fires the next handler, from department to sub-department to AP_K.
Imports ADODB
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Partial Public Class FrmRpt_Acc_payable
    Inherits System.Windows.Forms.Form


    Private Sub dpMonth_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        Dim m As Integer
        Dim y As Integer
        Dim startdate As Date
        Dim td As Date

        ' Snaps the picker to the first of its month. The DateTimePicker raises ValueChanged only
        ' when the value differs, so the re-entry this causes stops once the day is already 1.
        dpMonth.Value = "01" & "/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value)
        ' The Text compares against a bare month number, so these branches match only when the
        ' picker displays the month alone. October to December take their year from dpYear; other
        ' months keep dpMonth's own year.
        If dpMonth.Text = "10" Then


            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            ' Setting DTmonth_from runs its handler, which writes the month's last day into
            ' dpToDate.
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        Else

            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            ' DateDiff of a date with itself is 0, so this moves from the first of the month
            ' forward one month and back one day. For example, "3/2024" becomes 1 Apr 2024, and
            ' one day back gives 31 Mar 2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value)))

        End If
        '-------ຫາວັນທີຕໍ່າສຸດ----
        td = Today

        y = td.Year
        y = Format(dpMonth.Value, "yyyy")
        m = Format(dpMonth.Value, "MM")
        ' MdStartDate holds the first of the selected month as a dd-MM-yyyy string. Below, it is
        ' converted back to a Date to find the day before it.
        MdStartDate = Format(CDate("01" & "/" & m & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' MdToDate is always 31 July of the selected month's year, whatever the month.
        MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' m is an Integer, so "10" is converted and the comparison is numeric. The fiscal year
        ' opens on 1 October, so months 1 to 9 belong to the fiscal year that started the previous
        ' October.
        If m < "10" Then

            ' For March 2024, the range before the month runs from 1/10/2023 to 29/02/2024, the
            ' day before MdStartDate.
            DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & y - 1), "dd/MM/yyyy")
            startdate = MdStartDate
            startdate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = startdate


        ElseIf m = "10" Then
            ' October is the fiscal year's first month, so the range before it ends on 30
            ' September, the day before its start, and holds no days.
            DT_date1.Value = "1" & "/" & "10" & "/" & y
            DT_date2.Value = "30" & "/" & "09" & "/" & y


        Else
            ' For November 2024, the range before the month runs from 1/10/2024 to 31/10/2024.
            DT_date1.Value = "1" & "/" & "10" & "/" & y
            td = MdStartDate
            td = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = td

        End If
        ' The caption is the Lao prefix followed by the month as MM/yyyy.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub

    Private Sub DTmonth_from_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged
        ' Sets the end date to the last day of DTmonth_from's month in dpYear's year. The October
        ' and November branches repeat this same result.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))

        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))

        ElseIf DTmonth_from.Text = "12" Then
            ' For December, dpToDate keeps the value set above. Only the start is rebuilt, from
            ' dpMonth and dpYear.
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")

        Else
            ' January to September take dpAllYear's year, which is one year after dpYear. With
            ' dpYear 2023 and March, the end date becomes 31/03/2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value)))

        End If

    End Sub
    Private Sub dpYear_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim nowdate As Date = Now
        ' Today's date in the year after dpYear's: 2023 gives 2024.
        nowdate = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        ' AddYears turns 29 February into 28 February when the target year is not a leap year.
        dpAllYear.Value = nowdate
        ' Months before October fall in the second calendar year of the fiscal year. With dpYear
        ' 2023, March gives 1/03/2024 and November gives 1/11/2023.
        dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        ' Setting DTmonth_from lets its handler recompute dpToDate for the same month.
        DTmonth_from.Value = dpMonth.Value
    End Sub

    Private Sub dpFromDate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dpFromDate.ValueChanged
        Dim m As Integer
        Dim y As Integer
        Dim startdate As Date
        Dim td As Date
        ' Concatenating the Dates uses the current culture's date format in the caption.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        ' The fiscal-to-date fields are only refreshed when OptDuring is selected. Otherwise only
        ' the caption changes.
        If OptDuring.Checked = True Then
            '-------ຫາວັນທີຕໍ່າສຸດ----
            td = Today

            y = td.Year
            y = Format(dpFromDate.Value, "yyyy")
            ' The month comes from the start date, so a start of 15/03/2024 gives m = 3 and a
            ' fiscal start of 1/10/2023.
            m = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01" & "/" & m & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If m < "10" Then


                DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & y - 1), "dd/MM/yyyy")
                startdate = MdStartDate
                startdate = DateAdd("d", -1, MdStartDate)
                ' For months before October, the range runs up to the chosen end date rather than
                ' to the day before the month.
                DT_date2.Value = dpToDate.Value


            ElseIf m = "10" Then
                DT_date1.Value = "1" & "/" & "10" & "/" & y
                DT_date2.Value = "30" & "/" & "09" & "/" & y


            Else
                ' For November and December, the range ends the day before the first of the start
                ' date's month. For example, a start of 20/12/2024 gives 1/10/2024 to 30/11/2024.
                DT_date1.Value = "1" & "/" & "10" & "/" & y
                td = MdStartDate
                td = DateAdd("d", -1, MdStartDate)

                DT_date2.Value = td


            End If


        End If

    End Sub
    Private Sub DTgrpYR_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged


        ' Passes the same sender and arguments on to the group combo's handler, so a year change
        ' is processed the same way as a group change.
        Cmbgrp_SelectedIndexChanged(sender, e)

    End Sub
    Private Sub DT6month_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DT6month.ValueChanged


        ' Index 0 selects January to June; any other index selects July to December. Both use
        ' DT6month's year.
        If Cmb6month.SelectedIndex = 0 Then
            ' Assigning Text makes the picker parse the converted date. "01/07" reads as 1 July
            ' only under day-first parsing.
            dpFromDate.Text = CDate("01/01" & "/" & Year(DT6month.Value))
            ' Six months after 1 January, minus one day, gives 30 June. From 1 July, the same
            ' steps give 31 December.
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01" & "/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07" & "/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07" & "/" & Year(DT6month.Value))))
        End If
        ' The caption joins the Lao half-year label, the chosen half and the four-digit year.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub
    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SQLQUERY is emptied before the helpers run.
        SQLQUERY = ""
        Inst()
        ADD_Header()
        Load_data_To_Report_ENG()
    End Sub

    Private Sub Load_data_To_Report_ENG()

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Rebuilds the same date-range caption that the dpFromDate and dpToDate handlers write.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub

    Private Sub dpToDate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dpToDate.ValueChanged
        ' The caption is written before the OptDuring check, so it updates in every mode.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim m As Integer
        Dim y As Integer
        Dim startdate As Date
        Dim td As Date
        If OptDuring.Checked = True Then
            '-------ຫາວັນທີຕໍ່າສຸດ----
            td = Today

            y = td.Year
            y = Format(dpFromDate.Value, "yyyy")
            ' The month and year come from dpFromDate, not from this picker. Changing only the end
            ' date keeps the same fiscal start.
            m = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01" & "/" & m & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If m < "10" Then


                DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & y - 1), "dd/MM/yyyy")
                startdate = MdStartDate
                startdate = DateAdd("d", -1, MdStartDate)
                ' For months before October, the range before the period ends at this picker's new
                ' value.
                DT_date2.Value = dpToDate.Value


            ElseIf m = "10" Then
                DT_date1.Value = "1" & "/" & "10" & "/" & y
                DT_date2.Value = "30" & "/" & "09" & "/" & y


            Else
                ' November and December start the range on 1 October of the start date's year and
                ' end it before the start month.
                DT_date1.Value = "1" & "/" & "10" & "/" & y
                td = MdStartDate
                td = DateAdd("d", -1, MdStartDate)

                DT_date2.Value = td


            End If


        End If
    End Sub




    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the text has changed, so the filter uses the text with the key just
        ' typed. Quotes are doubled to keep the input inside the N'...' literal.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        ' Sql2 holds the supplier-id filter that Load_Main_CUS uses when it reloads the list.
        Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then

            ' Clearing first keeps repeated checks from adding the stock names twice.
            txtST_nm.Items.Clear()
            load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                ' Selecting index 0 raises txtST_nm_SelectedIndexChanged at once, so txtST_id
                ' already holds that row's id when the filter below is built.
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If
        Else
            ' Unchecking removes the stock filter from later queries.
            Sql = ""
            txtST_nm.Items.Clear()
            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If
    End Sub


    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' If several stock rows share the name, the id comes from the first row the recordset
        ' returns. If no row matches, txtST_id and Sql keep their earlier values.
        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim((rs("ST_id").Value))
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then


            ' Enabled is only turned on here. Unchecking clears the list but leaves the combo
            ' enabled.
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()

            load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                ' Selecting the first department raises its SelectedIndexChanged, which loads the
                ' id and, when chk_department is checked, the sub-departments.
                Cmb_Depart.SelectedIndex = 0

            End If

        Else
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""

        End If

    End Sub
    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs1 As New ADODB.Recordset
        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs1)
        If rs1.RecordCount > 0 Then
            txtdepart_ID.Text = Trim((rs1("Depart_id").Value))
            ' The sub-department list is loaded only when both the department and sub-department
            ' checkboxes are on.
            If chk_department.Checked = True Then

                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    ' Selecting index 0 runs Cmb_Depart_sub_SelectedIndexChanged, which sets
                    ' txt_Depart_sub_id and both AllUser filter fragments.
                    Cmb_Depart_sub.SelectedIndex = 0

                Else

                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    ' With no sub-departments, both shared fragments are emptied so later queries
                    ' do not filter by sub-department.
                    AllUser.shr_cuntry = ""
                    AllUser.shr_Department = ""

                End If

            End If
        End If
    End Sub

    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Nothing happens unless department filtering is on, because the sub-department query
        ' needs txtdepart_ID from a chosen department.
        If CheckBox3.Checked = True Then

            If chk_department.Checked = True Then

                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' By this point the SelectedIndex change has already set txt_Depart_sub_id, so
                    ' these lines rebuild the same fragments from that id.
                    AllUser.shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                    AllUser.shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                Else

                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    AllUser.shr_cuntry = ""
                    AllUser.shr_Department = ""

                End If
            Else

                Cmb_Depart_sub.Items.Clear()
                ' Unchecking drops the sub-department filter for both gen_jn and Opening queries.
                ' txt_Depart_sub_id keeps its last value.
                AllUser.shr_cuntry = ""
                AllUser.shr_Department = ""

            End If
        End If

    End Sub


    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rs1 As New ADODB.Recordset
        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs1)
        If rs1.RecordCount > 0 Then
            ' The same sub-department id feeds two fragments, one for each table that the report
            ' queries filter on.
            txt_Depart_sub_id.Text = Trim((rs1("Depart_sub_id").Value))
            AllUser.shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            AllUser.shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If

        If CheckBox4.Checked = True Then

            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            ' AP_K entries are listed only for the chosen sub-department. Selecting the first one
            ' fills txtHouang_id through cmb_Houang's handler.
            load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0

            Else
                ' When there are no entries, the list and text are cleared, but txtHouang_id keeps
                ' its earlier value.
                cmb_Houang.Items.Clear()
                cmb_Houang.Text = ""
            End If
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then

            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            ' Uses the current txt_Depart_sub_id. If that is empty, the list is filled only with
            ' entries whose Depart_sub_id matches an empty string.
            load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0

            End If
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub

    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rs1 As New ADODB.Recordset
        ' The lookup matches on both name and sub-department, so entries with the same name under
        ' different sub-departments resolve to the right K_id.
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rs1)
        If rs1.RecordCount > 0 Then


            txtHouang_id.Text = Trim((rs1("K_id").Value))

        End If
    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DT_year1.ValueChanged
        dpFromDate.Text = CDate("01/01" & "/" & Year(DT_year1.Value))
        ' Twelve months after 1 January, minus one day, gives 31 December of the same year.
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01" & "/" & Year(DT_year1.Value))))
        ' The caption is a Lao year prefix followed by the start date's year.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub
    Private Sub DT_year2_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DT_year2.ValueChanged
        Dim cdate6m As Integer
        ' The chosen year is the year the fiscal year ends in. Choosing 2024 gives the range
        ' 1/10/2023 to 30/09/2024.
        cdate6m = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1" & "/" & "10" & "/" & (cdate6m - 1)), "dd/MM/yyyy")
        dpFromDate.Value = Format(CDate("1" & "/" & "10" & "/" & (cdate6m - 1)), "dd/MM/yyyy")
        ' The end date is set last, so its handler sees the new fiscal start in dpFromDate when
        ' OptDuring is selected.
        dpToDate.Value = CDate("30" & "/" & "09" & "/" & cdate6m)
    End Sub
End Class
