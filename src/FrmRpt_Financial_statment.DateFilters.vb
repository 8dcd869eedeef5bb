' Event handlers of the financial-statement report form turn the period pickers into a report date
' range and the filter pickers into SQL filter fragments. The monthly, half-year, calendar-year
' and fiscal-year handlers write dpFromDate, dpToDate and the txtNo_id caption; the fiscal year
' starts on 1 October. Some handlers also set DT_date1 and DT_date2 to the fiscal year-to-date
' span that ends at or before the period. Setting a picker's Value or Text raises that picker's
' own ValueChanged, so the handlers chain, and the order of assignments decides which values
' remain. The checkbox and combo handlers load lists with load_Cmb and select the first item,
' which raises the combo's own handler; that handler looks up the id with LoadRs and writes Sql,
' AllUser.shr_cuntry or AllUser.shr_Department.
Imports Microsoft.Office.Interop
Partial Public Class FrmRpt_Financial_statment
    Inherits System.Windows.Forms.Form

#Region "Special Month"
    ''' <summary>
    ''' Snaps the chosen month to day 1, makes that month the report period, and sets DT_date1 and
    ''' DT_date2 to the fiscal year-to-date span that ends the day before that month.
    ''' </summary>
    Private Sub dpMonth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpMonth.ValueChanged
        Dim monthNo, yeartext As Integer
        Dim newdate As Date


        ' Assigning Value inside its own ValueChanged raises the event once more, but that second
        ' run finds day 1 already set. The date strings here are built day first, so CDate reads
        ' them as intended only under a culture that parses dd/MM/yyyy.
        dpMonth.Value = CDate("01/" & Month(dpMonth.Value) & "/" & Year(dpMonth.Value))

        ' The cases match the displayed text, so they depend on the picker's format showing the
        ' month number. October to December take their year from dpYear, because they open a
        ' fiscal year. Other months keep dpMonth's own year.
        Select Case dpMonth.Text
            Case "10"
                dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
                DTmonth_from.Value = dpMonth.Value
            Case "11"
                dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
                DTmonth_from.Value = dpMonth.Value
            Case "12"
                dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
                DTmonth_from.Value = dpMonth.Value
            Case Else
                dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
                DTmonth_from.Value = dpFromDate.Value
                ' DateDiff of a date with itself is 0, so this takes the first of the month, adds
                ' one month and subtracts a day. For March 2024, "3/2024" gives 1 March, plus one
                ' month gives 1 April, and minus a day gives 31 March 2024.
                dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End Select

        ' This block runs after the dpFromDate and dpToDate assignments above. Their ValueChanged
        ' handlers can also write DT_date1 and DT_date2 when OptDuring is checked, so the values
        ' set below are the ones that remain.
        newdate = Today()
        yeartext = newdate.Year
        yeartext = CInt(Format(dpMonth.Value, "yyyy"))
        monthNo = CInt(Format(dpMonth.Value, "MM"))
        ' MdStartDate holds the month start as dd-MM-yyyy text, and the DateAdd calls below
        ' convert it back to a date.
        MdStartDate = Format(CDate("01" & "/" & monthNo & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")


        ' An Integer compared with the literal "10" is compared as a number. For March 2024,
        ' DT_date1 becomes 1/10/2023 and DT_date2 becomes 29/02/2024, the day before 1 March.
        If monthNo < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & yeartext - 1), "dd/MM/yyyy")
            Dim dt5 As Date = MdStartDate
            dt5 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = dt5
        ElseIf monthNo = "10" Then
            DT_date1.Value = CDate("1/10/" & yeartext)
            DT_date2.Value = CDate("30/09/" & yeartext)
        Else
            DT_date1.Value = CDate("1/10/" & yeartext)
            Dim dt5 As Date = MdStartDate
            dt5 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = dt5
        End If

        ' The caption is a fixed prefix followed by MM/yyyy, for example 03/2024.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub
    ''' <summary>
    ''' Sets dpToDate to the last day of DTmonth_from's month and picks the year by where that month
    ''' falls in the fiscal year.
    ''' </summary>
    Private Sub DTmonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTmonth_from.ValueChanged

        ' This first pass uses dpYear's year, and the branches below may replace it. For October
        ' with dpYear 2023, 1/10/2023 plus one month minus a day gives 31/10/2023.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            ' For December this branch sets dpFromDate and leaves dpToDate alone, so dpToDate
            ' keeps the first assignment, which is in dpYear's year.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else
            ' January to September end in dpAllYear's year, which dpYear_ValueChanged sets to
            ' dpYear + 1. With dpYear 2023 and month 3, dpToDate becomes 31/03/2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Sets dpAllYear one year after dpYear, so the fiscal year covers October to December of
    ''' dpYear and January to September of dpYear + 1.
    ''' </summary>
    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim graYear As Date = Now


        ' Keeps today's day and month and replaces only the year with dpYear + 1.
        graYear = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)

        dpAllYear.Value = graYear
        ' With dpYear 2023, month 3 gives dpFromDate 1/03/2024, and month 11 gives 1/11/2023.
        dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy"))
        ' This assignment raises DTmonth_from_ValueChanged when the value differs, and that
        ' handler reads dpAllYear, so dpAllYear must be set first.
        DTmonth_from.Value = dpMonth.Value

    End Sub


