' Keeps the report's period controls in step: month, fiscal-year, half-year, calendar-year and
' free date-range pickers each write dpFromDate, dpToDate and the caption in txtNo_id. Monthly and
' ranged periods also fill DT_date1/DT_date2 with the part of the fiscal year before the period,
' the fiscal year starting 1 October. Handlers assign other pickers' values, which raises those
' pickers' ValueChanged handlers in turn, so the order of assignments decides which value is kept.
' Check boxes and combo boxes resolve stock, department, sub-department and K_Nm names to IDs and
' build SQL filter fragments in the shared fields Sql, Sql2, shr_cuntry and shr_Department.
' Selecting index 0 after a reload chains into the next handler, from department to sub-department
' to K.
Imports ADODB
Imports System.Resources
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Data.OleDb
Partial Public Class FrmRpt_Budget_Expence
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns the chosen month into a reporting period and its fiscal-year span. Dates are built as
    ''' day-first strings for CDate, so the code relies on a culture that reads dd/MM/yyyy.
    ''' </summary>
    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        ' When the day was not already 1, this assignment raises the handler once more with the
        ' snapped value; that inner run assigns the same value and so raises nothing further.
        dpMonth.Value = CDate("01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))
        ' Text is compared with "10", "11" and "12"; any other text goes to the Else branch.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))

            ' Raises DTmonth_from's handler, which computes dpToDate for October to December.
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
            ' Month end is found by adding one month to the first and stepping back a day: the
            ' DateDiff term is always 0, and "3/2024" reads as 1 March 2024, giving 31/03/2024.
            ' This runs after DTmonth_from's handler has written dpToDate, so this value, with
            ' dpMonth's year, is the one kept.
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value)))))
        End If

        Dim Year_1 As Integer


        Year_1 = Today.Year
        Year_1 = Format(dpMonth.Value, "yyyy")

        Dim M_Month As Integer

        M_Month = Format(dpMonth.Value, "MM")


        ' MdStartDate and MdToDate are shared fields given dd-MM-yyyy strings; MdToDate is 31 July
        ' of the month's year.
        MdStartDate = Format(CDate("01/" & M_Month & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' M_Month is an Integer, so the comparison with "10" is numeric: months 1 to 9 sit in a
        ' fiscal year that began 1 October of the previous year.
        If M_Month < "10" Then

            ' Example: March 2024 gives DT_date1 01/10/2023 and DT_date2 29/02/2024, the day
            ' before MdStartDate.
            DT_date1.Value = Format(CDate("1/10" & "/" & Year_1 - 1), "dd/MM/yyyy")
            Dim Date6 As Date = MdStartDate

            Date6 = DateAdd("d", -1, MdStartDate)

            DT_date2.Value = Date6
        ElseIf M_Month = "10" Then
            DT_date1.Value = CDate("1/10" & "/" & Year_1)
            DT_date2.Value = CDate("30/09" & "/" & Year_1)
        Else
            ' November and December: December 2024 gives 01/10/2024 to 30/11/2024.
            DT_date1.Value = CDate("1/10" & "/" & Year_1)

            Dim Date6 As Date = MdStartDate

            Date6 = DateAdd("d", -1, MdStartDate)

            DT_date2.Value = Date6
        End If
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub
    ''' <summary>
    ''' The first line takes dpYear's year; the Else branch replaces it using dpAllYear, one year
    ''' later. With dpYear 2023, October gives 31/10/2023 while March gives 31/03/2024.
    ''' </summary>
    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged
        dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))


        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))

        ElseIf DTmonth_from.Text = "11" Then

            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))

        ElseIf DTmonth_from.Text = "12" Then

            ' For "12", dpToDate keeps the first line's value; this branch resets dpFromDate to
            ' the 1st of dpMonth's month in dpYear's year.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))


        Else
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value)))))
        End If

    End Sub

    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged

        Dim s_date As Date = Now

        ' With dpYear 2023 and today 15/03, dpAllYear becomes 15/03/2024.
        s_date = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)

        dpAllYear.Value = s_date

        ' Months before October belong to the later calendar year of the fiscal year: with dpYear
        ' 2023, March gives 01/03/2024 and November gives 01/11/2023.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))

        ' DTmonth_from's handler, which recomputes dpToDate, runs only if this value differs from
        ' what it already holds.
        DTmonth_from.Value = dpMonth.Value

    End Sub
    ''' <summary>
    ''' When OptDuring is checked, the fiscal span follows the start date; for months 1 to 9,
    ''' DT_date2 is dpToDate itself, not the day before the start.
    ''' </summary>
    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged

        txtNo_id.Text = "ປະຈໍາວັນທີ " & (dpFromDate.Value) & " - " & CStr(dpToDate.Value)
        If OptDuring.Checked = True Then
            Dim Year_1 As Integer


            Year_1 = Today.Year
            Year_1 = Format(dpFromDate.Value, "yyyy")
            Dim M_Month As Integer

            M_Month = Format(dpFromDate.Value, "MM")


            MdStartDate = Format(CDate("01/" & M_Month & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            ' MdToDate takes its year from the end date, not the start.
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If M_Month < "10" Then
                DT_date1.Value = Format(CDate("1/10" & "/" & Year_1 - 1), "dd/MM/yyyy")
                Dim Date6 As Date = MdStartDate

                Date6 = DateAdd("d", -1, MdStartDate)

                ' Example: 15/03/2024 to 20/04/2024 gives DT_date1 01/10/2023 and DT_date2
                ' 20/04/2024.
                DT_date2.Value = dpToDate.Value
            ElseIf M_Month = "10" Then
                DT_date1.Value = CDate("1/10" & "/" & Year_1)
                DT_date2.Value = CDate("30/09" & "/" & Year_1)
            Else
                DT_date1.Value = CDate("1/10" & "/" & Year_1)

                Dim Date6 As Date = MdStartDate

                Date6 = DateAdd("d", -1, MdStartDate)

                ' A December 2024 start gives DT_date2 30/11/2024, the day before the month
                ' begins.
                DT_date2.Value = Date6
            End If
        End If
    End Sub
    Private Sub DTgrpYR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        ' Changing the year reruns the group-selection handler, with this picker as sender.
        Call Cmbgrp_SelectedIndexChanged(sender, e)

    End Sub
    ''' <summary>
    ''' Index 0 is January to June, any other index July to December: 2024 gives 01/01/2024 to
    ''' 30/06/2024 or 01/07/2024 to 31/12/2024. Assigning Text makes each picker parse the date and
    ''' raise its ValueChanged handler.
    ''' </summary>
    Private Sub DT6month_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged


        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = (CDate("01/01/" & Year(DT6month.Value)))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value)))))
        Else
            dpFromDate.Text = (CDate("01/07/" & Year(DT6month.Value)))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value)))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SQLQUERY = ""
        Inst()
        ADD_Header()
        Call Load_data_To_Report_ENG()

    End Sub
    Private Sub Load_data_To_Report_ENG()


    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & (dpFromDate.Value) & " - " & CStr(dpToDate.Value)
    End Sub

    ''' <summary>
    ''' Mirrors dpFromDate_ValueChanged so the caption and the OptDuring span follow whichever end
    ''' changed; edits to one belong in both.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged

        txtNo_id.Text = "ປະຈໍາວັນທີ " & (dpFromDate.Value) & " - " & CStr(dpToDate.Value)
        If OptDuring.Checked = True Then
            Dim Year_1 As Integer


            Year_1 = Today.Year
            Year_1 = Format(dpFromDate.Value, "yyyy")
            Dim M_Month As Integer

            M_Month = Format(dpFromDate.Value, "MM")


            MdStartDate = Format(CDate("01/" & M_Month & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If M_Month < "10" Then
                DT_date1.Value = Format(CDate("1/10" & "/" & Year_1 - 1), "dd/MM/yyyy")
                Dim Date6 As Date = MdStartDate

                Date6 = DateAdd("d", -1, MdStartDate)

                DT_date2.Value = dpToDate.Value
            ElseIf M_Month = "10" Then
                DT_date1.Value = CDate("1/10" & "/" & Year_1)
                DT_date2.Value = CDate("30/09" & "/" & Year_1)
            Else
                DT_date1.Value = CDate("1/10" & "/" & Year_1)

                Dim Date6 As Date = MdStartDate

                Date6 = DateAdd("d", -1, MdStartDate)

                DT_date2.Value = Date6
            End If
        End If

    End Sub


    Private Sub TextBox3_TextChanged_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the text has changed, so the filter uses the text typed so far, the
        ' last character included. Quotes are doubled to keep the literal intact.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        ' With an empty box the pattern is N'%%', which matches every non-null Supp_ID.
        Load_Main_CUS()

    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub


    ''' <summary>
    ''' Selecting index 0 raises txtST_nm_SelectedIndexChanged, which fills txtST_id first, so the
    ''' filter built next uses the new ID. Unchecking drops the stock filter from Sql.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then

            txtST_nm.Items.Clear()
            Call load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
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

        ' Uses the shared recordset rs; with duplicate names the first row returned wins, and with
        ' no match txtST_id and Sql keep their previous values.
        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(CStr(rs.Fields("ST_id").Value))
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged

        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()

            ' Every department except id 00 is listed; selecting the first chains into
            ' Cmb_Depart_SelectedIndexChanged.
            Call load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                Cmb_Depart.SelectedIndex = 0

            End If
        Else
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""

        End If
    End Sub

    ''' <summary>
    ''' Sub-departments reload only while chk_department is checked; selecting index 0 chains into
    ''' the sub-department handler, which sets both filters. With no sub-departments both filters
    ''' are emptied.
    ''' </summary>
    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim Rs_dep As New ADODB.Recordset
        Call LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", Rs_dep)
        If Rs_dep.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(CStr(Rs_dep.Fields("Depart_id").Value))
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

    ''' <summary>
    ''' Acts only while CheckBox3 is checked. After SelectedIndex = 0, the sub-department handler
    ''' has already set txt_Depart_sub_id, so the filters below use the new ID: shr_cuntry narrows
    ''' gen_jn rows and shr_Department narrows Opening rows.
    ''' </summary>
    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then

                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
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

    ''' <summary>
    ''' If the name lookup finds nothing, the previous ID and filters stay. With CheckBox4 checked,
    ''' selecting the first K name resolves txtHouang_id.
    ''' </summary>
    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim Rs_dep_sub As New ADODB.Recordset
        Call LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", Rs_dep_sub)
        If Rs_dep_sub.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(CStr(Rs_dep_sub.Fields("Depart_sub_id").Value))

            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If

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
            ' Uses the sub-department currently in txt_Depart_sub_id; an empty list leaves
            ' txtHouang_id unchanged.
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
        Dim Rt As New ADODB.Recordset
        ' Matching on name and sub-department resolves equal K_Nm values under different
        ' sub-departments to the current one's K_id.
        Call LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", Rt)
        If Rt.RecordCount > 0 Then
            txtHouang_id.Text = Trim(CStr(Rt.Fields("K_id").Value))
        End If

    End Sub


    ''' <summary>
    ''' Calendar year: 2024 gives 01/01/2024 to 31/12/2024; the caption reads the year back from
    ''' dpFromDate.
    ''' </summary>
    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        dpFromDate.Text = (CDate("01/01/" & Year(DT_year1.Value)))
        dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value)))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged

        Dim Year_2 As Integer
        Year_2 = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = CDate(Format(CDate("1/10/" & Year_2 - 1), "dd/MM/yyyy"))
        ' Fiscal year ending in the chosen year: 2024 gives 01/10/2023 to 30/09/2024.
        dpFromDate.Value = CDate(Format(CDate("1/10/" & Year_2 - 1), "dd/MM/yyyy"))
        dpToDate.Value = CDate("30/09/" & Year_2)

    End Sub

End Class
