Partial Public Class FrmRpt_In_come_Core_in
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Quarter mode takes its year from MWorkSetting, and Cmbgrp's index picks the quarter. Each
    ''' range runs three months less one day, so index 1 in 2023 gives 01/04/2023 to 30/06/2023. The
    ''' date strings are built day first, and CDate reads them through the current culture.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Enable_Search_Data()


        DateTimePicker1.Value = MWorkSetting
        ' An empty combo is forced to the first quarter so that one of the four branches below
        ' matches.
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0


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
        ' Setting dpFromDate.Text and dpToDate.Text raises their ValueChanged handlers, which
        ' write a date-range caption. This line comes after them so the quarter caption is the one
        ' that remains.
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")

        ' load_date reads dpToDate, so it runs only after the range above is set.
        load_date()
    End Sub

    ''' <summary>
    ''' Half-year mode: index 0 gives 01/01 to 30/06 and any other index gives 01/07 to 31/12 of
    ''' MWorkSetting's year. Unlike the quarter and year handlers, this one does not call load_date,
    ''' so the comparison headings keep their earlier values.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Enable_Search_Data()
        DT6month.Value = MWorkSetting
        If Cmb6month.Text = "" Then Cmb6month.SelectedIndex = 0
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")
    End Sub

    Private Sub OptYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Enable_Search_Data()
        DT_year1.Value = MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))
        ' The year is read back from dpFromDate after the assignment above, so the caption matches
        ' the range just set.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)
        load_date()

    End Sub
    ''' <summary>
    ''' Enables only the inputs of the checked period option and disables the rest. The from and to
    ''' pickers are editable only in OptDuring mode. If no option is checked, every Enabled state is
    ''' left as it was. Callers run this first so that later tests of Enabled, as in
    ''' Cmbgrp_SelectedIndexChanged, see the current mode.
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
    ''' Sets the same quarter range as OptGrp_CheckedChanged, then gives DD1 and DD2 the quarter
    ''' before the chosen one.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Enable_Search_Data()
        ' When this moves the index from -1 to 0, it raises this handler again, so the body runs
        ' once nested and then resumes here.
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        ' DateTimePicker1 is enabled only in quarter mode. Outside that mode the year falls back
        ' to MWorkSetting, and inside it the user's pick is kept.
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = MWorkSetting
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
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
        load_date()

        ' Index 0 needs the prior year, which it reads from txtyear. The load_date call above sets
        ' txtyear to dpToDate's year minus one only in quarter mode with index 0, so this block
        ' must stay after that call. For example, index 0 in 2023 gives 01/10/2022 to 31/12/2022,
        ' and index 2 gives 01/04/2023 to 30/06/2023.
        If Cmbgrp.SelectedIndex = 0 Then
            DD1.Text = CDate("01/10/" & txtyear.Text)

            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & txtyear.Text)))

        ElseIf Cmbgrp.SelectedIndex = 1 Then
            DD1.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 2 Then
            DD1.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 3 Then
            DD1.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            DD2.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        End If

        load_date()


    End Sub

    ''' <summary>
    ''' Recomputes the half-year range when the half changes, keeping DT6month's year. The caption
    ''' is written last for the same reason as in DT6month_ValueChanged.
    ''' </summary>
    Private Sub Cmb6month_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb6month.SelectedIndexChanged
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy")
    End Sub


    Private Sub rdoCus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' This handler is tied only to rdo_All_Cus. CheckedChanged also fires when that option is
    ''' cleared, and that is when rdo_By_Cus is tested. If neither option is checked, the group
    ''' boxes keep their state.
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
#Region "Load_Date_CUS"

    ''' <summary>
    ''' Fills FG1 with supplier names, each with an unticked box in column 0. Filter fragments are
    ''' appended after "where 1=1", and Sql2, set from TextBox3, begins with AND. With no match, FG1
    ''' keeps one blank row.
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
            MDConnection.LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers where 1=1 " & sa & " " & Sql2 & " ORDER BY Supp_id", rs)
            If .RecordCount > 0 Then
                While Not .EOF
                    FG1.AddItem("0" & Chr(9) & .Fields("Supp_nmL").Value.ToString)
                    .MoveNext()
                End While
            Else
                FG1.Rows = 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Any value other than "0" in column 0 counts as ticked. Each ticked row is copied to
    ''' FG_SEARCH as its FG1 row index and name, which Load_SUB_CUS then looks up to rebuild FG2.
    ''' </summary>
    Private Sub FG1_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent
        Dim i As Integer = 0
        FG_SEARCH.Rows = 0

        While i <> FG1.Rows
            If FG1.TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
            ElseIf FG1.TextMatrix(i, 0) = "0" Then
                ' ch_cmb is set before the check-all box is cleared.
                ' cmbMain_Cus_all_CheckedChanged then sees 1 and keeps the user's other ticks
                ' instead of clearing every row.
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        End While
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()

    End Sub

    ''' <summary>
    ''' Runs the same pass as FG1_KeyUpEvent for ticks made with the mouse, so keep both bodies the
    ''' same.
    ''' </summary>
    Private Sub FG1_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
        Dim i As Integer = 0
        FG_SEARCH.Rows = 0

        While i <> FG1.Rows
            If FG1.TextMatrix(i, 0) <> "0" Then
                FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
            ElseIf FG1.TextMatrix(i, 0) = "0" Then
                ch_cmb = 1
                cmbMain_Cus_all.Checked = False
            End If
            i = i + 1
        End While
        Load_SUB_CUS()
        Check_ALL_CUS()
        SET_SQL_SEARCH_CUS_NAME()
    End Sub

    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        ' Only the tick column can be edited, so the names in column 1 stay as loaded.
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

#End Region

#Region "Click_CheckAll_CUS"

    ''' <summary>
    ''' Checking the box ticks every FG1 row, copies all of them to FG_SEARCH and resets ch_cmb to
    ''' 0.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0
        If cmbMain_Cus_all.Checked = True Then


            FG_SEARCH.Rows = 0
            While i <> FG1.Rows
                FG1.TextMatrix(i, 0) = "1"
                If FG1.TextMatrix(i, 0) <> "0" Then FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
                i = i + 1
            End While
            ch_cmb = 0

        ElseIf cmbMain_Cus_all.Checked = False Then

            ' ch_cmb is 0 only when the user cleared the box directly. In that case every row is
            ' unticked and FG_SEARCH ends empty. When a grid handler cleared the box (ch_cmb = 1),
            ' the ticks are left as they are.
            If ch_cmb = 0 Then
                i = 0
                FG_SEARCH.Rows = 0
                While i <> FG1.Rows
                    FG1.TextMatrix(i, 0) = "0"
                    If FG1.TextMatrix(i, 0) <> "0" Then FG_SEARCH.AddItem(i & vbTab & FG1.TextMatrix(i, 1))
                    i = i + 1
                End While
            Else : ch_cmb = 1
            End If
        End If

        ' Runs on both paths, so FG2 is rebuilt from FG_SEARCH after each change of this box.
        Load_SUB_CUS()
    End Sub

