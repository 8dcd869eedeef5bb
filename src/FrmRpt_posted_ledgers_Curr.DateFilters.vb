' Keeps a ledger report form's date range and its SQL filter fragments in step with the form's
' period pickers, combo boxes and check boxes. The half-year, quarter, calendar-year and
' October-to-September fiscal-year pickers write dpFromDate and dpToDate, and dpToDate's handler
' then derives DT_date1 and DT_date2 when OptDuring is checked. The lookup combos use LoadRs to
' turn a chosen name into an id, then store AND-clauses in shared strings (Sql, Sql2, shr_cuntry,
' shr_cuntry2, shr_Department, AllUser.Shr_Cat) for report queries to append. Many handlers set a
' SelectedIndex or Value, which raises the next handler, so one change cascades: department, then
' sub-department, then the K list.
Imports System.Data.SqlClient
Imports ADODB


Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_posted_ledgers_Curr
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Index 0 picks the first half of the picked year and any other index the second; the end is
    ''' six months on, less one day. For 2023, index 0 gives 01/01/2023 to 30/06/2023 and otherwise
    ''' 01/07/2023 to 31/12/2023. The strings are written day first, so they parse as meant only
    ''' under a day/month/year culture.
    ''' </summary>
    Private Sub DT6month_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        ' Writing dpToDate above raises dpToDate_ValueChanged, which writes its own date caption;
        ' this line runs after it, so the half-year caption is the one that stays.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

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
    ''' The caption is rewritten on every change; the fiscal-year split below runs only while
    ''' OptDuring is checked.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged

        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        Dim ThanYear1 As Integer
        Dim Thanyear2 As Integer
        Dim Tdate As Date
        Dim Tdate1 As Date
        Dim tdate2 As Date

        If OptDuring.Checked = True Then
            tdate2 = Today
            Thanyear2 = tdate2.Year

            ' Only the year and month of dpFromDate matter here; the month number goes into
            ' ThanYear1 and chooses the branch below.
            Thanyear2 = Format(dpFromDate.Value, "yyyy")
            ThanYear1 = Format(dpFromDate.Value, "MM")
            ' MdStartDate becomes the first day of dpFromDate's month as dd-MM-yyyy text, and
            ' MdToDate becomes 31 July of dpToDate's year.
            MdStartDate = Format(CDate("01/" & ThanYear1 & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' Months before October belong to the fiscal year that began on 1 October of the
            ' previous year. For example, a start date of 15/03/2024 gives DT_date1 01/10/2023,
            ' and DT_date2 takes dpToDate.
            If ThanYear1 < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & Thanyear2 - 1), "dd/MM/yyyy")
                Tdate = MdStartDate
                Tdate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf ThanYear1 = "10" Then
                DT_date1.Value = CDate("1/10/" & Thanyear2)
                DT_date2.Value = CDate("30/09/" & Thanyear2)
            Else
                ' For November or December, DT_date2 is the day before the chosen month starts.
                ' For example, a start in November 2024 gives 01/10/2024 to 31/10/2024.
                DT_date1.Value = CDate("1/10/" & Thanyear2)
                Tdate1 = MdStartDate
                Tdate1 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = Tdate1
            End If
        End If
    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the text has changed, so the filter uses the text with the key just
        ' typed. Quotes are doubled, but % and _ typed by the user still act as LIKE
        ' wildcards.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        Call Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    ''' <summary>
    ''' Ticking the box loads only stock names with grp_id 01; unticking it clears the stock filter
    ''' and both boxes.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            Call load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)

            If txtST_nm.Items.Count > 0 Then
                ' Selecting the first name raises txtST_nm_SelectedIndexChanged, which fills
                ' txtST_id before the next line builds Sql from it.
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
        ' This uses the rs recordset from outside the method, not a local one. With no matching
        ' name, txtST_id and Sql keep their earlier values.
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
            ' Depart_id 00 is left out of the list. Selecting the first entry then raises
            ' Cmb_Depart_SelectedIndexChanged, which resolves the department id.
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
        Call LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs.Fields("Depart_id").Value)
            ' Sub-departments are reloaded only while chk_department is ticked. When a department
            ' has none, both sub-department filters are emptied so that no condition from an
            ' earlier choice remains.
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()

                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    ' This raises Cmb_Depart_sub_SelectedIndexChanged, which sets
                    ' txt_Depart_sub_id and the two filters.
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
        ' Nothing happens unless CheckBox3 is ticked, because txtdepart_ID is only filled by
        ' picking a department from Cmb_Depart.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()

                Call load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' By now the index change has run Cmb_Depart_sub_SelectedIndexChanged and
                    ' filled txt_Depart_sub_id. The same pair of filters is written: shr_cuntry
                    ' limits gen_jn rows and shr_Department limits Opening rows.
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
        Call LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs.Fields("Depart_sub_id").Value)
            ' shr_cuntry is also written by Cmb_donner_SelectedIndexChanged with a RPT_Ledgers
            ' condition, so whichever handler runs last decides its content.
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
        End If
        ' The K list depends on the sub-department, so it is reloaded after every sub-department
        ' change while CheckBox4 is ticked.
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
            ' The list is built from txt_Depart_sub_id as it stands, so it is empty until a
            ' sub-department has been resolved.
            Call load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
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
        ' The query matches on both name and sub-department, so it picks the row under the
        ' selected sub-department when the same K_Nm exists under several.
        Call LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rs.Fields("K_id").Value)

        End If

    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged

        ' The year runs from 1 January to twelve months later, less one day. For example, 2024
        ' gives 01/01/2024 to 31/12/2024, and the caption reads the year back from dpFromDate.
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim iYear As Integer
        iYear = Me.DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & iYear - 1), "dd/MM/yyyy")
        ' The fiscal year ends in the picked year. For example, 2024 gives 01/10/2023 to
        ' 30/09/2024, and setting dpToDate also runs dpToDate_ValueChanged.
        dpFromDate.Value = Format(CDate("1/10/" & iYear - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & iYear)
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ' Indexes 0 to 3 select the quarters that start in January, April, July and October; the
        ' end is three months on, less one day. For example, index 1 in 2024 gives 01/04/2024 to
        ' 30/06/2024, and any other index leaves the range unchanged.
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
        Dim MmDate As Date
        MmDate = Now
        ' The year is DateTimePicker2's year minus 1. Today's day and month are kept, and
        ' assigning the result re-runs DateTimePicker1_ValueChanged, which recomputes the quarter.
        MmDate = Today.AddYears(Year(DateTimePicker2.Value) - 1 - Today.Year)
        ' ValueChanged fires only when the value actually differs, so re-picking the same year
        ' leaves the quarter range as it is.
        DateTimePicker1.Value = MmDate

    End Sub

    Private Sub txtacc_from_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtacc_from.TextChanged
        ' Mirroring the start account makes a single-account range the default until txtacc_to is
        ' edited.
        txtacc_to.Text = txtacc_from.Text

    End Sub

    Private Sub Rdo_acc_one_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo_acc_one.CheckedChanged
        ' Both account boxes can be edited only while the one-account option is selected.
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
        Dim MmDate As Date

        MmDate = Now
        MmDate = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)

        ' Setting DT6month to the previous year runs DT6month_ValueChanged, which writes a
        ' calendar half-year; the branch below then overwrites that range.
        DT6month.Value = MmDate

        ' For example, with DT6month2 at 2024, index 0 gives 01/10/2023 to 31/03/2024 (DT6month's
        ' year), and any other index gives 01/04/2024 to 30/09/2024 (DT6month2's year).
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        ' The caption shows both years, for example 2023 - 2024.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub

    Private Sub Rdo_by_Cat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo_by_Cat.CheckedChanged
        If Rdo_by_Cat.Checked = True Then
            Dim rs As New ADODB.Recordset

            Call LoadRs("select G_cat_id,cat_id,cat_nm_L from AP_List_of_Category order by G_cat_id,cat_id", rs)
            If rs.RecordCount > 0 Then
                cmb_Cat.Items.Clear()
                cmb_Cat.Items.Add("All")
                While Not rs.EOF
                    ' Each item is the cat_id padded with spaces to 10 characters, followed by the
                    ' name; cmb_Cat_SelectedIndexChanged relies on this layout. Space raises an
                    ' error for a negative count, so cat_id values longer than 10 characters would
                    ' fail here.
                    cmb_Cat.Items.Add(Trim(rs.Fields("cat_id").Value.ToString()) + Space(10 - Len(Trim(rs.Fields("cat_id").Value.ToString()))) + Trim(rs.Fields("cat_nm_L").Value.ToString()))

                    rs.MoveNext()

                End While
            End If
            ' Selecting "All" at index 0 runs cmb_Cat_SelectedIndexChanged, which clears the
            ' category filter.
            cmb_Cat.SelectedIndex = 0

        Else
            cmb_Cat.Text = ""
            txt_Cat_id.Text = ""
            AllUser.Shr_Cat = ""
        End If
    End Sub

    Private Sub cmb_Cat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Cat.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        Dim Shr_Text_Cat As String
        Shr_Text_Cat = Trim(cmb_Cat.Text)

        ' Index 0 is the "All" entry that Rdo_by_Cat_CheckedChanged adds, so it means no category
        ' condition.
        If cmb_Cat.SelectedIndex = 0 Then
            AllUser.Shr_Cat = ""
        Else
            ' Mid from position 11 skips the 10-character id column to recover the name. For
            ' example, "A1" plus 8 spaces plus "Food" yields "Food", which is then looked up to
            ' get cat_id.
            Call LoadRs("Select * From AP_List_of_Category Where cat_nm_L=N'" & Replace(Mid(Trim(Shr_Text_Cat), 11, Len(Shr_Text_Cat) - 10), "'", "''") & "'  ", rs)
            If rs.RecordCount > 0 Then
                txt_Cat_id.Text = Trim(rs.Fields("cat_id").Value)

            End If
            AllUser.Shr_Cat = " and gen_jn.cat_id=N'" & Replace(txt_Cat_id.Text, "'", "''") & "' "
        End If

    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        Call LoadRs("Select * From AP_Donnor Where Don_nm_l=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(rs.Fields("Don_ID").Value)
        End If
        rs.Close()
        ' Index 0 clears only shr_cuntry, so shr_cuntry2 keeps any earlier donor condition. Any
        ' other choice writes the same Don_ID into a RPT_Bank_Book filter and a RPT_Ledgers
        ' filter.
        If Cmb_donner.SelectedIndex = 0 Then
            shr_cuntry = ""
        Else
            shr_cuntry2 = " AND RPT_Bank_Book.Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
            shr_cuntry = " AND RPT_Ledgers.Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "


        End If
    End Sub

    Private Sub Rdo_by_Ac_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo_by_Ac.CheckedChanged
        ' Switching to by-account clears the category box, its id and the shared category filter.
        If Rdo_by_Ac.Checked = True Then
            cmb_Cat.Text = ""
            txt_Cat_id.Text = ""
            AllUser.Shr_Cat = ""
        End If
    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        ' Hyy starts from the MWorkSetting date each time this option changes.
        Hyy.Value = CDate(MWorkSetting)
        ' This keeps M1 at or before M2 by moving M2 up to M1.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
    End Sub


    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' When M1 moves past M2, M2 is pulled up to match; for example, M1 index 5 with M2 index 3
        ' sets M2 to 5. That change runs M2_SelectedIndexChanged, so LoadHalfYear can run twice
        ' for one choice.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        LoadHalfYear()
    End Sub

    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        ' When M2 moves before M1, M1 is pulled down to match, which keeps the month range in
        ' order before LoadHalfYear runs.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If

        LoadHalfYear()
    End Sub

    Private Sub Hyy_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hyy.ValueChanged

    End Sub

End Class