#Region "Special Date"
    ''' <summary>
    ''' Updates the range caption and, when OptDuring is checked, recomputes DT_date1 and DT_date2
    ''' from the new start date.
    ''' </summary>
    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        ' The local Month hides the Month function inside this handler, while Year() still calls
        ' the library function.
        Dim Month, yeartext As Integer
        Dim newdate As Date
        If OptDuring.Checked = True Then
            newdate = Today()
            yeartext = newdate.Year
            yeartext = CInt(Format(dpFromDate.Value, "yyyy"))
            Month = CInt(Format(dpFromDate.Value, "MM"))
            MdStartDate = Format(CDate("01" & "/" & Month & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")

            ' MdToDate is always 31 July of dpToDate's year.
            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")


            ' Here DT_date2 follows dpToDate instead of the day before the start month. A range of
            ' 15/03/2024 to 20/04/2024 gives DT_date1 1/10/2023 and DT_date2 20/04/2024.
            If Month < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & yeartext - 1), "dd/MM/yyyy")
                Dim dt5 As Date = MdStartDate
                dt5 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf Month = "10" Then
                DT_date1.Value = CDate("1/10/" & yeartext)
                DT_date2.Value = CDate("30/09/" & yeartext)
            Else
                ' For November or December, a start of 10/11/2024 gives 1/10/2024 to 31/10/2024.
                DT_date1.Value = CDate("1/10/" & yeartext)
                Dim dt5 As Date = MdStartDate
                dt5 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dt5
            End If
        End If
    End Sub


#End Region

#Region "Special Groug year"
    ''' <summary>
    ''' Passes its own sender and arguments to Cmb_grp's handler, so changing the year reruns the
    ''' same logic as changing the group.
    ''' </summary>
    Private Sub DTgrpYR_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

#End Region