#End Region

#Region "Load_Date_SubCus"


    ''' <summary>
    ''' Rebuilds FG2 with one unticked row for each supplier whose name exactly matches an FG_SEARCH
    ''' row, so a name shared by two suppliers yields two rows. An empty FG_SEARCH leaves FG2 with
    ''' no rows.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        Dim i As Integer = 0
        FG2.Rows = 0
        While i <> FG_SEARCH.Rows
            ' Quotes are doubled to keep the N'' literal closed.
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(i, 1), "'", "''") & "'"
            With rs
                MDConnection.LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then

                    While Not .EOF
                        FG2.AddItem("0" & Chr(9) & .Fields("Supp_nmL").Value.ToString)
                        .MoveNext()
                    End While
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1

                End If
            End With
            i = i + 1
        End While
    End Sub

    ''' <summary>
    ''' Turns FG2's ticked names into a filter: the first adds WHERE and each later one adds OR. For
    ''' example, ticks on A and B give WHERE AP_Suppliers.Supp_nmL=N'A' OR
    ''' AP_Suppliers.Supp_nmL=N'B'. With no ticks the text stays empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim i As Integer = 0
        Dim cuscorr As Integer = 1
        txtSearch_cus_name.Text = ""

        While i <> FG2.Rows
            If FG2.TextMatrix(i, 0) <> "0" Then
                If cuscorr = 0 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text & "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "'   "
                ElseIf cuscorr = 1 Then
                    txtSearch_cus_name.Text = txtSearch_cus_name.Text & "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "' "
                    cuscorr = 0
                End If
            Else
                ' On an unticked row, when a grid edit has set ch_cmb and CheckBox1 is on,
                ' CheckBox1 is cleared and the loop stops. The filter then holds only the ticks
                ' found before that row.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    CheckBox1.Checked = False : Exit Sub
                End If
            End If
            i = i + 1
        End While
    End Sub
    ''' <summary>
    ''' Reads txtSearch_cus_name, so SET_SQL_SEARCH_CUS_NAME must run first. Each customer ID
    ''' returned adds to two filters: txtcus_ID starts with AND and continues with OR, and TextBox1
    ''' starts with WHERE on AP_Airline_plaid.Cus_ID. For example, IDs 7 and 9 give AND Cus_ID=N'7'
    ''' OR Cus_ID=N'9'. With an empty name filter, the join runs with no WHERE.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Dim cuscorr As Integer = 1
        Dim i As Integer = 0
        While i <> FG2.Rows
            If FG2.TextMatrix(i, 0) <> "0" Then

                With rs
                    MDConnection.LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN " _
                                         & " dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " _
                                         & txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        While Not .EOF
                            If cuscorr = 0 Then
                                txtcus_ID.Text = txtcus_ID.Text & "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text = TextBox1.Text & " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                            ElseIf cuscorr = 1 Then
                                txtcus_ID.Text = txtcus_ID.Text & "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                TextBox1.Text = TextBox1.Text & " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString, "'", "''") & "'  "
                                cuscorr = 0
                            End If
                            .MoveNext()
                        End While
                    End If
                End With
            End If


            i = i + 1
        End While

    End Sub
    ''' <summary>
    ''' ch_cmb is set to 1 first so that an unticked row lets SET_SQL_SEARCH_CUS_NAME clear
    ''' CheckBox1. The name filter is built before the ID search that reads it.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        SET_SQL_SEARCH_CUS_NAME()
        SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub
#End Region
End Class
