' Keeps the form's date range and SQL filter fragments in step with its pickers, check boxes and
' combos. Period pickers for calendar year, fiscal year from October, half years and quarters
' write dpFromDate and dpToDate. The handlers of those two pickers then rebuild the caption
' txtNo_id and, under OptDuring, the range DT_date1/DT_date2. Check boxes fill combos, and
' selecting the first item fires that combo's handler, which looks up the ID and stores a WHERE
' fragment in Sql, Sql2 or AllUser's shared fields. Setting a picker fires its handler, so later
' writes in a handler override earlier ones and statement order matters.
Imports ADODB
Partial Public Class FrmRpt_flows_aom
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Under OptDuring, DT_date1 becomes the October start of the fiscal year holding dpFromDate,
    ''' and DT_date2 depends on the month: January to September keep dpToDate, October gives 30 Sep
    ''' of the same year, and November or December give the day before the month's first day. For
    ''' example, from 20/11/2024 gives MdStartDate 01-11-2024, DT_date1 01/10/2024 and DT_date2
    ''' 31/10/2024. Dates are built as day-first strings, so CDate parsing depends on a day-first
    ''' culture.
    ''' </summary>
    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim Yr As Integer
        Dim iMonth As Integer
        Dim FDate2, Td As Date


        If OptDuring.Checked = True Then

            Td = Today()
            Yr = Td.Year
            Yr = Format(dpFromDate.Value, "yyyy")
            iMonth = Format(dpFromDate.Value, "MM")

            ' MdStartDate and MdToDate are shared fields held as dd-MM-yyyy strings; MdToDate is
            ' always 31 July of dpToDate's year, whatever the month branch below.
            MdStartDate = Format(CDate("01" & "/" & iMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' iMonth is numeric, so this picks months 1 to 9, whose fiscal year began the previous
            ' October, e.g. March 2024 gives 01/10/2023.
            If iMonth < "10" Then
                DT_date1.Value = Format(CDate("1" & "/10/" & Yr - 1), "dd/MM/yyyy")

                FDate2 = MdStartDate
                ' DateAdd converts the MdStartDate string back to a date; one day back from the
                ' first of the month is the last day of the previous month.
                FDate2 = DateAdd("d", -1, MdStartDate)

                DT_date2.Value = dpToDate.Value
            ElseIf iMonth = "10" Then
                DT_date1.Value = "1" & "/10/" & Yr
                DT_date2.Value = "30" & "/09/" & Yr
            Else
                DT_date1.Value = "1" & "/10/" & Yr

                FDate2 = MdStartDate
                FDate2 = DateAdd("d", -1, MdStartDate)

                DT_date2.Value = FDate2

            End If

        End If


    End Sub

    ''' <summary>
    ''' Re-runs Cmbgrp's selection handler so a new year reapplies whatever period the group combo
    ''' currently selects.
    ''' </summary>
    Private Sub DTgrpYR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        Call Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Index 0 is January to June and any other index is July to December of the picker's year; the
    ''' end is start plus six months minus one day, e.g. 01/07/2024 gives 01/01/2025 minus one day,
    ''' 31/12/2024.
    ''' </summary>
    Private Sub DT6month_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, (CDate("01/01/" & Year(DT6month.Value))))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, (CDate("01/07/" & Year(DT6month.Value))))))
        End If
        ' Written last because setting dpFromDate and dpToDate fires their handlers, which would
        ' otherwise leave the date-range caption.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Starts from an empty shared SQLQUERY, then calls Inst, ADD_Header and the load step in that
    ''' order.
    ''' </summary>
    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SQLQUERY = ""

        Inst()
        ADD_Header()
        Load_data_To_Report_ENG()

    End Sub


    Private Sub Load_data_To_Report_ENG()

        Dim i As Integer

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub

    ''' <summary>
    ''' Same logic as the dpFromDate handler, so a change to either picker refreshes the range; the
    ''' month branch is still chosen from dpFromDate, not from dpToDate.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim Yr As Integer
        Dim iMonth As Integer
        Dim FDate2, Td As Date


        If OptDuring.Checked = True Then

            Td = Today()
            Yr = Td.Year
            Yr = Format(dpFromDate.Value, "yyyy")
            iMonth = Format(dpFromDate.Value, "MM")

            MdStartDate = Format(CDate("01" & "/" & iMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            If iMonth < "10" Then
                DT_date1.Value = Format(CDate("1" & "/10/" & Yr - 1), "dd/MM/yyyy")

                FDate2 = MdStartDate
                FDate2 = DateAdd("d", -1, MdStartDate)

                DT_date2.Value = dpToDate.Value
            ElseIf iMonth = "10" Then
                DT_date1.Value = "1" & "/10/" & Yr
                DT_date2.Value = "30" & "/09/" & Yr
            Else
                DT_date1.Value = "1" & "/10/" & Yr

                FDate2 = MdStartDate
                FDate2 = DateAdd("d", -1, MdStartDate)

                DT_date2.Value = FDate2

            End If

        End If
    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the pressed key's character has reached Text, so this filter uses the
        ' text with the key. Single quotes are doubled to keep the N'...' literal
        ' intact.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    ''' <summary>
    ''' Checking loads stock names of group 01 in ST_id order. Selecting index 0 fires
    ''' txtST_nm_SelectedIndexChanged, which fills txtST_id, so the fragment below is built from the
    ''' new ID. Unchecking empties Sql so no stock restriction remains.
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

    ''' <summary>
    ''' Uses the shared rs; if several rows share a name, the first record's ID is taken, and if
    ''' none match, txtST_id and Sql keep their earlier values.
    ''' </summary>
    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        Call LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub

    ''' <summary>
    ''' The Depart_id 00 row is left out of the list; selecting the first name fires
    ''' Cmb_Depart_SelectedIndexChanged. Unchecking clears the list but leaves txtdepart_ID and the
    ''' AllUser fragments as they were.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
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
    ''' Resolves the department ID by name. The sub-department list is reloaded only while
    ''' chk_department is checked, and an empty list clears both AllUser fragments so no
    ''' sub-department from another department stays applied.
    ''' </summary>
    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rsDepart As Recordset
        rsDepart = New Recordset
        Call LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rsDepart)
        If rsDepart.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rsDepart.Fields("Depart_id").Value)
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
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

    ''' <summary>
    ''' Acts only while CheckBox3 is checked, since the sub-department query needs txtdepart_ID;
    ''' unchecking empties both AllUser fragments to drop the sub-department restriction.
    ''' </summary>
    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' Selecting index 0 has already fired Cmb_Depart_sub_SelectedIndexChanged, so
                    ' txt_Depart_sub_id holds the new ID and these lines rebuild the same two
                    ' fragments.
                    AllUser.shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                    AllUser.shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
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
    ''' One sub-department ID feeds two fragments, one for gen_jn and one for Opening rows. If the
    ''' name is not found, the earlier ID stays in txt_Depart_sub_id and the unit list below is
    ''' loaded for it.
    ''' </summary>
    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rsSub As Recordset
        rsSub = New Recordset
        Call LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rsSub)
        If rsSub.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rsSub.Fields("Depart_sub_id").Value)
            AllUser.shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            AllUser.shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If
        ' Units are reloaded only while CheckBox4 is checked; selecting the first fires
        ' cmb_Houang_SelectedIndexChanged to fill txtHouang_id.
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

    ''' <summary>
    ''' Loads units for the current txt_Depart_sub_id; unlike the sub-department handler, an empty
    ''' result leaves the combo text untouched.
    ''' </summary>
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

    ''' <summary>
    ''' Matches on both unit name and sub-department ID, so the same unit name under another
    ''' sub-department is not picked up.
    ''' </summary>
    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rsUnit As Recordset
        rsUnit = New Recordset
        Call LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rsUnit)
        If rsUnit.RecordCount > 0 Then

            txtHouang_id.Text = Trim(rsUnit.Fields("K_id").Value)
        End If
    End Sub

    ''' <summary>
    ''' Covers 1 January to 31 December, e.g. 2024 gives 01/01/2024 plus twelve months minus one
    ''' day; the caption is set after the picker writes so their handlers do not replace it.
    ''' </summary>
    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 12, (CDate("01/01/" & Year(DT_year1.Value))))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    ''' <summary>
    ''' Fiscal year from October to September, e.g. 2025 gives 01/10/2024 to 30/09/2025. The caption
    ''' ends as the date range, because the dpFromDate and dpToDate handlers fire after DT_year1's.
    ''' </summary>
    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim iyear As Integer

        iyear = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1" & "/10/" & iyear - 1), "dd/MM/yyyy")
        dpFromDate.Value = Format(CDate("1" & "/10/" & iyear - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & iyear)

    End Sub


    ''' <summary>
    ''' Cmbgrp indexes 0 to 3 select the quarters starting January, April, July and October; the end
    ''' is start plus three months minus one day, e.g. index 1 in 2024 gives 01/04/2024 to
    ''' 30/06/2024. Any other index leaves the dates and this handler never sets the caption.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, (CDate("01/01/" & Year(DateTimePicker1.Value))))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, (CDate("01/04/" & Year(DateTimePicker1.Value))))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, (CDate("01/07/" & Year(DateTimePicker1.Value))))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 3, (CDate("01/10/" & Year(DateTimePicker1.Value))))))
        End If

    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged

    End Sub

    ''' <summary>
    ''' Looks up Don_ID by symbol. Index 0 clears Shr_Donnor so no donor restriction applies, and
    ''' any other index filters on txtdonner_ID, which keeps its previous value if the symbol was
    ''' not found.
    ''' </summary>
    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rsDonor As Recordset
        rsDonor = New Recordset
        Call LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", rsDonor)
        If rsDonor.RecordCount > 0 Then

            txtdonner_ID.Text = Trim(rsDonor.Fields("Don_ID").Value)
        End If
        rsDonor.Close()

        If Cmb_donner.SelectedIndex = 0 Then
            AllUser.Shr_Donnor = ""
        Else
            AllUser.Shr_Donnor = " AND Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
        End If
    End Sub

    ''' <summary>
    ''' Assigning DT6month fires DT6month_ValueChanged, whose calendar-half dates are then replaced
    ''' here. Index 0 runs from 1 October of the earlier year to 31 March, and any other index runs
    ''' from 1 April to 30 September of DT6month2's year. For example, 2025 gives 01/10/2024 to
    ''' 31/03/2025, or 01/04/2025 to 30/09/2025.
    ''' </summary>
    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim dteDate As DateTime
        dteDate = Now()

        ' Takes today's day and month in the year before DT6month2's, e.g. 2025 gives a date in
        ' 2024.
        dteDate = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        ' AddYears turns 29 February into 28 February when the target year is not a leap year.
        DT6month.Value = dteDate

        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, (CDate("01/10/" & Year(DT6month.Value))))))
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, (DateAdd("m", 6, (CDate("01/04/" & Year(DT6month2.Value))))))
        End If
        ' Set after the picker writes so the two-year caption is the one that remains.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Columns 1 to 4 become editable by keyboard and mouse. Column 1 of the current row is copied
    ''' to txtSF_id before LoadData2 runs. Cmb_Status is shown only on column 4 below row 0, placed
    ''' over the cell by dividing the grid's width and left by 15 and its top by 14.5.
    ''' </summary>
    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent

        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone

        End If

        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)


        If FG_AC_Book.Col = 4 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = FG_AC_Book.Left + (FG_AC_Book.CellLeft / 15)
            Cmb_Status.Top = (FG_AC_Book.CellTop / 14.5) + FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If

        LoadData2()
    End Sub

    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' Builds the confirmation text from columns 1 and 2; a Yes answer removes the row from the
        ' grid only, with no database call here.
        AllUser.AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AllUser.AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        End If
    End Sub

    ''' <summary>
    ''' Applies the same editability and txtSF_id update as a click, but never moves or hides
    ''' Cmb_Status, so keyboard navigation leaves the combo where it was.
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
        ' Appends one empty row at the bottom of the grid for new entry.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub

End Class
