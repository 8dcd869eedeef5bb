' Collects the report period and the filters for the CVM report form, and lets the user edit the
' grid that BtnSave writes back to the CVM table. The period handlers work out a from/to range
' (calendar year, October–September year, half-year or quarter) into dpFromDate and dpToDate,
' write a caption to txtNo_id, and most of them reload through LoadData_WT. The stock, department,
' sub-department, K and donor combos look up each chosen name, copy its id into a text box and
' keep " AND ..." WHERE-clause fragments in form fields. Where code sets SelectedIndex, the next
' handler in the chain runs at once, so one tick fills the whole cascade. Option Strict Off lets
' the Integer, String and Date conversions below happen implicitly.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class FrmRpt_CVM
    Inherits System.Windows.Forms.Form

    Private Sub DT6month_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        ' Index 0 picks January–June of the picker's year and any other index picks July–December.
        ' With 2023, index 0 gives 01/01/2023 to 30/06/2023 (1 July minus one day), and index 1
        ' gives 01/07/2023 to 31/12/2023.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/" & "01" & "/" & Year(DT6month.Value))
            ' Assigning dpToDate fires dpToDate_ValueChanged when the value changes, and that
            ' handler writes its own caption and reloads. The half-year caption below is therefore
            ' set afterwards, so it is the one left showing.
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/" & "01" & "/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/" & "07" & "/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/" & "07" & "/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
        LoadData_WT()
    End Sub

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SQLQUERY is emptied before Inst and ADD_Header run, so they start without a query
        ' carried over from an earlier report.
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
        Dim mdMonth, mdYear As Integer
        ' The caption is rebuilt on every change of the end date, including changes made by the
        ' period handlers.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        ' Only the checked state does any work here. LoadData_WT still runs afterwards in either
        ' state.
        Select Case OptDuring.Checked
            Case True
                Dim Toy As Date = Today
                mdYear = Toy.Year
                ' This overwrites the year taken from Today, so both the year and the month come
                ' from dpFromDate.
                mdYear = Format(dpFromDate.Value, "yyyy")
                mdMonth = Format(dpFromDate.Value, "MM")
                MdStartDate = Format(CDate("01/" & mdMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
                MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
                ' Case Is < "10" compares numerically, because the month is an Integer. For
                ' example, from 15/03/2024 gives DT_date1 = 01/10/2023 and DT_date2 = dpToDate.
                ' From 15/11/2023 falls to Case Else, which gives 01/10/2023 to 31/10/2023, the
                ' day before the start month.
                Select Case mdMonth
                    Case Is < "10"
                        DT_date1.Value = Format(CDate("1/10/" & mdYear - 1), "dd/MM/yyyy")
                        Dim My As Date
                        My = MdStartDate
                        My = DateAdd(DateInterval.Day, -1, MdStartDate)
                        DT_date2.Value = dpToDate.Value
                    Case "10"
                        ' For October itself, both pickers take fixed dates in dpFromDate's year:
                        ' 1 October and 30 September.
                        DT_date1.Value = CDate("1/10" & "/" & mdYear)
                        DT_date2.Value = CDate("30/09" & "/" & mdYear)
                    Case Else
                        DT_date1.Value = CDate("1/10" & "/" & mdYear)
                        Dim My As Date
                        My = MdStartDate
                        My = DateAdd(DateInterval.Day, -1, MdStartDate)
                        ' Here the range ends on the day before MdStartDate, the first of the
                        ' from-month.
                        DT_date2.Value = My
                End Select
        End Select
        LoadData_WT()
    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the text has changed, so the filter uses the text with the character
        ' just typed.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        ' Each keystroke reloads the main list with the supplier-ID filter in Sql2.
        Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            ' The list is cleared first, so SelectedIndex moves from -1 to 0 below. That raises
            ' txtST_nm_SelectedIndexChanged, which fills txtST_id before Sql is built from it.
            txtST_nm.Items.Clear()

            ' Only stocks with grp_id 01 are offered, in ST_id order.
            Call load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If

        Else
            ' Unticking drops the stock condition entirely by emptying Sql.
            Sql = ""
            txtST_nm.Items.Clear()
            txtST_id.Text = ""
            txtST_nm.Text = ""
        End If
    End Sub

    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' The lookup is by displayed name, and ST_id is read from the shared rs. If no row
        ' matches, txtST_id and Sql keep their previous values.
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
            ' Depart_id 00 is left out of the list. Selecting index 0 below raises
            ' Cmb_Depart_SelectedIndexChanged, which fills txtdepart_ID.
            Call load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then Cmb_Depart.SelectedIndex = 0
        Else
            ' Unticking clears only the list. txtdepart_ID and the sub-department filter strings
            ' keep what they held.
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If
    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim RsDepart As New Recordset
        Call LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", RsDepart)
        If RsDepart.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(RsDepart.Fields("Depart_id").Value)
            ' The sub-department list is reloaded only when chk_department is ticked. Selecting
            ' its first entry raises Cmb_Depart_sub_SelectedIndexChanged, which builds the
            ' filters.
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                ' In this single-line If, every statement after Else runs only when the
                ' sub-department list is empty.
                If Cmb_Depart_sub.Items.Count > 0 Then Cmb_Depart_sub.SelectedIndex = 0 Else Cmb_Depart_sub.Text = "" : txt_Depart_sub_id.Text = "" : shr_cuntry = "" : shr_Department = ""

            End If
        End If
    End Sub

    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Nothing happens unless the department filter is on, because the sub-department query
        ' needs txtdepart_ID.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                ' Setting SelectedIndex to 0 first runs Cmb_Depart_sub_SelectedIndexChanged, which
                ' fills txt_Depart_sub_id. The two filter strings on the rest of the line are then
                ' built from that id.
                If Cmb_Depart_sub.Items.Count > 0 Then Cmb_Depart_sub.SelectedIndex = 0 : shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' " : shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' " Else Cmb_Depart_sub.Text = "" : txt_Depart_sub_id.Text = "" : shr_cuntry = "" : shr_Department = ""
            Else
                Cmb_Depart_sub.Items.Clear()
                ' Unticking removes the sub-department condition from both the gen_jn and the
                ' Opening queries.
                shr_cuntry = "" : shr_Department = ""
                Exit Sub
            End If
        End If
    End Sub

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim RsSub As New Recordset
        ' The same sub-department id feeds two fragments, one qualified by gen_jn and one by
        ' Opening. No match leaves the id and both fragments unchanged.
        MDConnection.LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", RsSub)
        If RsSub.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(RsSub.Fields("Depart_sub_id").Value)
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If
        ' The K list depends on the sub-department, so it is refilled here whenever the
        ' sub-department changes and CheckBox4 is ticked.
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
            ' This uses whatever txt_Depart_sub_id currently holds. If it is empty, the query has
            ' nothing to match on unless AP_K has rows with an empty Depart_sub_id.
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then cmb_Houang.SelectedIndex = 0
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub

    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim RsK As New Recordset
        ' Matching on both the name and Depart_sub_id keeps a K_Nm that is repeated in another
        ' sub-department from resolving to the wrong K_id. No match leaves txtHouang_id as it was.
        MDConnection.LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", RsK)
        If RsK.RecordCount > 0 Then txtHouang_id.Text = Trim(RsK.Fields("K_id").Value)
    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        ' This sets the whole calendar year. For 2024, that is 01/01/2024 to 31/12/2024 (1 January
        ' 2025 minus one day).
        dpFromDate.Text = CDate("01/" & "01" & "/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/" & "01" & "/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim y As Integer
        y = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & (y - 1)), "dd/MM/yyyy")
        ' For y = 2024, the range becomes 01/10/2023 to 30/09/2024. The caption keeps the
        ' calendar-year text written by DT_year1's handler, unless the change to dpToDate rewrites
        ' it.
        dpFromDate.Value = Format(CDate("1/10/" & (y - 1)), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & (y))
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ' Indexes 0 to 3 start the quarter in January, April, July and October, and each ends one
        ' day before three months later. With 2024 and index 2, the range is 01/07/2024 to
        ' 30/09/2024. Any other index leaves the dates alone but still reloads.
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/" & "01" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/" & "01" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/" & "04" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/" & "04" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/" & "07" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/" & "07" & "/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/" & "10" & "/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/" & "10" & "/" & Year(DateTimePicker1.Value))))
        End If
        LoadData_WT()
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim RsDon As New Recordset
        ' The donor is looked up by its Don_Sym. If nothing matches, txtdonner_ID keeps its last
        ' value, and that value goes into the filter below.
        MDConnection.LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", RsDon)
        If RsDon.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(RsDon.Fields("Don_ID").Value)
        End If
        RsDon.Close()
        ' The first entry means no donor condition, whatever id the lookup found.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
        End If
    End Sub


    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim mdDate As Date
        mdDate = Now()
        ' This builds today's day and month in the year before DT6month2's year.
        mdDate = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        ' Setting DT6month runs DT6month_ValueChanged, which writes its own half-year dates and
        ' caption and reloads. The lines below then replace those dates and the caption.
        DT6month.Value = mdDate
        ' For DT6month2 in 2024, index 0 gives 01/10/2023 to 31/03/2024. Any other index gives
        ' 01/04/2024 to 30/09/2024.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/" & "10" & "/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/" & "10" & "/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/" & "04" & "/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/" & "04" & "/" & Year(DT6month2.Value))))
        End If

        ' The caption shows both years, for example 2023 - 2024.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")

    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        ' Only columns 1–4, which BtnSave writes as SF_id, SF_nm, SF_nm_E and Unit, can be edited.
        ' Every other column is read-only.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' txtSF_id takes column 1 of the current row, and txtID_R takes the column number.
        ' LoadData2 runs after TextBox2 has been set from that column.
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        txtID_R.Text = FG_AC_Book.Col
        ' Columns 6 and 8–12 each map to a fixed tag. Column 7 and all other columns leave
        ' TextBox2 empty.
        If FG_AC_Book.Col = 6 Then
            TextBox2.Text = "Income"
        ElseIf FG_AC_Book.Col = 8 Then
            TextBox2.Text = "C1"
        ElseIf FG_AC_Book.Col = 9 Then
            TextBox2.Text = "C2"
        ElseIf FG_AC_Book.Col = 10 Then
            TextBox2.Text = "V1_V2"
        ElseIf FG_AC_Book.Col = 11 Then
            TextBox2.Text = "VV"
        ElseIf FG_AC_Book.Col = 12 Then
            TextBox2.Text = "CC"
        Else
            TextBox2.Text = ""
        End If

        LoadData2()
    End Sub

    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        ' The prompt shows columns 1 and 2 joined together.
        AllUser.AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AllUser.AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' This removes the row from the grid only. The CVM table changes when BtnSave next
            ' rewrites it from the grid.
            Me.FG_AC_Book.RemoveItem()
        End If
    End Sub

    Private Sub FG_AC_Book_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        ' Same logic as the click handler, so moving the selection with the keyboard also updates
        ' the editing mode, the text boxes and LoadData2.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        txtID_R.Text = FG_AC_Book.Col
        If FG_AC_Book.Col = 6 Then
            TextBox2.Text = "Income"
        ElseIf FG_AC_Book.Col = 8 Then
            TextBox2.Text = "C1"
        ElseIf FG_AC_Book.Col = 9 Then
            TextBox2.Text = "C2"
        ElseIf FG_AC_Book.Col = 10 Then
            TextBox2.Text = "V1_V2"
        ElseIf FG_AC_Book.Col = 11 Then
            TextBox2.Text = "VV"
        ElseIf FG_AC_Book.Col = 12 Then
            TextBox2.Text = "CC"
        Else
            TextBox2.Text = ""
        End If

        LoadData2()
    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' This adds an empty row at the bottom, ready to be filled in columns 1–4.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim J As Integer
        Dim RsCVM As Recordset
        Dim msSQL As String
        ' The whole CVM table is replaced by the grid contents, not only this office's rows. The
        ' delete and the inserts run in one transaction: if an insert fails, the previous rows
        ' are restored.
        MDConnection.Conn.BeginTrans()
        Try
        MDConnection.Conn.Execute("DELETE FROM CVM  ")
        RsCVM = New Recordset
        ' The table is read after the DELETE in the same transaction, so it has no rows when this
        ' runs. The branch below then inserts every grid row.
        Call LoadRs("Select * FROM CVM  ", RsCVM)
        ' The loop starts at row 1, so grid row 0 is never saved.
        For J = 1 To FG_AC_Book.Rows - 1
            If RsCVM.RecordCount = 0 Then
                ' Each row takes columns 1–4 from the grid and adds Off_Id, MUserName and
                ' MDServerName. last_update comes from the server's Getdate().
                msSQL = "INSERT INTO CVM (SF_id,SF_nm, SF_nm_E,Unit,office_id,last_update, last_user,pc_nm)  VALUES ( N'" _
                & Apostrophe(FG_AC_Book.TextMatrix(J, 1)) & "', N'" _
                & Apostrophe(FG_AC_Book.TextMatrix(J, 2)) & "', N'" _
                & Apostrophe(FG_AC_Book.TextMatrix(J, 3)) & "', N'" _
                & Apostrophe(FG_AC_Book.TextMatrix(J, 4)) & "',  N'" _
                & Apostrophe(Off_Id) & "', Getdate(), N'" _
                & Apostrophe(MUserName) & "', N'" _
                & Apostrophe(MDServerName) & "') "

                MDConnection.Conn.Execute(msSQL)

            Else
            End If
        Next
        MDConnection.Conn.CommitTrans()
        Catch
            MDConnection.Conn.RollbackTrans()
            Throw
        End Try

        ' When an insert fails, the exception is rethrown after the rollback. The recordset is
        ' then not closed here and no message is shown.
        RsCVM.Close()
        RsCVM = Nothing
        MsgBox("Save complete!")
    End Sub
End Class
