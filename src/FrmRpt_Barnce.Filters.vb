' Drives the filter panel of a supplier report form. Date-option handlers turn quarter, half-year,
' month-span, calendar-year and fiscal-year choices into dpFromDate and dpToDate, plus a caption
' in txtNo_id. Combo handlers look up the ID behind each chosen name and store SQL fragments in
' shared fields such as Sql, Sql2, shr_cuntry, shr_Department and Shr_Donnor. Ticks in the office
' grid FG1 are copied into FG_SEARCH, which Load_SUB_CUS turns into supplier rows in FG2;
' Check_ALL_CUS and SET_SQL_SEARCH_CUS_NAME then build a WHERE clause in txtSearch_cus_name, in
' that order because each step reads the grid the previous one filled. The ch_cmb flag tells the
' all-ticks handlers whether a box was unticked by the user or by a grid click, and Inst copies
' bills and payments in the chosen range into RPT_OPEN_SUPP.
Imports ADODB

Partial Public Class FrmRpt_Barnce
    Inherits System.Windows.Forms.Form

    ''' <summary>Doubles single quotes so a value can sit inside an N'...' literal.</summary>
    Private Function EscapeSql(ByVal value As String) As String
        ' For example O'Neil becomes O''Neil, which SQL Server reads back as O'Neil inside the
        ' quoted literal; the combo lookups below pass names and IDs through it.
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Writes the same range caption as dpToDate_ValueChanged; the &amp; operator turns each Date
    ''' into text in the current culture's format.
    ''' </summary>
    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

    End Sub

    ''' <summary>
    ''' Refreshes the caption on every change, and only with the free-range option also sets
    ''' DT_date1 and DT_date2 around a fiscal year that starts on 1 October. A from date in March
    ''' 2024 gives 1 October 2023 and the to date; October 2024 gives 1 October 2024 and 30
    ''' September 2024; December 2024 gives 1 October 2024 and 30 November 2024, the day before the
    ''' from month begins.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(sender As Object, e As System.EventArgs) Handles dpToDate.ValueChanged
        Dim mAMonth As Integer
        Dim mAYear As Integer
        Dim mLastDate As Date

        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked = True Then
            mAYear = Today.Year
            mAYear = Format(CDate(dpFromDate.Value), "yyyy")
            mAMonth = Format(CDate(dpFromDate.Value), "MM")
            ' Date strings here and below are written day first, such as 01/3/2024, so CDate reads
            ' them as intended only where the current culture parses the day before the month.
            MdStartDate = Format(CDate("01" & "/" & mAMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' mAMonth is compared with the string "10" as a number, so January to September take
            ' this branch and the fiscal year starts the previous October.
            If mAMonth < "10" Then
                DT_date1.Value = Format(CDate("1/10" & "/" & mAYear - 1), "dd/MM/yyyy")
                mLastDate = MdStartDate
                mLastDate = DateAdd(DateInterval.Day, -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf mAMonth = "10" Then
                DT_date1.Value = "1/10" & "/" & mAYear
                DT_date2.Value = "30/09" & "/" & mAYear
            Else
                ' November and December: the range runs from this year's 1 October to the last day
                ' of the month before the from month, found by stepping one day back from
                ' MdStartDate.
                DT_date1.Value = "1/10" & "/" & mAYear
                Dim FktDate As Date
                FktDate = MdStartDate

                FktDate = DateAdd(DateInterval.Day, -1, MdStartDate)
                DT_date2.Value = FktDate
            End If


        End If

    End Sub

    ''' <summary>
    ''' Typing 12 makes Sql2 match every supplier ID containing 12, as in Supp_ID Like N'%12%'; the
    ''' quote doubling keeps a typed apostrophe inside the literal.
    ''' </summary>
    Private Sub TextBox3_TextChanged_2(sender As Object, e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the text has changed, so the supplier filter uses the text with the key
        ' just typed.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & EscapeSql(Trim(TextBox3.Text)) & "%'"
        ' Rebuilding FG1 drops every office tick, since Load_Main_CUS adds each row with 0 in the
        ' tick column.
        Load_Main_CUS()

    End Sub

    Private Sub TextBox3_TextChanged_1(sender As System.Object, e As System.EventArgs) Handles TextBox3.TextChanged
    End Sub

    ''' <summary>
    ''' Ticking fills the stock list with group 01 names and filters on the first one; unticking
    ''' empties Sql, so it carries no stock condition.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                txtST_nm.SelectedIndex = 0
                ' Setting SelectedIndex on the line above raises txtST_nm_SelectedIndexChanged,
                ' which fills txtST_id first, so this fragment names the first stock in the list.
                Sql = " and AP_Stock.ST_id=N'" & EscapeSql(txtST_id.Text) & "' "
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

    Private Sub txtST_nm_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles txtST_nm.SelectedIndexChanged
        ' The stock is found by its display name; when no row matches, txtST_id and Sql keep
        ' whatever the previous selection set.
        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & EscapeSql(Trim(txtST_nm.Text)) & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & EscapeSql(txtST_id.Text) & "' "
        End If
    End Sub
    ''' <summary>
    ''' Depart_id&lt;&gt;00 keeps that code out of the list. Setting the first department raises
    ''' Cmb_Depart_SelectedIndexChanged, which fills txtdepart_ID and, if chk_department is ticked,
    ''' the sub-department list. Unticking only empties the combo, leaving txtdepart_ID and the
    ''' sub-department fragments as they were.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then Cmb_Depart.SelectedIndex = 0
        Else
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Finds the department ID by name, then reloads sub-departments only while chk_department is
    ''' ticked. Choosing the first sub-department raises Cmb_Depart_sub_SelectedIndexChanged, which
    ''' sets shr_cuntry and shr_Department; an empty list clears both, so no sub-department
    ''' condition remains.
    ''' </summary>
    Private Sub Cmb_Depart_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim RsDepart As New Recordset
        LoadRs("Select * From Depart Where Depart_nm=N'" & EscapeSql(Trim(Cmb_Depart.Text)) & "'   ", RsDepart)
        If RsDepart.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(RsDepart.Fields("Depart_id").Value)
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & EscapeSql(Trim(txtdepart_ID.Text)) & "' ", "Depart_sub_nm", Cmb_Depart_sub)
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
    ''' Acts only while the department box is ticked, and uses txtdepart_ID from the last department
    ''' lookup, so a department must have been chosen first for the list to fill.
    ''' </summary>
    Private Sub chk_department_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_department.CheckedChanged
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & EscapeSql(Trim(txtdepart_ID.Text)) & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    ' Setting the index raises Cmb_Depart_sub_SelectedIndexChanged, which has
                    ' already filled txt_Depart_sub_id and both fragments; the lines below rebuild
                    ' the same text from that ID.
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' shr_Department filters the Opening table, while shr_cuntry filters gen_jn.
                    shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & EscapeSql(txt_Depart_sub_id.Text) & "' "
                    shr_Department = " AND Opening.Depart_sub_id = N'" & EscapeSql(txt_Depart_sub_id.Text) & "' "
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    shr_cuntry = ""
                    shr_Department = ""
                End If
            Else
                ' Unticking removes both sub-department conditions but keeps txt_Depart_sub_id,
                ' which CheckBox4 and the AP_K lookups still read.
                Cmb_Depart_sub.Items.Clear()
                shr_cuntry = ""
                shr_Department = ""
            End If
        End If

    End Sub
    ''' <summary>
    ''' Stores the sub-department ID and both filter fragments, then, while CheckBox4 is ticked,
    ''' reloads the AP_K names that belong to this sub-department. A name with no match leaves the
    ''' previous ID and fragments in place, and the AP_K list is then rebuilt from that previous ID.
    ''' </summary>
    Private Sub Cmb_Depart_sub_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim RsDepartSub As New Recordset
        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & EscapeSql(Trim(Cmb_Depart_sub.Text)) & "'   ", RsDepartSub)
        If RsDepartSub.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(RsDepartSub.Fields("Depart_sub_id").Value)
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & EscapeSql(txt_Depart_sub_id.Text) & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & EscapeSql(txt_Depart_sub_id.Text) & "' "
        End If

        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & EscapeSql(Trim(txt_Depart_sub_id.Text)) & "'  ", "K_Nm", cmb_Houang)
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
    ''' Loads the same AP_K list as the sub-department handler; an empty list leaves no selection,
    ''' so txtHouang_id keeps its earlier value.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & EscapeSql(Trim(txt_Depart_sub_id.Text)) & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0
            End If
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The lookup filters by sub-department as well as by name, so a name shared by several
    ''' sub-departments resolves to the one under the current choice.
    ''' </summary>
    Private Sub cmb_Houang_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim RsHouang As New Recordset
        LoadRs("Select * From AP_K Where K_Nm=N'" & EscapeSql(Trim(cmb_Houang.Text)) & "'  and Depart_sub_id=N'" & EscapeSql(Trim(txt_Depart_sub_id.Text)) & "'   ", RsHouang)
        If RsHouang.RecordCount > 0 Then
            txtHouang_id.Text = Trim(RsHouang.Fields("K_id").Value)
        End If
    End Sub

    ''' <summary>
    ''' Calendar year: 1 January plus twelve months minus one day, so 2023 gives 01/01/2023 to
    ''' 31/12/2023.
    ''' </summary>
    Private Sub DT_year1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DT_year1.ValueChanged
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    ''' <summary>
    ''' Fiscal year ending in the chosen year: 2024 gives 01/10/2023 to 30/09/2024. When DT_year1
    ''' changes, txtNo_id is left with the caption its handler wrote, which names the start year,
    ''' 2023 in this example.
    ''' </summary>
    Private Sub DT_year2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim mYear As Integer
        mYear = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & mYear - 1), "dd/MM/yyyy")
        dpFromDate.Value = Format(CDate("1/10/" & mYear - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & mYear)

    End Sub

    ''' <summary>
    ''' The Cmbgrp index picks the quarter's start month: 0 January, 1 April, 2 July, 3 October. The
    ''' end is three months later minus a day, so index 1 in 2024 gives 01/04/2024 to 30/06/2024.
    ''' With no selection the dates stay unchanged, and the caption is written only by
    ''' Cmbgrp_SelectedIndexChanged.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If

    End Sub

    Private Sub DateTimePicker2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DateTimePicker2.ValueChanged
    End Sub

    ''' <summary>
    ''' The donor ID is read before the recordset is closed; when no donor has the chosen name,
    ''' txtdonner_ID keeps its previous value and the filter built below uses that value.
    ''' </summary>
    Private Sub Cmb_donner_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim RsDonner As New Recordset
        LoadRs("Select * From AP_Donnor Where Don_nm_L=N'" & EscapeSql(Trim(Cmb_donner.Text)) & "'   ", RsDonner)
        If RsDonner.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(RsDonner.Fields("Don_ID").Value)
        End If
        RsDonner.Close()

        ' Index 0 is the first donor-list entry and always clears the donor filter.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            ' Shr_Donnor carries the donor ID without a table prefix, so the sub-department filter
            ' held in shr_cuntry stays beside it.
            Shr_Donnor = " AND Don_ID = N'" & EscapeSql(txtdonner_ID.Text) & "' "
        End If

    End Sub

    Private Sub DT6month2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DT6month2.ValueChanged


    End Sub

    Private Sub GroupBox5_Enter(sender As System.Object, e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Enable_Search_Data sets controls only for the free-range, month, quarter, half-year and year
    ''' options, so choosing this option leaves the enabled states as the previous option set them.
    ''' Setting Hyy does not recompute the range, because Hyy_ValueChanged is empty; the dates
    ''' follow only when M1 or M2 changes.
    ''' </summary>
    Private Sub OptMonth_to_month_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        Hyy.Value = MWorkSetting
    End Sub

    Private Sub dpMonth_from_ValueChanged(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub dpMonth_to_ValueChanged(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub Hyy_ValueChanged(sender As System.Object, e As System.EventArgs) Handles Hyy.ValueChanged

    End Sub

    ''' <summary>
    ''' Keeps M2 at or after M1; moving M2 raises M2_SelectedIndexChanged, which also calls
    ''' LoadHalfYear, so the range is computed twice with the same months.
    ''' </summary>
    Private Sub M1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles M1.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        LoadHalfYear()
    End Sub
    ''' <summary>
    ''' Turns the month combos, whose index plus one is the month number, into a range in Hyy's
    ''' year; the end is the first of the last month plus one month minus one day. M1 index 2 and M2
    ''' index 4 in 2024 give 01-03-2024 to 31-05-2024, and equal indexes give a single month, so
    ''' February 2024 ends on 29-02-2024. Both branches compute the same dates and differ only in
    ''' the caption.
    ''' </summary>
    Private Sub LoadHalfYear()
        Dim BYy As Double
        Dim BeginDate As Date
        Dim LastDate As Date
        Dim FktDate As Date

        If M1.SelectedIndex < M2.SelectedIndex Then
            BYy = M1.SelectedIndex + 1
            Dim EYy As Double
            EYy = M2.SelectedIndex + 1

            MdStartDate = Format(CDate("01" & "/" & BYy & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & EYy & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            FktDate = DateAdd(DateInterval.Month, 1, MdToDate)
            FktDate = DateAdd(DateInterval.Day, -1, FktDate)


            MdToDate = Format(FktDate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & Me.M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text

        Else
            BYy = M1.SelectedIndex + 1
            Dim EYy As Double
            EYy = M2.SelectedIndex + 1

            MdStartDate = Format(CDate("01" & "/" & BYy & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & EYy & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            FktDate = DateAdd(DateInterval.Month, 1, MdToDate)
            FktDate = DateAdd(DateInterval.Day, -1, FktDate)

            MdToDate = Format(FktDate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & Me.M1.Text & "/" & Hyy.Text

        End If
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text

    End Sub

    Private Sub M2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
        LoadHalfYear()
    End Sub

    Private Sub RDO_By_ac_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RDO_By_ac.CheckedChanged
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton3.CheckedChanged
    End Sub

    Private Sub GroupBox2_Enter(sender As System.Object, e As System.EventArgs) Handles GroupBox2.Enter
    End Sub

    ''' <summary>
    ''' Enables only the pickers of the checked option and disables the rest. Free range uses
    ''' dpFromDate and dpToDate, month uses dpMonth, quarter uses Cmbgrp with DateTimePicker1 and
    ''' DateTimePicker2, half-year uses Cmb6month with DT6month and DT6month2, and year uses
    ''' DT_year1 and DT_year2. With none of these five options checked, nothing changes.
    ''' </summary>
    Private Sub Enable_Search_Data()
        If OptDuring.Checked = True Then
            dpFromDate.Enabled = True
            dpToDate.Enabled = True

            dpMonth.Enabled = False
            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = False
            DT_year2.Enabled = False
        ElseIf OptMonth.Checked = True Then
            dpMonth.Enabled = True

            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = False
            DT_year2.Enabled = False
            dpFromDate.Enabled = False
            dpToDate.Enabled = False
        ElseIf OptGrp.Checked = True Then
            dpMonth.Enabled = False

            Cmbgrp.Enabled = True
            DateTimePicker1.Enabled = True
            DateTimePicker2.Enabled = True
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = False
            DT_year2.Enabled = False
            dpFromDate.Enabled = False
            dpToDate.Enabled = False
        ElseIf Opt6month.Checked = True Then
            dpMonth.Enabled = False

            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = True
            DT6month.Enabled = True
            DT6month2.Enabled = True
            DT_year1.Enabled = False
            DT_year2.Enabled = False
            dpFromDate.Enabled = False
            dpToDate.Enabled = False
        ElseIf OptYear.Checked = True Then
            dpMonth.Enabled = False

            Cmbgrp.Enabled = False
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
            Cmb6month.Enabled = False
            DT6month.Enabled = False
            DT6month2.Enabled = False
            DT_year1.Enabled = True
            DT_year2.Enabled = True
            dpFromDate.Enabled = False
            dpToDate.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Office_code limits the office list by the length of Off_Id. For 00 it keeps two-character
    ''' IDs other than 00. For lengths 6, 8 or 10, the LEFT range with equal bounds keeps the office
    ''' itself and every ID that begins with it, so 010203 matches 010203 and 01020304. Any other
    ''' length keeps IDs that begin with Off_Id, are exactly two characters longer and differ from
    ''' it, so 0102 matches 010203 but not 0102 or 01020304.
    ''' </summary>
    Private Sub Load_Main_CUS()
        If Off_Id = "00" Then
            Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & Off_Id & "'  "
        ElseIf Len(Off_Id) = 6 Or Len(Off_Id) = 8 Or Len(Off_Id) = 10 Then
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Off_Id & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id & "'       "
        Else
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Off_Id & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id & "'  and  AP_Office.off_id <>'" & Off_Id & "'   and  len(AP_Office.off_id)='" & Len(Off_Id) + 2 & "'  "
        End If


        rs = New ADODB.Recordset
        With Me.FG1
            ' Column 0 is typed Boolean so the 0 and 1 written into it act as ticks. The format
            ' string sets three columns (tick, office ID and office name), and Rows = 0 drops old
            ' rows before the reload.
            .set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
            .FormatString = "    |<              |<                          "
            .Rows = 0
        End With
        With rs
            LoadRs("SELECT   *  FROM   AP_Office where 1=1  " & Office_code & "  ORDER BY off_id", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' Every office starts unticked, with its ID in column 1, the value FG_SEARCH
                    ' copies later.
                    Me.FG1.AddItem("0" & vbTab & .Fields("off_id").Value.ToString & vbTab & _
                   .Fields("off_nm").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' With no offices, the grid keeps one blank row.
                Me.FG1.Rows = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' For each FG_SEARCH row, it looks up AP_Suppliers rows whose Supp_nmL equals that row's
    ''' column 1 text, the value copied from FG1 column 1, and appends each one as an unticked FG2
    ''' row. A blank row is added only while FG2 is still empty, so a later match lands after it;
    ''' with FG_SEARCH empty, FG2 ends with no rows.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        Rs = New Recordset
        FG2.Rows = 0
        Dim RowCount As Integer = 0
        Do While RowCount <> FG_SEARCH.Rows
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(RowCount, 1), "'", "''") & "'"
            With Rs
                Call LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", Rs)
                If .RecordCount > 0 Then
                    Do Until .EOF
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    Loop
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1
                End If
            End With
            RowCount = RowCount + 1
        Loop
    End Sub

    ''' <summary>
    ''' Rebuilds FG_SEARCH from the ticked FG1 rows, each entry holding the FG1 row index and its
    ''' column 1 text. An unticked row sets ch_cmb = 1 before the all-offices box is cleared, so
    ''' that box's handler, if it fires, keeps the remaining ticks; its own Load_SUB_CUS runs
    ''' mid-loop, and the call after the loop rebuilds FG2 from the full list.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim RowCount As Integer = 0
        FG_SEARCH.Rows = 0
        Do While RowCount <> FG1.Rows
            If FG1.TextMatrix(RowCount, 0) <> "0" Then
                FG_SEARCH.AddItem(RowCount & vbTab & FG1.TextMatrix(RowCount, 1))
            ElseIf FG1.TextMatrix(RowCount, 0) = "0" Then
                ch_cmb = 1
                Me.cmbMain_Cus_all.Checked = False
            End If
            RowCount = RowCount + 1
        Loop
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Performs the same rebuild as the key handler, for a mouse click that toggles a tick.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim RowCount As Integer = 0
        FG_SEARCH.Rows = 0
        Do While RowCount <> FG1.Rows
            If FG1.TextMatrix(RowCount, 0) <> "0" Then
                FG_SEARCH.AddItem(RowCount & vbTab & FG1.TextMatrix(RowCount, 1))
            ElseIf FG1.TextMatrix(RowCount, 0) = "0" Then
                ch_cmb = 1
                Me.cmbMain_Cus_all.Checked = False
            End If
            RowCount = RowCount + 1
        Loop
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only the tick column can be edited, so IDs and names stay as loaded.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' Ticked: every office is ticked and copied into FG_SEARCH, since each row has just been set
    ''' to 1, and ch_cmb returns to 0. Unticked with ch_cmb at 0, as by the user, every tick is
    ''' cleared and FG_SEARCH stays empty. Unticked with ch_cmb at 1, as by a grid click, the ticks
    ''' are left alone. FG2 is reloaded in every case.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim RowCount As Integer = 0
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0
            Do While RowCount <> FG1.Rows
                FG1.TextMatrix(RowCount, 0) = "1"
                If FG1.TextMatrix(RowCount, 0) <> "0" Then
                    FG_SEARCH.AddItem(RowCount & vbTab & FG1.TextMatrix(RowCount, 1))
                End If
                RowCount = RowCount + 1
            Loop
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            If ch_cmb = 0 Then
                RowCount = 0
                FG_SEARCH.Rows = 0
                Do While RowCount <> FG1.Rows
                    FG1.TextMatrix(RowCount, 0) = "0"
                    If FG1.TextMatrix(RowCount, 0) <> "0" Then
                        FG_SEARCH.AddItem(RowCount & vbTab & FG1.TextMatrix(RowCount, 1))
                    End If
                    RowCount = RowCount + 1
                Loop
            ElseIf ch_cmb = 1 Then
                ch_cmb = 1
            End If
        End If
        Load_SUB_CUS()
    End Sub

    ''' <summary>
    ''' A blank quarter selects index 0, which raises this handler again for that index before the
    ''' rest of this call runs. Resetting DateTimePicker1 from MWorkSetting also raises
    ''' DateTimePicker1_ValueChanged, which sets the same range. Index 3 in 2024 gives 01/10/2024 to
    ''' 31/12/2024, and the caption joins the quarter text with the year.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Call Enable_Search_Data()
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If

        ' A year picked in DateTimePicker1 (enabled with the quarter option) is kept.
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = CDate(MWorkSetting)

        If Cmbgrp.SelectedIndex = 0 Then

            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 3, CDate("01/01/" & Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 3, CDate("01/04/" & Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 3, CDate("01/07/" & Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 3, CDate("01/10/" & Year(DateTimePicker1.Value)))))
        End If
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub

    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        DT6month_ValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Half-year in MWorkSetting's year: index 0 gives January to June and any other index gives
    ''' July to December, so index 1 in 2024 gives 01/07/2024 to 31/12/2024. The handler also runs
    ''' when the option is unchecked, and then resets DT6month and the range again.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Call Enable_Search_Data()
        DT6month.Value = CDate(MWorkSetting)
        If Cmb6month.Text = "" Then
            Cmb6month.SelectedIndex = 0
        End If
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 6, CDate("01/01/" & Year(DT6month.Value)))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 6, CDate("01/07/" & Year(DT6month.Value)))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' Calendar year of MWorkSetting, so 2024 gives 01/01/2024 to 31/12/2024. Setting DT_year1
    ''' raises DT_year1_ValueChanged when the value changes, and that handler writes the same range
    ''' and caption. This handler also runs when the option is unchecked.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Call Enable_Search_Data()
        DT_year1.Value = CDate(MWorkSetting)
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd(DateInterval.Day, -1, (DateAdd(DateInterval.Month, 12, CDate("01/01/" & Year(DT_year1.Value)))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        ' This handles rdo_All_Cus only. Its CheckedChanged also fires when choosing rdo_By_Cus
        ' unchecks it, which is how the second branch runs.
        If rdo_All_Cus.Checked = True Then
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
        ElseIf rdo_By_Cus.Checked = True Then
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        End If
    End Sub

    Private Sub Check_ALL_CUS()
        ' Ticks or clears every supplier in FG2 as CheckBox1 says; after a grid click (ch_cmb = 1)
        ' the other ticks stay.
        If CheckBox1.Checked = True Then
            For i As Integer = 0 To FG2.Rows - 1
                FG2.TextMatrix(i, 0) = "1"
            Next
            ' Clearing ch_cmb means a later untick of CheckBox1 clears every row again.
            ch_cmb = 0
        ElseIf ch_cmb = 0 Then
            For i As Integer = 0 To FG2.Rows - 1
                FG2.TextMatrix(i, 0) = "0"
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rows A ticked, B unticked and C ticked give WHERE AP_Suppliers.Supp_nmL=N'A' OR
    ''' AP_Suppliers.Supp_nmL=N'C'; with nothing ticked, the text stays empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        ' The first ticked name opens the clause with WHERE and each later one adds OR.
        Dim ch As Integer = 1
        txtSearch_cus_name.Text = ""
        For i As Integer = 0 To FG2.Rows - 1
            If FG2.TextMatrix(i, 0) <> "0" Then
                If ch = 0 Then
                    txtSearch_cus_name.Text &= "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "'   "
                Else
                    txtSearch_cus_name.Text &= "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "' "
                    ch = 0
                End If
            ElseIf ch_cmb = 1 And CheckBox1.Checked Then
                CheckBox1.Checked = False : Exit Sub
            End If
        Next
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ' Setting ch_cmb to 1 marks the change as a grid click, so a following untick of CheckBox1
        ' keeps the other ticks.
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG2_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Only the tick column is editable, so supplier names stay as loaded.
    ''' </summary>
    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange

    End Sub

    ''' <summary>
    ''' Only FG1's ticks and Panel2 change here; FG_SEARCH and FG2 follow on the next FG1 click or
    ''' change of the all-offices box. IIf returns 1 or 0, which is stored as text in the tick
    ''' column.
    ''' </summary>
    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        ' All offices ticked and the picker panel locked, or none ticked and the panel open.
        For i As Integer = 0 To FG1.Rows - 1
            FG1.TextMatrix(i, 0) = IIf(rdo_All_Cus.Checked, 1, 0)
        Next
        Panel2.Enabled = Not rdo_All_Cus.Checked
    End Sub

    ''' <summary>
    ''' Six INSERT ... SELECT statements add rows to RPT_OPEN_SUPP. Three copy Stock_in bills and
    ''' three copy Bill_paid_SuppNEW payments, one statement per currency code LAK, THB and USD.
    ''' Each row fills only the amount column of its own currency, and rows with any other currency
    ''' code are not copied. Dates are written as yyyy-MM-dd, and BETWEEN includes both end dates.
    ''' Each statement runs on its own through MDConnection.Conn.
    ''' </summary>
    Private Sub Inst()
        Dim Sq1, Sq2, Sq3, Sq4, Sq5, Sq6 As String

        Sq1 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_LAK)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
                " FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='LAK'  AND   Stock_in.Bill_Dt " & _
                "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(Sq1)

        Sq2 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_THB)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt" & _
              " FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='THB'  AND   Stock_in.Bill_Dt " & _
              "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(Sq2)

        Sq3 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_no,Bill_Dt,Curr, Bill_AMT_USD)  SELECT     Supp_id,Bill_no,Bill_Dt,Curr,Bill_Amt " & _
              " FROM  dbo.Stock_in  where 1=1 AND  Stock_in.Curr='USD'  AND   Stock_in.Bill_Dt " & _
              "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'"

        MDConnection.Conn.Execute(Sq3)
        ' Payment rows put the payment's Lft_no and Lft_Dt into Bill_Plaid and Dt_Plaid and
        ' Paid_All into the PAY_AMT column of their currency, naming no bill columns.
        Sq4 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_LAK)  SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
             " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='LAK'  AND   Bill_paid_SuppNEW.Lft_Dt " & _
             "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(Sq4)

        Sq5 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_THB)  SELECT   Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
              " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='THB'  AND   Bill_paid_SuppNEW.Lft_Dt " & _
              "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(Sq5)


        Sq6 = " INSERT INTO RPT_OPEN_SUPP ( Supp_id,Bill_Plaid,Dt_Plaid,Curr, PAY_AMT_USD)  SELECT     Supp_id,Lft_no,Lft_Dt,Curr,Paid_All " & _
               " FROM  dbo.Bill_paid_SuppNEW  where 1=1 AND  Bill_paid_SuppNEW.Curr='USD'  AND   Bill_paid_SuppNEW.Lft_Dt " & _
               "  BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "' "

        MDConnection.Conn.Execute(Sq6)

    End Sub
End Class
