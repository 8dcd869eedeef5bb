' Event handlers of the financial report form that keep its date pickers, period label and SQL
' filter strings in step. Choosing a month, year, half-year, calendar year or fiscal year sets
' dpFromDate and dpToDate. The handlers on those pickers, and dpMonth's, then derive DT_date1 and
' DT_date2, a range that starts on 1 October. Handlers chain: assigning a picker's value or a
' combo's SelectedIndex raises that control's own handler, so the order of assignments decides
' which value wins. The stock, department, sub-department and AP_K combos look up ids by name and
' build SQL fragments in Sql, Sql2 and the shared AllUser fields.
Imports ADODB
Imports System.Data.OleDb
Imports System.Drawing.Color
Imports Microsoft.Office.Interop
Imports System.Data.OleDb.OleDbException
Partial Public Class FrmRpt_Financial_Table2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when a month is picked. It sets the From date, the year-to-date range in
    ''' DT_date1/DT_date2, the shared MdStartDate/MdToDate strings and the period label. Date
    ''' strings are built day first (as in 31/07/...), so CDate relies on a day-first current
    ''' culture.
    ''' </summary>
    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        Dim y As Integer
        Dim F As Integer
        Dim MDTO1 As Date
        ' When the day is not already 1, this assignment raises the handler again with the snapped
        ' value before the rest of this call runs.
        dpMonth.Value = CDate("01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))
        ' When the picker's text reads 10, 11 or 12, the year comes from dpYear. Other months keep
        ' dpMonth's own year and also get dpToDate set.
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
            ' DateDiff of a value with itself is 0, so this adds one month to the first of the
            ' month and steps back a day, giving the month's last day. Example: March 2024 gives 1
            ' April 2024 minus one day, which is 31 March 2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If
        Dim mydate As Date

        mydate = Today()
        y = mydate.Year
        y = Format(dpMonth.Value, "yyyy")
        F = Format(dpMonth.Value, "MM")
        ' MdStartDate is the first of the picked month as dd-MM-yyyy text. MdToDate is always 31
        ' July of the same year.
        MdStartDate = Format(CDate("01/" & F & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' F is an Integer, so it is compared with "10" as a number. Months 1 to 9 belong to the 1
        ' October period that started the year before. Example: March 2024 gives DT_date1 =
        ' 1/10/2023 and DT_date2 = 29/02/2024, the day before the month starts.
        If F < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & y - 1), "dd/MM/yyyy")
            MDTO1 = MdStartDate
            MDTO1 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = MDTO1
        ElseIf F = "10" Then
            DT_date1.Value = CDate("1/10/" & y)
            DT_date2.Value = CDate("30/09/" & y)
        Else
            DT_date1.Value = CDate("1/10/" & y)
            Dim MD As Date
            MD = MdStartDate
            MD = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = MD
        End If

        ' The label shows the picked month as MM/yyyy after a fixed prefix.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub
    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged

        ' Gives dpToDate the last day of DTmonth_from's month in dpYear's year. Example: March
        ' with dpYear 2023 gives 31 March 2023. The branches below can then change it.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            ' With text 12, dpToDate keeps the value from the first line, and only dpFromDate is
            ' rebuilt from dpMonth and dpYear.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else
            ' Other months take their year from dpAllYear, which dpYear's handler sets one year
            ' past dpYear.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If

    End Sub
    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim DTToT1 As Date
        DTToT1 = Now()
        ' Keeps today's day and month and only changes the year to dpYear + 1; 29 February gives
        ' the 28th in a year without it.
        DTToT1 = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = DTToT1

        ' Months before October take dpAllYear's year (dpYear + 1); October to December take
        ' dpYear. Example: with dpYear 2023, March gives 1/03/2024 and November gives 1/11/2023.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        ' dpAllYear's handler, raised above, has already moved dpToDate to the new year.
        DTmonth_from.Value = dpMonth.Value
    End Sub
    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        ' The label always shows the current From - To range. The DT_date range is rebuilt only
        ' when OptDuring is checked.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim y As Integer
            Dim F As Integer

            Dim mydate As Date

            mydate = Today()
            y = mydate.Year
            y = Format(dpFromDate.Value, "yyyy")
            F = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & F & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' The range is split by dpFromDate's month, as in dpMonth's handler. In this handler,
            ' months before October end the range at dpToDate instead of the day before the month.
            If F < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & y - 1), "dd/MM/yyyy")
                Dim MD As Date
                MD = MdStartDate
                MD = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf F = "10" Then
                DT_date1.Value = CDate("1/10/" & y)
                DT_date2.Value = CDate("30/09/" & y)
            Else
                DT_date1.Value = CDate("1/10/" & y)
                Dim MD As Date
                MD = MdStartDate
                MD = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = MD
            End If
        End If
    End Sub
    Private Sub DTgrpYR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        ' Forwards the year change to the group combo's handler, so both share one path.
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub
    Private Sub DT6month_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        If Cmb6month.SelectedIndex = 0 Then
            ' The first half (index 0) runs 1 January to 30 June: 01/01 plus six months is 01/07,
            ' and one day back is 30/06. Any other index gives 1 July to 31 December. Assigning
            ' Text raises the From and To handlers.
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        ' The label joins a fixed prefix, the half chosen in Cmb6month and the year.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub
    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SQLQUERY is emptied before Inst, ADD_Header and the data load run, in that order.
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
    Private Sub dpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        ' Same body as dpFromDate's handler, so editing either end of the range updates the label
        ' and the DT_date range.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim y As Integer
            Dim F As Integer

            Dim mydate As Date

            mydate = Today()
            y = mydate.Year
            y = Format(dpFromDate.Value, "yyyy")
            F = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & F & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If F < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & y - 1), "dd/MM/yyyy")
                Dim MD As Date
                MD = MdStartDate
                MD = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf F = "10" Then
                DT_date1.Value = CDate("1/10/" & y)
                DT_date2.Value = CDate("30/09/" & y)
            Else
                DT_date1.Value = CDate("1/10/" & y)
                Dim MD As Date
                MD = MdStartDate
                MD = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = MD
            End If
        End If
    End Sub
    Private Sub TextBox3_TextChanged_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the text has changed, so the filter uses the text with the character
        ' just typed. Single quotes are doubled so the value stays inside the
        ' N'...' literal.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"

        ' Reloads the customer list with the new Sql2 filter.
        Load_Main_CUS()
    End Sub
    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            ' Fills the stock combo with names from group 01, in ST_id order.
            Call load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                ' Selecting the first name raises txtST_nm's handler, which sets txtST_id. So the
                ' Sql filter on the next line uses the id of that stock.
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If
        Else
            ' Unchecking removes the stock filter and empties both stock fields.
            Sql = ""
            txtST_nm.Items.Clear()
            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If
    End Sub
    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' Finds the stock id by exact name, using the class-level rs. If no row matches, txtST_id
        ' and Sql keep their earlier values.
        Call LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            ' Loads every department except id 00. Selecting the first one raises Cmb_Depart's
            ' handler, which looks up its id.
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
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        ' Looks up the department id by name. Sub-departments are reloaded only when
        ' chk_department is also checked.
        Call LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs.Fields("Depart_id").Value)
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)

                If Cmb_Depart_sub.Items.Count > 0 Then
                    ' This selection raises the sub-department handler, which sets
                    ' txt_Depart_sub_id and the shared filters.
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    ' With no sub-departments, both shared filters are cleared, so the report
                    ' queries do not filter by sub-department.
                    AllUser.shr_cuntry = ""
                    AllUser.shr_Department = ""
                End If
            End If
        End If
    End Sub
    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Does nothing unless the department filter (CheckBox3) is on, because txtdepart_ID is
        ' only filled then.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' SelectedIndex = 0 above has already run the sub-department handler and
                    ' filled txt_Depart_sub_id. These lines rebuild the same filters: shr_cuntry
                    ' applies to gen_jn and shr_Department to Opening.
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
                AllUser.shr_cuntry = ""
                AllUser.shr_Department = ""
            End If
        End If
    End Sub
    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        ' If the name lookup fails, the previous sub-department id stays, and the AP_K list below
        ' is loaded for it.
        Call LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs.Fields("Depart_sub_id").Value)
            AllUser.shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            AllUser.shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If
        ' The AP_K combo is refilled for the chosen sub-department only when CheckBox4 is checked.
        ' Otherwise it is emptied.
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
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            ' Uses the sub-department id already in txt_Depart_sub_id. If it is empty, the query
            ' matches rows whose Depart_sub_id equals the empty string.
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
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        ' The name is matched within the current sub-department, and K_id is kept only when a row
        ' is found.
        Call LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rs.Fields("K_id").Value)
        End If
    End Sub
    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        ' Calendar year: 01/01 plus twelve months gives 01/01 of the next year, and one day back
        ' is 31/12. Example: 2024 gives 1/01/2024 to 31/12/2024.
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub
    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim y As Integer
        y = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & y - 1), "dd/MM/yyyy")
        ' Fiscal year: year y runs from 1 October of y - 1 to 30 September of y. Example: 2024
        ' gives 1/10/2023 to 30/09/2024. Each assignment raises the From and To pickers' own
        ' handlers.
        dpFromDate.Value = Format(CDate("1/10/" & y - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & y)

    End Sub
End Class
