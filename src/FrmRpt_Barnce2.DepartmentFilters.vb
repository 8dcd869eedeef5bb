' Keeps the report form's filter controls in step and turns them into date ranges, a caption in
' txtNo_id and SQL filter fragments. The fragments are Sql, Sql2, shr_cuntry, shr_Department and
' Shr_Donnor; each begins with AND so it can follow an existing WHERE condition. Cascading combos
' (stock, department, sub-department, K, donor) look up an ID by the selected name, and setting
' SelectedIndex to 0 after a load raises the child's SelectedIndexChanged, so one parent change
' runs the whole chain. Paired pickers set each other one year apart, raising each other's
' ValueChanged until the values stop changing. Single quotes are doubled before text goes inside
' an N'...' literal.
Partial Public Class FrmRpt_Barnce2
    Inherits System.Windows.Forms.Form

    Private Sub DT6month_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        Cmb6month_SelectedIndexChanged(sender, e)
        Dim DT As Date
        DT = Now
        ' Keeps today's day and month in the year after the picked one. Setting DT6month2 runs its
        ' handler, which sets this picker to today in the picked year; that can run this handler
        ' once more, and the second pass changes nothing, so the events stop.
        DT = Today.AddYears(Year(DT6month.Value) + 1 - Today.Year)
        DT6month2.Value = DT
        ' Index 0 is the October half and the other index is the April half. Picking 2023 gives
        ' 01/10/2023, plus 6 months is 01/04/2024, less a day is 31/03/2024. The April half reads
        ' DT6month2's year, 2024, so it runs from 01/04/2024 to 30/09/2024.
        If Cmb6month.SelectedIndex = 0 Then

            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SQLQUERY is cleared first so Inst, ADD_Header and Load_data_To_Report_ENG, in that
        ' order, start from an empty query.
        SQLQUERY = ""
        Inst()
        ADD_Header()
        Load_data_To_Report_ENG()
    End Sub
    Private Sub Load_data_To_Report_ENG()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub

    Private Sub dpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        ' The caption is rebuilt on every change of the end date, whatever option is checked.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        ' With OptDuring checked, DT_date1 and DT_date2 get a span that starts on 1 October,
        ' chosen by the month of dpFromDate. MdStartDate and MdToDate are shared strings in
        ' dd-MM-yyyy form; MdToDate is always 31 July of the end date's year.
        If OptDuring.Checked = True Then
            Dim yearNo As Integer
            yearNo = Today.Year
            yearNo = Format(dpFromDate.Value, "yyyy")
            Dim month1 As Integer
            month1 = Format(dpFromDate.Value, "MM")

            MdStartDate = Format(CDate("01" & "/" & month1 & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' month1 is an Integer, so this compares numbers. From 10/03/2024 (month 3) the span
            ' is 01/10/2023 up to dpToDate.
            If month1 < "10" Then
                DT_date1.Value = Format(CDate("1/10" & "/" & yearNo - 1), "dd/MM/yyyy")
                Dim m_date As Date
                m_date = MdStartDate
                m_date = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value

            ElseIf month1 = "10" Then
                DT_date1.Value = CDate("1/10" & "/" & yearNo)
                DT_date2.Value = CDate("30/09" & "/" & yearNo)

            Else
                ' For November or December the span ends the day before the month of dpFromDate
                ' starts. From 15/11/2023, MdStartDate is 01-11-2023, so the span is 01/10/2023 to
                ' 31/10/2023.
                DT_date1.Value = CDate("1/10" & "/" & yearNo)
                Dim m_date As Date
                m_date = MdStartDate
                m_date = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = m_date
            End If
        End If
    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

        ' Quotes are doubled so the typed text stays inside the N'' literal; the filter matches
        ' any supplier ID that contains the text. This runs once the text has changed, so the key
        ' just pressed is in the filter.
        Sql2 = " AND " + "dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        ' Sql2 is set before Load_Main_CUS is called. An empty box gives Like N'%%', which matches
        ' every supplier ID.
        Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        ' Only stock rows with grp_id 01 are offered.
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                ' Selecting the first item raises txtST_nm_SelectedIndexChanged, which fills
                ' txtST_id before Sql is built on the next line.
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "

            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If
        Else
            ' Unchecking removes the stock filter and clears both the ID and the name.
            Sql = ""
            txtST_nm.Items.Clear()
            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If
    End Sub

    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' rs is not declared here, so this lookup reuses the shared recordset. When no row matches
        ' the name, txtST_id and Sql keep their old values.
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
            ' Department 00 is left out of the list. Selecting index 0 below runs
            ' Cmb_Depart_SelectedIndexChanged for the first department.
            load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                Cmb_Depart.SelectedIndex = 0

            End If
        Else

            ' Only the list and its text are cleared; txtdepart_ID and the sub-department filters
            ' keep their values.
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If
    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs.Fields("Depart_id").Value)
            ' Sub-departments are reloaded only when chk_department is checked. Selecting the
            ' first one raises Cmb_Depart_sub_SelectedIndexChanged, which sets both sub-department
            ' filters. An empty list clears them instead.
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
        ' Does nothing unless the department filter (CheckBox3) is on, because the sub-department
        ' query needs txtdepart_ID.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)

                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' txt_Depart_sub_id was just set by the sub-department handler that
                    ' SelectedIndex = 0 raised. The same ID filters gen_jn through shr_cuntry and
                    ' Opening through shr_Department.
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
        Dim rs As New ADODB.Recordset
        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs.Fields("Depart_sub_id").Value)
            ' Both fragments are replaced only when the name is found; otherwise the previous
            ' sub-department filter stays.
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If

        ' When CheckBox4 is on, the K list is reloaded for the sub-department just chosen, so it
        ' always belongs to the current sub-department.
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
    ''' Loads K names for whatever sub-department ID is in txt_Depart_sub_id. If that ID is blank
    ''' the list may come back empty, and then nothing is selected.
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
        ' Matching on both the name and the sub-department ID picks the K row of the current
        ' sub-department. Only txtHouang_id is set here; no filter fragment is built.
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rs.Fields("K_id").Value)
        End If
    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        Dim im As Integer
        im = DT_year1.Value.Year
        ' The fiscal year runs from 1 October to 30 September. Picking 2023 gives 01/10/2023 to
        ' 30/09/2024. Setting DT_year2 runs its handler, which sets this picker back to 1 October
        ' 2023; the second pass repeats the same values.
        dpFromDate.Value = Format(CDate("1/10" & "/" & im), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09" & "/" & im + 1)
        DT_year2.Value = CDate("30/09" & "/" & im + 1)
        txtNo_id.Text = "ປະຈໍາສົກປີ " & Year(dpFromDate.Value) & " - " & Year(dpToDate.Value)
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim im As Integer
        im = DT_year2.Value.Year
        ' The mirror of DT_year1: picking 2024 gives 01/10/2023 to 30/09/2024. The caption changes
        ' only through the DT_year1 handler that setting DT_year1 raises.
        dpFromDate.Value = Format(CDate("1/10" & "/" & im - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09" & "/" & im)
        DT_year1.Value = Format(CDate("1/10" & "/" & im - 1), "dd/MM/yyyy")
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged

        Dim DT As Date
        DT = Now
        ' Sets DateTimePicker2 to today's day and month one year after the picked year. The start
        ' date is then taken from dpMonth and dpYear, not from DateTimePicker1.
        DT = Today.AddYears(Year(DateTimePicker1.Value) + 1 - Today.Year)
        DateTimePicker2.Value = DT
        dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        DTmonth_from.Value = dpMonth.Value
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        Dim DT As Date
        DT = Now
        ' The reverse pairing: DateTimePicker1 goes to today in the year before the picked one.
        DT = Today.AddYears(Year(DateTimePicker2.Value) - 1 - Today.Year)
        DateTimePicker1.Value = DT
    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        ' Donors are matched on Don_nm_L. When no row matches, txtdonner_ID keeps its previous
        ' value.
        LoadRs("Select * From AP_Donnor Where Don_nm_L=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(rs.Fields("Don_ID").Value)
        End If
        rs.Close()

        ' The first entry clears the donor filter, so index 0 means no donor restriction.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim DT As Date
        DT = Now
        ' Mirrors DT6month_ValueChanged: this picker holds the later year, and DT6month is set one
        ' year back. The ranges are then rebuilt from the two years, as in that handler.
        DT = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = DT

        If Cmb6month.SelectedIndex = 0 Then

            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' The chosen entry becomes the report header text.
        txtheader1.Text = ComboBox1.Text

    End Sub

End Class
