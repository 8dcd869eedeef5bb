' Drives the date-range and filter controls of the posted-ledgers report form. Month, half-year,
' quarter, calendar-year and October-to-September year pickers each write dpFromDate and dpToDate.
' The ValueChanged handlers of those two pickers then rewrite the caption in txtNo_id and, when
' OptDuring is checked, a second range in DT_date1/DT_date2. The stock, department,
' sub-department, K and category controls refill their lists, look up the id of the chosen name,
' and keep SQL fragments in shared strings (Sql, Sql2, shr_cuntry, shr_Department, Shr_Cat). After
' a list is cleared and refilled, setting SelectedIndex to 0 fires the next control's handler, so
' one choice cascades down the chain.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Math
Imports System.DBNull
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports CrystalDecisions.Windows.Forms
Imports VSFlex8
Imports VSFlex8.VSFlexGrid

Partial Public Class FrmRpt_posted_ledgers
    Inherits System.Windows.Forms.Form

 
    Private Sub dpYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpYear.ValueChanged
        Dim tDate As Date = Now()
        ' The result keeps today's day and month in the year after dpYear.
        tDate = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = tDate
        ' The month picks the year: a month before October takes dpAllYear's year (dpYear + 1),
        ' and October to December takes dpYear's own year. For example, dpYear 2011 with March
        ' gives 1/03/2012, and with November gives 1/11/2011. Assigning dpFromDate fires
        ' dpFromDate_ValueChanged.
        dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        DTmonth_from.Value = dpMonth.Value
 

    End Sub


    Private Sub dpFromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpFromDate.ValueChanged
        ' This also runs when the year, quarter and half-year handlers set dpFromDate. Handlers
        ' that write their own caption must do so after they set the dates, or this line
        ' overwrites it.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim month_select As Integer

        Dim year_only As Integer

        If OptDuring.Checked = True Then
            year_only = Today.Year
            ' The formatted strings convert implicitly to Integer, so "03" becomes 3.
            year_only = Format(dpFromDate.Value, "yyyy")
            month_select = Format(dpFromDate.Value, "MM")


            'ຂຶ້ນຕົ້ນປີວິຊາການ ກໍເລີ່ມຕົ້ນ ເດືອນ 10 ຫາ ເດືອນ 10 ປີນີ້ ເມືອນ ປີ 2011/10 ~ 2012/10
            MdStartDate = Format(CDate("01/" & month_select & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            ' Both values are dd-MM-yyyy strings in shared fields. Below, only MdStartDate is read
            ' again, as the base for the day before the chosen month.
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' The Integer is compared numerically with "10". Months 1 to 9 take the first branch,
            ' 10 the second, and 11 or 12 the last.
            If month_select < "10" Then
                ' From 15/03/2012 this gives 01/10/2011, the 1 October before, and DT_date2
                ' follows the end date.
                DT_date1.Value = Format(CDate("1/10/" & year_only - 1), "dd/MM/yyyy")
                Dim MdTo As Date
                MdTo = MdStartDate
                MdTo = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value

            ElseIf month_select = "10" Then
                ' For October both bounds use year_only, so 2011 gives 1/10/2011 and 30/09/2011.
                DT_date1.Value = "1/10/" & year_only
                DT_date2.Value = "30/09/" & year_only

            Else
                DT_date1.Value = "1/10/" & year_only
                Dim MdTo As Date
                MdTo = MdStartDate
                MdTo = DateAdd("d", -1, MdStartDate)
                ' From 10/11/2011 the range becomes 01/10/2011 to 31/10/2011, the day before the
                ' first of the chosen month.
                DT_date2.Value = MdTo

            End If

        End If


    End Sub

    Private Sub DTgrpYR_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTgrpYR.ValueChanged
        ' A change of year is handled the same way as a change of group in Cmbgrp.
        Cmbgrp_SelectedIndexChanged(sender, e)

    End Sub

    Private Sub DT6month_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        ' Index 0 is January to June, and any other index is July to December. The end is six
        ' months on, minus one day, so 2012 gives 30/06/2012 or 31/12/2012.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))

        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))

        End If

        ' This is set last because assigning the two date pickers fired their handlers, which
        ' wrote the date-range caption.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

 

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' SQLQUERY is emptied before Inst and ADD_Header run. Load_data_To_Report_ENG has an empty
        ' body, so that last call does nothing.
        SQLQUERY = ""
        Call Inst()
        Call ADD_Header()
        Call Load_data_To_Report_ENG()

    End Sub
    Private Sub Load_data_To_Report_ENG()

    End Sub


    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This has no Handles clause, so it only runs when called or attached elsewhere.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & CStr(dpFromDate.Value) & " - " & CStr(dpToDate.Value)


    End Sub

    Private Sub dpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim month_select As Integer
        Dim year_only As Integer

        ' The month and year still come from dpFromDate, so a change of end date alone moves
        ' DT_date2 only in the before-October case.
        If OptDuring.Checked = True Then
            year_only = Today.Year
            year_only = Format(dpFromDate.Value, "yyyy")
            month_select = Format(dpFromDate.Value, "MM")


            'ຂຶ້ນຕົ້ນປີວິຊາການ ກໍເລີ່ມຕົ້ນ ເດືອນ 10 ຫາ ເດືອນ 10 ປີນີ້ ເມືອນ ປີ 2011/10 ~ 2012/10
            MdStartDate = Format(CDate("01/" & month_select & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            If month_select < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & year_only - 1), "dd/MM/yyyy")
                Dim MdTo As Date
                MdTo = MdStartDate
                MdTo = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value

            ElseIf month_select = "10" Then
                DT_date1.Value = "1/10/" & year_only
                DT_date2.Value = "30/09/" & year_only

            Else
                DT_date1.Value = "1/10/" & year_only
                Dim MdTo As Date
                MdTo = MdStartDate
                MdTo = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = MdTo

            End If

        End If

    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the key's character has reached the box, so the filter uses the text
        ' with this key. The Like pattern has wildcards on both sides, so it matches any
        ' Supp_ID that contains the text.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & SqlQuote(Trim(TextBox3.Text)) & "%'"
        ' This runs on every edit, including deletions. An empty box gives '%%', which in SQL LIKE
        ' matches every non-null Supp_ID.
        Load_Main_CUS()

    End Sub
    ''' <summary>
    ''' This second handler of the same event has an empty body, so only TextChanged_2 does work.
    ''' </summary>
    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            ' Selecting index 0 fires txtST_nm_SelectedIndexChanged, which fills txtST_id before
            ' the next line reads it.
            load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & SqlQuote(txtST_id.Text) & "' "
            Else
                txtST_id.Text = ""
                txtST_nm.Text = ""
            End If

        Else
            ' Unchecking removes the stock condition entirely.
            Sql = ""
            txtST_nm.Items.Clear()

            txtST_id.Text = ""
            txtST_nm.Text = ""

        End If

    End Sub

    Private Sub txtST_nm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' This reads into the form-level rs. With duplicate names the first row's ST_id wins, and
        ' with no row txtST_id and Sql keep their earlier values.
        MDConnection.LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & SqlQuote(Trim(txtST_nm.Text)) & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & SqlQuote(txtST_id.Text) & "' "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged

        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                ' Index 0 fires Cmb_Depart_SelectedIndexChanged, which fills txtdepart_ID and may
                ' load sub-departments.
                Cmb_Depart.SelectedIndex = 0
            End If

        Else
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If

    End Sub


    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs = New ADODB.Recordset
        MDConnection.LoadRs("Select * From Depart Where Depart_nm=N'" & SqlQuote(Trim(Cmb_Depart.Text)) & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs.Fields("Depart_id").Value)
            ' Sub-departments load only while chk_department is checked. Selecting index 0 then
            ' runs Cmb_Depart_sub_SelectedIndexChanged, which sets the sub-department filters.
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & SqlQuote(Trim(txtdepart_ID.Text)) & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    ' With no sub-departments, both filter strings are emptied so no condition
                    ' from a previous department remains.
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    shr_cuntry = ""
                    shr_Department = ""
                End If

            End If
        End If

    End Sub

    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' This does nothing unless a department list is active, because txtdepart_ID comes from
        ' it.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & SqlQuote(Trim(txtdepart_ID.Text)) & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' Setting index 0 just above already ran the sub-department handler, so
                    ' txt_Depart_sub_id holds the new id here. The same id filters gen_jn through
                    ' shr_cuntry and Opening through shr_Department.
                    shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & SqlQuote(txt_Depart_sub_id.Text) & "' "
                    shr_Department = " AND Opening.Depart_sub_id = N'" & SqlQuote(txt_Depart_sub_id.Text) & "' "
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
        Dim rs = New ADODB.Recordset
        ' With no matching row, the id and both filters keep their earlier values, yet the K list
        ' below still reloads for that id.
        MDConnection.LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & SqlQuote(Trim(Cmb_Depart_sub.Text)) & "'   ", rs)
        If rs.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs.Fields("Depart_sub_id").Value)
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & SqlQuote(txt_Depart_sub_id.Text) & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & SqlQuote(txt_Depart_sub_id.Text) & "' "
        End If

        ' The K list follows each sub-department change, but only while CheckBox4 is checked.
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & SqlQuote(Trim(txt_Depart_sub_id.Text)) & "'  ", "K_Nm", cmb_Houang)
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
            ' This uses whatever sub-department id is current. If none is chosen, the query runs
            ' with an empty id.
            load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & SqlQuote(Trim(txt_Depart_sub_id.Text)) & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0
            End If
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub

    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rs = New ADODB.Recordset
        ' Matching on both name and sub-department means a K name shared by another sub-department
        ' is not picked. Only txtHouang_id is set; no filter string is built here.
        MDConnection.LoadRs("Select * From AP_K Where K_Nm=N'" & SqlQuote(Trim(cmb_Houang.Text)) & "'  and Depart_sub_id=N'" & SqlQuote(Trim(txt_Depart_sub_id.Text)) & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rs.Fields("K_id").Value)
        End If

    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        ' 1 January plus twelve months, minus one day, gives 31 December of the same year.
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        ' This is set after the dates for the same reason as the half-year caption, since the date
        ' handlers rewrite txtNo_id.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)

    End Sub

    
    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim year_only As Integer

        year_only = DT_year2.Value.Year

        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & year_only - 1), "dd/MM/yyyy")
        ' For DT_year2 2012 the range becomes 01/10/2011 to 30/09/2012. The dpFromDate handler
        ' then writes the range caption in place of the year caption.
        dpFromDate.Value = Format(CDate("1/10/" & year_only - 1), "dd/MM/yyyy")
        dpToDate.Value = "30/09/" & year_only
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ' Indexes 0 to 3 start in January, April, July and October. Each ends three months on,
        ' minus one day, so index 1 in 2012 gives 01/04/2012 to 30/06/2012. Any other index leaves
        ' the dates unchanged.
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 2 Then

            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then

            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))

        End If
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        Dim tDate As Date = Now()
        ' Today's day and month are moved to the year before DateTimePicker2. Assigning
        ' DateTimePicker1 then fires the quarter handler for that year.
        tDate = Today.AddYears(Year(DateTimePicker2.Value) - 1 - Today.Year)
        DateTimePicker1.Value = tDate
    End Sub

    Private Sub txtacc_from_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtacc_from.TextChanged
        ' Each edit of the start account copies it to the end account, so a single account is the
        ' default. The end box can still be edited afterwards.
        txtacc_to.Text = txtacc_from.Text
    End Sub

    Private Sub Rdo_acc_one_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo_acc_one.CheckedChanged
        ' The account range can be typed only while this option is selected.
        If Rdo_acc_one.Checked = True Then
            txtacc_from.Enabled = True
            txtacc_to.Enabled = True
        Else
            txtacc_from.Enabled = False
            txtacc_to.Enabled = False
        End If
    End Sub

    Private Sub FG_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG.SelChange

    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub txtheader1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtheader1.TextChanged

    End Sub

    Private Sub DT_date1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DT_date2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim tDate As Date = Now()
        ' Setting DT6month to the year before fires its handler, which writes a calendar
        ' half-year. The dates below replace it.
        tDate = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = tDate

        ' Index 0 runs from 1 October of the earlier year for six months, and the other index runs
        ' from 1 April of the later year. For DT6month2 2012 that gives 01/10/2011 to 31/03/2012,
        ' or 01/04/2012 to 30/09/2012.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))

        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))

        End If

        ' This is written last so the two-year caption replaces the captions written by the
        ' handlers fired above.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub

    Private Sub Rdo_by_Cat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo_by_Cat.CheckedChanged
        If Rdo_by_Cat.Checked = True Then
            Dim rs = New ADODB.Recordset
            MDConnection.LoadRs("select G_cat_id,cat_id,cat_nm_L from AP_List_of_Category order by G_cat_id,cat_id", rs)
            If rs.RecordCount > 0 Then
                cmb_Cat.Items.Clear()
                cmb_Cat.Items.Add("All")
                While Not rs.EOF
                    ' Each item is the trimmed cat_id padded with spaces to 10 characters,
                    ' followed by the name. For example, "A12" plus seven spaces plus "Office".
                    ' cmb_Cat_SelectedIndexChanged relies on the name starting at character 11,
                    ' which holds only for ids of at most 10 characters.
                    cmb_Cat.Items.Add(Trim(rs.Fields("cat_id").Value.ToString()) & Space(10 - Len(Trim(rs.Fields("cat_id").Value.ToString()))) & Trim(rs.Fields("cat_nm_L").Value.ToString()))
                    rs.MoveNext()
                End While
            End If
            ' Items.Clear leaves no selection, so choosing "All" here fires
            ' cmb_Cat_SelectedIndexChanged and clears Shr_Cat.
            cmb_Cat.SelectedIndex = 0
        Else
            cmb_Cat.Text = ""
            txt_Cat_id.Text = ""
            Shr_Cat = ""

        End If

    End Sub

    Private Sub cmb_Cat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Cat.SelectedIndexChanged
        Dim strName As String
        Dim rs = New ADODB.Recordset

        strName = Trim(cmb_Cat.Text)
        ' Index 0 is the "All" entry, which applies no category condition.
        If cmb_Cat.SelectedIndex = 0 Then
            Shr_Cat = ""
        Else
            ' The name is cut from character 11 onward, so "A12       Office" gives "Office". The
            ' category is then found by its name, not by the id already in the text.
            MDConnection.LoadRs("Select * From AP_List_of_Category Where cat_nm_L=N'" & SqlQuote(Mid(Trim(strName), 11, Len(strName) - 10)) & "'  ", rs)
            If rs.RecordCount > 0 Then
                txt_Cat_id.Text = Trim(rs.Fields("cat_id").Value)
            End If
            ' This is built even when no row matched, in which case it uses the previous
            ' txt_Cat_id.
            Shr_Cat = " and gen_jn.cat_id=N'" & SqlQuote(txt_Cat_id.Text) & "' "
        End If

    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value fits inside an N'...' literal, for example O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Shared Function SqlQuote(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

End Class
