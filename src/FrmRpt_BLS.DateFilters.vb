' Keeps the report's date range, caption and filter fields in step with the form's pickers, combo
' boxes and check boxes. The month, year, half-year, calendar-year and fiscal-year pickers each
' rewrite dpFromDate and dpToDate. Each such write raises that picker's own ValueChanged, so one
' user change runs a chain of handlers, and whichever writes last decides the final range, caption
' and DT_date1/DT_date2 pair. Fiscal years run from 1 October to 30 September, and dpAllYear holds
' the year after dpYear for January to September. The stock, department, sub-department and AP_K
' combos resolve the chosen name to an id and leave AND-prefixed condition text in Sql, Sql2 and
' the AllUser fields. Dates are built as day-first strings passed through CDate, so parsing
' follows the current culture.
Partial Class FrmRpt_BLS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Snaps dpMonth to the first of its month, then derives the range, the fiscal pair and the
    ''' caption from it. Setting dpMonth.Value re-raises this handler once; the second pass finds
    ''' the date already on day 1, so the value does not change again and the chain stops.
    ''' </summary>
    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        dpMonth.Value = CDate("01" & "/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))
        Dim stDate As Date
        ' Compares the picker's shown text, so these branches match only when its format displays
        ' the bare month number. October to December take their year from dpYear, the fiscal start
        ' year.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else

            ' January to September keep dpMonth's own year. Setting dpFromDate and then
            ' DTmonth_from fires their handlers in that order, before dpToDate is set below.
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value

            ' DateDiff of a date with itself is 0, so this adds one month to the first of the
            ' month and steps back a day. For February 2024, "2/2024" gives 1 Feb, then 1 Mar,
            ' then 29 Feb 2024.
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value)))))


        End If
        Dim d As DateTime = Today()
        Dim nYear As Integer
        Dim nMonth As Integer
        nYear = d.Year
        nYear = Format(dpMonth.Value, "yyyy")
        nMonth = Format(dpMonth.Value, "MM")

        ' Kept as dd-MM-yyyy text; DateAdd below converts it back to a date, so the round trip
        ' relies on the culture reading the day first.
        MdStartDate = Format(CDate("01" & "/" & nMonth & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' Always 31 July of dpMonth's year, whatever month is chosen.
        MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' nMonth is an Integer, so the string operand is converted and the test is numeric. For
        ' March 2024 the pair is 1 Oct 2023 to 29 Feb 2024, the day before the chosen month
        ' starts. These writes come after the picker handlers fired above, so they decide the
        ' final pair.
        If nMonth < "10" Then

            ' Format yields text, which is converted back to a date on assignment and read by the
            ' current culture.
            DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & nYear - 1), "dd/MM/yyyy")
            stDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = stDate


        ElseIf nMonth = "10" Then
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & nYear)
            DT_date2.Value = CDate("30" & "/" & "09" & "/" & nYear)
        Else

            ' For November 2024, DT_date1 is 1 Oct 2024 and DT_date2 is 31 Oct 2024, the last day
            ' of the previous month.
            DT_date1.Value = CDate("1" & "/" & "10" & "/" & nYear)
            stDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = stDate

        End If

        ' Replaces whatever caption the picker handlers wrote during this run.
        txtNo_id.Text = " ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub

    ''' <summary>
    ''' First sets dpToDate to the last day of DTmonth_from's month in dpYear's year; the branches
    ''' below then rework it. Each write raises dpToDate's handler when the value changes.
    ''' </summary>
    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged

        dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))

        ' This text test also depends on the picker showing only the month number. October and
        ' November repeat the dpYear-based end date. December rewrites dpFromDate instead and
        ' keeps the end date set above.
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))
        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else

            ' January to September take the year from dpAllYear, one year after dpYear. With
            ' dpYear 2023 and March chosen, the end date is 31 Mar 2024.
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value)))))


        End If

    End Sub

    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim next_year As Date
        next_year = Now

        ' Shifts today by the year difference, so only the resulting year matters. With today in
        ' 2024 and dpYear 2023 it adds 0 years, giving a 2024 date. On 29 February, moving to a
        ' non-leap year lands on 28 February.
        next_year = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)

        dpAllYear.Value = next_year

        ' Months before October belong to the fiscal year's second calendar year. With dpYear
        ' 2023, March gives 1 Mar 2024 and November gives 1 Nov 2023.
        dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        ' DTmonth_from's handler runs only if this changes its value, so picking a new year with
        ' the same month leaves dpToDate's year as it was.
        DTmonth_from.Value = dpMonth.Value

    End Sub

    ''' <summary>
    ''' Rebuilds the caption, prefixed with ComboBox1's text, and, when OptDuring is checked,
    ''' rebuilds the fiscal pair from the new start date. Other handlers write dpFromDate before
    ''' dpToDate, so dpToDate may still hold its old value here.
    ''' </summary>
    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        txtNo_id.Text = ComboBox1.Text & "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim d As DateTime = Today()
        Dim nYear As Integer
        Dim nMonth As Integer
        Dim stDate As Date
        If OptDuring.Checked = True Then
            nYear = d.Year
            nYear = Format(dpFromDate.Value, "yyyy")
            nMonth = Format(dpFromDate.Value, "MM")

            MdStartDate = Format(CDate("01" & "/" & nMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")

            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' Same fiscal split as the month handler, except that for January to September
            ' DT_date2 takes the current end date.
            If nMonth < "10" Then
                DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & nYear - 1), "dd/MM/yyyy")
                stDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf nMonth = "10" Then
                DT_date1.Value = CDate("1" & "/" & "10" & "/" & nYear)
                DT_date2.Value = CDate("30" & "/" & "09" & "/" & nYear)
            Else
                DT_date1.Value = CDate("1" & "/" & "10" & "/" & nYear)
                stDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = stDate
            End If

        End If

    End Sub

    Private Sub DTgrpYR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        ' Passes its own sender on, so the called handler receives the picker, not the combo, as
        ' sender.
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub DT6month_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged

        ' Index 0 picks January to June, and any other index July to December. For the second half
        ' of 2024, 01/07/2024 plus six months is 1 Jan 2025, minus a day gives 31 Dec 2024.
        If Cmb6month.SelectedIndex = 0 Then ' ເດມເທອມ ງວດທ 1

            ' Assigning a Date to Text converts it to a string that the picker parses back,
            ' raising dpFromDate's handler before dpToDate changes.
            dpFromDate.Text = CDate("01/01" & "/" & Year(DT6month.Value))

            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, CDate("01/01" & "/" & Year(DT6month.Value)))))
        Else

            dpFromDate.Text = CDate("01/07" & "/" & Year(DT6month.Value))

            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, CDate("01/07" & "/" & Year(DT6month.Value)))))

        End If
        txtNo_id.Text = " 6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")

    End Sub

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SQLQUERY = ""

        Call Inst()
        Call ADD_Header()
        Call Load_data_To_Report_ENG()
    End Sub

    Private Sub Load_data_To_Report_ENG()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub

    ''' <summary>
    ''' Mirrors dpFromDate's handler without the ComboBox1 prefix. DT_year2 writes dpToDate last, so
    ''' for that chain this handler's caption and pair stand.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged

        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        Dim d As DateTime = Today()
        Dim nYear As Integer
        Dim nMonth As Integer
        Dim stDate As Date
        If OptDuring.Checked = True Then
            nYear = d.Year
            nYear = Format(dpFromDate.Value, "yyyy")
            nMonth = Format(dpFromDate.Value, "MM")

            MdStartDate = Format(CDate("01" & "/" & nMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")

            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' Keyed on the start date's month, not dpToDate's.
            If nMonth < "10" Then
                DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & nYear - 1), "dd/MM/yyyy")
                stDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf nMonth = "10" Then
                DT_date1.Value = CDate("1" & "/" & "10" & "/" & nYear)
                DT_date2.Value = CDate("30" & "/" & "09" & "/" & nYear)
            Else
                DT_date1.Value = CDate("1" & "/" & "10" & "/" & nYear)
                stDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = stDate
            End If

        End If
    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' Quotes are doubled so the typed text stays inside the N'...' literal. The % on both
        ' sides matches the text anywhere in Supp_ID. This runs on every change of the text and
        ' reloads the list each time.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    ''' <summary>
    ''' Checking fills txtST_nm with grp_id 01 stock names in ST_id order. Unchecking empties Sql,
    ''' so no stock condition remains.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then

            txtST_nm.Items.Clear()
            Call Functions.load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   " & _
                                       "ORDER BY ST_id ", "ST_nm", txtST_nm)

            If txtST_nm.Items.Count > 0 Then
                ' Going from the cleared index -1 to 0 raises txtST_nm's handler, which looks up
                ' txtST_id first; Sql is then rebuilt from that id.
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "

            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If
        Else
            Sql = ""
            txtST_nm.Items.Clear()

            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If
    End Sub

    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' rs is not a local. If names repeat, the first row returned wins; with no match, txtST_id
        ' and Sql keep their previous values.
        Call MDConnection.LoadRs("Select ST_nm,ST_id From AP_Stock" & _
                                 " Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            ' Excludes Depart_id 00. Selecting the first entry below raises Cmb_Depart's handler.
            Call Functions.load_Cmb("select Depart_nm from Depart" & _
                                  " where Depart_id<>00 ", "Depart_nm", Cmb_Depart)

            If Cmb_Depart.Items.Count > 0 Then
                Cmb_Depart.SelectedIndex = 0
            End If
        Else
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If
    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs1 As New ADODB.Recordset
        Call MDConnection.LoadRs("Select * From Depart" & _
                                 " Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs1)
        If rs1.RecordCount > 0 Then

            txtdepart_ID.Text = Trim(rs1.Fields("Depart_id").Value)

            ' Sub-departments reload only when chk_department is checked. Selecting the first one
            ' raises Cmb_Depart_sub's handler, which sets the filters; an empty list clears both
            ' AllUser filters instead.
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()

                Call Functions.load_Cmb("select  *  from Depart_sub " & _
                                      "  where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)

                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    AllUser.shr_cuntry = ""
                    AllUser.shr_Department = ""
                End If
            End If
        End If
    End Sub

    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Does nothing while CheckBox3 is unchecked.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()

                Call Functions.load_Cmb("select  *  from Depart_sub " & _
                                      "  where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)

                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' Built after the selection above ran Cmb_Depart_sub's handler, so
                    ' txt_Depart_sub_id already holds the new id. shr_cuntry targets gen_jn, and
                    ' shr_Department targets Opening.
                    AllUser.shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                    AllUser.shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    AllUser.shr_cuntry = ""
                    AllUser.shr_Department = ""
                End If
            Else
                ' Drops both filters but keeps txt_Depart_sub_id, which the AP_K lookups still
                ' read.
                Cmb_Depart_sub.Items.Clear()
                AllUser.shr_cuntry = ""
                AllUser.shr_Department = ""
            End If
        End If
    End Sub

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rs11 As New ADODB.Recordset
        Call MDConnection.LoadRs("Select * From Depart_sub" & _
                                 " Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs11)
        If rs11.RecordCount > 0 Then

            txt_Depart_sub_id.Text = Trim(rs11.Fields("Depart_sub_id").Value)
            AllUser.shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            AllUser.shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If

        ' Runs even when the name lookup above found nothing, in which case the AP_K list uses the
        ' previous sub-department id.
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            Call Functions.load_Cmb("select K_Nm from AP_K " & _
                                  " where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                ' Raises cmb_Houang's handler, which stores the entry's K_id.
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
            Call Functions.load_Cmb("select K_Nm from AP_K " & _
                                  " where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0
            End If

        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub

    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rssHC As New ADODB.Recordset
        ' Matches on both K_Nm and Depart_sub_id, so a name shared with another sub-department is
        ' not picked. With no match, txtHouang_id keeps its old value.
        Call MDConnection.LoadRs("Select * From AP_K " & _
                                 "Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  " & _
                                 " and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rssHC)
        If rssHC.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rssHC.Fields("K_id").Value)
        End If
    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        dpFromDate.Text = CDate("01/01" & "/" & Year(DT_year1.Value))
        ' 2024 gives 01/01/2024 plus 12 months, which is 1 Jan 2025, minus one day. Both Text
        ' writes raise their pickers' handlers before the caption below replaces theirs.
        dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 12, CDate("01/01" & "/" & Year(DT_year1.Value)))))
        txtNo_id.Text = " ປະຈໍາປີ " & Year(dpFromDate.Value)

    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged

        ' The chosen year is the one the fiscal year ends in: 2024 gives 1 Oct 2023 to 30 Sep
        ' 2024.
        Dim Year1 As Integer = DT_year2.Value.Year

        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1" & "/" & "10" & "/" & Year1 - 1), "dd/MM/yyyy")
        dpFromDate.Value = Format(CDate("1" & "/" & "10" & "/" & Year1 - 1), "dd/MM/yyyy")
        ' Written last, so dpToDate's handler sees both new ends, and its caption and
        ' DT_date1/DT_date2 stand.
        dpToDate.Value = CDate("30" & "/" & "09" & "/" & Year1)

    End Sub

End Class