#Region "Special 6 month"
    ''' <summary>
    ''' Index 0 picks January to June and any other index picks July to December, both in DT6month's
    ''' year. For 2024 that gives 01/01/2024–30/06/2024 or 01/07/2024–31/12/2024.
    ''' </summary>
    Private Sub DT6month_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        If Cmb6month.SelectedIndex = 0 Then
            ' Assigning Text makes the picker parse the date string, which also raises the
            ' dpFromDate and dpToDate handlers.
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        ' The caption joins the half-year combo text with the year.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub
#End Region
    ''' <summary>
    ''' SQLQUERY is cleared before Inst and ADD_Header run, and the report load comes last.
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
    ''' Dates are joined into the caption through their default string conversion.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub

    ''' <summary>
    ''' Runs the same recomputation as dpFromDate_ValueChanged, so DT_date1 and DT_date2 follow
    ''' whichever end of the range changes. The fiscal start still comes from dpFromDate.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim Month, yeartext As Integer
        Dim newdate As Date
        If OptDuring.Checked = True Then
            newdate = Today()
            yeartext = newdate.Year
            yeartext = CInt(Format(dpFromDate.Value, "yyyy"))
            Month = CInt(Format(dpFromDate.Value, "MM"))
            MdStartDate = Format(CDate("01" & "/" & Month & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")

            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")


            ' A range of 01/01/2024 to 31/03/2024 gives DT_date1 1/10/2023 and DT_date2
            ' 31/03/2024.
            If Month < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & yeartext - 1), "dd/MM/yyyy")
                Dim dt5 As Date = MdStartDate
                dt5 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf Month = "10" Then
                DT_date1.Value = CDate("1/10/" & yeartext)
                DT_date2.Value = CDate("30/09/" & yeartext)
            Else
                DT_date1.Value = CDate("1/10/" & yeartext)
                Dim dt5 As Date = MdStartDate
                dt5 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dt5
            End If
        End If
    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the pressed character is added, so the filter uses the text with that
        ' key. Quotes are doubled for the SQL literal. A % or _ typed by the user
        ' still acts as a wildcard in LIKE.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        ' Load_Main_CUS runs on every keystroke after Sql2 has been rebuilt.
        Load_Main_CUS()
    End Sub
    Private Sub TextBox3_TextChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
    End Sub

    ''' <summary>
    ''' When checked, fills the stock combo with group 01 names and builds the stock filter in Sql.
    ''' When unchecked, clears the combo, the id and Sql, which removes the filter.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01  " & " ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                ' Setting index 0 after Clear raises txtST_nm_SelectedIndexChanged, which fills
                ' txtST_id, so the next line builds Sql from the first stock's id.
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
            Else
                ' When the group has no stock, the name and id are blanked but Sql keeps its
                ' earlier value.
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
        ' Uses the rs declared outside this handler. If names repeat, only the first returned row
        ' is read. If nothing matches, txtST_id and Sql stay unchanged.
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
            ' Selecting the first department afterwards raises Cmb_Depart_SelectedIndexChanged.
            load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                Cmb_Depart.SelectedIndex = 0

            End If
        Else
            ' Unchecking clears only the list and its text, while txtdepart_ID and the shared
            ' filters keep their values.
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If
    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        ' This local rs hides the outer one.
        Dim rs As New ADODB.Recordset
        Call LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs.Fields("Depart_id").Value)
            If chk_department.Checked = True Then
                ' When there are no sub-departments, the branch below clears both shared filters
                ' so no earlier sub-department stays applied. Otherwise, selecting the first item
                ' raises Cmb_Depart_sub_SelectedIndexChanged, which sets them.
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)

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
        ' Acts only while CheckBox3 is checked, because the sub-department query depends on the
        ' txtdepart_ID filled by the department combo.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)

                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' SelectedIndex = 0 has already raised Cmb_Depart_sub_SelectedIndexChanged,
                    ' which filled txt_Depart_sub_id, so these fragments use the first
                    ' sub-department's id. One fragment filters gen_jn and the other filters
                    ' Opening.
                    AllUser.shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                    AllUser.shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    AllUser.shr_cuntry = ""
                    AllUser.shr_Department = ""
                End If
            Else
                ' Unchecking drops both filters but leaves txt_Depart_sub_id as it was.
                Cmb_Depart_sub.Items.Clear()
                AllUser.shr_cuntry = ""
                AllUser.shr_Department = ""

            End If
        End If
    End Sub

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        Call LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs.Fields("Depart_sub_id").Value)
            AllUser.shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            AllUser.shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If
        ' This runs after txt_Depart_sub_id is set, because the AP_K query filters on it.
        ' Selecting the first item raises cmb_Houang_SelectedIndexChanged.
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

    ''' <summary>
    ''' Loads the same list as the sub-department handler, for when the box is ticked after a
    ''' sub-department has been chosen.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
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
        Dim rs As New ADODB.Recordset
        ' Matching on both name and sub-department id means a K_Nm that also exists under another
        ' sub-department resolves to the one under the current sub-department.
        Call LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rs.Fields("K_id").Value)

        End If
    End Sub

    ''' <summary>
    ''' Calendar year: for 2024, 01/01/2024 plus 12 months minus a day gives 31/12/2024.
    ''' </summary>
    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged

        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        ' The year is read back from dpFromDate after its Text has been set.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim yeardb As Integer = DT_year2.Value.Year

        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & yeardb - 1), "dd/MM/yyyy")
        ' For 2024 this gives 01/10/2023 to 30/09/2024. Format yields text, which the Value
        ' assignment converts back to a date under the current culture.
        dpFromDate.Value = Format(CDate("1/10/" & yeardb - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & yeardb)
    End Sub

End Class
