' Handlers for the date and filter pickers of an income report form. Changing a month, year,
' half-year or fiscal-year picker writes dpFromDate and dpToDate and the caption txtNo_id, and in
' some cases the span DT_date1 to DT_date2 that runs from the 1 October fiscal start to just
' before the chosen period. Assigning a picker's Value or Text raises that picker's own
' ValueChanged handler, so one change can run several handlers in a row, and the order of the
' assignments decides which values are left at the end. Dates are built as day-first strings and
' read back with CDate, so the current culture must read day/month/year. The checkbox and combo
' handlers look up ids by display name and keep SQL condition fragments in the shared fields Sql,
' Sql2, shr_cuntry and shr_Department.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmRpt_Income_by_detail
    Inherits System.Windows.Forms.Form

    Private Sub dpMonth_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        ' Moves the value to the first of its month. When the day was not already 1, this
        ' assignment runs this handler again before continuing; the nested run does the full
        ' update, then this run repeats it with the same value.
        dpMonth.Value = CDate("01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))
        ' Text is the picker's displayed string, so these branches match only when the display is
        ' the bare month number. October to December take their year from dpYear; other months
        ' keep dpMonth's own year.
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
            ' DateDiff of a date with itself is 0, so this is the first of the month plus one
            ' month, minus one day, which gives the last day of the month. Example, for March
            ' 2024: 1/03/2024 becomes 1/04/2024, then 31/03/2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))


        End If
        Dim y As Integer
        Dim d As Date
        Dim m As Integer
        y = DateTime.Today.Year
        y = CInt(Format(dpMonth.Value, "yyyy"))
        m = CInt(Format(dpMonth.Value, "MM"))
        MdStartDate = Format(CDate("01/" & m & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' The integer m is compared with the string "10" after conversion to a number. For March
        ' 2024 the span is 1/10/2023 to 29/02/2024, the fiscal year up to the day before the
        ' chosen month.
        If m < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & y - 1), "dd/MM/yyyy")
            Dim MyDate As Date
            MyDate = MdStartDate
            MyDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = MyDate
        ElseIf m = "10" Then
            DT_date1.Value = "1/10/" & y
            DT_date2.Value = "30/09/" & y
        Else
            DT_date1.Value = "1/10/" & y
            Dim MyDate As Date
            MyDate = MdStartDate
            MyDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = MyDate
        End If


        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub
    ''' <summary>
    ''' Sets dpToDate to the last day of DTmonth_from's month. The year is chosen from dpYear or
    ''' dpAllYear according to the displayed month.
    ''' </summary>
    Private Sub DTmonth_from_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        ElseIf DTmonth_from.Text = "12" Then
            ' For December only dpFromDate is written. dpToDate keeps the value from the line
            ' before the If.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else
            ' Months 1 to 9 take dpAllYear's year, which the dpYear handler sets to dpYear plus
            ' one. Example, with dpYear 2024 and month 3: 31/03/2025.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If

    End Sub

    Private Sub dpYear_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim _Date As Date = Now
        ' The result is today's day and month in the year after dpYear. For example, dpYear 2024
        ' gives today's date in 2025.
        _Date = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = _Date
        ' Months before October fall in the second calendar year of the fiscal year, so they use
        ' dpAllYear; October to December use dpYear.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        ' Setting this runs DTmonth_from_ValueChanged when the value changes, and that handler
        ' updates dpToDate.
        DTmonth_from.Value = dpMonth.Value

    End Sub

    ''' <summary>
    ''' Runs on every change of the start date, including changes made by the other handlers here.
    ''' The caption is read before any update, so it can show a dpToDate that is still the old
    ''' value.
    ''' </summary>
    Private Sub dpFromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        ' The DT_date1 and DT_date2 span is computed only when OptDuring is checked.
        If OptDuring.Checked = True Then
            Dim y As Integer
            Dim d As Date
            Dim m As Integer
            y = DateTime.Today.Year
            y = CInt(Format(dpFromDate.Value, "yyyy"))
            m = CInt(Format(dpFromDate.Value, "MM"))
            MdStartDate = Format(CDate("01/" & m & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If m < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & y - 1), "dd/MM/yyyy")
                Dim MyDate As Date
                MyDate = MdStartDate
                MyDate = DateAdd("d", -1, MdStartDate)
                ' Unlike the month handler, this branch ends the span at dpToDate. Example, for
                ' 15/03/2024 to 20/03/2024: 1/10/2023 to 20/03/2024.
                DT_date2.Value = dpToDate.Value
            ElseIf m = "10" Then
                DT_date1.Value = "1/10/" & y
                DT_date2.Value = "30/09/" & y
            Else
                DT_date1.Value = "1/10/" & y
                Dim MyDate As Date
                MyDate = MdStartDate
                MyDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = MyDate
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes its own sender on to Cmbgrp_SelectedIndexChanged, so any code there that reads sender
    ''' sees DTgrpYR.
    ''' </summary>
    Private Sub DTgrpYR_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub DT6month_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        ' Index 0 chooses January to June; any other index chooses July to December. Six months
        ' from 1/01 minus one day gives 30/06, and from 1/07 it gives 31/12.
        If Cmb6month.SelectedIndex = 0 Then
            ' Writing Text makes the picker parse the date's string form, and it raises
            ' dpFromDate_ValueChanged when the value changes.
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        ' The caption is set last, so it replaces the range caption written by the dpFromDate and
        ' dpToDate handlers.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only where it is attached to an event elsewhere. SQLQUERY
    ''' is cleared first, then Inst, ADD_Header and Load_data_To_Report_ENG run in that order.
    ''' </summary>
    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SQLQUERY = ""
        Inst()
        ADD_Header()
        Load_data_To_Report_ENG()
    End Sub
    Private Sub Load_data_To_Report_ENG()

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub


    ''' <summary>
    ''' Same logic as dpFromDate_ValueChanged, run when the end date changes. When a handler writes
    ''' dpFromDate and then dpToDate, this runs last and leaves the caption with the final pair.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim y As Integer
            Dim d As Date
            Dim m As Integer
            y = DateTime.Today.Year
            y = CInt(Format(dpFromDate.Value, "yyyy"))
            m = CInt(Format(dpFromDate.Value, "MM"))
            MdStartDate = Format(CDate("01/" & m & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If m < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & y - 1), "dd/MM/yyyy")
                Dim MyDate As Date
                MyDate = MdStartDate
                MyDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf m = "10" Then
                DT_date1.Value = "1/10/" & y
                DT_date2.Value = "30/09/" & y
            Else
                DT_date1.Value = "1/10/" & y
                Dim MyDate As Date
                MyDate = MdStartDate
                MyDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = MyDate
            End If
        End If
    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' Doubling quotes keeps the text inside the N'' literal. The % on both sides makes this a
        ' contains match. It rebuilds on every change of the text.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        ' Sql2 is assigned before this call, so the reload runs after the new condition is in
        ' place.
        Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            ' Selecting index 0 raises txtST_nm_SelectedIndexChanged at once, and that fills
            ' txtST_id before the next line builds Sql from it.
            Call load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & (txtST_id.Text) & "' "
            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If
        Else
            ' Unchecking clears Sql and the fields, which removes the stock condition.
            Sql = ""
            txtST_nm.Items.Clear()
            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If
    End Sub

    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' rs is a shared recordset, not a local one. If a name appears more than once, the id is
        ' read from whichever row the recordset is on after loading.
        Call LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & (txtST_id.Text) & "' "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            ' Fills the list with departments other than id 00. Choosing index 0 runs
            ' Cmb_Depart_SelectedIndexChanged, which sets txtdepart_ID.
            Call load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                Cmb_Depart.SelectedIndex = 0
            End If
        Else
            ' txtdepart_ID keeps its last value after unchecking.
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If
    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim RsCat_sub As New ADODB.Recordset
        Call LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", RsCat_sub)
        ' When no department matches the name, nothing is changed, including the sub-department
        ' filters.
        If RsCat_sub.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(RsCat_sub.Fields("Depart_id").Value)
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Trim(txtdepart_ID.Text) & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    ' Selecting the first sub-department runs its handler, which sets
                    ' txt_Depart_sub_id and both filter fragments.
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    ' With no sub-departments, both fragments are emptied so no sub-department
                    ' filter applies.
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    shr_cuntry = ""
                    shr_Department = ""
                End If
            End If
        End If
    End Sub

    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Does nothing while CheckBox3 is unchecked, so shr_cuntry and shr_Department keep
        ' whatever they held before.
        If CheckBox3.Checked = True Then

            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Trim(txtdepart_ID.Text) & "' ", "Depart_sub_nm", Cmb_Depart_sub)

                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' These repeat what the sub-department handler just set; the same id filters
                    ' gen_jn and Opening.
                    shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "
                    shr_Department = " AND Opening.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "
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

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim RsCat_sub As New ADODB.Recordset
        Call LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", RsCat_sub)
        If RsCat_sub.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(RsCat_sub.Fields("Depart_sub_id").Value)
            ' The same sub-department id becomes one condition on gen_jn and one on Opening.
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "
        End If

        ' The K_Nm list is reloaded for the new sub-department only while CheckBox4 is checked.
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Trim(txt_Depart_sub_id.Text) & "'  ", "K_Nm", cmb_Houang)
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
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Trim(txt_Depart_sub_id.Text) & "'  ", "K_Nm", cmb_Houang)
            ' When no rows are found, the text and txtHouang_id keep their previous values.
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0
            End If
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub

    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim RsCat_sub As New ADODB.Recordset
        ' K_Nm is looked up within the current sub-department, so the same name under different
        ' sub-departments gives the right K_id.
        Call LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", RsCat_sub)
        If RsCat_sub.RecordCount > 0 Then
            txtHouang_id.Text = Trim(RsCat_sub.Fields("K_id").Value)
        End If
    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        ' Full calendar year: 1/01 plus twelve months minus one day is 31/12. Both Text writes run
        ' the date handlers, and the year caption is written after them.
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        ' The fiscal year ends in Ny. For example, Ny 2025 gives 1/10/2024 to 30/09/2025.
        Dim Ny As Integer = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & Ny - 1), "dd/MM/yyyy")
        ' The start is set before the end, so dpToDate_ValueChanged runs last with both new values
        ' and writes the caption.
        dpFromDate.Value = Format(CDate("1/10/" & Ny - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & Ny)

    End Sub
End Class
