' Event handlers that keep the report form's date pickers, caption text and SQL filter fragments
' in step with the user's choices. The month, year, half-year, calendar-year and fiscal-year
' pickers each rewrite dpFromDate and dpToDate, and those writes raise further ValueChanged
' handlers, so the order of assignments decides what later handlers see. Fiscal years run from 1
' October to 30 September, and DT_date1/DT_date2 hold the part of that year before the chosen
' period. Stock, department, sub-department and K picks look up IDs by displayed name and store "
' AND ..." fragments in shared fields for query code to append.
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Windows.Forms
Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.OleDb
Imports excel = Microsoft.Office.Interop.Excel

Partial Public Class FrmRpt_BLS_liability
    Inherits System.Windows.Forms.Form

    Private Sub dpMonth_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dpMonth.ValueChanged
        Dim I, YEAR1, MOUTH1 As Integer
        Dim DT As Date
        Dim TOMORROW1, TOMORROW2, DD As Date
        ' Snaps the picker to day 1 of its month with a day-first string, which relies on a
        ' day-month culture when converted. Assigning Value here raises this handler once more,
        ' but the second pass finds day 1 already set, so it does not repeat.
        dpMonth.Value = "01/" & DateAndTime.Month(dpMonth.Value) & "/" & DateAndTime.Year(dpMonth.Value)

        ' For October to December the start date takes its year from dpYear; the other months take
        ' dpMonth's own year.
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

            ' Gives the last day of the month. DateDiff of a date with itself is 0, so this adds
            ' one month to the 1st and steps back a day; for March 2024, CDate("3/2024") is 1 Mar,
            ' then 1 Apr, and the result is 31 Mar 2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))

        End If
        YEAR1 = DateAndTime.Today.Year

        YEAR1 = Format(dpMonth.Value, "yyyy")
        MOUTH1 = Format(dpMonth.Value, "MM")
        MdStartDate = Format(CDate("01/" & MOUTH1 & "/" & DateAndTime.Year(dpMonth.Value)), "dd-MM-yyyy")

        MdToDate = Format(CDate("31/07/" & DateAndTime.Year(dpMonth.Value)), "dd-MM-yyyy")
        ' MOUTH1 is an Integer, so the string is converted and the comparison is numeric, not
        ' textual.
        If MOUTH1 < "10" Then
            ' A month before October belongs to the fiscal year that began the previous 1 October.
            ' For March 2024 the range is 1/10/2023 to 29/02/2024, the day before MdStartDate.
            DT_date1.Value = Format(CDate("1/10/" & YEAR1 - 1), "dd/MM/yyyy")
            DT = MdStartDate
            DD = DateAdd("d", -1, MdStartDate)

            DT_date2.Value = CDate(DD)
        ElseIf MOUTH1 = "10" Then
            DT_date1.Value = "1/10/" & YEAR1
            ' October opens a new fiscal year, so DT_date2 is set to the 30 September of the same
            ' year, the day before DT_date1.
            DT_date2.Value = "30/09/" & YEAR1
        Else
            ' November and December stay in the fiscal year that began this October. For December
            ' 2024 the range is 1/10/2024 to 30/11/2024.
            DT_date1.Value = "1/10/" & YEAR1
            DT = MdStartDate
            DD = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = CDate(DD)
        End If
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub
    Private Sub DTmonth_from_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DTmonth_from.ValueChanged
        ' Ends the range on the last day of DTmonth_from's month, taking the year from dpYear. The
        ' branches below may replace it.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            ' For December, dpToDate keeps the value from the line above, and dpFromDate is moved
            ' to the 1st of dpMonth's month in dpYear's year.
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
        Else
            ' Months outside October to December take their year from dpAllYear, which
            ' dpYear_ValueChanged sets one year after dpYear. With dpYear 2023 and month 3, this
            ' gives 31/03/2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If

    End Sub

    Private Sub dpYear_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dpYear.ValueChanged
        Dim I As Date
        I = Now
        ' Moves today's day and month into year dpYear + 1. For dpYear 2023 the result falls in
        ' 2024; only its year is read later.
        I = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = I

        ' Places the month inside the fiscal year that starts in dpYear's October. Months 1 to 9
        ' use the following year and 10 to 12 use dpYear, so March gives 1/03/2024 and November
        ' gives 1/11/2023 for dpYear 2023.
        dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        ' Raises DTmonth_from_ValueChanged when the value changes, and that handler sets dpToDate
        ' to match.
        DTmonth_from.Value = dpMonth.Value

    End Sub

    Private Sub dpFromDate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dpFromDate.ValueChanged
        ' dpToDate may still hold its old value here when a caller sets dpFromDate first.
        ' dpToDate_ValueChanged rewrites the caption once the end date changes.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        ' The fiscal range is only rebuilt in the "during" mode. It follows the month logic above,
        ' except that months before October end at dpToDate instead of the day before the month
        ' starts.
        If OptDuring.Checked = True Then
            Dim YEAR1, MOUTH1 As Integer
            Dim DT As Date
            Dim TOMORROW1, TOMORROW2, DD As Date
            YEAR1 = DateAndTime.Today.Year
            YEAR1 = Format(dpFromDate.Value, "yyyy")
            MOUTH1 = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & MOUTH1 & "/" & DateAndTime.Year(dpFromDate.Value)), "dd-MM-yyyy")

            MdToDate = Format(CDate("31/07/" & DateAndTime.Year(dpToDate.Value)), "dd-MM-yyyy")
            If MOUTH1 < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & YEAR1 - 1), "dd/MM/yyyy")
                DT = MdStartDate
                DD = DateAdd("d", -1, MdStartDate)

                DT_date2.Value = dpToDate.Value
            ElseIf MOUTH1 = "10" Then
                DT_date1.Value = "1/10/" & YEAR1
                DT_date2.Value = "30/09/" & YEAR1
            Else
                DT_date1.Value = "1/10/" & YEAR1
                DT = MdStartDate
                DD = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = CDate(DD)
            End If
        End If
    End Sub

    Private Sub DTgrpYR_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DTgrpYR.ValueChanged
        ' Forwards the same sender and args to Cmbgrp_SelectedIndexChanged, so a year change
        ' reruns that handler.
        Call Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub DT6month_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DT6month.ValueChanged

        ' Index 0 picks January to June and any other index picks July to December. For the second
        ' half of 2024: 01/07/2024 plus 6 months is 01/01/2025, and one day less is 31/12/2024.
        If Cmb6month.SelectedIndex = 0 Then
            ' Writing Text parses the date string and raises dpFromDate_ValueChanged before
            ' dpToDate is updated on the next line.
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Clears SQLQUERY before Inst and ADD_Header run.
        SQLQUERY = ""

        Inst()
        ADD_Header()

        Load_data_To_Report_ENG()
    End Sub

    Private Sub Load_data_To_Report_ENG()
    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Rebuilds the period caption from the current range without changing any date.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub

    ''' <summary>
    ''' Mirrors dpFromDate_ValueChanged, so the caption and fiscal range stay in step whichever end
    ''' of the range changes.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim YEAR1, MOUTH1 As Integer
            Dim DT As Date
            Dim TOMORROW1, TOMORROW2, DD As Date
            YEAR1 = DateAndTime.Today.Year
            YEAR1 = Format(dpFromDate.Value, "yyyy")
            MOUTH1 = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & MOUTH1 & "/" & DateAndTime.Year(dpFromDate.Value)), "dd-MM-yyyy")

            MdToDate = Format(CDate("31/07/" & DateAndTime.Year(dpToDate.Value)), "dd-MM-yyyy")
            If MOUTH1 < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & YEAR1 - 1), "dd/MM/yyyy")
                DT = MdStartDate
                DD = DateAdd("d", -1, MdStartDate)

                DT_date2.Value = dpToDate.Value
            ElseIf MOUTH1 = "10" Then
                DT_date1.Value = "1/10/" & YEAR1
                DT_date2.Value = "30/09/" & YEAR1
            Else
                DT_date1.Value = "1/10/" & YEAR1
                DT = MdStartDate
                DD = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = CDate(DD)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both this handler and TextBox3_TextChanged_1 are wired to TextBox3.TextChanged, so each edit
    ''' runs both.
    ''' </summary>
    Private Sub TextBox3_TextChanged_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' Matches any supplier id containing the text, with single quotes doubled. The text
        ' already holds the key just typed.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"

        Call Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            Me.txtST_nm.Items.Clear()
            Call load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If
        Else
            ' Unchecking drops the stock filter so later queries cover every stock.
            Sql = ""
            Me.txtST_nm.Items.Clear()
            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If
    End Sub

    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' Looks up the ID by displayed name through the shared rs recordset. If no row matches,
        ' txtST_id and Sql keep their previous values; if names repeat, the first row read
        ' supplies the ID.
        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Me.Cmb_Depart.Items.Clear()
            ' Lists every department except ID 00. Selecting index 0 raises
            ' Cmb_Depart_SelectedIndexChanged, which resolves the department ID.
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
        Dim rs As New ADODB.Recordset
        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs.Fields("Depart_id").Value)
            ' Sub-departments are reloaded only when chk_department is ticked. Selecting the first
            ' one raises Cmb_Depart_sub_SelectedIndexChanged, which builds the sub-department
            ' filters.
            If chk_department.Checked = True Then
                Me.Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    ' With no sub-departments, the ID and both filter fragments are cleared so no
                    ' stale sub-department filter remains.
                    Cmb_Depart_sub.Text = "" : txt_Depart_sub_id.Text = "" : shr_cuntry = "" : shr_Department = ""
                End If
            End If
        End If
    End Sub

    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Does nothing unless department filtering (CheckBox3) is on, because txtdepart_ID is only
        ' kept current then.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Me.Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' When index 0 was newly selected, Cmb_Depart_sub_SelectedIndexChanged has
                    ' already filled txt_Depart_sub_id, so these fragments use the new ID.
                    shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                    shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                Else
                    Cmb_Depart_sub.Text = "" : txt_Depart_sub_id.Text = "" : shr_cuntry = "" : shr_Department = ""
                End If
            Else
                Me.Cmb_Depart_sub.Items.Clear() : shr_cuntry = "" : shr_Department = ""
            End If
        End If
    End Sub

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs.Fields("Depart_sub_id").Value)
            ' The same sub-department ID filters two tables: shr_cuntry targets gen_jn rows and
            ' shr_Department targets Opening rows.
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If
        ' The K list depends on the sub-department, so it is reloaded whenever the sub-department
        ' changes while CheckBox4 is ticked.
        If CheckBox4.Checked = True Then
            Me.cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", Me.cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0
            Else
                cmb_Houang.Items.Clear() : cmb_Houang.Text = ""
            End If
        Else
            cmb_Houang.Items.Clear() : cmb_Houang.Text = ""
        End If
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            Me.cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            ' Uses the current txt_Depart_sub_id. If no sub-department has been resolved yet, the
            ' query matches on whatever that box holds.
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", Me.cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0
            End If
        Else
            cmb_Houang.Items.Clear() : cmb_Houang.Text = ""
        End If
    End Sub

    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rsHouang As New ADODB.Recordset
        ' Matches the name within the current sub-department, so the same K name in another
        ' sub-department is not picked. txtHouang_id is left as it was when nothing matches.
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rsHouang)
        If rsHouang.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rsHouang.Fields("K_id").Value)
        End If
    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DT_year1.ValueChanged
        ' Sets a calendar year. For 2024 this gives 01/01/2024 to 31/12/2024, the day before 1
        ' January of the next year.
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DT_year2.ValueChanged
        Dim YEAR1 As Integer
        ' Treats the picked year as the one in which the fiscal year ends. For 2024 the range is
        ' 1/10/2023 to 30/09/2024.
        YEAR1 = Me.DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & YEAR1 - 1), "dd/MM/yyyy")
        dpFromDate.Value = Format(CDate("1/10/" & YEAR1 - 1), "dd/MM/yyyy")
        dpToDate.Value = "30/09/" & YEAR1
    End Sub

End Class
