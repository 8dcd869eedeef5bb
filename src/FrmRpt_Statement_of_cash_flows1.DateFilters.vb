' Builds the date range and the SQL filter fragments for a cash-flow statement form, and edits and
' saves the list of cash-flow items shown in the FG_AC_Book grid. Period pickers for a half-year,
' a quarter, a calendar year or a fiscal year write into dpFromDate and dpToDate. Those pickers'
' own ValueChanged handlers then rewrite the caption in txtNo_id, so each period handler sets its
' caption last. The checkbox and combo handlers fill lookup lists in a chain and store fragments
' such as Sql, shr_cuntry, shr_Department and Shr_Donnor in shared fields for later queries.
' Saving replaces the whole Cash_flow table with the grid rows inside one transaction.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ADODB
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices
Partial Public Class FrmRpt_Statement_of_cash_flows1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rewrites the caption with the chosen range. When OptDuring is on, it also derives a second
    ''' range in DT_date1/DT_date2 from the start date's month, with October as the first month of
    ''' the year. Example from 15/03/2024: month 3 gives 1/10/2023 to dpToDate. From any day in
    ''' October 2024 it gives 1/10/2024 to 30/09/2024. From 20/11/2024 it gives 1/10/2024 to the day
    ''' before 01-11-2024, which is 31/10/2024.
    ''' </summary>
    Private Sub dpFromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim b As Date = Today : Dim B_YY1 As Integer = b.Year
            B_YY1 = Format(dpFromDate.Value, "yyyy")
            Dim B_MM As Integer = Format(dpFromDate.Value, "MM")
            ' Built as day-first text, so CDate must run under a culture that reads the day before
            ' the month.
            MdStartDate = Format(CDate("01/" & B_MM & "/" & DateAndTime.Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & DateAndTime.Year(dpToDate.Value)), "dd-MM-yyyy")
            If B_MM < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & B_YY1 - 1), "dd/MM/yyyy")
                Dim dateval As Date = MdStartDate : dateval = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf B_MM = "10" Then
                DT_date1.Value = "1/10/" & B_YY1
                DT_date2.Value = "30/09/" & B_YY1
            Else
                DT_date1.Value = "1/10/" & B_YY1
                Dim dateval As Date = MdStartDate : dateval = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dateval
            End If
        End If
    End Sub
    ''' <summary>
    ''' A change of year re-runs the same logic as a change of the Cmbgrp selection, so the range
    ''' follows both inputs.
    ''' </summary>
    Private Sub DTgrpYR_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Index 0 is January to June and any other index is July to December of the picked year. The
    ''' end is six months on, less one day: 01/01/2024 gives 30/06/2024.
    ''' </summary>
    Private Sub DT6month_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & DateAndTime.Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & DateAndTime.Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & DateAndTime.Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & DateAndTime.Year(DT6month.Value))))
        End If
        ' Written after the dates, because setting dpFromDate and dpToDate fires their handlers,
        ' which put the plain date-range caption in this box.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Clears SQLQUERY before Inst, ADD_Header and Load_data_To_Report_ENG run in that order.
    ''' </summary>
    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SQLQUERY = ""
        Call Inst()
        Call ADD_Header()
        Call Load_data_To_Report_ENG()
    End Sub

    Private Sub Load_data_To_Report_ENG()

    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub

   
    ''' <summary>
    ''' Same logic as dpFromDate_ValueChanged, so a change to either end of the range recomputes
    ''' DT_date1 and DT_date2.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked = True Then
            Dim b As Date = Today : Dim B_YY1 As Integer = b.Year
            B_YY1 = Format(dpFromDate.Value, "yyyy")
            Dim B_MM As Integer = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & B_MM & "/" & DateAndTime.Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & DateAndTime.Year(dpToDate.Value)), "dd-MM-yyyy")
            If B_MM < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & B_YY1 - 1), "dd/MM/yyyy")
                Dim dateval As Date = MdStartDate : dateval = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf B_MM = "10" Then
                DT_date1.Value = "1/10/" & B_YY1
                DT_date2.Value = "30/09/" & B_YY1
            Else
                DT_date1.Value = "1/10/" & B_YY1
                Dim dateval As Date = MdStartDate : dateval = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dateval
            End If
        End If
    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the text has changed, so the filter uses the text with the key just
        ' typed. Single quotes are doubled for the SQL literal.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        ' Called after Sql2 is set, so the reload sees the new supplier filter.
        Call Load_Main_CUS()
    End Sub
    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        
    End Sub
    ''' <summary>
    ''' Checking fills the stock list with group 01 items. Selecting index 0 fires
    ''' txtST_nm_SelectedIndexChanged, which fills txtST_id before Sql is rebuilt from it.
    ''' Unchecking clears Sql, which removes the stock filter.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            Call load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & txtST_id.Text & "' "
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
    ''' Uses the shared rs recordset. When no row matches the name, txtST_id and Sql keep their
    ''' previous values. When several rows share a name, the id comes from the first row returned.
    ''' </summary>
    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        Call LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & txtST_id.Text & "' "
        End If
    End Sub

    ''' <summary>
    ''' Lists every department except Depart_id 00. Selecting index 0 fires
    ''' Cmb_Depart_SelectedIndexChanged, which carries the chain on to sub-departments. Unchecking
    ''' empties the list but leaves it enabled.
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
    ''' Resolves the department name to its id. When chk_department is on, it then reloads that
    ''' department's sub-departments. Selecting the first one fires its handler, which sets the
    ''' sub-department filters. An empty list instead clears both filter fragments.
    ''' </summary>
    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rsd As New Recordset

        Call LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rsd)
        If rsd.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rsd("Depart_id").Value)
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Trim(txtdepart_ID.Text) & "' ", "Depart_sub_nm", Cmb_Depart_sub)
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
    ''' Does nothing unless CheckBox3 is on, because the sub-department list depends on the
    ''' department id chosen there.
    ''' </summary>
    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Trim(txtdepart_ID.Text) & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' Setting SelectedIndex above has already run the sub-department handler,
                    ' which fills txt_Depart_sub_id, so these fragments use the new id.
                    shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "
                    shr_Department = " AND Opening.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "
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
    ''' Stores the same sub-department id in two fragments, one for gen_jn and one for Opening. When
    ''' no row matches, both keep their old values. With CheckBox4 on, it then reloads the AP_K
    ''' names that belong to this sub-department.
    ''' </summary>
    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rsj As New Recordset

        Call LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rsj)
        If rsj.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rsj("Depart_sub_id").Value)
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "
        End If
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Trim(txt_Depart_sub_id.Text) & "'  ", "K_Nm", cmb_Houang)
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
    ''' Loads the AP_K names for the current txt_Depart_sub_id. Selecting index 0 fires
    ''' cmb_Houang_SelectedIndexChanged, which fills txtHouang_id.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Trim(txt_Depart_sub_id.Text) & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0
            End If
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Matches on both name and sub-department, because the list was filtered by sub-department and
    ''' a name alone may not be unique.
    ''' </summary>
    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rs As New Recordset
        Call LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rs("K_id").Value)
        End If
    End Sub
    ''' <summary>
    ''' Sets the calendar year: 01/01/2023 plus twelve months is 01/01/2024, and one day earlier
    ''' gives 31/12/2023. The caption is written last so that it replaces the date-range caption set
    ''' by the picker handlers.
    ''' </summary>
    Private Sub DT_year1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        dpFromDate.Text = CDate("01/01/" & DateAndTime.Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & DateAndTime.Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & DateAndTime.Year(dpFromDate.Value)
    End Sub

    ''' <summary>
    ''' Fiscal year ending in the picked year: picking 2024 gives 1/10/2023 to 30/09/2024. The
    ''' change to dpFromDate fires its handler, so the caption ends up as that date range.
    ''' </summary>
    Private Sub DT_year2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim B_YY As Integer = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & B_YY - 1), "dd/MM/yyyy")
        dpFromDate.Value = Format(CDate("1/10/" & B_YY - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & B_YY)
    End Sub

    ''' <summary>
    ''' Quarters by index: 0 is January to March, 1 is April to June, 2 is July to September and 3
    ''' is October to December. Each ends three months on, less one day, so 01/04/2024 gives
    ''' 30/06/2024. Any other index leaves the dates unchanged.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & DateAndTime.Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & DateAndTime.Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & DateAndTime.Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & DateAndTime.Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & DateAndTime.Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & DateAndTime.Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & DateAndTime.Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & DateAndTime.Year(DateTimePicker1.Value))))
        End If
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged

    End Sub
    ''' <summary>
    ''' Looks up the donor id for the chosen symbol. Index 0 clears Shr_Donnor, so no donor filter
    ''' applies. Any other index filters on the id just found, or on the previous id when nothing
    ''' matched.
    ''' </summary>
    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rs As New Recordset
        Call LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(rs("Don_ID").Value)
        End If
        rs.Close()
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & txtdonner_ID.Text & "' "
        End If
    End Sub

    ''' <summary>
    ''' Moves DT6month to the year before, which may fire DT6month_ValueChanged and set calendar
    ''' half-years; the lines below then replace those dates. For 2024, index 0 gives 01/10/2023 to
    ''' 31/03/2024 and any other index gives 01/04/2024 to 30/09/2024.
    ''' </summary>
    Private Sub DT6month2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim dateval As Date = Now
        ' DT6month is moved to today's day and month in the year before DT6month2's.
        dateval = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = dateval
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & DateAndTime.Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & DateAndTime.Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & DateAndTime.Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & DateAndTime.Year(DT6month2.Value))))
        End If
        ' Set last, after both the picker handlers and the DT6month handler have written their own
        ' captions.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter
        
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Only columns 1 and 2 can be edited. Column 1 of the current row goes to txtSF_id before
    ''' LoadData2 runs, so LoadData2 sees the clicked item.
    ''' </summary>
    Private Sub FG_AC_Book_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)

        Call LoadData2()
    End Sub
    ''' <summary>
    ''' Asks before removing the row. The removal is only in the grid until BtnSave rewrites the
    ''' table from the grid.
    ''' </summary>
    Private Sub FG_AC_Book_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        Dim ans As DialogResult = MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", _
    MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If ans = Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the click handler, so keyboard moves also update editability, txtSF_id and the
    ''' data from LoadData2.
    ''' </summary>
    Private Sub FG_AC_Book_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 2 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)

         Call LoadData2()
    End Sub
    ''' <summary>
    ''' Adds one empty row at the bottom for a new item, to be filled in and then saved.
    ''' </summary>
    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub

    ''' <summary>
    ''' Replaces the whole Cash_flow table with the grid contents as one transaction. On any error
    ''' it rolls back and rethrows, so the table keeps its old rows and the success message is
    ''' skipped.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim i As Integer
        Dim rs As Recordset
        Dim DT As String
        conn.BeginTrans()
        Try
        conn.Execute("DELETE FROM Cash_flow  ")
        ' Reread after the delete. Each insert below runs only while this reread has no rows, so
        ' the delete is what lets the inserts happen.
        rs = New Recordset : LoadRs("Select * FROM Cash_flow  ", rs)
        ' Starts at row 1, which skips row 0. Each row writes columns 1 to 3 as id, name and
        ' English name, and the office, user and machine are stamped from shared fields.
        For i = 1 To FG_AC_Book.Rows - 1

            If rs.RecordCount = 0 Then
                DT = "INSERT INTO Cash_flow (SF_id,SF_nm, SF_nm_E,office_id,last_update, last_user,pc_nm) " & _
                " VALUES ( " & _
                "N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 1)) & "', " & _
                "N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 2)) & "', " & _
                "N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 3)) & "', " & _
                " N'" & Apostrophe(Off_Id) & "', " & _
                "Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                conn.Execute(DT)
            Else

            End If
        Next i
        rs.Close()
        conn.CommitTrans()
        Catch
            conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    
End Class
