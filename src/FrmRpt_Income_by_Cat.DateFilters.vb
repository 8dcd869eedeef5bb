' Keeps the report's date range and filter clauses in step with the form's pickers, combo boxes
' and check boxes. Each picker handler turns its value into a from/to pair in dpFromDate and
' dpToDate and a caption in txtNo_id. Several of them also work out a fiscal span that starts on 1
' October into DT_date1 and DT_date2. Setting one picker often raises another picker's
' ValueChanged, so the order of assignments decides which value is kept. The lookup handlers turn
' a chosen name into an id and build SQL fragments in Sql, Sql2, shr_cuntry and shr_Department;
' other code reads these fragments.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmRpt_Income_by_Cat
    Inherits System.Windows.Forms.Form

    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        ' Moves the value to the first of its month. The string is built day first, so the
        ' conversion depends on the current culture reading day/month/year. The assignment can
        ' raise this event again, but on that pass the value is already the first of the month.
        dpMonth.Value = "01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value)

        ' The Text test depends on the picker's display format showing only the month. For October
        ' to December the from-date takes its year from dpYear. For other months it takes the year
        ' from dpMonth itself.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            ' DateDiff of a value with itself is 0, so this adds one month to the first of the
            ' month and steps back one day. March 2024 gives 1 April 2024 minus 1, which is 31
            ' March 2024.
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value)))))
        End If
        Dim YY As Integer = Today.Year
        YY = Format(dpMonth.Value, "yyyy")
        Dim mm As Integer = Format(dpMonth.Value, "MM")
        MdStartDate = Format(CDate("01/" & mm & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        Dim Dt As Date
        ' mm is an Integer, so the string "10" is compared as a number. Months 1 to 9 belong to
        ' the fiscal year that began on 1 October of the previous year. For example, March 2024
        ' gives 01/10/2023 to 29/02/2024, the day before the month starts.
        If mm < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & YY - 1), "dd/MM/yyyy")
            Dt = MdStartDate
            Dt = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = Dt
        ElseIf mm = "10" Then
            DT_date1.Value = "1/10/" & YY
            DT_date2.Value = "30/09/" & YY
        Else
            DT_date1.Value = "1/10/" & YY
            Dim dtt As Date
            dtt = MdStartDate
            dtt = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = dtt
        End If
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub

    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged
        ' Sets the to-date to the last day of the chosen month in dpYear's year. The branches
        ' below replace this for some months.
        dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))


        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))
        ElseIf DTmonth_from.Text = "12" Then
            ' For December, only the from-date is rebuilt. The to-date set above stays.
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
        Else
            ' Months 1 to 9 take dpAllYear, the year after dpYear. With dpYear 2023 and February,
            ' the to-date becomes 29/02/2024.
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value)))))
        End If
    End Sub

    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim dd As DateTime = Now
        ' Today's date in the year after dpYear's.
        dd = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        ' dpAllYear carries the second calendar year of the fiscal year named by dpYear.
        dpAllYear.Value = dd
        ' Picks the calendar year of the chosen month inside the fiscal year. With dpYear 2023,
        ' March gives 1/03/2024 and November gives 1/11/2023.
        dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        ' Assigning this raises DTmonth_from_ValueChanged, which sets the matching to-date.
        DTmonth_from.Value = dpMonth.Value

    End Sub

    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & (dpFromDate.Value) & " - " & (dpToDate.Value)
        ' The fiscal span is recomputed only when OptDuring is checked. The logic matches
        ' dpMonth_ValueChanged, except that for months 1 to 9 DT_date2 takes dpToDate.
        ' dpToDate_ValueChanged repeats the same logic, so changes must be made in both places.
        If OptDuring.Checked = True Then

            Dim YY As Integer = Today.Year
            YY = Format(dpFromDate.Value, "yyyy")
            Dim mm As Integer = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & mm & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            Dim Dt As Date
            If mm < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & YY - 1), "dd/MM/yyyy")
                Dt = MdStartDate
                Dt = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf mm = "10" Then
                DT_date1.Value = "1/10/" & YY
                DT_date2.Value = "30/09/" & YY
            Else
                DT_date1.Value = "1/10/" & YY
                Dim dtt As Date
                dtt = MdStartDate
                dtt = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dtt
            End If
        End If
    End Sub

    Private Sub DTgrpYR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        ' Passes this picker as the sender, so the group combo handler rebuilds its filter for the
        ' new year.
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub DT6month_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        ' Index 0 is January to June, and any other index is July to December. Adding six months
        ' and stepping back one day gives the end date. For 2024 with the second index, 01/07/2024
        ' plus 6 months minus 1 day is 31/12/2024.
        If Cmb6month.SelectedIndex = 0 Then
            ' Writing Text converts the Date to a string and back through the current culture. The
            ' pickers' ValueChanged handlers then run as usual.
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value)))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value)))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format((DT6month.Value), "yyyy")
    End Sub

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SQLQUERY is cleared first. Inst, ADD_Header and Load_data_To_Report_ENG then run in that
        ' order.
        SQLQUERY = ""
        Inst() : ADD_Header() : Load_data_To_Report_ENG()

    End Sub

    Private Sub Load_data_To_Report_ENG()


    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Refreshes only the caption from the current from and to dates. The date values are left
        ' as they are.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & (dpFromDate.Value) & " - " & (dpToDate.Value)

    End Sub

    Private Sub dpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & (dpFromDate.Value) & " - " & (dpToDate.Value)
        If OptDuring.Checked = True Then

            Dim YY As Integer = Today.Year
            YY = Format(dpFromDate.Value, "yyyy")
            Dim mm As Integer = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & mm & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            Dim Dt As Date
            If mm < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & YY - 1), "dd/MM/yyyy")
                Dt = MdStartDate
                Dt = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf mm = "10" Then
                DT_date1.Value = "1/10/" & YY
                DT_date2.Value = "30/09/" & YY
            Else
                DT_date1.Value = "1/10/" & YY
                Dim dtt As Date
                dtt = MdStartDate
                dtt = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dtt
            End If
        End If
    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the key has reached the text, so the filter uses the text with this key.
        ' The % and _ characters the user types act as LIKE wildcards.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        ' Sql2 is replaced on each keystroke, not appended to, and the list is reloaded with it at
        ' once.
        Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            ' Setting SelectedIndex to 0 below raises txtST_nm_SelectedIndexChanged, which fills
            ' txtST_id before the next line reads it.
            Call load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If
        Else
            ' Unchecking removes the stock filter from Sql and clears the picked stock.
            Sql = ""
            txtST_nm.Items.Clear()
            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If
    End Sub

    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' Single quotes are doubled before the name goes into the literal. When names repeat, the
        ' first matching row's ST_id is used.
        Call LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        ' When no row matches, txtST_id and Sql keep their earlier values.
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs!ST_id)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            ' Fills the list with department names, leaving out Depart_id 00. Selecting index 0
            ' raises Cmb_Depart_SelectedIndexChanged for the first name.
            Call load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                Cmb_Depart.SelectedIndex = 0
            End If
        Else
            ' Unchecking clears the list only. txtdepart_ID and the shr_ filters keep what they
            ' held.
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If
    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rsDepart As New ADODB.Recordset
        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rsDepart)
        If rsDepart.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rsDepart!Depart_id)
            ' Sub-departments are reloaded only while chk_department is checked. Selecting the
            ' first one raises Cmb_Depart_sub_SelectedIndexChanged, which sets the filters. An
            ' empty list clears them.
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

    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Does nothing unless CheckBox3 is checked, because the sub-department list depends on the
        ' department id in txtdepart_ID.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' By this point, the SelectedIndex change above has filled txt_Depart_sub_id
                    ' through Cmb_Depart_sub_SelectedIndexChanged. So these fragments match the
                    ' ones that handler builds.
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

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rsDepartSub As New ADODB.Recordset
        ' Resolves the chosen name to its id. The same id then filters two tables, one through
        ' shr_cuntry and one through shr_Department.
        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rsDepartSub)
        If rsDepartSub.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rsDepartSub!Depart_sub_id)
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "

        End If

        ' When CheckBox4 is checked, the AP_K list is reloaded for the newly chosen
        ' sub-department, so it never shows entries from the previous one.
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
        ' Matches on both the name and the sub-department id, so the same name under another
        ' sub-department is not picked.
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rsHouang)
        If rsHouang.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rsHouang!K_id)
        End If

    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged

        ' Calendar year: 1 January to 31 December, found as 1 January plus 12 months minus one
        ' day. These assignments raise the dpFromDate and dpToDate handlers.
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value)))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim YY As Integer = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & YY - 1), "dd/MM/yyyy")
        ' A fiscal year named YY runs from 1 October of YY - 1 to 30 September of YY. For example,
        ' 2024 gives 01/10/2023 to 30/09/2024.
        dpFromDate.Value = Format(CDate("1/10/" & YY - 1), "dd/MM/yyyy")
        dpToDate.Value = "30/09/" & YY
    End Sub

End Class
