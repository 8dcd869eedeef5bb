' Event handlers on a report form turn the user's choices into date ranges, header labels and SQL
' filter fragments. These are kept in form-level fields (Sql, Sql2, shr_cuntry, shr_Department,
' MdStartDate, MdToDate, rs) for the form's other code to use. Year, half-year and fiscal-year
' pickers set dpFromDate and dpToDate, whose own handlers then refresh txtNo_id and, under
' OptDuring, the DT_date1/DT_date2 range. Check boxes start a chain of lookups (stock, then
' department, sub-department and AP_K entries), where setting SelectedIndex to 0 fires the next
' combo's handler, which looks its ID up by name. Dates are built from day/month/year strings
' through CDate, so they parse as intended only under a day-first culture, and user text has its
' apostrophes doubled before it goes into SQL.
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Globalization.CultureInfo

Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices.Marshal
Imports System.Data.OleDb


Partial Public Class FrmRpt_In_come_Core_in
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the start of the month chosen in dpMonth within the fiscal year chosen in dpYear. tim
    ''' keeps today's day and month but moves to the year after dpYear, so dpYear 2023 puts
    ''' dpAllYear in 2024. January to September take that later year and October to December keep
    ''' dpYear: with dpYear 2023, March gives 1/03/2024 and November gives 1/11/2023. Setting
    ''' dpFromDate fires dpFromDate_ValueChanged.
    ''' </summary>
    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim tim As Date = Now()
        tim = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)

        dpAllYear.Value = tim
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        DTmonth_from.Value = dpMonth.Value
    End Sub

    ''' <summary>
    ''' With OptDuring checked, the range runs from 1 October. A start month before October uses 1
    ''' October of the previous year up to dpToDate. October ends on 30 September. November
    ''' and December end the day before the start month. For example, 15/12/2023 gives 01/10/2023 to
    ''' 30/11/2023. dpToDate_ValueChanged repeats this block, so keep both the same.
    ''' </summary>
    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        ' The label is rewritten on every change, whether or not OptDuring is checked.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then

            Dim mo, d As Integer
            Dim T01 As Date
            T01 = Today()



            d = T01.Year

            d = Format(dpFromDate.Value, "yyyy")

            mo = Format(dpFromDate.Value, "MM")

            ' MdStartDate holds the first of the start month as a dd-MM-yyyy string; the Else
            ' branch converts it back to a Date to find the day before it.
            MdStartDate = Format(CDate("01" & "/" & (mo) & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")

            ' MdToDate is always 31 July of the end date's year, whichever branch runs below.
            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' mo is an Integer, so comparing it with "10" converts the string and compares
            ' numbers, not text.
            If mo < "10" Then

                ' The formatted string is converted back to a Date when assigned to Value, again
                ' read day-first.
                DT_date1.Value = Format(CDate("1/10/" & d - 1), "dd/MM/yyyy")

                Dim sd As Date
                sd = MdStartDate
                sd = DateAdd("d", -1, MdStartDate)

                DT_date2.Value = dpToDate.Value
            ElseIf mo = "10" Then
                DT_date1.Value = CDate("1/10/" & d)
                DT_date2.Value = CDate("30/09/" & d)
            Else
                ' For example, 20/11/2023 gives 01/10/2023 to 31/10/2023.
                DT_date1.Value = CDate("1/10/" & d)
                Dim sd As Date
                sd = MdStartDate
                sd = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = sd
            End If

        End If
    End Sub

    Private Sub DTgrpYR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        ' Delegates to Cmbgrp_SelectedIndexChanged with this picker as sender, so a change of
        ' group year refreshes the same way as a change of group.
        Cmbgrp_SelectedIndexChanged(sender, e)

    End Sub

    ''' <summary>
    ''' Index 0 of Cmb6month means January to June, and any other index means July to December, in
    ''' DT6month's year. The end is six months on, less a day: 01/07/2024 plus six months is
    ''' 01/01/2025, so the end is 31/12/2024. Dates go through .Text, so each picker parses the
    ''' converted string, and its handler runs before the label below replaces the text it wrote.
    ''' </summary>
    Private Sub DT6month_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged

        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached with AddHandler or called directly.
    ''' SQLQUERY is emptied before Inst and ADD_Header run.
    ''' </summary>
    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SQLQUERY = ""

        Inst()


        ADD_Header()
        Load_data_To_Report_ENG()

    End Sub

    Private Sub Load_data_To_Report_ENG()

    End Sub


    ''' <summary>
    ''' Also has no Handles clause; it writes the same range label as the date handlers.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

    End Sub

    ''' <summary>
    ''' Runs the same OptDuring block as dpFromDate_ValueChanged, but month and year still come from
    ''' dpFromDate. Changing only the end date therefore alters DT_date2 only in the January to
    ''' September branch, where it copies dpToDate, and MdToDate through its year.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked = True Then

            Dim mo, d As Integer
            Dim T01 As Date
            T01 = Today()



            d = T01.Year

            d = Format(dpFromDate.Value, "yyyy")

            mo = Format(dpFromDate.Value, "MM")

            MdStartDate = Format(CDate("01" & "/" & (mo) & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")

            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If mo < "10" Then

                DT_date1.Value = Format(CDate("1/10/" & d - 1), "dd/MM/yyyy")

                Dim sd As Date
                sd = MdStartDate
                sd = DateAdd("d", -1, MdStartDate)

                DT_date2.Value = dpToDate.Value
            ElseIf mo = "10" Then
                DT_date1.Value = CDate("1/10/" & d)
                DT_date2.Value = CDate("30/09/" & d)
            Else
                DT_date1.Value = CDate("1/10/" & d)
                Dim sd As Date
                sd = MdStartDate
                sd = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = sd
            End If

        End If
    End Sub


    ''' <summary>
    ''' This runs once TextBox3.Text has changed, so the filter uses the text with the key just
    ''' pressed. Quotes are doubled to keep the literal closed.
    ''' </summary>
    Private Sub TextBox3_TextChanged_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' Like with % on both sides matches the text anywhere in Supp_ID, and blank input gives
        ' N'%%', which keeps every supplier. Sql2 is replaced, not appended, on each change.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        Load_Main_CUS()

    End Sub


    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then
            ' Clearing resets SelectedIndex to -1, so setting it to 0 below always fires
            ' txtST_nm_SelectedIndexChanged, which fills txtST_id.
            txtST_nm.Items.Clear()
            load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)

            If txtST_nm.Items.Count > 0 Then
                txtST_nm.SelectedIndex = 0
                ' Rebuilt from the txtST_id that handler has just filled. When the box is
                ' unchecked, Sql becomes empty and no stock filter applies.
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
        ' Uses the form-level rs, not a local one, so it replaces whatever rs held. A name
        ' matching several rows takes the first row returned, and no match leaves txtST_id and Sql
        ' as they were.
        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        ' Department ID 00 is left out of the list, and selecting index 0 fires
        ' Cmb_Depart_SelectedIndexChanged to fill txtdepart_ID. Unchecking clears the list but
        ' leaves Cmb_Depart enabled and txtdepart_ID unchanged.
        If CheckBox3.Checked Then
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
    ''' Looks the department up by name to get its ID and, when chk_department is checked, reloads
    ''' the sub-department list. Its first item fires Cmb_Depart_sub_SelectedIndexChanged to set the
    ''' sub-department filters. With no sub-departments, the ID and both filters are cleared, so no
    ''' sub-department restriction applies. CheckBox3 is not checked here.
    ''' </summary>
    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs As New Recordset
        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs.Fields("Depart_id").Value)

            If chk_department.Checked Then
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

    ''' <summary>
    ''' Acts only while CheckBox3 is checked; otherwise the filters keep their current values.
    ''' </summary>
    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        If CheckBox3.Checked Then
            If chk_department.Checked Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' Selecting index 0 has already run Cmb_Depart_sub_SelectedIndexChanged, so
                    ' txt_Depart_sub_id holds the first sub-department's ID. shr_cuntry filters
                    ' gen_jn and shr_Department filters Opening by that same ID.
                    shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                    shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "


                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    shr_cuntry = ""
                    shr_Department = ""

                End If
            Else
                ' Unchecking drops both filters but leaves txt_Depart_sub_id, which CheckBox4
                ' still uses to load cmb_Houang.
                Cmb_Depart_sub.Items.Clear()
                shr_cuntry = ""
                shr_Department = ""

            End If
        End If
    End Sub

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rs As New Recordset
        ' The lookup is by name only, not also by Depart_id, so a name shared across departments
        ' takes the first row returned. If nothing matches, txt_Depart_sub_id and the filters keep
        ' their old values, and the AP_K list below loads for that older ID.
        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs.Fields("Depart_sub_id").Value)
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "

        End If
        If CheckBox4.Checked Then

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
    ''' <summary>
    ''' Fills cmb_Houang for the sub-department in txt_Depart_sub_id, and its first item fires
    ''' cmb_Houang_SelectedIndexChanged. An empty result leaves the list empty and txtHouang_id
    ''' unchanged.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked Then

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

    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rs As New Recordset
        ' Matches by name and sub-department ID together, so the same name under another
        ' sub-department does not clash. Only txtHouang_id is set; no SQL filter is built here.
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then

            txtHouang_id.Text = Trim(rs.Fields("K_id").Value)

        End If
    End Sub

    ''' <summary>
    ''' Sets the calendar year of DT_year1, from 1 January to 31 December (01/01/2024 plus twelve
    ''' months, less a day). Writing the pickers fires their handlers first, then the yearly label
    ''' overwrites txtNo_id, and load_date refreshes the headers from the new dpToDate.
    ''' </summary>
    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged

        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))

        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)

        load_date()
    End Sub

    ''' <summary>
    ''' Fills the five column headers txty0 to txty4 from dpToDate: the period before it, its own
    ''' period, then the three after. OptMonth gives months, OptGrp gives quarters, and anything
    ''' else gives years.
    ''' </summary>
    Private Sub load_date()
        If OptMonth.Checked Then
            Dim y1, y2, y3, y4, m1, m2, m3, m4 As Integer
            y1 = dpToDate.Value.Year
            y2 = dpToDate.Value.Year
            y3 = dpToDate.Value.Year
            y4 = dpToDate.Value.Year
            m1 = dpToDate.Value.Month
            m2 = dpToDate.Value.Month
            m3 = dpToDate.Value.Month
            m4 = dpToDate.Value.Month
            ' October, November, December and January get their own branches so the year rolls
            ' over: December 2024 gives 11/2024, 12/2024, 01/2025, 02/2025, 03/2025. February to
            ' September stay in one year; March 2024 gives 02/2024 to 06/2024, and September ends
            ' at 12.
            If Format(dpToDate.Value, "MM") = "10" Then
                txty0.Text = Format(m1 - 1, "00") & "/" & y1
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = Format(m3 + 1, "00") & "/" & y3
                txty3.Text = Format(m3 + 2, "00") & "/" & y3
                txty4.Text = "01/" & y4 + 1
            ElseIf Format(dpToDate.Value, "MM") = "11" Then
                txty0.Text = Format(m1 - 1, "00") & "/" & y1
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = Format(m3 + 1, "00") & "/" & y3
                txty3.Text = "01/" & y4 + 1
                txty4.Text = "02/" & y4 + 1
            ElseIf Format(dpToDate.Value, "MM") = "12" Then
                txty0.Text = Format(m1 - 1, "00") & "/" & y1
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = "01/" & y3 + 1
                txty3.Text = "02/" & y4 + 1
                txty4.Text = "03/" & y4 + 1
            ElseIf Format(dpToDate.Value, "MM") = "01" Then
                txty0.Text = "12/" & y4 - 1
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = Format(m3 + 1, "00") & "/" & y3
                txty3.Text = Format(m4 + 2, "00") & "/" & y4
                txty4.Text = Format(m4 + 3, "00") & "/" & y4
            Else
                txty0.Text = Format(m1 - 1, "00") & "/" & y1
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = Format(m3 + 1, "00") & "/" & y3
                txty3.Text = Format(m4 + 2, "00") & "/" & y4
                txty4.Text = Format(m4 + 3, "00") & "/" & y4
            End If

        ElseIf OptGrp.Checked Then
            Dim yr1, yr2, yr3, yr4 As Integer
            Dim mont1, mont2, mont3, mont4 As Integer
            yr1 = dpToDate.Value.Year
            yr2 = dpToDate.Value.Year
            yr3 = dpToDate.Value.Year
            yr4 = dpToDate.Value.Year
            mont1 = dpToDate.Value.Month
            mont2 = dpToDate.Value.Month
            mont3 = dpToDate.Value.Month
            mont4 = dpToDate.Value.Month
            ' Cmbgrp index i puts quarter i+1 in txty1, with one quarter before it and three
            ' after, rolling into the next year. For example, index 2 with 2024 gives II/2024,
            ' III/2024, IV/2024, I/2025, II/2025. Only index 0 also sets txtyear, to the year
            ' before.
            If Cmbgrp.SelectedIndex = 0 Then
                txtyear.Text = yr1 - 1
                txty0.Text = "IV/" & yr1 - 1
                txty1.Text = "I/" & yr1
                txty2.Text = "II/" & yr1
                txty3.Text = "III/" & yr1
                txty4.Text = "IV/" & yr1
            ElseIf Cmbgrp.SelectedIndex = 1 Then
                txty0.Text = "I/" & yr1
                txty1.Text = "II/" & yr1
                txty2.Text = "III/" & yr1
                txty3.Text = "IV/" & yr1
                txty4.Text = "I/" & yr1 + 1
            ElseIf Cmbgrp.SelectedIndex = 2 Then
                txty0.Text = "II/" & yr1
                txty1.Text = "III/" & yr1
                txty2.Text = "IV/" & yr1
                txty3.Text = "I/" & yr1 + 1
                txty4.Text = "II/" & yr1 + 1
            Else

                txty0.Text = "III/" & yr1
                txty1.Text = "IV/" & yr1
                txty2.Text = "I/" & yr1 + 1
                txty3.Text = "II/" & yr1 + 1
                txty4.Text = "III/" & yr1 + 1

            End If
        Else
            Dim Mon1, Mon2, Mon3, Mon4 As Integer
            Mon1 = dpToDate.Value.Year
            Mon2 = dpToDate.Value.Year
            Mon3 = dpToDate.Value.Year
            Mon4 = dpToDate.Value.Year
            ' Plain years around dpToDate's year, so 2024 gives 2023 to 2027.
            txty0.Text = Mon2 - 1
            txty1.Text = Mon2
            txty2.Text = Mon2 + 1
            txty3.Text = Mon2 + 2
            txty4.Text = Mon2 + 3

        End If
    End Sub

    ''' <summary>
    ''' Turns the fiscal year in DT_year2 into 1 October of the year before through 30 September of
    ''' that year; 2024 gives 01/10/2023 to 30/09/2024. Setting dpFromDate also runs its OptDuring
    ''' block for that October start.
    ''' </summary>
    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged

        Dim d1 As Integer

        d1 = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = CDate(Format(CDate("1/10/" & d1 - 1), "dd/MM/yyyy"))
        dpFromDate.Value = CDate(Format(CDate("1/10/" & d1 - 1), "dd/MM/yyyy"))
        dpToDate.Value = CDate("30/09/" & d1)
    End Sub


End Class
