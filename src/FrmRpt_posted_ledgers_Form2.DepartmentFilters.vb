' Drives the period and filter controls of a posted-ledger report form. Period selectors for
' calendar year, fiscal year (1 October to 30 September), half year and quarter each write a start
' and end into dpFromDate and dpToDate, and the dpToDate handler then refreshes the caption in
' txtNo_id. Filter controls cascade from department to sub-department to the AP_K list. At each
' step the picked name is looked up for its id, and SQL condition fragments are written into
' shared fields such as Sql, Sql2, shr_cuntry, shr_Department and Shr_Cat. Many handlers set
' SelectedIndex or Value on another control, so the next handler in the chain runs before the
' current one continues.
Imports ADODB
Partial Public Class FrmRpt_posted_ledgers_Form2
    Inherits System.Windows.Forms.Form

    Private Sub DT6month_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        ' Index 0 gives January to June and any other index July to December; for 2024 at index 0
        ' the end is 01/07/2024 minus one day, 30/06/2024.
        If Cmb6month.SelectedIndex = 0 Then
            ' The literals are written day first, as 30/09 elsewhere shows, so CDate needs a
            ' culture that reads dd/MM.
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        ' DT6month2_ValueChanged triggers this handler and afterwards replaces both the dates and
        ' this caption.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SQLQUERY is cleared before Inst, ADD_Header and Load_data_To_Report_ENG run in that
        ' order.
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

    Private Sub dpToDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        ' With OptDuring checked, DT_date1 and DT_date2 get a second range that starts on 1
        ' October of the fiscal year holding dpFromDate.
        Select Case OptDuring.Checked
            Case True
            Dim Mmm, Yyyy As Integer
            Dim DtX As Date
                DtX = Today
                Yyyy = DtX.Year

                Yyyy = Format(dpFromDate.Value, "yyyy")
                Mmm = Format(dpFromDate.Value, "MM")
                ' MdStartDate is the first of dpFromDate's month as a dd-MM-yyyy string; DateAdd
                ' converts it back to a Date below.
                MdStartDate = Format(CDate("01/" & Mmm & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
                MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
                ' Mmm is an Integer, so the comparison with "10" is numeric and January to
                ' September land here: dpFromDate 10/03/2024 gives DT_date1 01/10/2023, and
                ' DT_date2 equals dpToDate.
                If Mmm < "10" Then
                    DT_date1.Value = Format(CDate("1/10/" & Yyyy - 1), "dd/MM/yyyy")
                    DtX = MdStartDate
                    DtX = DateAdd("d", -1, MdStartDate)
                    DT_date2.Value = dpToDate.Value
                ElseIf Mmm = "10" Then
                    DT_date1.Value = "1/10/" & Yyyy
                    DT_date2.Value = "30/09/" & Yyyy
                Else
                    ' November and December run from 1 October of the same year to the day before
                    ' dpFromDate's month; from 15/11/2024 that is 01/10/2024 to 31/10/2024.
                    DT_date1.Value = "1/10/" & Yyyy
                    Dim DT_date22 As Date
                    DT_date22 = MdStartDate
                    DT_date22 = DateAdd("d", -1, MdStartDate)
                    DT_date2.Value = DT_date22
                End If

        End Select

    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs once the key's character has reached the text, so the filter uses the text
        ' as it now is. Doubled quotes keep the N'' literal closed, but % and _ typed by the user
        ' still act as LIKE wildcards.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        ' Load_Main_CUS runs on every keystroke, after Sql2 already holds the new condition.
        Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            ' Clearing the items first makes the SelectedIndex assignment below a real change, so
            ' txtST_nm_SelectedIndexChanged fills txtST_id before Sql is built from it.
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
        ' Uses the shared rs rather than a local recordset. If several stocks share a name, the
        ' first row's ST_id is taken; when none match, txtST_id and Sql keep their earlier values.
        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields!ST_id.Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            ' Department id 00 is left out of the list. Selecting index 0 below runs
            ' Cmb_Depart_SelectedIndexChanged, which loads the first department's id and, if
            ' chk_department is ticked, its sub-departments.
            load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then Cmb_Depart.SelectedIndex = 0
        Else
            ' Unchecking empties the list and text but leaves the combo enabled and txtdepart_ID
            ' unchanged.
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If
    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs.Fields!Depart_id.Value)
            ' Sub-departments are reloaded only while chk_department is ticked. When the
            ' department has none, both sub-department filters are blanked so no condition from
            ' the previous department survives.
            If chk_department.Checked Then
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

    Private Sub chk_department_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Nothing happens unless CheckBox3 is ticked; the list is built from txtdepart_ID as left
        ' by the last department lookup.
        If CheckBox3.Checked Then
            If chk_department.Checked Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' Setting index 0 already ran Cmb_Depart_sub_SelectedIndexChanged, which
                    ' filled txt_Depart_sub_id, so these strings carry the first sub-department's
                    ' id.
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

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs)
        ' If no row matches, txt_Depart_sub_id keeps its previous id, and the AP_K list below is
        ' loaded for that id.
        If rs.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs.Fields!Depart_sub_id.Value)
            ' The gen_jn and Opening conditions are always set together with the same id.
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "
            shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(txt_Depart_sub_id.Text, "'", "''") & "' "

        End If
        ' The AP_K list follows each sub-department change only while CheckBox4 is ticked;
        ' CheckBox4_CheckedChanged runs the same load when it is ticked later.
        If CheckBox4.Checked Then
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

    Private Sub CheckBox4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then cmb_Houang.SelectedIndex = 0
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub

    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        ' Matching on name and sub-department id together picks the K_id of the current
        ' sub-department when a K_Nm repeats under others. Only txtHouang_id changes; no filter
        ' string is built here.
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rs.Fields!K_id.Value)

        End If
    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        ' Calendar year: for 2024 the end is 01/01/2025 minus one day, 31/12/2024.
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        ' Setting dpToDate above already ran its handler, which wrote a date-range caption; this
        ' line replaces it.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim Year_start As Integer
        Year_start = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & Year_start - 1), "dd/MM/yyyy")
        ' Fiscal year ending in the picked year: picking 2025 gives 01/10/2024 to 30/09/2025. The
        ' Format string is converted back to a Date on assignment.
        dpFromDate.Value = Format(CDate("1/10/" & Year_start - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & Year_start)
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ' Indexes 0 to 3 start the quarter in January, April, July or October; index 3 in 2024
        ' gives 01/10/2024 to 31/12/2024. Any other index leaves the dates unchanged.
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

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        Dim dt As Date = Now
        ' DateTimePicker1 gets today's day and month in the year before DateTimePicker2's;
        ' picking 2025 gives a date in 2024.
        dt = Today.AddYears(Year(DateTimePicker2.Value) - 1 - Today.Year)
        ' Assigning fires DateTimePicker1_ValueChanged when the value differs, which recomputes
        ' the quarter for the new year.
        DateTimePicker1.Value = dt
    End Sub

    Private Sub txtacc_from_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtacc_from.TextChanged
        ' Each edit of the start account is copied to the end account, so both stay equal unless
        ' txtacc_to is edited afterwards.
        txtacc_to.Text = txtacc_from.Text
    End Sub

    Private Sub Rdo_acc_one_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rdo_acc_one.CheckedChanged
        ' The account range boxes can be edited only while single-account mode is selected.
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

        Dim dt As Date = Now
        ' As in DateTimePicker2_ValueChanged, DT6month moves to the year before the picked one.
        ' Its handler fires and writes a calendar half, which the lines below replace.
        dt = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = dt

        ' These are the two halves of the fiscal year ending in the picked year: picking 2025
        ' gives 01/10/2024 to 31/03/2025 at index 0, and 01/04/2025 to 30/09/2025 otherwise.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        ' Replaces the caption written by DT6month_ValueChanged with one showing both years.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub

    Private Sub Rdo_by_Cat_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rdo_by_Cat.CheckedChanged
        If Rdo_by_Cat.Checked Then

            Dim rs As New ADODB.Recordset
            ' After a leading "All", each entry is the category id padded to ten characters
            ' followed by its name. cmb_Cat_SelectedIndexChanged cuts the name back out at
            ' character 11, so ids are expected to be at most ten characters long, since Space
            ' gets 10 minus the id length.
            LoadRs("select G_cat_id,cat_id,cat_nm_L from AP_List_of_Category order by G_cat_id,cat_id", rs)
            If rs.RecordCount > 0 Then
                cmb_Cat.Items.Clear()
                cmb_Cat.Items.Add("All")
                Do While Not rs.EOF
                    cmb_Cat.Items.Add(Trim(rs.Fields!cat_id.Value.ToString) & Space(10 - Len(Trim(rs.Fields!cat_id.Value.ToString))) & Trim(rs.Fields!cat_nm_L.Value.ToString))
                    rs.MoveNext()
                Loop
            End If
            ' Index 0 is "All", and its handler clears Shr_Cat.
            cmb_Cat.SelectedIndex = 0
        Else
            cmb_Cat.Text = ""
            txt_Cat_id.Text = ""
            Shr_Cat = ""
        End If

    End Sub

    Private Sub cmb_Cat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Cat.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        Dim X As String
        X = Trim(cmb_Cat.Text)
        ' "All" means no category condition.
        If cmb_Cat.SelectedIndex = 0 Then
            Shr_Cat = ""
            Exit Sub
        End If

        ' Takes the text from character 11 onward, dropping the padded id: "A01" plus seven spaces
        ' and then "Office" yields "Office".
        LoadRs("Select * From AP_List_of_Category Where cat_nm_L=N'" & Replace(Mid(Trim(X), 11, Len(X) - 10), "'", "''") & "'  ", rs)
        If rs.RecordCount > 0 Then
            txt_Cat_id.Text = Trim(rs.Fields!cat_id.Value)
        End If
        ' Built from txt_Cat_id even when no row matched, so the previous category id is kept in
        ' that case.
        Shr_Cat = " and gen_jn.cat_id=N'" & Replace(txt_Cat_id.Text, "'", "''") & "' "
    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        ' The lookup runs before the index check, so txtdonner_ID is updated even at index 0.
        LoadRs("Select * From AP_Donnor Where Don_nm_l=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(rs.Fields!Don_ID.Value)
        End If
        rs.Close()
        ' Index 0 clears only shr_cuntry; shr_cuntry2 keeps whatever donor condition it last held.
        If Cmb_donner.SelectedIndex = 0 Then
            shr_cuntry = "" : : :
            Exit Sub
        End If
        shr_cuntry2 = " AND RPT_Bank_Book.Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
        ' The sub-department handlers also write shr_cuntry, with a gen_jn condition; whichever
        ' handler runs last decides its content.
        shr_cuntry = " AND RPT_Ledgers.Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
    End Sub

    Private Sub Rdo_by_Ac_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rdo_by_Ac.CheckedChanged
        ' Switching to account mode drops any category filter.
        If Rdo_by_Ac.Checked Then
            cmb_Cat.Text = ""
            txt_Cat_id.Text = ""
            Shr_Cat = ""
        End If
    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        ' Hyy is reset to MWorkSetting whenever this option changes. Raising M2 to M1 below fires
        ' M2_SelectedIndexChanged, which calls LoadHalfYear.
        Hyy.Value = MWorkSetting
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
    End Sub

    Private Sub M1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Keeps M1 from passing M2 by moving M2 up, which fires M2's handler, so LoadHalfYear runs
        ' twice. For example, with M2 at 3 and M1 set to 5, M2 becomes 5, M2's handler loads once,
        ' and then this handler loads again.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        LoadHalfYear()

    End Sub

    Private Sub M2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        ' Mirrors M1: M1 is moved down to M2, and M1's own handler then also calls LoadHalfYear.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
        LoadHalfYear()
    End Sub

    Private Sub Hyy_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Hyy.ValueChanged
    End Sub

End Class
