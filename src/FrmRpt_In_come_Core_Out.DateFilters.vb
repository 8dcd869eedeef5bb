' Event handlers turn the form's period pickers (month, half-year, calendar year, year from 1
' October, free range) into dpFromDate and dpToDate, a caption in txtNo_id and, through load_date,
' five column headers txty0 to txty4. Setting a picker fires its own ValueChanged handler, so
' changes cascade: DT_year2 sets DT_year1, which sets dpFromDate and dpToDate, whose handlers
' recompute DT_date1 and DT_date2 when OptDuring is checked. A second chain of checkboxes and
' combo boxes narrows stock, department, sub-department and K_Nm choices. Selecting the first item
' of a refilled list fires that list's own handler, which looks up the id by name. The choices end
' up as SQL condition fragments in the shared Sql, Sql2, AllUser.shr_cuntry and
' AllUser.shr_Department strings.
Imports Microsoft.Office.Interop
Imports CrystalDecisions.CrystalReports.Engine

Imports CrystalDecisions.Shared
Imports ADODB
Imports System.Security.Cryptography
Imports System.Data.OleDb


Partial Public Class FrmRpt_In_come_Core_Out
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves today's date into the year after dpYear and keeps it in dpAllYear, e.g. dpYear 2023 on
    ''' 15 May gives 15 May 2024; only its year is used below.
    ''' </summary>
    Private Sub dpYear_ValueChanged(sender As System.Object, e As System.EventArgs) Handles dpYear.ValueChanged
        Dim dteEndDate As Date = Now()
        dteEndDate = Today.AddYears(Year(dpYear.Value) + 1 - Today.Year)
        dpAllYear.Value = dteEndDate
        ' The start date is the first of dpMonth's month, in dpYear's year for October to
        ' December and in dpAllYear's for the other months, e.g. March and dpYear 2023 give
        ' 1/03/2024.
        dpFromDate.Value = "1/" & Format$(dpMonth.Value, "MM") & "/" & Format(If(Month(dpMonth.Value) < 10, dpAllYear.Value, dpYear.Value), "yyyy")
        DTmonth_from.Value = dpMonth.Value
    End Sub
    ''' <summary>
    ''' Rebuilds the caption, and with OptDuring checked sets DT_date1 to the 1 October that opens
    ''' the period holding dpFromDate, choosing DT_date2 by dpFromDate's month.
    ''' </summary>
    Private Sub dpFromDate_ValueChanged(sender As System.Object, e As System.EventArgs) Handles dpFromDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim yy As Integer = Today.Year
            yy = Format(dpFromDate.Value, "yyyy")
            Dim mm As Integer = Format(dpFromDate.Value, "MM")
            ' MdStartDate becomes the first of the from month and MdToDate 31 July of the
            ' to-date's year, both stored as dd-MM-yyyy text in variables declared outside this
            ' method.
            MdStartDate = Format(CDate("01/" & mm & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' mm is an Integer, so "10" is compared as a number. Months 1 to 9 belong to the
            ' period that began the previous October, e.g. a from date in March 2024 gives
            ' DT_date1 1/10/2023, with DT_date2 taken from dpToDate.
            If mm < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & yy - 1), "dd/MM/yyyy")
                Dim ct_DATE As Date = MdStartDate
                ct_DATE = DateAdd("d", (-1), MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf mm = "10" Then
                DT_date1.Value = "1/10/" & yy
                DT_date2.Value = "30/09/" & yy
            Else
                ' November and December: DT_date1 is 1 October of the same year and DT_date2 the
                ' day before the from month starts, e.g. a from date in December 2023 gives
                ' 1/10/2023 to 30/11/2023.
                DT_date1.Value = "1/10/" & yy
                Dim ct_DATE As Date = MdStartDate
                ct_DATE = DateAdd("d", (-1), MdStartDate)
                DT_date2.Value = ct_DATE
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reruns Cmbgrp_SelectedIndexChanged with this picker's sender and arguments, so a year change
    ''' is handled like a fresh group selection.
    ''' </summary>
    Private Sub DTgrpYR_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DTgrpYR.ValueChanged
        Call Cmbgrp_SelectedIndexChanged(sender, e)
    End Sub
    Private Sub DT6month_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DT6month.ValueChanged
        ' Index 0 is the first half, 1 January to 30 June (1 January plus six months less a day);
        ' any other index gives 1 July to 31 December.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", (-1), DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", (-1), DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        ' Set after the dates because their ValueChanged handlers rewrite txtNo_id with the day
        ' range.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format$(DT6month.Value, "yyyy")
    End Sub
    Private Sub Button2_Click_2(sender As System.Object, e As System.EventArgs)
        SQLQUERY = ""
        Inst()
        ADD_Header()
        Load_data_To_Report_ENG()

    End Sub
    Private Sub Load_data_To_Report_ENG()
    End Sub
    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs)
        ' Refreshes the caption in the same format the date handlers write.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
    End Sub

    ''' <summary>
    ''' Same steps as dpFromDate_ValueChanged, so changing either end of the range recomputes the
    ''' caption, MdStartDate, MdToDate, DT_date1 and DT_date2 from dpFromDate's month.
    ''' </summary>
    Private Sub dpToDate_ValueChanged(sender As System.Object, e As System.EventArgs) Handles dpToDate.ValueChanged
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim yy As Integer = Today.Year
            yy = Format(dpFromDate.Value, "yyyy")
            Dim mm As Integer = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & mm & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If mm < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & yy - 1), "dd/MM/yyyy")
                Dim ct_DATE As Date = MdStartDate
                ct_DATE = DateAdd("d", (-1), MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf mm = "10" Then
                DT_date1.Value = "1/10/" & yy
                DT_date2.Value = "30/09/" & yy
            Else
                DT_date1.Value = "1/10/" & yy
                Dim ct_DATE As Date = MdStartDate
                ct_DATE = DateAdd("d", (-1), MdStartDate)
                DT_date2.Value = ct_DATE
            End If
        End If
    End Sub

    Private Sub TextBox3_TextChanged_2(sender As System.Object, e As System.EventArgs) Handles TextBox3.TextChanged
        ' This runs on every change of the text and rebuilds the supplier clause as a partial
        ' match on Supp_ID.
        Sql2 = " AND dbo.AP_Suppliers.Supp_ID Like N'%" & Replace(Trim(TextBox3.Text), "'", "''") & "%'"
        Load_Main_CUS()
    End Sub
    Private Sub TextBox3_TextChanged_1(sender As System.Object, e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub
    ''' <summary>
    ''' When checked, lists stock names of grp_id 01 and selects the first; that selection fires
    ''' txtST_nm_SelectedIndexChanged, which fills txtST_id before Sql is built from it here.
    ''' Unchecking empties Sql so it holds no stock condition.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            txtST_nm.Items.Clear()
            load_Cmb(" SELECT ST_nm FROM AP_Stock where 1=1 and grp_id=01   ORDER BY ST_id ", "ST_nm", txtST_nm)
            If txtST_nm.Items.Count > 0 Then
                txtST_nm.SelectedIndex = 0
                Sql = " and AP_Stock.ST_id=N'" & txtST_id.Text & "' "
            Else
                ' No stock in the group: the id and name are blanked, and Sql keeps whatever it
                ' held before.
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
        ' Maps the chosen name back to its ST_id through the shared rs recordset, reading the
        ' first matching row; if none matches, txtST_id and Sql keep their previous values.
        LoadRs("Select ST_nm,ST_id From AP_Stock Where   ST_nm =N'" & Replace(Trim(txtST_nm.Text), "'", "''") & "'", rs)
        If rs.RecordCount > 0 Then
            txtST_id.Text = Trim(rs.Fields("ST_id").Value)
            Sql = " and AP_Stock.ST_id=N'" & txtST_id.Text & "' "
        End If
    End Sub
    Private Sub CheckBox3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Cmb_Depart.Enabled = True
            Cmb_Depart.Items.Clear()
            ' Lists every department except Depart_id 00 and selects the first, which fires
            ' Cmb_Depart_SelectedIndexChanged to fill txtdepart_ID.
            load_Cmb("select Depart_nm from Depart where Depart_id<>00 ", "Depart_nm", Cmb_Depart)
            If Cmb_Depart.Items.Count > 0 Then
                Cmb_Depart.SelectedIndex = 0
            End If
        Else
            ' Unchecking empties the list but leaves txtdepart_ID and the AllUser sub-department
            ' strings as they were.
            Cmb_Depart.Items.Clear()
            Cmb_Depart.Text = ""
        End If
    End Sub
    Private Sub Cmb_Depart_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs As Recordset
        rs = New Recordset
        ' Looks up the department id by name; with chk_department checked, the sub-department list
        ' is reloaded and its first entry selected, which fires
        ' Cmb_Depart_sub_SelectedIndexChanged to set the AllUser strings.
        LoadRs("Select * From Depart Where Depart_nm=N'" & Replace(Trim(Cmb_Depart.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdepart_ID.Text = Trim(rs.Fields("Depart_id").Value)

            If chk_department.Checked = True Then
                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Trim(txtdepart_ID.Text) & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                Else
                    ' No sub-departments: both AllUser strings are emptied so they carry no
                    ' sub-department condition.
                    Cmb_Depart_sub.Text = ""
                    txt_Depart_sub_id.Text = ""
                    AllUser.shr_cuntry = ""
                    AllUser.shr_Department = ""
                End If
            End If
        End If
    End Sub
    Private Sub chk_department_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_department.CheckedChanged
        ' Acts only while CheckBox3 is checked; otherwise the list and both AllUser strings are
        ' left untouched.
        If CheckBox3.Checked = True Then
            If chk_department.Checked = True Then

                Cmb_Depart_sub.Items.Clear()
                load_Cmb("select  *  from Depart_sub   where Depart_id=N'" & Trim(txtdepart_ID.Text) & "' ", "Depart_sub_nm", Cmb_Depart_sub)
                If Cmb_Depart_sub.Items.Count > 0 Then
                    Cmb_Depart_sub.SelectedIndex = 0
                    ' Selecting index 0 has already run the sub-department handler; these lines
                    ' set the same two strings again from txt_Depart_sub_id.
                    AllUser.shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "
                    AllUser.shr_Department = " AND Opening.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "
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
    Private Sub Cmb_Depart_sub_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Cmb_Depart_sub.SelectedIndexChanged
        Dim rs As Recordset
        rs = New Recordset
        ' If the name is not found, txt_Depart_sub_id and both AllUser strings keep their old
        ' values. Otherwise shr_cuntry filters gen_jn and shr_Department filters Opening, both by
        ' the same sub-department id.
        LoadRs("Select * From Depart_sub Where Depart_sub_nm=N'" & Replace(Trim(Cmb_Depart_sub.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txt_Depart_sub_id.Text = Trim(rs.Fields("Depart_sub_id").Value)
            AllUser.shr_cuntry = " AND gen_jn.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "
            AllUser.shr_Department = " AND Opening.Depart_sub_id = N'" & txt_Depart_sub_id.Text & "' "
        End If

        ' With CheckBox4 checked, the K_Nm list is rebuilt for the new sub-department and its
        ' first entry selected, which fires cmb_Houang_SelectedIndexChanged.
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Trim(txt_Depart_sub_id.Text) & "'  ", "K_Nm", cmb_Houang)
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
    Private Sub CheckBox4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            cmb_Houang.Enabled = True
            cmb_Houang.Items.Clear()
            ' Same list load as in Cmb_Depart_sub_SelectedIndexChanged, using the sub-department
            ' id already in txt_Depart_sub_id.
            load_Cmb("select K_Nm from AP_K  where Depart_sub_id=N'" & Trim(txt_Depart_sub_id.Text) & "'  ", "K_Nm", cmb_Houang)
            If cmb_Houang.Items.Count > 0 Then
                cmb_Houang.SelectedIndex = 0
            End If
        Else
            cmb_Houang.Items.Clear()
            cmb_Houang.Text = ""
        End If
    End Sub
    Private Sub cmb_Houang_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmb_Houang.SelectedIndexChanged
        Dim rs As Recordset
        rs = New ADODB.Recordset
        ' The sub-department id is matched along with K_Nm, so the same name under different
        ' sub-departments resolves to that sub-department's K_id; with no match txtHouang_id keeps
        ' its old value.
        LoadRs("Select * From AP_K Where K_Nm=N'" & Replace(Trim(cmb_Houang.Text), "'", "''") & "'  and Depart_sub_id=N'" & Replace(Trim(txt_Depart_sub_id.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtHouang_id.Text = Trim(rs.Fields("K_id").Value)
        End If
    End Sub
    Private Sub DT_year1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DT_year1.ValueChanged
        ' Sets the range to the whole calendar year, 1 January to 31 December (1 January plus 12
        ' months less a day); the caption and load_date come after so they see the new dpToDate.
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", (-1), DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
        Call load_date()
    End Sub
    Private Sub load_date()
        ' Fills the five headers from dpToDate by the option chosen: months with OptMonth,
        ' quarters with OptGrp, otherwise years.
        If OptMonth.Checked = True Then
            Dim yy0, mm0, yy1, mm1, yy2, mm2, yy3, mm3 As Integer

            ' Every month variable starts as dpToDate's month and every year variable as its year.
            ' Headers run from the month before dpToDate to three months after, with separate
            ' branches for October to January where the run crosses a year, e.g. November 2023
            ' gives 10/2023, 11/2023, 12/2023, 01/2024, 02/2024.
            mm0 = dpToDate.Value.Month
            yy0 = dpToDate.Value.Year
            mm1 = dpToDate.Value.Month
            yy1 = dpToDate.Value.Year
            mm2 = dpToDate.Value.Month
            yy2 = dpToDate.Value.Year
            mm3 = dpToDate.Value.Month
            yy3 = dpToDate.Value.Year
            '*************Header month*******************************
            If Format(dpToDate.Value, "MM") = "10" Then
                txty0.Text = CStr(Format(mm0 - 1, "00")) & "/" & yy0
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = CStr(Format(mm2 + 1, "00")) & "/" & yy2
                txty3.Text = CStr(Format(mm2 + 2, "00")) & "/" & yy2
                txty4.Text = "01/" & CStr(yy3 + 1)
            ElseIf Format(dpToDate.Value, "MM") = "11" Then
                txty0.Text = CStr(Format(mm0 - 1, "00")) & "/" & yy0
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = CStr(Format(mm2 + 1, "00")) & "/" & yy2
                txty3.Text = "01/" & CStr(yy3 + 1)
                txty4.Text = "02/" & CStr(yy3 + 1)
            ElseIf Format(dpToDate.Value, "MM") = "12" Then
                txty0.Text = CStr(Format(mm0 - 1, "00")) & "/" & yy0
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = "01/" & CStr(yy2 + 1)
                txty3.Text = "02/" & CStr(yy3 + 1)
                txty4.Text = "03/" & CStr(yy3 + 1)
            ElseIf Format(dpToDate.Value, "MM") = "01" Then
                ' January: the column before is December of the previous year, e.g. 01/2024 gives
                ' 12/2023, 01/2024, 02/2024, 03/2024, 04/2024.
                txty0.Text = "12/" & CStr(yy3 - 1)
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = CStr(Format(mm2 + 1, "00")) & "/" & yy2
                txty3.Text = CStr(Format(mm3 + 2, "00")) & "/" & yy3
                txty4.Text = CStr(Format(mm3 + 3, "00")) & "/" & yy3
            Else
                txty0.Text = CStr(Format(mm0 - 1, "00")) & "/" & yy0
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = CStr(Format(mm2 + 1, "00")) & "/" & yy2
                txty3.Text = CStr(Format(mm3 + 2, "00")) & "/" & yy3
                txty4.Text = CStr(Format(mm3 + 3, "00")) & "/" & yy3
            End If
        ElseIf OptGrp.Checked = True Then
            Dim yy0, mm0, yy1, mm1, yy2, mm2, yy3, mm3 As Integer
            ' In this branch every mm and yy variable holds the year, not a month. txty1 shows
            ' quarter number Cmbgrp index plus one and txty0 the quarter before it, e.g. index 2
            ' in 2024 gives II/2024, III/2024, IV/2024, I/2025, II/2025.
            mm0 = dpToDate.Value.Year
            yy0 = dpToDate.Value.Year
            mm1 = dpToDate.Value.Year
            yy1 = dpToDate.Value.Year
            mm2 = dpToDate.Value.Year
            yy2 = dpToDate.Value.Year
            mm3 = dpToDate.Value.Year
            yy3 = dpToDate.Value.Year
            If Cmbgrp.SelectedIndex = 0 Then
                ' Only index 0 also fills txtyear, with the previous year.
                txtyear.Text = mm0 - 1
                txty0.Text = "IV/" & mm0 - 1
                txty1.Text = "I/" & mm0
                txty2.Text = "II/" & mm0
                txty3.Text = "III/" & mm0
                txty4.Text = "IV/" & mm0
            ElseIf Cmbgrp.SelectedIndex = 1 Then
                txty0.Text = "I/" & mm0
                txty1.Text = "II/" & mm0
                txty2.Text = "III/" & mm0
                txty3.Text = "IV/" & mm0
                txty4.Text = "I/" & mm0 + 1
            ElseIf Cmbgrp.SelectedIndex = 2 Then
                txty0.Text = "II/" & mm0
                txty1.Text = "III/" & mm0
                txty2.Text = "IV/" & mm0
                txty3.Text = "I/" & mm0 + 1
                txty4.Text = "II/" & mm0 + 1
            Else
                txty0.Text = "III/" & mm0
                txty1.Text = "IV/" & mm0
                txty2.Text = "I/" & mm0 + 1
                txty3.Text = "II/" & mm0 + 1
                txty4.Text = "III/" & mm0 + 1
            End If
        Else
            Dim yy0, mm0, yy1, mm1, yy2, mm2, yy3, mm3 As Integer
            ' Yearly headers run from the year before dpToDate's to three years after, e.g. 2024
            ' gives 2023 to 2027.
            mm0 = dpToDate.Value.Year
            yy0 = dpToDate.Value.Year
            mm1 = dpToDate.Value.Year
            yy1 = dpToDate.Value.Year
            mm2 = dpToDate.Value.Year
            yy2 = dpToDate.Value.Year
            mm3 = dpToDate.Value.Year
            yy3 = dpToDate.Value.Year
            txty0.Text = mm0 - 1
            txty1.Text = mm0
            txty2.Text = mm0 + 1
            txty3.Text = mm0 + 2
            txty4.Text = mm0 + 3
        End If
    End Sub
    Private Sub DT_year2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DT_year2.ValueChanged
        ' The picked year is treated as a year ending 30 September, e.g. 2024 gives 1/10/2023 to
        ' 30/09/2024.
        Dim yy As Integer = DT_year2.Value.Year
        ' Set first: its handler writes the calendar year, which the fiscal year below replaces.
        DT_year1.Value = Format(CDate("1/10/" & yy - 1), "dd/MM/yyyy")
        ' Setting dpFromDate and dpToDate fires their handlers, which redo the caption and, with
        ' OptDuring checked, DT_date1 and DT_date2.
        dpFromDate.Value = Format(CDate("1/10/" & yy - 1), "dd/MM/yyyy")
        dpToDate.Value = CDate("30/09/" & yy)
    End Sub
End Class
