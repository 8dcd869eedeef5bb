' Works out the reporting period and the supplier filter for a money-table report form. The period
' radio options decide which pickers are enabled, and the quarter and half-year combo handlers
' turn a picked year into from/to dates. load_date then fills five neighbouring period labels from
' the to-date. Ticked rows in the supplier grid FG1 are copied to FG_SEARCH, which drives the FG2
' list; ticked FG2 rows then become a WHERE clause. The shared ch_cmb flag records whether the
' "all" checkbox was cleared by the user or by code, so the grid ticks are not wiped in the second
' case.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmRpt_Table_money
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each period option enables only its own inputs and disables the rest. If no option is
    ''' checked, every control keeps its current Enabled state.
    ''' </summary>
    Private Sub Enable_Search_Data()
        If OptDuring.Checked Then
            dpFromDate.Enabled = True
            dpToDate.Enabled = True

            dpMonth.Enabled = False : Cmbgrp.Enabled = False : DateTimePicker1.Enabled = False : DateTimePicker2.Enabled = False
            Cmb6month.Enabled = False : DT6month.Enabled = False : DT6month2.Enabled = False
            DT_year1.Enabled = False : DT_year2.Enabled = False

        ElseIf OptMonth.Checked Then

            dpMonth.Enabled = True
            Cmbgrp.Enabled = False : DateTimePicker1.Enabled = False : DateTimePicker2.Enabled = False
            Cmb6month.Enabled = False : DT6month.Enabled = False : DT6month2.Enabled = False
            DT_year1.Enabled = False : DT_year2.Enabled = False

            dpFromDate.Enabled = False
            dpToDate.Enabled = False


        ElseIf OptGrp.Checked Then
            dpMonth.Enabled = False : DateTimePicker1.Enabled = True
            Cmbgrp.Enabled = True : DateTimePicker2.Enabled = True
            Cmb6month.Enabled = False : DT6month.Enabled = False : DT6month2.Enabled = False
            DT_year1.Enabled = False : DT_year2.Enabled = False
            dpFromDate.Enabled = False
            dpToDate.Enabled = False

        ElseIf Opt6month.Checked Then
            dpMonth.Enabled = False
            Cmbgrp.Enabled = False : DateTimePicker1.Enabled = False : DateTimePicker2.Enabled = False
            Cmb6month.Enabled = True : DT6month.Enabled = True : DT6month2.Enabled = True
            DT_year1.Enabled = False : DT_year2.Enabled = False
            dpFromDate.Enabled = False
            dpToDate.Enabled = False


        ElseIf OptYear.Checked Then
            dpMonth.Enabled = False
            Cmbgrp.Enabled = False : DateTimePicker1.Enabled = False : DateTimePicker2.Enabled = False
            Cmb6month.Enabled = False : DT6month.Enabled = False : DT6month2.Enabled = False
            DT_year1.Enabled = True : DT_year2.Enabled = True
            dpFromDate.Enabled = False
            dpToDate.Enabled = False

        End If

    End Sub

    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Enable_Search_Data()

        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        ' A year picked in DateTimePicker1 (enabled with the quarter option) is kept.
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = MWorkSetting

        ' The date strings are parsed with CDate under the current culture, so "01/04/…" means 1
        ' April only where day comes first. For example, year 2023 with index 1 gives 01/04/2023
        ' to 30/06/2023: three months are added and then one day is taken off.
        If Cmbgrp.SelectedIndex = 0 Then  '---- ໄຕຣມາດທີ່ 1 
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 1 Then '---- ໄຕຣມາດທີ່ 2 
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 2 Then '---- ໄຕຣມາດທີ່ 3 
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 3 Then '---- ໄຕຣມາດທີ່ 4 
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If
        ' Builds the report caption from the selected quarter's text and the picked year.
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")


        load_date()

        '----------------  START 

        If Cmbgrp.SelectedIndex = 0 Then '---- ໄຕຣມາດທີ່ 1 
            ' DD1/DD2 hold the quarter before the chosen one. For Q1 that is October–December of
            ' the prior year, so 2023 gives 01/10/2022 to 31/12/2022. Q3 of 2023 gives 01/04/2023
            ' to 30/06/2023.
            DD1.Text = CDate("01/10/" & txtyear.Text)
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & txtyear.Text)))
        ElseIf Cmbgrp.SelectedIndex = 1 Then '---- ໄຕຣມາດທີ່ 2 
            DD1.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then '---- ໄຕຣມາດທີ່ 3 
            DD1.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then '---- ໄຕຣມາດທີ່ 4 
            DD1.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        End If
        '----------------  END

        load_date()

    End Sub

    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        ' Index 0 is January–June and any other index is July–December. For example, DT6month in
        ' 2023 with index 1 gives 01/07/2023 to 31/12/2023.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")

    End Sub
    ''' <summary>
    ''' Fills txty0..txty4 with the period before the to-date, the to-date's own period and the
    ''' three after it. Month mode labels months, quarter mode labels quarters, and every other mode
    ''' labels years.
    ''' </summary>
    Private Sub load_date()
        If OptMonth.Checked Then
            Dim Myear, Myear2, MNyear, MNyear2, Mmonth, MNmonth, MNmonth2, Mmonth2 As Integer
            Myear = dpToDate.Value.Year : Myear2 = dpToDate.Value.Year
            MNyear = dpToDate.Value.Year : MNyear2 = dpToDate.Value.Year
            Mmonth = dpToDate.Value.Month : Mmonth2 = dpToDate.Value.Month
            MNmonth = dpToDate.Value.Month : MNmonth2 = dpToDate.Value.Month

            ' Months 10, 11, 12 and 1 are split out because plain ±1..3 arithmetic would leave
            ' 1..12 or miss the year change. For example, 11/2023 gives 10/2023, 11/2023, 12/2023,
            ' 01/2024, 02/2024.
            If Format(dpToDate.Value, "MM") = "10" Then '----- ເດືອນ 10 
                txty0.Text = Format((Mmonth - 1), "00") & "/" & Myear
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = Format((MNmonth + 1), "00") & "/" & MNyear
                txty3.Text = Format((MNmonth + 2), "00") & "/" & MNyear
                txty4.Text = "01/" & (MNyear2 + 1)


            ElseIf Format(dpToDate.Value, "MM") = "11" Then '----- ເດືອນ 11 
                txty0.Text = Format((Mmonth - 1), "00") & "/" & Myear
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = Format((MNmonth + 1), "00") & "/" & MNyear
                txty3.Text = "01/" & (MNyear2 + 1)
                txty4.Text = "02/" & (MNyear2 + 1)
            ElseIf Format(dpToDate.Value, "MM") = "12" Then '----- ເດືອນ 12 
                txty0.Text = Format((Mmonth - 1), "00") & "/" & Myear
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = "01/" & (MNyear + 1)
                txty3.Text = "02/" & (MNyear2 + 1)
                txty4.Text = "03/" & (MNyear2 + 1)

            ElseIf Format(dpToDate.Value, "MM") = "01" Then '----- ເດືອນ 1
                ' January's previous month is December of the year before, so 01/2024 gives
                ' 12/2023, 01/2024, 02/2024, 03/2024, 04/2024.
                txty0.Text = "12/" & (MNyear2 - 1)
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = Format((MNmonth + 1), "00") & "/" & MNyear
                txty3.Text = Format((MNmonth2 + 2), "00") & "/" & MNyear2
                txty4.Text = Format((MNmonth2 + 3), "00") & "/" & MNyear2

            Else
                txty0.Text = Format((Mmonth - 1), "00") & "/" & Myear
                txty1.Text = Format(dpToDate.Value, "MM/yyyy")
                txty2.Text = Format((MNmonth + 1), "00") & "/" & MNyear
                txty3.Text = Format((MNmonth2 + 2), "00") & "/" & MNyear2
                txty4.Text = Format((MNmonth2 + 3), "00") & "/" & MNyear2

            End If
        ElseIf OptGrp.Checked Then
            Dim Myear1, Myear2, Myear3, Myear4, Mmonth1, Mmonth2, Mmonth3, Mmonth4 As Integer
            Myear1 = dpToDate.Value.Year : Myear2 = dpToDate.Value.Year
            Myear3 = dpToDate.Value.Year : Myear4 = dpToDate.Value.Year

            Mmonth1 = dpToDate.Value.Month : Mmonth2 = dpToDate.Value.Month
            Mmonth3 = dpToDate.Value.Month : Mmonth4 = dpToDate.Value.Month
            ' The to-date's year is the quarter's year, so the labels are Roman quarter numbers
            ' relative to the Cmbgrp index. For example, index 2 in 2023 gives II/2023, III/2023,
            ' IV/2023, I/2024, II/2024.
            If Cmbgrp.SelectedIndex = 0 Then
                ' Only the first-quarter case writes txtyear. The Cmbgrp handler relies on this
                ' value for the previous-quarter dates.
                txtyear.Text = (Myear1 - 1)
                txty0.Text = "IV/" & (Myear1 - 1)
                txty1.Text = "I/" & Myear1
                txty2.Text = "II/" & Myear1
                txty3.Text = "III/" & Myear1
                txty4.Text = "IV/" & Myear1

            ElseIf Cmbgrp.SelectedIndex = 1 Then
                txty0.Text = "I/" & Myear1
                txty1.Text = "II/" & Myear1
                txty2.Text = "III/" & Myear1
                txty3.Text = "IV/" & Myear1
                txty4.Text = "I/" & (Myear1 + 1)
            ElseIf Cmbgrp.SelectedIndex = 2 Then
                txty0.Text = "II/" & Myear1
                txty1.Text = "III/" & Myear1
                txty2.Text = "IV/" & Myear1
                txty3.Text = "I/" & (Myear1 + 1)
                txty4.Text = "II/" & (Myear1 + 1)
            Else
                txty0.Text = "III/" & Myear1
                txty1.Text = "IV/" & Myear1
                txty2.Text = "I/" & (Myear1 + 1)
                txty3.Text = "II/" & (Myear1 + 1)
                txty4.Text = "III/" & (Myear1 + 1)
            End If
        Else
            Dim Myear1, Myear2, Myear3, Myear4 As Integer
            Myear1 = dpToDate.Value.Year
            Myear2 = dpToDate.Value.Year
            Myear3 = dpToDate.Value.Year
            Myear4 = dpToDate.Value.Year
            ' The year labels run from one year before the to-date's year to three years after it,
            ' so 2023 gives 2022 through 2026.
            txty0.Text = (Myear2 - 1)
            txty1.Text = Myear2
            txty2.Text = (Myear2 + 1)
            txty3.Text = (Myear2 + 2)
            txty4.Text = (Myear2 + 3)
        End If
    End Sub

    Private Sub rdoCus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    ''' <summary>
    ''' Only rdo_All_Cus is wired here. Its CheckedChanged also fires when it becomes unchecked, so
    ''' the ElseIf branch covers switching to the per-supplier option.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        If rdo_All_Cus.Checked = True Then
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
        ElseIf rdo_By_Cus.Checked = True Then
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds FG1 with every matching supplier name, each unticked in the boolean first column,
    ''' and clears FG2. Both sa and Sql2 are appended after "where 1=1", so each must be empty or
    ''' begin with its own AND/OR condition.
    ''' </summary>
    Private Sub Load_Main_CUS()

        rs = New ADODB.Recordset

        FG1.ColDataType(0) = VSFlex8U.DataTypeSettings.flexDTBoolean

        FG2.ColDataType(0) = VSFlex8U.DataTypeSettings.flexDTBoolean

        FG2.Rows = 0

        FG2.FormatString = "    |<                          "
        FG1.FormatString = "    |<                          "
        FG1.Rows = 0


        With rs
            Call LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers where 1=1 " & sa & " " & Sql2 & " ORDER BY Supp_id", rs)

            If .RecordCount > 0 Then

                Do While Not .EOF


                    FG1.AddItem("0" & vbTab &
                                .Fields("Supp_nmL").Value.ToString()
                                )

                    .MoveNext()
                Loop
            Else
                ' When no supplier matches, FG1 keeps one blank row instead of none.
                FG1.Rows = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds FG_SEARCH from every ticked FG1 row as "row index, name". Any unticked row sets
    ''' ch_cmb to 1 before clearing the "all" checkbox, so that checkbox's handler keeps the other
    ''' ticks. The dependent list and the clause are then refreshed.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim row As Integer = 0
        FG_SEARCH.Rows = 0
        For row = 0 To FG1.Rows - 1

            If FG1.TextMatrix(row, 0) <> "0" Then
                FG_SEARCH.AddItem(row & vbTab &
                                    FG1.TextMatrix(row, 1))
            ElseIf FG1.TextMatrix(row, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
        Next
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Same refresh as the key-up handler, for ticks made with the mouse.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim row As Integer = 0
        FG_SEARCH.Rows = 0
        For row = 0 To FG1.Rows - 1

            If FG1.TextMatrix(row, 0) <> "0" Then
                FG_SEARCH.AddItem(row & vbTab &
                                    FG1.TextMatrix(row, 1))
            ElseIf FG1.TextMatrix(row, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False

            End If

        Next
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange

        ' Only the tick column can be edited, so the supplier names cannot be changed in the grid.
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then

            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim row As Integer = 0
        ' Checking "all" ticks every FG1 row, and the inner test then always holds, so FG_SEARCH
        ' receives every row. ch_cmb is reset to 0 so that a later user uncheck clears the ticks.
        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0

            For row = 0 To FG1.Rows - 1
                FG1.TextMatrix(row, 0) = "1"
                If FG1.TextMatrix(row, 0) <> "0" Then
                    FG_SEARCH.AddItem(row & vbTab &
                                        FG1.TextMatrix(row, 1))
                End If
            Next
            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            ' ch_cmb = 0 means the user cleared the checkbox, so every tick is removed and
            ' FG_SEARCH ends empty. Otherwise the uncheck came from an FG1 handler, and the ticks
            ' stay as the user left them.
            If ch_cmb = 0 Then
                row = 0
                FG_SEARCH.Rows = 0
                For row = 0 To FG1.Rows - 1
                    FG1.TextMatrix(row, 0) = "0"
                    If FG1.TextMatrix(row, 0) <> "0" Then
                        FG_SEARCH.AddItem(row & vbTab &
                                            FG1.TextMatrix(row, 1))
                    End If

                Next
            Else
                ch_cmb = 1
            End If
        End If

        Load_SUB_CUS()

    End Sub

    ''' <summary>
    ''' Each FG_SEARCH name is looked up by exact match and each hit is appended to FG2, unticked.
    ''' FG2 is cleared first, so its contents always mirror the current FG_SEARCH.
    ''' </summary>
    Private Sub Load_SUB_CUS()

        rs = New ADODB.Recordset

        FG2.Rows = 0

        Dim row As Integer = 0
        For row = 0 To FG_SEARCH.Rows - 1

            ' Single quotes are doubled so a name such as O'Neil stays inside the literal. The N
            ' prefix keeps the text Unicode for non-Latin names.
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(row, 1), "'", "''") & "'"

            With rs
                Call LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)

                If .RecordCount > 0 Then

                    Do While Not .EOF


                        FG2.AddItem("0" & vbTab &
                                 .Fields("Supp_nmL").Value.ToString()
                                  )
                        .MoveNext()
                    Loop
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1
                End If
            End With
        Next

    End Sub

    ''' <summary>
    ''' Y acts as a first-match flag: the first ticked FG2 row opens with WHERE and later ones add
    ''' OR. For example, ticked names A and B give "WHERE AP_Suppliers.Supp_nmL=N'A' OR
    ''' AP_Suppliers.Supp_nmL=N'B'". With no ticks the text stays empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()


        Dim X As Integer = 0
        Dim Y As Integer = 1
        txtSearch_cus_name.Text = ""
        For X = 0 To FG2.Rows - 1
            If FG2.TextMatrix(X, 0) <> "0" Then
                If Y = 0 Then

                    txtSearch_cus_name.Text = txtSearch_cus_name.Text &
                        "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(X, 1), "'", "''") & "'   "

                ElseIf Y = 1 Then

                    txtSearch_cus_name.Text = txtSearch_cus_name.Text &
                                          "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(X, 1), "'", "''") & "' "
                    Y = 0
                End If
            Else
                ' An unticked row met while ch_cmb is 1 and CheckBox1 is on clears CheckBox1 and
                ' stops the loop. The clause then holds only the ticked names found before that
                ' row.
                If ch_cmb = 1 And Me.CheckBox1.Checked Then
                    Me.CheckBox1.Checked = False : Exit Sub
                End If
            End If


        Next
    End Sub

End Class
