' Keeps a report form's date range and filter choices in step with each other. Picking a year,
' fiscal year, half year or quarter rewrites dpFromDate and dpToDate, and when OptDuring is
' checked, changes to either picker also derive DT_date1 and DT_date2. The stock, supplier,
' department, sub-department, K and donor selectors each resolve a chosen name to its id. They
' then store an SQL fragment in Sql, Sql2 or the AllUser shared strings, for query code elsewhere
' to append. Setting a combo's SelectedIndex fires its own handler, so several handlers depend on
' that chain running before their next line. The FG_AC_Book grid handlers control which cells can
' be edited, place a status combo over column 4, and add or delete rows.
Imports ADODB
Partial Public Class FrmRpt_flows_kong
    Inherits System.Windows.Forms.Form

    Private Sub dpFromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        ' The caption is rebuilt on every change, before the OptDuring branch, so it follows the
        ' pickers even when no range is derived.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim MiMonth As Integer
        Dim MiYear As Integer
        Dim Mdstart As Date
        Dim MiLYear As Integer
        If OptDuring.Checked = True Then
            MiLYear = Today.Year
            ' Format returns text, which is converted to Integer on assignment, so MiYear and
            ' MiMonth hold plain numbers such as 2024 and 3.
            MiYear = Format(dpFromDate.Value, "yyyy")
            MiMonth = Format(dpFromDate.Value, "MM")

            ' The date text is built day first, so CDate reads it correctly only under a culture
            ' whose short date order is day/month/year.
            MdStartDate = Format(CDate("01" & "/" & MiMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' The branches split on October, the month the fiscal year starts. For 15/03/2024,
            ' month 3 falls under 10, so DT_date1 becomes 01/10/2023 and DT_date2 takes dpToDate.
            Select Case MiMonth

                Case Is < "10"
                    DT_date1.Value = Format(CDate("1" & "/10/" & MiYear - 1), "dd/MM/yyyy")
                    Mdstart = MdStartDate
                    Mdstart = DateAdd("d", -1, MdStartDate)

                    DT_date2.Value = dpToDate.Value
                Case "10"
                    DT_date1.Value = "1" & "/10/" & MiYear
                    DT_date2.Value = "30" & "/09/" & MiYear

                Case Else
                    DT_date1.Value = "1" & "/10/" & MiYear
                    Mdstart = MdStartDate
                    ' For November and December, DT_date2 is the day before the first of the
                    ' from-month. For 20/11/2024 that gives 01/10/2024 to 31/10/2024.
                    Mdstart = DateAdd("d", -1, MdStartDate)
                    DT_date2.Value = Mdstart

            End Select

        End If
    End Sub
    Private Sub DTgrpYR_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub
    ''' <summary>
    ''' Index 0 selects January to June and any other index selects July to December. The end date
    ''' is the start plus six months less one day: 01/07/2024 becomes 01/01/2025, then 31/12/2024.
    ''' </summary>
    Private Sub DT6month_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged

        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If

        ' Assigning the pickers' Text above fires their ValueChanged handlers, which rewrite
        ' txtNo_id, so this caption must be set last to survive.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")

    End Sub


    ''' <summary>
    ''' SQLQUERY is cleared before Inst, ADD_Header and Load_data_To_Report_ENG run, in that order.
    ''' </summary>
    Private Sub Button2_Click_2(ByVal sender As Object, ByVal e As System.EventArgs)

        SQLQUERY = ""
        Call Inst()
        Call ADD_Header()
        Call Load_data_To_Report_ENG()
    End Sub
    Private Sub Load_data_To_Report_ENG()

    End Sub
    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

    End Sub

    ''' <summary>
    ''' Mirrors dpFromDate_ValueChanged, so month and year still come from dpFromDate. Only the
    ''' under-October branch reads dpToDate, which lets a change at either end recompute DT_date1
    ''' and DT_date2.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim MiMonth As Integer
        Dim MiYear As Integer
        Dim Mdstart As Date
        Dim MiLYear As Integer
        If OptDuring.Checked = True Then
            MiLYear = Today.Year
            MiYear = Format(dpFromDate.Value, "yyyy")
            MiMonth = Format(dpFromDate.Value, "MM")

            MdStartDate = Format(CDate("01" & "/" & MiMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            Select Case MiMonth

                Case Is < "10"
                    DT_date1.Value = Format(CDate("1" & "/10/" & MiYear - 1), "dd/MM/yyyy")
                    Mdstart = MdStartDate
                    Mdstart = DateAdd("d", -1, MdStartDate)

                    DT_date2.Value = dpToDate.Value
                Case "10"
                    DT_date1.Value = "1" & "/10/" & MiYear
                    DT_date2.Value = "30" & "/09/" & MiYear

                Case Else
                    DT_date1.Value = "1" & "/10/" & MiYear
                    Mdstart = MdStartDate
                    Mdstart = DateAdd("d", -1, MdStartDate)
                    DT_date2.Value = Mdstart

            End Select

        End If
    End Sub


    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

        ' Builds a substring match on Supp_ID with single quotes doubled, so O'B becomes
        ' N'%O''B%'. The supplier list is then reloaded with it.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        Call Load_Main_CUS()
    End Sub


    Private Sub TextBox3_TextChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    ''' <summary>
    ''' Setting SelectedIndex to 0 fires txtST_nm_SelectedIndexChanged, which fills txtST_id. Only
    ''' after that can the Sql fragment be built from the id. Unchecking empties Sql, so no stock
    ''' filter applies.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            Functions.load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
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
        ' Looks up the id by name through the shared rs. If the name is not found, txtST_id and
        ' Sql keep their earlier values.
        Call LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If

    End Sub

    ''' <summary>
    ''' Department id 00 is left out of the list. Selecting the first entry fires
    ''' Cmb_Depart_SelectedIndexChanged to resolve its id.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            Functions.load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then Cmb_Depart.SelectedIndex = 0
        Else
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If
    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs As New Recordset
        Call LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs.Fields("Depart_id").Value)
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Functions.load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then Cmb_Depart_sub.SelectedIndex = 0 Else Cmb_Depart_sub.Text = "" : txt_Depart_sub_id.Text = "" : AllUser.shr_cuntry = "" : AllUser.shr_Department = ""
            End If
        End If

    End Sub

    Private Sub chk_department_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Functions.load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' The same sub-department id feeds two fragments, one for gen_jn and one for
                    ' Opening, so both query parts filter alike.
                    AllUser.shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                    AllUser.shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                Else
                    Cmb_Depart_sub.Text = "" : txt_Depart_sub_id.Text = ""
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


    ''' <summary>
    ''' Resolving the sub-department id comes first because the K list below is filtered by
    ''' txt_Depart_sub_id.
    ''' </summary>
    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rs As New Recordset
        Call LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs)

        If rs.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs.Fields("Depart_sub_id").Value)
            AllUser.shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            AllUser.shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If

        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            Functions.load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)

            ' Everything after Else on this line runs only when no K rows load.
            If cmb_Houang.Items.Count > 0 Then cmb_Houang.SelectedIndex = 0 Else cmb_Houang.Items.Clear() : cmb_Houang.Text = ""

        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If

    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            Functions.load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then cmb_Houang.SelectedIndex = 0
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Matching on both name and sub-department id keeps a K name shared by several sub-departments
    ''' from resolving to the wrong K_id.
    ''' </summary>
    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rs As New Recordset
        Call LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then txtHouang_id.Text = Trim(rs.Fields("K_id").Value)
    End Sub

    ''' <summary>
    ''' Covers a calendar year: 01/01/2024 plus 12 months is 01/01/2025, less one day gives
    ''' 31/12/2024. The caption reads dpFromDate, which the Text assignment has already updated.
    ''' </summary>
    Private Sub DT_year1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))

        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)

    End Sub

    ''' <summary>
    ''' MiMonth holds the picked year here. Year Y gives 01/10/(Y−1) to 30/09/Y, so 2025 gives
    ''' 01/10/2024 to 30/09/2025.
    ''' </summary>
    Private Sub DT_year2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim MiMonth As Integer
        MiMonth = DT_year2.Value.Year

        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1" & "/10/" & MiMonth - 1), "dd/MM/yyyy")
        dpFromDate.Value = Format(CDate("1" & "/10/" & MiMonth - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30" & "/09/" & MiMonth)

    End Sub

    ''' <summary>
    ''' Indexes 0 to 3 start the quarter on 1 January, April, July or October. Each ends three
    ''' months later less one day, so 01/04/2024 ends 30/06/2024. Any other index leaves the pickers
    ''' unchanged.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then 'ໄຕມາດ 2
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then 'ໄຕມາດ 3

            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then 'ໄຕມາດ 4
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If

    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged

    End Sub


    ''' <summary>
    ''' Index 0 means no donor filter, so Shr_Donnor is emptied. Otherwise the filter uses the
    ''' resolved Don_ID, which keeps its earlier value if the symbol is not found.
    ''' </summary>
    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rs As New Recordset
        Call LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then txtdonner_ID.Text = Trim(rs.Fields("Don_ID").Value)
        rs.Close()
        If Cmb_donner.SelectedIndex = 0 Then
            AllUser.Shr_Donnor = ""
        Else
            AllUser.Shr_Donnor = " AND Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
        End If

    End Sub

    Private Sub DT6month2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim d As Date
        d = Now
        ' Moves today's date into year Y−1, where Y is DT6month2's year. For Y = 2025, DT6month
        ' lands in 2024.
        d = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        ' This assignment fires DT6month_ValueChanged, which writes calendar halves and its own
        ' caption. The lines below then overwrite both.
        DT6month.Value = d


        ' Index 0 spans October to March across the two years: for Y = 2025, 01/10/2024 plus six
        ' months less a day is 31/03/2025. Otherwise the range is 01/04/Y to 30/09/Y.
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

    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Only columns 1 to 4 accept keyboard and mouse editing. txtSF_id takes column 1 of the
        ' current row before LoadData2 runs.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse Else FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        txtSF_id.Text = FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 1)


        ' Row 0 is excluded from the column 4 case, so the status combo never covers the header
        ' row.
        If FG_AC_Book.Col = 4 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            ' The grid's cell measures are in twips and are divided down to place Cmb_Status in
            ' pixels over the clicked cell.
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = Me.FG_AC_Book.Left + FG_AC_Book.CellLeft / 15
            Cmb_Status.Top = Me.FG_AC_Book.Top + FG_AC_Book.CellTop / 14.5
        Else
            Cmb_Status.Visible = False
        End If
        Call LoadData2()
    End Sub

    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' The confirmation shows columns 1 and 2 joined. Answering Yes removes the row from the
        ' grid only, since no database call is made here.
        AllUser.AccCD = FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AllUser.AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        End If
    End Sub

    ''' <summary>
    ''' Repeats the click handler's edit rule and reload so keyboard moves keep txtSF_id in step.
    ''' Cmb_Status is not repositioned here.
    ''' </summary>
    Private Sub FG_AC_Book_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse Else FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        txtSF_id.Text = FG_AC_Book.get_TextMatrix(FG_AC_Book.Row, 1)
        Call LoadData2()
    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Adds one empty row at the bottom of the grid.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub
End Class
