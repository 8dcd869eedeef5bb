' Handles the period and filter controls of a report form. Each period picker (calendar year,
' fiscal year, half-year, quarter) computes a start and end date and writes them into dpFromDate
' and dpToDate. Those two pickers then rebuild the txtNo_id caption and, when OptDuring is
' checked, a comparison range in DT_date1 and DT_date2. The stock, department, sub-department,
' AP_K and donor controls look up ids by display name and build SQL fragments that begin with AND,
' doubling single quotes in the inserted values. Selection cascades from department to
' sub-department to AP_K, so each child list reads the id its parent just wrote. The FG_AC_Book
' grid is editable only in columns 1 to 4 and shows a status combo over column 4.
Partial Public Class FrmRpt_business
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starting from the first day of dpFromDate's month, chooses a comparison range by month. For
    ''' 15/03/2023 (month 3) the range is 01/10/2022 to dpToDate. For month 10 in 2023 it is
    ''' 1/10/2023 to 30/09/2023. For 11/2023 it is 01/10/2023 to 31/10/2023, the day before
    ''' 01/11/2023. The day-first date strings need a day/month/year culture for CDate to parse them
    ''' as intended.
    ''' </summary>
    Private Sub dpFromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & Me.dpFromDate.Value & " - " & Me.dpToDate.Value
        If OptDuring.Checked = True Then
            Dim no_mont, YRS As Integer
            YRS = Today.Year
            Dim Day_Star1, day1 As Date
            YRS = Format(Me.dpFromDate.Value, "yyyy")
            no_mont = Format(Me.dpFromDate.Value, "MM")
            ' MdStartDate is the first of dpFromDate's month, kept as a dd-MM-yyyy string. The
            ' branches below subtract a day from it.
            MdStartDate = Format(CDate("01" & "/" & no_mont & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")

            ' MdToDate is fixed at 31 July of dpToDate's year, whatever month is picked.
            MdToDate = Format(CDate("31" & "/07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' Months before October belong to the fiscal year that opened on 1 October of the
            ' previous year, so the range starts a year back.
            If no_mont < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & YRS - 1), "dd/MM/yyyy")
                Day_Star1 = MdStartDate
                day1 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = Me.dpToDate.Value
            ElseIf no_mont = "10" Then
                DT_date1.Value = "1/10/" & YRS
                DT_date2.Value = "30/09/" & YRS
            Else
                DT_date1.Value = "1/10/" & YRS
                Day_Star1 = MdStartDate
                day1 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = day1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes its own sender and arguments on to Cmbgrp_SelectedIndexChanged, so a year change goes
    ''' through the same path as a group change.
    ''' </summary>
    Private Sub DTgrpYR_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Index 0 gives January to June and any other index gives July to December. The end date is
    ''' start plus six months minus one day, so for 2023 the ranges are 01/01/2023–30/06/2023 and
    ''' 01/07/2023–31/12/2023.
    ''' </summary>
    Private Sub DT6month_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        If Cmb6month.SelectedIndex = 0 Then
            Me.dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            Me.dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))

        Else
            Me.dpFromDate.Text = CDate("01/07/" & Year(Me.DT6month.Value))
            Me.dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(Me.DT6month.Value))))
        End If
        ' Set after the date pickers so this half-year caption replaces the one their ValueChanged
        ' handlers just wrote.
        txtNo_id.Text = "6 ເດືອນ" & Me.Cmb6month.Text & "  ສົກປິ " & Format((DT6month.Value), "yyyy")
    End Sub

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Resets the shared SQLQUERY string before Inst, ADD_Header and Load_data_To_Report_ENG
        ' run, in that order.
        SQLQUERY = ""
        Inst()
        ADD_Header()
        Load_data_To_Report_ENG()
    End Sub
    Private Sub Load_data_To_Report_ENG()

    End Sub
    ''' <summary>
    ''' Has no Handles clause. It writes the same from–to caption that the two date pickers write.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.txtNo_id.Text = "ປະຈໍາວັນທີ " & Me.dpFromDate.Value & " - " & Me.dpToDate.Value
    End Sub

    ''' <summary>
    ''' Mirrors dpFromDate_ValueChanged. The range still comes from dpFromDate's month, and dpToDate
    ''' feeds only MdToDate and the end of the before-October range.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & Me.dpFromDate.Value & " - " & Me.dpToDate.Value
        If OptDuring.Checked = True Then
            Dim No_mont, YRS As Integer
            YRS = Today.Year
            Dim Day_Star1, day1 As Date
            YRS = Format(Me.dpFromDate.Value, "yyyy")
            No_mont = Format(Me.dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01" & "/" & No_mont & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If No_mont < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & YRS - 1), "dd/MM/yyyy")
                Day_Star1 = MdStartDate
                day1 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = Me.dpToDate.Value
            ElseIf No_mont = "10" Then
                DT_date1.Value = "1/10/" & YRS
                DT_date2.Value = "30/09/" & YRS
            Else
                DT_date1.Value = "1/10/" & YRS
                Day_Star1 = MdStartDate
                day1 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = day1
            End If

        End If
    End Sub

    ''' <summary>
    ''' A substring match on supplier id. Empty text yields LIKE N'%%', which matches every non-null
    ''' Supp_ID. Load_Main_CUS runs after Sql2 is replaced. TextBox3_TextChanged_1 handles the same
    ''' event.
    ''' </summary>
    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(Me.TextBox3.Text), "'", "''") & "%'"
        Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    ''' <summary>
    ''' Checking fills the stock list with grp_id 01 names in ST_id order. Setting SelectedIndex to
    ''' 0 fires txtST_nm_SelectedIndexChanged, which fills txtST_id before Sql is rebuilt from it.
    ''' Unchecking empties Sql, so no stock condition remains.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then
            txtST_nm.Items.Clear()
            load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)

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

    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' Matches on name only. If names repeat, the first returned row supplies ST_id. The
        ' recordset rs is not declared in this method.
        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(Me.txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs!ST_id)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub

    ''' <summary>
    ''' Checking loads the department names. Selecting index 0 then fires
    ''' Cmb_Depart_SelectedIndexChanged, which resolves the id and may load sub-departments.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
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

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rsDepart As New ADODB.Recordset
        ' The department id is found from the displayed name. If nothing matches, txtdepart_ID
        ' keeps its previous value.
        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rsDepart)
        If rsDepart.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rsDepart!Depart_id)
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                ' Selecting index 0 below fires Cmb_Depart_sub_SelectedIndexChanged, which sets
                ' both sub-department fragments. An empty list clears them here instead.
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
    ''' Acts only while the department filter is on. The fragments at the end reuse
    ''' txt_Depart_sub_id, which the sub-department handler filled when SelectedIndex was set to 0.
    ''' Unticking removes both fragments but leaves the sub-department text.
    ''' </summary>
    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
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
    ''' One id builds two conditions, one on gen_jn and one on Opening, so both queried tables are
    ''' filtered to the same sub-department.
    ''' </summary>
    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rsDepartSub As New ADODB.Recordset
        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rsDepartSub)
        If rsDepartSub.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rsDepartSub!Depart_sub_id)
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If
        ' With CheckBox4 on, the AP_K list is reloaded for the sub-department just resolved, which
        ' keeps it in step with every sub-department change.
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
    ''' Reads txt_Depart_sub_id, so the AP_K list only reflects a sub-department that has already
    ''' been resolved.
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

    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rsHouang As New ADODB.Recordset
        ' Matches on both name and sub-department, so equal K_Nm values under different
        ' sub-departments resolve to their own K_id.
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rsHouang)
        If rsHouang.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rsHouang!K_id)
        End If
    End Sub

    ''' <summary>
    ''' A calendar year: for 2023, 01/01/2023 plus 12 months is 01/01/2024, and minus one day gives
    ''' 31/12/2023. The caption is set last so it replaces the one the date pickers write.
    ''' </summary>
    Private Sub DT_year1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        Me.dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        Me.dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(Me.dpFromDate.Value)


    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim No_mont As Integer

        Dim Day_Star1, day1 As Date
        ' The picked year N gives the range 1 October of N-1 to 30 September of N, for example
        ' 01/10/2023 to 30/09/2024 for 2024.
        No_mont = Me.DT_year2.Value.Year
        Day_Star1 = Format(CDate("1/10/" & No_mont - 1), "dd/MM/yyyy")
        day1 = "30/09/" & No_mont

        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & No_mont - 1), "dd/MM/yyyy")
        ' Each assignment fires the picker's ValueChanged handler, which rebuilds the caption and,
        ' with OptDuring checked, the DT_date1–DT_date2 range.
        Me.dpFromDate.Value = Day_Star1
        Me.dpToDate.Value = day1
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If Cmbgrp.SelectedIndex = 0 Then
            Me.dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            Me.dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            Me.dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            Me.dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            Me.dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            Me.dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            Me.dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            Me.dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If

    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged

    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(rs!Don_ID)
        End If
        rs.Close()
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim da As Date = Now
        ' The result is today's day and month in the year before DT6month2's year.
        da = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        ' Fires DT6month_ValueChanged, which writes January or July dates and a caption. The lines
        ' below then overwrite both.
        DT6month.Value = da


        ' With DT6month2 in 2024, DT6month falls in 2023. Index 0 gives 01/10/2023–31/03/2024, and
        ' any other index gives 01/04/2024–30/09/2024.
        If Cmb6month.SelectedIndex = 0 Then
            Me.dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            Me.dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))

        Else
            Me.dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            Me.dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        ' The caption names both years, for example 2023 - 2024.
        Me.txtNo_id.Text = "6 ເດືອນ" & Me.Cmb6month.Text & "  ສົກປິ " & Format((DT6month.Value), "yyyy") & " - " & Format((DT6month2.Value), "yyyy")
    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Only columns 1 to 4 accept keyboard or mouse editing. txtSF_id always takes column 1 of the
    ''' current row before LoadData2 runs.
    ''' </summary>
    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        ' The status combo appears only over column 4 of a data row, since row 0 is excluded. The
        ' cell's width and position are scaled by fixed divisors and offset by the grid's location
        ' so the combo sits on the clicked cell.
        If FG_AC_Book.Col = 4 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = Me.FG_AC_Book.Left + FG_AC_Book.CellLeft / 15
            Cmb_Status.Top = FG_AC_Book.CellTop / 14.5 + Me.FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If
        LoadData2()

    End Sub

    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' AccCD joins columns 1 and 2 of the row and is shown in the confirmation prompt. The row
        ' is removed only on Yes.
        AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same editing rule and txtSF_id update as a click, but leaves Cmb_Status where it
    ''' is.
    ''' </summary>
    Private Sub FG_AC_Book_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        LoadData2()
    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Appends one empty row at the bottom of the grid.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub
End Class
