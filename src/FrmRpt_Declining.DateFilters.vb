' Keeps the report form's period pickers and its filter fields in step with each other. The user
' picks a month, year, half year, calendar year or fiscal year, and the handlers derive dpFromDate
' and dpToDate plus a second range in DT_date1 and DT_date2 that runs from 1 October up to the
' chosen period. The fiscal year treated here starts on 1 October. Handlers assign to other
' pickers and combos, which raises their own change handlers, so one user action runs several of
' these methods in turn. Some of that state is shared through SQL fragments (Sql, Sql2,
' shr_cuntry, shr_Department) and MdStartDate and MdToDate. The filter combos cascade from
' department to sub-department to K entries, each selection looking up an id and rebuilding the
' next list.
Imports ADODB
Imports excel = Microsoft.Office.Interop.Excel
Partial Public Class FrmRpt_Declining
    Inherits System.Windows.Forms.Form

    Private Sub dpMonth_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        ' Snaps the chosen date to day 1 of its month. The date strings here are written
        ' day/month/year, matching the dd/MM/yyyy formats used elsewhere. If the day changes, this
        ' assignment raises this handler again, and that nested call finds day 1 already set.
        dpMonth.Value = CDate("01" & "/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))
        ' Text is the picker's displayed text, so these branches match only when the display shows
        ' just the month number. October to December take the year from dpYear, and other months
        ' keep dpMonth's own year.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else
            If dpMonth.Text = "11" Then
                dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
                DTmonth_from.Value = dpMonth.Value
            Else
                If dpMonth.Text = "12" Then
                    dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
                    DTmonth_from.Value = dpMonth.Value
                Else
                    dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
                    DTmonth_from.Value = dpFromDate.Value
                    ' DateDiff of a value with itself is 0, so this adds one month and steps back
                    ' a day, giving the last day of the month.
                    dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
                End If
            End If
        End If
        '//1/10/2560-31/7/2561
        Dim MyYr As Integer
        Dim MyMth As Integer
        Dim DtFrm As Date
        Dim xyz As Date
        MyYr = Date.Today.Year
        MyYr = Format(dpMonth.Value, "yyyy")
        MyMth = Format(dpMonth.Value, "MM")
        MdStartDate = Format(CDate("01" & "/" & MyMth & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' MyMth is numeric, so "10" is compared as the number 10 and this branch covers January to
        ' September. March 2019 gives DT_date1 1/10/2018 and DT_date2 28/02/2019, the fiscal year
        ' up to the day before the month.
        If MyMth < "10" Then
            DT_date1.Value = Format(CDate("1/10" & "/" & MyYr - 1), "dd/MM/yyyy")
            DtFrm = MdStartDate
            xyz = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = xyz
        ElseIf MyMth = "10" Then
            DT_date1.Value = CDate("1/10" & "/" & MyYr)
            DT_date2.Value = CDate("30/09" & "/" & MyYr)
        Else
            DT_date1.Value = CDate("1/10" & "/" & MyYr)
            DtFrm = MdStartDate
            xyz = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = xyz
        End If

        ' Caption names the month as MM/yyyy, for example 03/2019.
        txtNo_id.Text = "ປະຈໍາເດືອນ" & " " & Format(dpMonth.Value, "MM/yyyy")
    End Sub
    Private Sub DTmonth_from_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged
        ' Sets the month end using dpYear's year, and the branches below adjust it by month. For
        ' December, dpToDate keeps this value and dpFromDate is rebuilt instead.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        '//1/10/2560-31/7/2561
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        Else
            If DTmonth_from.Text = "11" Then
                dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
            Else
                If DTmonth_from.Text = "12" Then
                    dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
                Else
                    ' January to September belong to the later calendar year of the fiscal year,
                    ' so the year comes from dpAllYear, which dpYear_ValueChanged sets one year
                    ' ahead.
                    dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
                End If
            End If
        End If

    End Sub

    Private Sub dpYear_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim DateValue As Date
        DateValue = Now
        ' Builds today's day and month in the year after dpYear. For dpYear 2018 this gives
        ' today's date in 2019; 29 February gives the 28th in a year without it.
        DateValue = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = DateValue
        ' Fiscal-year placement of the month: with dpYear 2018, March gives 1/03/2019 (dpAllYear's
        ' year) and November gives 1/11/2018.
        dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        ' Assigning DTmonth_from raises its handler, which then sets dpToDate to the month end.
        DTmonth_from.Value = dpMonth.Value
    End Sub

    Private Sub dpFromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        ' Caption shows the current From and To values. Any change to either picker rewrites it.
        txtNo_id.Text = "ປະຈໍາວັນທີ" & " " & dpFromDate.Value & " " & "-" & " " & dpToDate.Value
        ' Only the "during" option recomputes the fiscal-to-date range. The logic mirrors
        ' dpMonth_ValueChanged, but it starts from dpFromDate.
        If OptDuring.Checked = True Then
            Dim MyYr As Integer
            Dim MyMth As Integer
            Dim DtFrm As Date
            Dim xyz As Date
            MyYr = Date.Today.Year
            MyYr = Format(dpFromDate.Value, "yyyy")
            MyMth = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01" & "/" & MyMth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' For January to September, DT_date2 is the chosen end date. With From 15/03/2019 and
            ' To 20/03/2019, the range becomes 1/10/2018 to 20/03/2019.
            If MyMth < "10" Then
                DT_date1.Value = Format(CDate("1/10" & "/" & MyYr - 1), "dd/MM/yyyy")
                DtFrm = MdStartDate
                xyz = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf MyMth = "10" Then
                DT_date1.Value = CDate("1/10" & "/" & MyYr)
                DT_date2.Value = CDate("30/09" & "/" & MyYr)
            Else
                DT_date1.Value = CDate("1/10" & "/" & MyYr)
                DtFrm = MdStartDate
                xyz = DateAdd("d", -1, MdStartDate)
                ' November or December: DT_date2 is the day before the From month starts. From
                ' 10/11/2018 gives 31/10/2018.
                DT_date2.Value = xyz
            End If
        End If
    End Sub

    Private Sub DTgrpYR_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        ' Runs the same code as a change of the Cmbgrp selection, so a new year recomputes
        ' whatever that selection derives.
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub DT6month_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        ' Index 0 is the first half year and any other index the second. For 2019 this gives
        ' 01/01/2019 to 30/06/2019, or 01/07/2019 to 31/12/2019.
        If Cmb6month.SelectedIndex = 0 Then
            ' Assigned through Text, so the Date is turned into a string and parsed back by the
            ' picker. Each assignment raises the dpFromDate and dpToDate handlers.
            dpFromDate.Text = CDate("01/01" & "/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01" & "/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07" & "/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07" & "/" & Year(DT6month.Value))))
        End If
        ' Caption combines the half chosen in Cmb6month with the picker's year.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  " & "ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub


    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SQLQUERY = ""
        Inst()
        ADD_Header()
        Load_data_To_Report_ENG()
    End Sub

    Private Sub Load_data_To_Report_ENG()

    End Sub

    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ" & " " & dpFromDate.Value & " " & "-" & " " & dpToDate.Value
    End Sub

    Private Sub dpToDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ" & " " & dpFromDate.Value & " " & "-" & " " & dpToDate.Value
        ' Same recomputation as in dpFromDate_ValueChanged, so the range follows whichever end the
        ' user moved last.
        If OptDuring.Checked = True Then
            Dim MyYr As Integer
            Dim MyMth As Integer
            Dim DtFrm As Date
            Dim xyz As Date
            MyYr = Date.Today.Year
            MyYr = Format(dpFromDate.Value, "yyyy")
            MyMth = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01" & "/" & MyMth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If MyMth < "10" Then
                DT_date1.Value = Format(CDate("1/10" & "/" & MyYr - 1), "dd/MM/yyyy")
                DtFrm = MdStartDate
                xyz = DateAdd("d", -1, MdStartDate)
                ' For January to September, the range ends at this picker's own value.
                DT_date2.Value = dpToDate.Value
            ElseIf MyMth = "10" Then
                DT_date1.Value = CDate("1/10" & "/" & MyYr)
                DT_date2.Value = CDate("30/09" & "/" & MyYr)
            Else
                DT_date1.Value = CDate("1/10" & "/" & MyYr)
                DtFrm = MdStartDate
                xyz = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = xyz
            End If
        End If
    End Sub



    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the text has changed, so the filter uses the text with the keystroke
        ' just made. Quotes are doubled to keep the value inside the N'' literal, and the %
        ' wildcards match anywhere in Supp_ID.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            ' Lists only the stock rows with grp_id 01, in ST_id order.
            Call load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                ' Selecting the first item raises txtST_nm_SelectedIndexChanged at once, which
                ' fills txtST_id. The filter built next therefore uses the first stock's id.
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If
        Else
            ' With the box cleared, the stock filter is empty and the report is not limited by
            ' stock.
            Sql = ""
            txtST_nm.Items.Clear()
            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If
    End Sub

    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' Looks the id up by name into the shared recordset rs. If several stocks share a name,
        ' the first row wins.
        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        ' When no row matches, txtST_id and Sql keep their previous values.
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            ' Unchecking later clears the list but leaves the combo enabled.
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            ' Department 00 is left out of the list.
            Call load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                ' Selecting the first department raises Cmb_Depart_SelectedIndexChanged, which
                ' loads its sub-departments.
                Cmb_Depart.SelectedIndex = 0
            End If
        Else
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If
    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rsdepart As New ADODB.Recordset
        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rsdepart)
        If rsdepart.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rsdepart.Fields("Depart_id").Value)
            ' Sub-departments reload only when chk_department is on. Otherwise the sub-department
            ' list and filters keep their previous contents.
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    ' Raises Cmb_Depart_sub_SelectedIndexChanged, which sets txt_Depart_sub_id and
                    ' both sub-department filters.
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    ' With no sub-departments, both filter fragments are emptied so no stale
                    ' sub-department limits the report.
                    shr_cuntry = ""
                    shr_Department = ""
                End If
            End If
        End If
    End Sub

    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Does nothing unless department filtering (CheckBox3) is on.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' By now the selection above has filled txt_Depart_sub_id, so the fragments
                    ' use the first sub-department's id. shr_cuntry filters gen_jn rows and
                    ' shr_Department filters Opening rows.
                    shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                    shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    shr_cuntry = ""
                    shr_Department = ""
                End If
            Else
                ' Turning sub-department filtering off removes both fragments but keeps the
                ' department chosen.
                Cmb_Depart_sub.Items.Clear()
                shr_cuntry = ""
                shr_Department = ""
            End If
        End If
    End Sub

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rsDepart_sub As New ADODB.Recordset
        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rsDepart_sub)
        ' When no row matches the name, the id and both fragments keep their previous values.
        If rsDepart_sub.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rsDepart_sub.Fields("Depart_sub_id").Value)
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If
        ' With CheckBox4 on, the K list is rebuilt for the sub-department just chosen, and its
        ' first entry is selected.
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                ' Raises cmb_Houang_SelectedIndexChanged, which fills txtHouang_id.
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
            ' Uses the sub-department id already in txt_Depart_sub_id. If that is empty, the list
            ' holds only rows whose Depart_sub_id matches an empty string.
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
        Dim rsHouang As New ADODB.Recordset
        ' Matches on the sub-department as well as the name, so the same K name under different
        ' sub-departments resolves to the right id.
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rsHouang)
        ' With no match, txtHouang_id keeps its earlier value.
        If rsHouang.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rsHouang.Fields("K_id").Value)
        End If
    End Sub
    Private Sub DT_year1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        ' Calendar year: 2019 gives 01/01/2019 to 31/12/2019, twelve months from 1 January less a
        ' day.
        dpFromDate.Text = CDate("01/01" & "/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01" & "/" & Year(DT_year1.Value))))
        ' dpFromDate already holds the new date here, so the caption shows the year just chosen.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim MyYr As Integer
        ' MyYr names the year the fiscal year ends in. 2019 gives 1/10/2018 to 30/09/2019.
        MyYr = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = CDate(Format(CDate("1/10" & "/" & MyYr - 1), "dd/MM/yyyy"))
        ' Each assignment raises the dpFromDate or dpToDate handler, so the caption ends up
        ' showing this fiscal range.
        dpFromDate.Value = CDate(Format(CDate("1/10" & "/" & MyYr - 1), "dd/MM/yyyy"))
        dpToDate.Value = CDate("30/09" & "/" & MyYr)
    End Sub


End Class
