' Event handlers for a money report form that keep its date range, caption and SQL filter
' fragments in step with the user's picks. Year, half-year, quarter, fiscal-year and month pickers
' write dpFromDate and dpToDate; their ValueChanged handlers then rebuild the txtNo_id caption
' and, when OptDuring is checked, the DT_date1/DT_date2 span. Stock, department, sub-department, K
' and donor combos look up their IDs through LoadRs and store "AND ..." fragments in the shared
' strings Sql, Sql2, shr_cuntry, shr_Department and Shr_Donnor. Setting a combo's SelectedIndex
' fires the next handler, so department, then sub-department, then K cascade in that order.
Imports ExcelApp = Microsoft.Office.Interop.Excel
Imports ADODB
Imports System.Data.OleDb
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_Table_money
    Inherits System.Windows.Forms.Form

    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged
        ' DateDiff of a value with itself is 0, so this adds one month to the first of the picked
        ' month and steps back a day, giving that month's last day; for month 2 with dpYear 2024
        ' it is 1 Mar 2024 minus one day, 29 Feb 2024. The month/year string is parsed by CDate
        ' under the current culture.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(DTmonth_from.Value.Month & "/" & dpYear.Value.Year)))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(DTmonth_from.Value.Month & "/" & dpYear.Value.Year)))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(DTmonth_from.Value.Month & "/" & dpYear.Value.Year)))
        ElseIf DTmonth_from.Text = "12" Then
            ' Month 12 sets the start rather than the end: the first of dpMonth's month in
            ' dpYear's year, built as a day-first string.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else
            ' Months other than 10 to 12 take the year from dpAllYear, which dpYear_ValueChanged
            ' sets one year past dpYear, so month 3 with dpYear 2024 ends on 31 Mar 2025.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(DTmonth_from.Value.Month & "/" & dpAllYear.Value.Year)))
        End If
    End Sub

    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim DT As Date = Now
        ' Shifts today's date by the year gap so it lands in dpYear plus one; with dpYear 2024 it
        ' gives today's day and month in 2025. AddYears turns 29 Feb into 28 Feb when the target
        ' year is not a leap year.
        DT = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = DT
        ' Months below 10 fall in the following year and the rest in dpYear, so March with dpYear
        ' 2024 starts on 1/03/2025 and November starts on 1/11/2024.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        ' When this changes DTmonth_from's value, its ValueChanged handler runs and recomputes the
        ' end date from the copied month.
        DTmonth_from.Value = dpMonth.Value
    End Sub

    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        ' The caption joins both dates in their default string form. dpToDate_ValueChanged and
        ' Button6_Click build the same text, so it stays current whichever end changes.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & (dpFromDate.Value) & " - " & dpToDate.Value
        Dim intMonth, intyear As Integer
        If OptDuring.Checked = True Then
            Dim date1 As Date
            Dim date2 As Date
            intyear = Today.Year
            ' Format returns text, which is converted to Integer on assignment, so intyear and
            ' intMonth hold the from-date's year and month as numbers.
            intyear = Format(dpFromDate.Value, "yyyy")
            intMonth = Format(dpFromDate.Value, "MM")
            ' MdStartDate is the first of the from-month, held as a dd-MM-yyyy string. MdToDate is
            ' 31 July of the to-date's year.
            MdStartDate = Format(CDate("01/" & intMonth & "/" & DateAndTime.Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & DateAndTime.Year(dpToDate.Value)), "dd-MM-yyyy")
            ' intMonth is compared with the string as a number. Months 1 to 9 start the span on 1
            ' October of the previous year. Month 10 ends on 30 September. Months 11 and 12 run
            ' from 1 October to the day before the from-month, so from-month 11 of 2024 gives
            ' 01/10/2024 to 31/10/2024.
            If intMonth < "10" Then
                ' For a from-date of 15/03/2025 this gives 01/10/2024, and the span runs to
                ' dpToDate.
                DT_date1.Value = Format(CDate("1/10/" & intyear - 1), "dd/MM/yyyy")
                date1 = MdStartDate
                date1 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf intMonth = "10" Then
                ' Month 10 spans 1 Oct to 30 Sep of one calendar year, e.g. 01/10/2024 to
                ' 30/09/2024.
                DT_date1.Value = CDate("1/10/" & intyear)
                DT_date2.Value = CDate("30/09/" & intyear)
            Else
                DT_date1.Value = CDate("1/10/" & intyear)
                date2 = MdStartDate
                date2 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = date2
            End If
        End If
    End Sub

    Private Sub DTgrpYR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        ' A change of the group year reruns Cmbgrp's handler with the same sender and arguments,
        ' so the range follows the new year.
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub DT6month_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        ' Index 0 is the first half, 1 Jan to 30 Jun. Any other index is the second half: for 2024
        ' that is 01/07/2024 plus six months, 01/01/2025, minus one day, so 31/12/2024. The dates
        ' are written through Text, so the picker parses them back and the date handlers fire.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & DateAndTime.Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & DateAndTime.Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & DateAndTime.Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & DateAndTime.Year(DT6month.Value))))
        End If
        ' The caption takes the half chosen in Cmb6month and the picker's four-digit year.
        txtNo_id.Text = "6 ເດືອນ" & (Cmb6month.Text) & "  ສົກປິ " & Format((DT6month.Value), "yyyy")
    End Sub

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SQLQUERY is emptied before Inst runs. The header is then added before the report data is
        ' loaded.
        SQLQUERY = ""
        Call Inst()


        Call ADD_Header()
        Call Load_data_To_Report_ENG()
    End Sub
    Private Sub Load_data_To_Report_ENG()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & (dpFromDate.Value) & " - " & dpToDate.Value
    End Sub

    Private Sub dpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        ' Same caption as the from-date handler. The OptDuring block below repeats the from-date
        ' span logic, so DT_date1/DT_date2 are refreshed when either end changes.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & (dpFromDate.Value) & " - " & dpToDate.Value

        Dim intMonth, intyear, Y1, Y2, Y3, Y4 As Integer
        If OptDuring.Checked = True Then


            Dim date1 As Date
            Dim date2 As Date
            intyear = Today.Year
            intyear = Format(dpFromDate.Value, "yyyy")
            intMonth = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & intMonth & "/" & DateAndTime.Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & DateAndTime.Year(dpToDate.Value)), "dd-MM-yyyy")
            If intMonth < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & intyear - 1), "dd/MM/yyyy")
                date1 = MdStartDate
                date1 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf intMonth = "10" Then
                DT_date1.Value = CDate("1/10/" & intyear)
                DT_date2.Value = CDate("30/09/" & intyear)
            Else
                DT_date1.Value = CDate("1/10/" & intyear)
                date2 = MdStartDate
                date2 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = date2
            End If
        End If
        ' All four Y values hold the to-date's year. Only Y2 is read, to fill the
        ' neighbouring-year boxes: for 2025 they show 2024, 2026, 2027 and 2028.
        Y1 = dpToDate.Value.Year
        Y2 = dpToDate.Value.Year
        Y3 = dpToDate.Value.Year
        Y4 = dpToDate.Value.Year

        txty0.Text = Y2 - 1
        txty1.Text = Y2 + 1
        txty2.Text = Y2 + 2
        txty3.Text = Y2 + 3
    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the key's character has reached the text box, so the search uses the
        ' text with this keystroke. Quotes are doubled for the N'...' literal, and the
        ' % signs give a substring match.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        Call Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            ' The list holds only AP_Stock rows in group 01, ordered by ST_id. Setting
            ' SelectedIndex to 0 on the cleared list fires txtST_nm_SelectedIndexChanged, which
            ' fills txtST_id before Sql is built from it.
            Call load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If
        Else
            ' An empty Sql means no stock filter is applied.
            Sql = ""
            txtST_nm.Items.Clear()
            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If
    End Sub

    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' The lookup fills the shared rs. When several rows share the name, the first row's ST_id
        ' is used. When none match, txtST_id and Sql keep their earlier values.
        Call LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields.Item("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            ' Rows whose Depart_id equals 00 are left out. Selecting the first entry fires
            ' Cmb_Depart_SelectedIndexChanged, which starts the department cascade.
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
        Dim rsDepart As New ADODB.Recordset
        ' Finds the department by its name. Depart_id is trimmed into txtdepart_ID, which the
        ' sub-department queries read.
        Call LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rsDepart)
        If rsDepart.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rsDepart.Fields.Item("Depart_id").Value)
            ' Sub-departments are only reloaded while chk_department is checked. Selecting the
            ' first one fires Cmb_Depart_sub_SelectedIndexChanged, which sets the sub-department
            ' filters.
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    ' With no sub-departments, the ID and both filters are blanked so no earlier
                    ' sub-department filter stays in force.
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    shr_cuntry = ""
                    shr_Department = ""
                End If
            End If

        End If
    End Sub

    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Runs only while the department box is checked, and relies on txtdepart_ID having been
        ' filled by Cmb_Depart_SelectedIndexChanged.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' Setting SelectedIndex above fires Cmb_Depart_sub_SelectedIndexChanged, which
                    ' fills txt_Depart_sub_id first, so these filters use the newly selected
                    ' sub-department.
                    shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                    shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    shr_cuntry = ""
                    shr_Department = ""
                End If
            Else
                ' Unchecking drops the sub-department list and both filter fragments.
                Cmb_Depart_sub.Items.Clear()
                shr_cuntry = ""
                shr_Department = ""
            End If
        End If
    End Sub

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rsDepartSub As New ADODB.Recordset
        ' The two fragments filter gen_jn and Opening by the same sub-department ID. When no row
        ' matches, txt_Depart_sub_id and the filters keep their earlier values.
        Call LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rsDepartSub)
        If rsDepartSub.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rsDepartSub.Fields.Item("Depart_sub_id").Value)
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "

        End If
        ' Once the sub-department is known, the K list is refilled from AP_K rows of that
        ' sub-department if CheckBox4 is checked. Selecting the first entry fires
        ' cmb_Houang_SelectedIndexChanged.
        If CheckBox4.Checked = True Then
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
    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        ' Works the same way as the K step in Cmb_Depart_sub_SelectedIndexChanged, using whatever
        ' sub-department ID is current.
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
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
        ' The match needs both the K name and the current sub-department ID. Only txtHouang_id is
        ' set here; no filter fragment is built.
        Call LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rsHouang)
        If rsHouang.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rsHouang.Fields.Item("K_id").Value)
        End If
    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        ' Covers the calendar year, 1 Jan to 31 Dec. The caption reads the year back from
        ' dpFromDate, and load_date runs after both ends are set.
        dpFromDate.Text = CDate("01/01/" & DateAndTime.Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & DateAndTime.Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & DateAndTime.Year(dpFromDate.Value)
        load_date()
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim intyear As Integer
        intyear = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & intyear - 1), "dd/MM/yyyy")
        ' DT_year2 names the year in which the fiscal year ends: 2025 gives 01/10/2024 to
        ' 30/09/2025.
        dpFromDate.Value = Format(CDate("1/10/" & intyear - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & intyear)
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged

        ' Indexes 0 to 3 start the quarter in Jan, Apr, Jul or Oct, and the end is three months on
        ' less one day. Index 2 in 2024 gives 01/07/2024 to 30/09/2024. Any other index leaves the
        ' dates unchanged.
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & DateAndTime.Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & DateAndTime.Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & DateAndTime.Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & DateAndTime.Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & DateAndTime.Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & DateAndTime.Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & DateAndTime.Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & DateAndTime.Year(DateTimePicker1.Value))))
        End If
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged

    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rsDonner As New ADODB.Recordset
        ' Looks up the donor by Don_Sym and then closes the recordset. The first entry (index 0)
        ' always clears the donor filter, even when a row matched. Other entries filter on Don_ID,
        ' which keeps its earlier value if no row matched.
        Call LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", rsDonner)
        If rsDonner.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(rsDonner.Fields.Item("Don_ID").Value)
        End If
        rsDonner.Close()
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
        End If
    End Sub

End Class
