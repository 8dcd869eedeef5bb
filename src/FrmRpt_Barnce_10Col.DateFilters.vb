' Turns the period and filter controls of a form into a from/to date pair and into SQL fragments
' held in shared fields. The half-year, quarter, calendar-year, fiscal-year and month-range
' pickers each write dpFromDate and dpToDate. A change to dpToDate can then derive fiscal-year
' dates into DT_date1 and DT_date2. The stock, department, sub-department, K and donor combos
' chain one into the next: filling a list and selecting index 0 fires the next handler, which
' looks up the id by name and rebuilds Sql, shr_cuntry, Shr_Department or Shr_Donnor. Lookups go
' through LoadRs and lists through load_Cmb, and quotes are doubled in each text value placed into
' SQL.
Partial Public Class FrmRpt_Barnce_10Col
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 0 picks the first half: from 1 January, six months on gives 1 July, and one day back
    ''' ends the range on 30 June. Any other index gives 1 July to 31 December of the picked year.
    ''' The date literals are written day first.
    ''' </summary>
    Private Sub DT6month_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT6month.ValueChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If

        txtNo_id.Text = "6 ເດືອນ" & Me.Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    ''' <summary>
    ''' SQLQUERY is cleared before Inst and ADD_Header run, and only then is the report filled.
    ''' </summary>
    Private Sub Button2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SQLQUERY = ""
        Call Inst()
        Call ADD_Header()
        Load_data_To_Report_ENG()
    End Sub
    Private Sub Load_data_To_Report_ENG()


    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub

    ''' <summary>
    ''' Fires whenever dpToDate changes, including when the period pickers and LoadHalfYear write
    ''' it, so the caption and the fiscal dates follow every period choice.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim X, X1 As Integer
        With Me
            If OptDuring.Checked = True Then
                Dim day As Date = Today
                X = day.Year
                X = Format(dpFromDate.Value, "yyyy")
                X1 = Format(dpFromDate.Value, "MM")

                ' MdStartDate is the first of the start month, kept as a dd-MM-yyyy string in a
                ' shared field that LoadHalfYear also writes.
                MdStartDate = (Format(CDate("01/" & X1 & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy"))
                MdToDate = (Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy"))

                ' Months January to September belong to the fiscal year that began on 1 October of
                ' the year before. For example, a start in March 2024 gives DT_date1 = 1 Oct 2023,
                ' and DT_date2 is the chosen end date.
                If X1 < "10" Then
                    DT_date1.Value = (Format(CDate("1/10/" & X - 1), "dd/MM/yyyy"))
                    Dim A As Date = MdStartDate
                    A = DateAdd("d", -1, MdStartDate)
                    DT_date2.Value = dpToDate.Value
                ElseIf X1 = "10" Then
                    DT_date1.Value = CDate("1/10/" & X)
                    DT_date2.Value = CDate("30/09/" & X)
                Else
                    DT_date1.Value = CDate("1/10/" & X)
                    Dim A As Date = MdStartDate
                    A = DateAdd("d", -1, MdStartDate)
                    DT_date2.Value = A
                End If

            End If
        End With
    End Sub

    Private Sub TextBox3_TextChanged_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' The supplier id is matched anywhere in the text, and quotes are doubled before the value
        ' goes into the SQL. This runs on every change of the text.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        Load_Main_CUS()
    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub 'ຂໍ້ມູນຜູ້ສະໜອງ
    ''' <summary>
    ''' Ticking loads the stock names of group 01 and filters on the first one. Unticking empties
    ''' Sql, which means no stock filter.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            Call load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                ' Selecting index 0 fires txtST_nm_SelectedIndexChanged, which fills txtST_id
                ' before Sql is built from it on the next line.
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
        ' Uses the shared rs. If no row matches the name, txtST_id and Sql keep their earlier
        ' values.
        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & Replace(txtST_id.Text, "'", "''") & "' "
        End If
    End Sub
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            ' The department with id 00 is left out of the list. Selecting index 0 fires
            ' Cmb_Depart_SelectedIndexChanged, which fills txtdepart_ID.
            load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then Cmb_Depart.SelectedIndex = 0

        Else
            ' Unticking empties the list but leaves txtdepart_ID and the sub-department filters as
            ' they were.
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If
    End Sub

    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim oRs As New ADODB.Recordset

        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", oRs)
        If oRs.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(oRs.Fields("Depart_id").Value)

            ' The sub-department list is reloaded only when chk_department is ticked. Selecting
            ' its first item fires Cmb_Depart_sub_SelectedIndexChanged, which sets both filters.
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                ' On this single line, every statement after Else belongs to the Else, so an empty
                ' list clears the name, the id and both filters.
                If Cmb_Depart_sub.Items.Count > 0 Then Cmb_Depart_sub.SelectedIndex = 0 Else Cmb_Depart_sub.Text = "" : txt_Depart_sub_id.Text = "" : shr_cuntry = "" : Shr_Department = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless CheckBox3 is ticked, because the sub-department query needs the
    ''' department id in txtdepart_ID.
    ''' </summary>
    Private Sub chk_department_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_department.CheckedChanged
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Replace(Trim(txtdepart_ID.Text), "'", "''") & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' shr_cuntry filters gen_jn and Shr_Department filters Opening by the same
                    ' sub-department id. In this file they are always set and cleared together.
                    shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(Me.txt_Depart_sub_id.Text, "'", "''") & "' "
                    Shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(Me.txt_Depart_sub_id.Text, "'", "''") & "' "
                Else
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    shr_cuntry = ""
                    Shr_Department = ""
                End If
            Else
                Cmb_Depart_sub.Items.Clear()
                shr_cuntry = ""
                Shr_Department = ""
            End If
        End If
    End Sub

    Private Sub Cmb_Depart_sub_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim oRs As New ADODB.Recordset

        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", oRs)
        If oRs.RecordCount > 0 Then
            Me.txt_Depart_sub_id.Text = Trim(oRs.Fields("Depart_sub_id").Value)
            shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & Replace(Me.txt_Depart_sub_id.Text, "'", "''") & "' "
            Shr_Department = " AND Opening.Depart_sub_id = N'" & Replace(Me.txt_Depart_sub_id.Text, "'", "''") & "' "
        End If

        ' Once the sub-department is known, the K list is reloaded for it while CheckBox4 is
        ' ticked. On an empty list, both statements after Else run.
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then cmb_Houang.SelectedIndex = 0 Else cmb_Houang.Items.Clear() : cmb_Houang.Text = ""
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' The list is built from txt_Depart_sub_id, so it reflects the last selected sub-department.
    ''' Unticking leaves txtHouang_id unchanged.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then cmb_Houang.SelectedIndex = 0
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub

    Private Sub cmb_Houang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim oRs As New ADODB.Recordset

        ' The K name is matched only within the current sub-department. With no match,
        ' txtHouang_id keeps its earlier value.
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", oRs)
        If oRs.RecordCount > 0 Then
            txtHouang_id.Text = Trim(oRs.Fields("K_id").Value)
        End If
    End Sub

    Private Sub DT_year1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year1.ValueChanged
        ' Calendar year: 1 January plus twelve months, minus one day, gives 31 December of the
        ' same year. For 2024 the range is 1 Jan 2024 to 31 Dec 2024.
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
        Call Call_Title()
    End Sub

    Private Sub DT_year2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT_year2.ValueChanged
        Dim X As Integer = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & X - 1), "dd/MM/yyyy")
        ' For X = 2024 the range is 1 October 2023 to 30 September 2024. Writing dpToDate also
        ' fires dpToDate_ValueChanged.
        dpFromDate.Value = Format(CDate("1/10/" & X - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & X)
    End Sub

    ''' <summary>
    ''' Cmbgrp indexes 0 to 3 choose the quarters starting January, April, July and October. For
    ''' example, index 1 in 2024 gives 1 Apr to 30 Jun 2024. Any other index leaves the dates
    ''' unchanged.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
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

    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim oRs As New ADODB.Recordset

        ' The lookup runs for every index, so txtdonner_ID follows the combo even when no filter
        ' applies. oRs is closed once the id has been read.
        LoadRs("Select * From AP_Donnor Where Don_nm_L=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", oRs)
        If oRs.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(oRs.Fields("Don_ID").Value)
        End If
        oRs.Close()
        ' Index 0 means no donor filter. Shr_Donnor uses the bare column.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Replace(Me.txtdonner_ID.Text, "'", "''") & "' "
        End If
    End Sub

    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged

    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        ' Hyy_ValueChanged is empty, so setting Hyy here does not recompute the month range by
        ' itself.
        Enable_Search_Data()
        Me.Hyy.Value = MWorkSetting
    End Sub

    Private Sub dpMonth_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub dpMonth_to_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Hyy_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hyy.ValueChanged
    End Sub

    ''' <summary>
    ''' Keeps M2 at or after M1. Moving M2 fires M2_SelectedIndexChanged, which calls LoadHalfYear
    ''' too, so the range is computed twice with the same months.
    ''' </summary>
    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex

        End If
        LoadHalfYear()
    End Sub
    ''' <summary>
    ''' Month numbers are the combo indexes plus one, and the year comes from Hyy. The result goes
    ''' into MdStartDate, MdToDate, both date pickers and the captions.
    ''' </summary>
    Private Sub LoadHalfYear()
        Dim mMonthFrom, mMonthTo As Double
        Dim mDate1, mDate2 As Date
        Dim mLastDate As Date

        ' Two different months: M1 index 1 and M2 index 3 in 2024 give 01-02-2024 and an end
        ' computed from 01-04-2024.
        If M1.SelectedIndex < M2.SelectedIndex Then
            mMonthFrom = M1.SelectedIndex + 1
            mMonthTo = M2.SelectedIndex + 1

            MdStartDate = Format(CDate("01/" & mMonthFrom & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & mMonthTo & "/" & Year(Hyy.Value)), "dd-MM-yyyy")

            ' One month past the first of the last month, minus one day, is that month's last day
            ' whatever its length. In the example, 01-05-2024 becomes 30-04-2024.
            mDate2 = DateAdd("M", 1, MdToDate)

            mDate1 = DateAdd("d", -1, mDate2)

            MdToDate = Format(mDate1, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else
            ' Here M1 equals M2, since the handlers keep M1 from passing M2, so the range is one
            ' month. For example, index 1 in 2024 gives 01-02-2024 to 29-02-2024, and the caption
            ' names only M1.
            mMonthFrom = M1.SelectedIndex + 1
            mMonthTo = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & mMonthFrom & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & mMonthTo & "/" & Year(Hyy.Value)), "dd-MM-yyyy")

            mLastDate = DateAdd("M", 1, MdToDate)

            mDate1 = DateAdd("d", -1, mLastDate)

            MdToDate = Format(mDate1, "dd-MM-yyyy")

            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If
        ' The dd-MM-yyyy strings are converted back to dates here. Writing dpToDate fires
        ' dpToDate_ValueChanged.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub

    ''' <summary>
    ''' Mirrors M1_SelectedIndexChanged: pulls M1 back so it never passes M2, then recomputes the
    ''' range.
    ''' </summary>
    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex

        End If
        LoadHalfYear()
    End Sub

End Class
