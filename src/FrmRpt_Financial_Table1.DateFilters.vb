' Handlers on a financial report form that keep the report's date range, its comparison range and
' the period label in step, and that build SQL filter fragments from the supplier, stock,
' department, sub-department and K choices. Assigning one picker's Value raises that picker's
' ValueChanged, so changes cascade: dpYear sets DTmonth_from, whose handler sets dpToDate, whose
' handler recomputes DT_date1 and DT_date2. Combo boxes chain the same way, because selecting
' index 0 runs the next combo's SelectedIndexChanged before the caller's following line. The
' filter strings Sql, Sql2, shr_cuntry and shr_Department and the values MdStartDate and MdToDate
' are not locals; they are shared class-level state.
Imports System.Data.DataTable
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class FrmRpt_Financial_Table1
    Inherits System.Windows.Forms.Form

    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        Dim start As Integer
        Dim lnyr As Integer
        Dim from As Date
        ' Moves the value to the first of its month, built as a day/month/year string that is
        ' parsed by the current culture. Assigning Value here raises this handler again; on that
        ' pass the day is already 1, so the value does not change and no further pass follows.
        dpMonth.Value = "01" & "/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value)


        ' The branch is chosen by the picker's displayed text. Only the texts "10", "11" and "12"
        ' take the year from dpYear; any other text uses dpMonth's own year and also sets
        ' dpToDate.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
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
            ' DateDiff of a value with itself is 0, so this adds one month to the date built from
            ' the month and year, then steps back one day. For March that gives the day before 1
            ' April, which is 31 March.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value)))
        End If

        Dim aD As Date = Today
        lnyr = aD.Year
        lnyr = Format(dpMonth.Value, "yyyy")
        start = CInt(Format(dpMonth.Value, "MM"))

        MdStartDate = Format(CDate("01" & "/" & start & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' start is an Integer, so "10" is converted to a number and the test is numeric. 9 < 10
        ' holds here, which a text comparison of "9" with "10" would not give.
        If start < "10" Then
            ' For March 2024, DT_date1 is 01/10/2023 and DT_date2 is the day before 01/03/2024,
            ' which is 29/02/2024.
            DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & lnyr - 1), "dd/MM/yyyy")
            from = MdStartDate
            from = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = from
        ElseIf start = "10" Then
            DT_date1.Value = ("1" & "/" & "10" & "/" & lnyr)
            DT_date2.Value = ("30" & "/" & "09" & "/" & lnyr)
        Else
            ' November and December keep the same year for the 1 October start. For December 2024
            ' the range is 01/10/2024 to 30/11/2024.
            DT_date1.Value = ("1" & "/" & "10" & "/" & lnyr)
            Dim From_date1 As Date = MdStartDate
            From_date1 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = From_date1
        End If

        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub

    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged
        ' This first assignment runs for every month. The "12" branch leaves it in place and only
        ' resets dpFromDate, so December ends on a date in dpYear's year.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))

        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))
        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
        Else
            ' dpAllYear holds the year after dpYear, so months outside "10" to "12" end in the
            ' following year. With dpYear at 2024 and March chosen, dpToDate becomes 31/03/2025.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value)))
        End If
    End Sub

    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim D_date As Date = Now
        ' Today's date in the year after dpYear's.
        D_date = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = D_date
        ' Months before October take the following year from dpAllYear. With dpYear at 2024, March
        ' gives 1/03/2025 and November gives 1/11/2024.
        dpFromDate.Value = "1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        DTmonth_from.Value = dpMonth.Value
    End Sub

    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        Dim start As Integer
        Dim lnyr As Integer
        Dim from As Date
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        ' The label is rewritten on every change, but DT_date1 and DT_date2 are recomputed only
        ' while OptDuring is checked.
        If OptDuring.Checked = True Then

            Dim aD As Date = Today
            lnyr = aD.Year
            lnyr = Format(dpFromDate.Value, "yyyy")
            start = CInt(Format(dpFromDate.Value, "MM"))

            MdStartDate = Format(CDate("01" & "/" & start & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If start < "10" Then
                DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & lnyr - 1), "dd/MM/yyyy")

                from = MdStartDate
                from = DateAdd("d", -1, MdStartDate)
                ' Before October, the comparison range ends at dpToDate itself, not at the day
                ' before the month starts as it does in the dpMonth handler.
                DT_date2.Value = dpToDate.Value
            ElseIf start = "10" Then
                DT_date1.Value = ("1" & "/" & "10" & "/" & lnyr)
                DT_date2.Value = ("30" & "/" & "09" & "/" & lnyr)
            Else
                DT_date1.Value = ("1" & "/" & "10" & "/" & lnyr)
                Dim From_date1 As Date = MdStartDate
                From_date1 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = From_date1
            End If
        End If

    End Sub

    Private Sub DTgrpYR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        ' Reruns Cmbgrp_SelectedIndexChanged with the same sender and arguments, so a change of
        ' year is handled as a change of group selection.
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub DT6month_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        If Cmb6month.SelectedIndex = 0 Then
            ' Index 0 chooses January to June and any other index chooses July to December. For
            ' 2024 with the second half chosen, this gives 01/07/2024 to the day before
            ' 01/01/2025, which is 31/12/2024. Writing Text makes the picker parse the string.
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, "01/01/" & Year(DT6month.Value)))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, "01/07/" & Year(DT6month.Value)))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub
    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SQLQUERY is emptied first, then Inst and ADD_Header run, and the report loader is called
        ' last.
        SQLQUERY = ""

        Inst()

        Call ADD_Header()

        Call Load_data_To_Report_ENG()
    End Sub
    Private Sub Load_data_To_Report_ENG()

    End Sub

    Private Sub Button6_Click(ByVal sender As Object, ByVal e As EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub
    ''' <summary>
    ''' Same computation as the dpFromDate handler. Either end changing reruns it, and the result
    ''' depends on dpFromDate's month and year, and on dpToDate only for months before October.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        Dim start As Integer
        Dim lnyr As Integer
        Dim from As Date
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then

            Dim aD As Date = Today
            lnyr = aD.Year
            lnyr = Format(dpFromDate.Value, "yyyy")
            start = CInt(Format(dpFromDate.Value, "MM"))

            MdStartDate = Format(CDate("01" & "/" & start & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If start < "10" Then
                DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & lnyr - 1), "dd/MM/yyyy")

                from = MdStartDate
                from = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf start = "10" Then
                DT_date1.Value = ("1" & "/" & "10" & "/" & lnyr)
                DT_date2.Value = ("30" & "/" & "09" & "/" & lnyr)
            Else
                DT_date1.Value = ("1" & "/" & "10" & "/" & lnyr)
                Dim From_date1 As Date = MdStartDate
                From_date1 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = From_date1
            End If
        End If
    End Sub

#Region "Supplier selection"
    Private Sub TextBox3_TextChanged_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the pressed key has changed the text, so the filter uses the text with
        ' that key. Quotes are doubled before the text goes into the SQL literal.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        ' Sql2 is rebuilt on every keystroke before Load_Main_CUS is called. An empty box gives
        ' Like N'%%', which matches any non-null Supp_ID.
        Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub
#End Region
#Region "Stock selection"
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            ' Fills the list only with stock names whose grp_id equals 1, ordered by ST_id.
            load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                ' Selecting index 0 runs txtST_nm_SelectedIndexChanged first, and that fills
                ' txtST_id. The Sql line below therefore uses the newly looked-up id.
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
        ' rs is not a local here, so this lookup replaces the recordset held at class level. If
        ' the same name appears more than once, only the first row's ST_id is used.
        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "

        End If
    End Sub
#End Region
#Region "Department"
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            ' Every department except Depart_id 00 is listed. Selecting index 0 below runs
            ' Cmb_Depart_SelectedIndexChanged, which fills txtdepart_ID.
            load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then Cmb_Depart.SelectedIndex = 0
        Else
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""

        End If
    End Sub
#End Region
#Region "Cmb_Depart"
    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs As New ADODB.Recordset

        ' Unlike the stock lookup, this one uses a local recordset, so class-level rs is left
        ' alone.
        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs.Fields("Depart_id").Value)

            ' Sub-departments are reloaded only when chk_department is checked. Choosing index 0
            ' runs Cmb_Depart_sub_SelectedIndexChanged, which sets both sub-department filters.
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    ' With no sub-departments, both filter fragments are cleared so no stale
                    ' sub-department id filters the report.
                    shr_cuntry = ""
                    shr_Department = ""
                End If

            End If
        End If
    End Sub
#End Region
#Region "chk_department"
    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Does nothing unless the department filter CheckBox3 is on, because the list depends on
        ' txtdepart_ID.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    ' Setting index 0 runs Cmb_Depart_sub_SelectedIndexChanged first, so
                    ' txt_Depart_sub_id already holds the first item's id when the two filters
                    ' below are built. The gen_jn and Opening fragments always take the same id.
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
#End Region
#Region "CMb_Depart_sub"
    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs)
        ' If the name is not found, txt_Depart_sub_id and both filters keep their earlier values,
        ' and the K list below is loaded for that earlier id.
        If rs.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs.Fields("Depart_sub_id").Value)
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            ' Picking index 0 runs cmb_Houang_SelectedIndexChanged, which fills txtHouang_id.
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

#End Region
#Region "chk houng"
    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            ' Loads the K names for whichever sub-department id is currently in txt_Depart_sub_id.
            load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0
            End If
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub
#End Region
#Region "cmb k"
    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        ' Matching on both name and sub-department id keeps a K with the same name under another
        ' sub-department from being picked.
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rs.Fields("K_id").Value)
        End If
    End Sub
#End Region
    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        ' Calendar year: for 2024 this gives 01/01/2024 to the day before 01/01/2025, which is
        ' 31/12/2024.
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, "01/01/" & Year(DT_year1.Value)))
        ' Reads the year back from dpFromDate after the Text assignment above has set it.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim lnyr As Integer
        lnyr = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1" & "/" & "10" & "/" & lnyr - 1), "dd/MM/yyyy")
        ' For 2025 the range becomes 01/10/2024 to 30/09/2025. Both assignments raise the date
        ' handlers, which rewrite txtNo_id with this range and replace the year label that
        ' DT_year1's handler wrote.
        dpFromDate.Value = Format(CDate("1" & "/" & "10" & "/" & lnyr - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & lnyr)

    End Sub
End Class
