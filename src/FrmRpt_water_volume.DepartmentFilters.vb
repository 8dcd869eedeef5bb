' Builds the filter and period settings behind the water-volume report, and keeps the FG_AC_Book
' list that it writes back to the water_volume table. The date pickers and period selectors fill
' dpFromDate and dpToDate. Changing dpToDate runs dpToDate_ValueChanged, which resets the txtNo_id
' caption, so callers that want their own caption set it after the dates. The check boxes and
' combos cascade from department to sub-department to K item, and each selection sets shared
' filter strings (Sql, Sql2, shr_cuntry, shr_Department, Shr_Donnor). LoadData_WT and
' Load_Main_CUS later read those strings.
Imports ADODB
Partial Public Class FrmRpt_water_volume
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Under OptDuring, the month of dpFromDate splits the range at 1 October into DT_date1 and
    ''' DT_date2. If dpFromDate is 15 March 2024, the range is 1 Oct 2023 to dpToDate. If it is 15
    ''' December 2023, the range is 1 Oct 2023 to 30 Nov 2023, the day before the first of the
    ''' from-month.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim MiRunning_Month As Integer
        Dim MiRunning_Year As Integer
        Dim startDate As Date
        Dim EndDate As Date
        Dim currentDate As Date


        If OptDuring.Checked = True Then


            currentDate = Today
            MiRunning_Year = currentDate.Year
            MiRunning_Year = Format(dpFromDate.Value, "yyyy")
            MiRunning_Month = Format(dpFromDate.Value, "MM")


            ' MdStartDate is the first of the from-month and MdToDate is 31 July of the to-year,
            ' both as dd-MM-yyyy strings. The dates are built day first before CDate reads them.
            MdStartDate = Format((CDate("01" & "/" & MiRunning_Month & "/" & Year(dpFromDate.Value))), "dd-MM-yyyy")
            MdToDate = Format((CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value))), "dd-MM-yyyy")

            ' MiRunning_Month is an Integer, so this compares the month with the string as a
            ' number, not as text.
            If (MiRunning_Month < "10") Then
                DT_date1.Value = Format((CDate("1" & "/" & "10" & "/" & MiRunning_Year - 1)), "dd/MM/yyyy")
                startDate = MdStartDate
                startDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value

            ElseIf (MiRunning_Month = "10") Then
                DT_date1.Value = CDate("1" & "/" & "10" & "/" & MiRunning_Year)
                DT_date2.Value = CDate("30" & "/" & "09" & "/" & MiRunning_Year)

            Else
                DT_date1.Value = CDate("1" & "/" & "10" & "/" & MiRunning_Year)
                EndDate = MdStartDate
                EndDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = EndDate

            End If

        End If
    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the key's character has reached the box, so the filter uses the text
        ' with this key. Quotes are doubled for the SQL literal.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        ' Sql2 is the shared filter that Load_Main_CUS reads, so the list reloads on every
        ' keystroke.
        Load_Main_CUS()
    End Sub

    ''' <summary>
    ''' A second, empty handler on the same TextChanged event; only TextChanged_2 does any work.
    ''' </summary>
    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            ' Only stock rows with grp_id 01 are offered.
            load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                ' Clearing the items left the index at -1, so selecting 0 raises
                ' txtST_nm_SelectedIndexChanged, which fills txtST_id before the next line reads
                ' it.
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
        ' Uses the shared rs recordset. If no stock has this name, txtST_id and Sql keep their
        ' earlier values.
        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If

    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            ' Department 00 is left out of the list.
            load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                ' Selecting the first department runs Cmb_Depart_SelectedIndexChanged, which sets
                ' txtdepart_ID and can cascade into the sub-department list.
                Cmb_Depart.SelectedIndex = 0
            End If

        Else
            ' Unticking clears the list but leaves txtdepart_ID and the sub-department filters as
            ' they were.
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""

        End If

    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim Rs_Common = New Recordset

        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", Rs_Common)
        If Rs_Common.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(Rs_Common("Depart_id").Value)
            ' Sub-departments reload only when chk_department is ticked. Otherwise the
            ' sub-department combo and its filters stay as they were.
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Me.Cmb_Depart_sub)

                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    ' With no sub-departments, both sub-department filters are emptied so the
                    ' report is not narrowed by an id from another department.
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    shr_cuntry = ""
                    shr_Department = ""
                End If

            End If

        End If

    End Sub

    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Does nothing unless department filtering is on, because the query needs txtdepart_ID.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Me.Cmb_Depart_sub)

                If Cmb_Depart_sub.Items.Count > 0 Then
                    ' This selection runs Cmb_Depart_sub_SelectedIndexChanged, which updates
                    ' txt_Depart_sub_id before the two filters below are built from it.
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

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged

        Dim Rs_Common = New Recordset

        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", Rs_Common)
        If Rs_Common.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(Rs_Common("Depart_sub_id").Value)
            ' One sub-department id feeds two filters: one on gen_jn rows and one on Opening rows.
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If
        ' The K list depends on the sub-department, so it is rebuilt each time the sub-department
        ' changes while CheckBox4 is ticked.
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

            ' Reads txt_Depart_sub_id as it stands, so the K list follows whichever sub-department
            ' was last resolved.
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
        Dim Rs_Common = New Recordset

        ' The lookup filters on the sub-department as well as the name, so a K entry with the same
        ' name under another sub-department is not picked.
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", Rs_Common)
        If Rs_Common.RecordCount > 0 Then
            txtHouang_id.Text = Trim(Rs_Common("K_id").Value)
        End If

    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        ' Sets the calendar year, for example 2024 gives 01/01/2024 to 31/12/2024, the last day
        ' being one day before twelve months later.
        dpFromDate.Text = CDate("01" & "/" & "01" & "/" & Year(DT_year1.Value))

        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01" & "/" & "01" & "/" & Year(DT_year1.Value))))
        ' Written after dpToDate changes, so it replaces the caption that dpToDate_ValueChanged
        ' wrote.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
        Call LoadData_WT()
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim MiRunning_Year As Integer
        MiRunning_Year = DT_year2.Value.Year

        ' Set first: its handler sets the calendar year and its totals, which the fiscal year
        ' below replaces and loads again.
        DT_year1.Value = Format((CDate("1" & "/" & "10" & "/" & MiRunning_Year - 1)), "dd/MM/yyyy")
        ' The fiscal year runs 1 October to 30 September. For example, 2024 gives 1/10/2023 to
        ' 30/09/2024.
        dpFromDate.Value = Format((CDate("1" & "/" & "10" & "/" & MiRunning_Year - 1)), "dd/MM/yyyy")
        dpToDate.Value = CDate("30" & "/" & "09" & "/" & MiRunning_Year)
        Call LoadData_WT()

    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged

    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged


        ' Cmbgrp picks the quarter: 0 is Jan–Mar, 1 is Apr–Jun, 2 is Jul–Sep and 3 is Oct–Dec. For
        ' index 2 and 2024, the range is 01/07/2024 to 30/09/2024, three months on less one day.
        ' Any other index leaves the dates unchanged but still reloads.
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01" & "/" & "01" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01" & "/" & "01" & "/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01" & "/" & "04" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01" & "/" & "04" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01" & "/" & "07" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01" & "/" & "07" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01" & "/" & "10" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01" & "/" & "10" & "/" & Year(DateTimePicker1.Value))))
        End If
        Call LoadData_WT()
    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim Rs_Common = New Recordset

        LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", Rs_Common)
        If Rs_Common.RecordCount > 0 Then
            ' If no donor matches, txtdonner_ID keeps its earlier value, and that value is used in
            ' Shr_Donnor below.
            txtdonner_ID.Text = Trim(Rs_Common("Don_ID").Value)

        End If
        Rs_Common.Close()
        ' The first entry stands for all donors, so it clears the donor filter instead of
        ' filtering by its id.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""

        Else
            Shr_Donnor = " AND Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
        End If

    End Sub

    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim dateTime1 As Date
        dateTime1 = Now
        ' DT6month gets today's day and month in the year before DT6month2.
        dateTime1 = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = dateTime1
        ' Index 0 is the first half of the fiscal year, from 1 October of DT6month's year for six
        ' months. For DT6month2 in 2024 that gives 01/10/2023 to 31/03/2024. Any other index gives
        ' 01/04/2024 to 30/09/2024. Unlike the other period pickers, this handler does not call
        ' LoadData_WT.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01" & "/" & "10" & "/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01" & "/" & "10" & "/" & Year(DT6month.Value))))

        Else
            dpFromDate.Text = CDate("01" & "/" & "04" & "/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01" & "/" & "04" & "/" & Year(DT6month2.Value))))

        End If
        ' Set last so it overrides the caption written by dpToDate_ValueChanged.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub FG_AC_Book_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Only columns 1 to 5 can be edited. Column 1 is also the key passed on to LoadData2
        ' through txtSF_id.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Or FG_AC_Book.Col = 5 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        Call LoadData2()

    End Sub

    Private Sub FG_AC_Book_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' Removing the row changes only the grid. The table changes when BtnSave rewrites it.
        AllUser.AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ" & "'" & AllUser.AccCD & "'" & " ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        End If
    End Sub

    ''' <summary>
    ''' Same logic as the click handler, so moving the selection by keyboard also reloads the detail
    ''' through LoadData2.
    ''' </summary>
    Private Sub FG_AC_Book_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Or FG_AC_Book.Col = 5 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        Call LoadData2()

    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Adds a blank row at the end for a new entry.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim I As Integer
        Dim Rs As Recordset
        Dim Sql, Sql2 As String

        ' The delete and the inserts share one transaction. Any failure rolls everything back and
        ' rethrows, so the success message shows only after a commit.
        MDConnection.Conn.BeginTrans()
        Try
        ' The whole table is cleared and rebuilt from the grid, so rows removed in the grid
        ' disappear from the table.
        MDConnection.Conn.Execute("DELETE FROM water_volume  ")

        Rs = New Recordset
        Sql = "Select * FROM water_volume  "
        MDConnection.LoadRs(Sql, Rs)
        ' Row 0 is the header, so data starts at row 1. Blank rows are inserted too.
        For I = 1 To FG_AC_Book.Rows - 1
            ' The table was just emptied, so this count is expected to be 0. A row is inserted
            ' only while it is.
            If Rs.RecordCount = 0 Then
                Sql2 = "INSERT INTO water_volume (SF_id,SF_nm, SF_nm_E,Unit,grp,office_id,last_update, last_user,pc_nm)  " & _
                "VALUES ( N'" & Functions.Apostrophe(FG_AC_Book.TextMatrix(I, 1)) & "', " & _
                "N'" & Functions.Apostrophe(FG_AC_Book.TextMatrix(I, 2)) & "', N'" & Functions.Apostrophe(FG_AC_Book.TextMatrix(I, 3)) & "', " & _
                "N'" & Functions.Apostrophe(FG_AC_Book.TextMatrix(I, 4)) & "', N'" & Functions.Apostrophe(FG_AC_Book.TextMatrix(I, 5)) & "', " & _
                " N'" & Functions.Apostrophe(AllUser.Off_Id) & "', Getdate(), N'" & Functions.Apostrophe(AllUser.MUserName) & "', N'" & Functions.Apostrophe(AllUser.MDServerName) & "') "

                MDConnection.Conn.Execute(Sql2)

            Else


            End If

        Next
        Rs.Close()
        Rs = Nothing
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            Throw
        End Try

        MsgBox("Save complete!")

    End Sub

    Private Sub FG_AC_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If


        ' The search button and the two overlay combos are hidden first, then shown only over the
        ' cell they serve.
        BtnSearch.Visible = False

        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            BtnSearch.Left = Me.FG_AC.Left + Me.FG_AC.CellLeft / 15 + Me.FG_AC.CellWidth / 21
            BtnSearch.Top = Me.FG_AC.CellTop / 15 + Me.FG_AC.Top
        End If


        ' Row 0 is the header, so the combos appear only on data rows. The search button in column
        ' 2 has no such check.
        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / 15
            cmb_chek.Left = Me.FG_AC.Left + Me.FG_AC.CellLeft / 15
            cmb_chek.Top = Me.FG_AC.CellTop / 14.5 + Me.FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If

        ' cmb_list overlays column 7 the same way cmb_chek overlays column 4, sized to the cell's
        ' width.
        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = Me.FG_AC.Left + Me.FG_AC.CellLeft / 15
            cmb_list.Top = Me.FG_AC.CellTop / 14.5 + Me.FG_AC.Top
        Else
            cmb_list.Visible = False
        End If


    End Sub

    Private Sub FG_AC_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        ' The confirmation shows columns 1 and 2 joined together. Removal affects only the grid.
        AllUser.AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ" & "'" & AllUser.AccCD & "'" & " ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC.RemoveItem()
        End If

    End Sub

    Private Sub FG_AC_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Adds a blank row to FG_AC.
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub


End Class
