' Keeps the report form's period pickers, its period label and its SQL filter fragments in step as
' the user picks a month, fiscal year, half-year or calendar year, and narrows by stock,
' department, sub-department and AP_K entry. The handlers chain: assigning a picker's Value raises
' that picker's ValueChanged, so a month change runs through dpFromDate, DTmonth_from and dpToDate
' in turn before load_date is called. DT_date1 and DT_date2 cover the span from 1 October up to
' the chosen period. Dates are built as day/month/year strings for CDate, so parsing needs a
' culture that reads the day first. Sql, Sql2, shr_cuntry and shr_Department are shared fields
' that the selection handlers fill.
Imports Microsoft.Office.Interop
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb

Partial Public Class FrmRpt_In_come_budget
    Inherits System.Windows.Forms.Form

    Private Sub dpMonth_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dpMonth.ValueChanged
        ' Moves the pick to day 1 of its month. When the value changes, this handler runs once
        ' more on the new value, which is already day 1, so no further event is raised.
        dpMonth.Value = CDate("01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))

        Dim I, II As Integer

        ' The Text comparisons match only while the picker shows the month number alone. October
        ' to December take their year from dpYear. Earlier months keep dpMonth's own year.
        If dpMonth.Text = "10" Then
            ' Assigning dpFromDate runs its handler at once, before DTmonth_from and dpToDate
            ' change.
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
            ' DateDiff of a value with itself is 0, so this adds one month to the month/year date
            ' and steps back a day, giving that month's last day. For example, March 2024 gives 1
            ' April 2024 minus one day, which is 31 March 2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If


        I = Today.Year
        I = Format(dpMonth.Value, "yyyy")
        II = Format(dpMonth.Value, "MM")
        MdStartDate = Format(CDate("01/" & II & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' II is an Integer, so "10" converts and the comparison is numeric. Months before October
        ' belong to the year that began the previous 1 October. For example, March 2024 gives
        ' 1/10/2023 to 29/02/2024.
        If II < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & I - 1), "dd/MM/yyyy")
            Dim DT_date As Date
            DT_date = MdStartDate
            DT_date = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = DT_date
        ElseIf II = "10" Then
            ' In October a new year begins. DT_date2 is then the day before DT_date1, so no
            ' earlier days of the year are covered.
            DT_date1.Value = CDate("1/10/" & I)
            DT_date2.Value = CDate("30/09/" & I)
        Else
            ' November and December count from 1 October of the same year. For example, December
            ' 2024 gives 1/10/2024 to 30/11/2024.
            DT_date1.Value = CDate("1/10/" & I)
            Dim DT_date As Date
            DT_date = MdStartDate
            DT_date = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = DT_date
        End If

        ' The label goes in first, then load_date runs with every picker already updated.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
        load_date()
    End Sub

    Private Sub DTmonth_from_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DTmonth_from.ValueChanged
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            ' The December branch sets dpFromDate from dpMonth and dpYear rather than setting
            ' dpToDate.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If


    End Sub

    Private Sub dpYear_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dpYear.ValueChanged
        Dim dt_all_year As Date = Now
        ' dpYear 2023 gives 2024. Today's day and month are kept.
        dt_all_year = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = dt_all_year

        ' For example, with dpYear 2023, March gives 1/03/2024 and November gives 1/11/2023.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        DTmonth_from.Value = dpMonth.Value
    End Sub

    Private Sub dpFromDate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dpFromDate.ValueChanged
        ' The label is rebuilt from both ends, so it is the same whichever picker changed last.
        ' When this runs from dpMonth's handler, dpToDate may still hold its old value.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim I, II As Integer
        ' DT_date1 and DT_date2 are recomputed only while OptDuring is checked. Otherwise they
        ' keep their previous values.
        If OptDuring.Checked = True Then
            I = Today.Year
            I = Format(dpFromDate.Value, "yyyy")
            II = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & II & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")



            If II < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & I - 1), "dd/MM/yyyy")
                Dim DT_date As Date
                DT_date = MdStartDate
                DT_date = DateAdd("d", -1, MdStartDate)
                ' Unlike dpMonth's handler, this branch ends the range at dpToDate instead of the
                ' day before the chosen month.
                DT_date2.Value = dpToDate.Value
            ElseIf II = "10" Then
                DT_date1.Value = CDate("1/10/" & I)
                DT_date2.Value = CDate("30/09/" & I)
            Else
                DT_date1.Value = CDate("1/10/" & I)
                Dim DT_date As Date
                DT_date = MdStartDate
                DT_date = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = DT_date
            End If
        End If
    End Sub

    Private Sub DTgrpYR_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DTgrpYR.ValueChanged
        ' Passes its own sender and args on, so the group handler runs exactly as if the group
        ' combo had changed.
        Cmbgrp_SelectedIndexChanged(sender, e)


    End Sub

    Private Sub DT6month_ValueChanged(sender As Object, e As EventArgs) Handles DT6month.ValueChanged
        ' Index 0 picks January to June. Any other index picks July to December. For example,
        ' index 1 with 2024 gives 01/07/2024 to 31/12/2024.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            ' Setting Text makes the picker parse the date, which raises ValueChanged as setting
            ' Value would.
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" + Cmb6month.Text + "  ສົກປິ " + Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SQLQUERY is cleared before Inst, ADD_Header and Load_data_To_Report_ENG run in that
        ' order.
        SQLQUERY = ""
        Inst()
        ADD_Header()
        Load_data_To_Report_ENG()


    End Sub
    Private Sub Load_data_To_Report_ENG()



    End Sub
    Private Sub Button6_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Builds the same label that dpFromDate and dpToDate build on change.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub

    Private Sub dpToDate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dpToDate.ValueChanged
        ' Same steps as dpFromDate's handler, so changing either end refreshes the label and,
        ' under OptDuring, the fiscal range.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim I, II As Integer
        If OptDuring.Checked = True Then
            I = Today.Year
            I = Format(dpFromDate.Value, "yyyy")
            II = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & II & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            If II < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & I - 1), "dd/MM/yyyy")
                Dim DT_date As Date
                DT_date = MdStartDate
                DT_date = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf II = "10" Then
                DT_date1.Value = CDate("1/10/" & I)
                DT_date2.Value = CDate("30/09/" & I)
            Else
                DT_date1.Value = CDate("1/10/" & I)
                Dim DT_date As Date
                DT_date = MdStartDate
                DT_date = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = DT_date
            End If
        End If
    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the text has changed, so the filter holds the text with the key just
        ' typed. Single quotes are doubled so the text stays inside the N'...'
        ' literal.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then

            txtST_nm.Items.Clear()
            load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
            Else
                ' With no stocks the id and name are blanked, but Sql keeps whatever it held
                ' before.
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If


        Else
            ' Unchecking drops the stock filter entirely.
            Sql = ""
            txtST_nm.Items.Clear()
            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If
    End Sub

    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' Uses the shared rs. If several stocks share a name, the first returned row supplies the
        ' id. If no row is found, txtST_id and Sql are left unchanged.
        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            ' Department id 00 is left out of the list. Selecting the first item runs
            ' Cmb_Depart_SelectedIndexChanged, which loads the sub-departments.
            load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                Cmb_Depart.SelectedIndex = 0
            End If

        Else
            ' Unchecking clears only the list and its text. txtdepart_ID and the sub-department
            ' filters keep their values.
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""


        End If

    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs.Fields("Depart_id").Value)
            ' Sub-departments are reloaded only while chk_department is checked. An empty list
            ' also clears both sub-department filters.
            If chk_department.Checked = True Then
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

    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' The sub-department option acts only while the department option is on.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)

                If Cmb_Depart_sub.Items.Count > 0 Then
                    ' Selecting the first item runs the sub-department handler, which fills
                    ' txt_Depart_sub_id. The two filters built next then use that id.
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
                ' Turning the option off removes the sub-department narrowing from both filters.
                Cmb_Depart_sub.Items.Clear()
                shr_cuntry = ""
                shr_Department = ""
            End If
        End If
    End Sub

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs.Fields("Depart_sub_id").Value)
            ' One id yields two filters: one on gen_jn and one on Opening. Each query side can
            ' append its own filter.
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If

        ' The AP_K list depends on the sub-department, so it is reloaded on every sub-department
        ' change while CheckBox4 is checked.
        If CheckBox4.Checked = True Then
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

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            ' Reads the current txt_Depart_sub_id. If no sub-department has been picked, the list
            ' is filtered by whatever that box holds.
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
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        ' The lookup matches both name and sub-department, so the same K_Nm under another
        ' sub-department does not supply its K_id.
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rs.Fields("K_id").Value)
        End If
    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DT_year1.ValueChanged
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        ' Twelve months on from 1 January, minus one day, gives 31 December of the same year.
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
        load_date()
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DT_year2.ValueChanged
        Dim LngYear As Integer = Me.DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & LngYear - 1), "dd/MM/yyyy")
        ' For example, DT_year2 in 2024 gives 1/10/2023 to 30/09/2024.
        dpFromDate.Value = Format(CDate("1/10/" & LngYear - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & LngYear)
    End Sub
End Class
