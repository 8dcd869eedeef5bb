' Sets a report period and narrows office and supplier lists for a report. Each period option
' enables its own pickers through Enable_Search_Data. The quarter, half-year and year handlers
' turn a year and a choice into dpFromDate, dpToDate and a caption in txtNo_id. Office rows come
' into FG1 from AP_Office, filtered by the user's office id; ticking them all copies them into
' FG_SEARCH, whose column 1 loads matching suppliers into FG2. Ticks in FG2 become SQL fragments,
' first in txtSearch_cus_name and then in txtcus_ID and TextBox1, and the shared ch_cmb flag tells
' a bulk tick-all (0) from a manual grid edit (1).
Partial Public Class FrmRpt_water_volume
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns on only the pickers of the checked period option and turns off the rest; with no
    ''' option checked nothing changes. OptDuring leaves dpFromDate and dpToDate editable, while
    ''' every other option disables them because its handler fills them.
    ''' </summary>
    Private Sub Enable_Search_Data()

        If Me.OptDuring.Checked = True Then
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
        ElseIf Me.OptMonth.Checked = True Then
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

        ElseIf Me.OptGrp.Checked = True Then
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
        ElseIf Me.Opt6month.Checked = True Then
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
        ElseIf Me.OptYear.Checked = True Then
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
    ''' Setting SelectedIndex to 0 while the box is empty raises this event again. The inner call
    ''' fills the dates, then the outer call fills them once more. A year picked in DateTimePicker1
    ''' (enabled with the quarter option) is kept, and the totals are loaded for the new quarter.
    ''' </summary>
    Private Sub Cmbgrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmbgrp.SelectedIndexChanged
        Enable_Search_Data()

        If Cmbgrp.Text = "" Then  'first time
            Cmbgrp.SelectedIndex = 0
        End If

        ' When the quarter option is not chosen the year picker is disabled, so it is reset to
        ' AllUser.MWorkSetting and the quarter falls in the working year.
        If Not DateTimePicker1.Enabled Then DateTimePicker1.Value = AllUser.MWorkSetting


        ' Each index picks the first day of a quarter, and the end is three months later less one
        ' day: 1 January plus three months is 1 April, so index 0 ends on 31 March. The strings
        ' put the day first and are parsed by CDate in the current culture.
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
        ' The caption joins the quarter's item text with the four-digit year of DateTimePicker1.
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
        LoadData_WT()
    End Sub

    ''' <summary>
    ''' Index 0 is the first half and any other index the second half from 1 July; 1 July plus six
    ''' months is 1 January of the next year, so less a day gives 31 December. Unlike the quarter
    ''' handler it calls neither Enable_Search_Data nor LoadData_WT.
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

    ''' <summary>
    ''' Ticks (1) or clears (0) column 0 of every FG1 row, and disables Panel2 while all are ticked.
    ''' rdo_By_Cus_CheckedChanged does the same work from the same test, so either radio's event
    ''' gives one result.
    ''' </summary>
    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        Dim i As Integer

        If rdo_All_Cus.Checked = True Then
            For i = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(i, 0, 1)
            Next
            Panel2.Enabled = False
        Else
            For i = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(i, 0, 0)
            Next
            Panel2.Enabled = True
        End If
    End Sub

    Private Sub Load_Main_CUS()


        ' Builds AllUser.Office_code, a fragment appended to the AP_Office query below. "00" lists
        ' the two-character offices other than itself. An id of length 6, 8 or 10 matches offices
        ' whose prefix of that length equals it, so the office and those below it. Any other
        ' length lists only the direct children: "0102" gives the offices of length 6 that begin
        ' with "0102".
        If AllUser.Off_Id = "00" Then
            AllUser.Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & AllUser.Off_Id & "'  "
        ElseIf Len(AllUser.Off_Id) = 6 Or Len(AllUser.Off_Id) = 8 Or Len(AllUser.Off_Id) = 10 Then
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & Replace(AllUser.Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & Replace(AllUser.Off_Id, "'", "''") & "'       "
        Else
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & Replace(AllUser.Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & Replace(AllUser.Off_Id, "'", "''") & "'  and  AP_Office.off_id <>'" & Replace(AllUser.Off_Id, "'", "''") & "'   and  len(AP_Office.off_id)='" & Len(AllUser.Off_Id) + 2 & "'  "
        End If


        rs = New ADODB.Recordset
        ' Column 0 is a Boolean tick box; rows start empty and each office is added unticked with
        ' its id and name.
        FG1.set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG1.FormatString = "    |<              |<                          "
        FG1.Rows = 0

        ' RsOffice names the same Recordset object as rs, and the loop below reads through it.
        Dim RsOffice As ADODB.Recordset = rs

        MDConnection.LoadRs("SELECT  off_id,off_nm FROM   AP_Office where 1=1  " & AllUser.Office_code & "  ORDER BY off_id", rs)


        If RsOffice.RecordCount > 0 Then
            Do While Not RsOffice.EOF
                FG1.AddItem("0" & vbTab & RsOffice.Fields("off_id").Value.ToString & vbTab & RsOffice.Fields("off_nm").Value.ToString)
                RsOffice.MoveNext()
            Loop
        Else
            ' With no offices the grid keeps one blank row.
            FG1.Rows = 1
        End If

        RsOffice = Nothing
    End Sub

    Private Sub FG1_KeyUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG1.KeyUpEvent

    End Sub

    Private Sub FG1_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG1.MouseUpEvent
    End Sub

    ''' <summary>
    ''' Only the tick column can be edited; selecting any other column makes the grid read-only.
    ''' </summary>
    Private Sub FG1_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub

    Private Sub load_data_to_Export_report()
        Dim sqlWhere As String = ""
        If rdo_All_Cus.Checked = True Then
            sqlWhere = "   "
        ElseIf rdo_By_Cus.Checked = True Then
            sqlWhere = "  WHERE   (Later<>'' AND Bill_ID IS NULL)    " & txtcus_ID.Text
        End If
        rs = New ADODB.Recordset
        With rs
            ' The totals in the select list are subqueries over the whole owing table, so each
            ' returned row carries the same four totals. Real_Price adds Total_Price of rows with
            ' Plaid_Num '1' or '0' to Last_Unplaid of rows with '5', with ISNULL so an empty set
            ' counts as 0. The CROSS JOINs repeat each owing row once per info row and per header
            ' row.
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_Rpt_Owing.Bill_ID, dbo.AP_Airline_Rpt_Owing.Date_Bill, dbo.AP_Airline_Rpt_Owing.Total_Price, dbo.AP_Airline_Rpt_Owing.Total_Price_U,   dbo.AP_Airline_Rpt_Owing.Plaid_price, dbo.AP_Airline_Rpt_Owing.Plaid_price_U, dbo.AP_Airline_Rpt_Owing.No_plaid, dbo.AP_Airline_Rpt_Owing.No_plaid_U,   dbo.AP_Airline_Rpt_Owing.Bill_Plaid, dbo.AP_Airline_Rpt_Owing.Date_plaid, dbo.AP_Airline_info.com_in, dbo.AP_Airline_info.com_name, dbo.AP_Airline_info.Sec,   dbo.AP_Airline_info.com_st, dbo.AP_Airline_info.com_tel, dbo.AP_Airline_info.com_fax, dbo.AP_Airline_info.com_post, dbo.AP_Airline_info.Account_K,  dbo.AP_Airline_info.Account_USD, dbo.AP_Airline_info.Na_Account_K,dbo.AP_Airline_Rpt_Owing.Cus_ID, dbo.AP_Airline_Rpt_Owing.Cust_nmL,dbo.AP_Airline_Rpt_Owing.Later,dbo.AP_Airline_Rpt_Owing.Last_Unplaid,  dbo.AP_Airline_Rpt_Owing.Last_Unplaid_U, dbo.AP_Airline_Rpt_Header.Header_name, dbo.AP_Airline_Rpt_Header.Bill_no,   dbo.AP_Airline_Rpt_Header.Signatur_1, dbo.AP_Airline_Rpt_Header.Signatur_2, dbo.AP_Airline_Rpt_Header.Signatur_3, dbo.AP_Airline_Rpt_Header.Signatur_4,Locate_Bill,    ISNULL((SELECT SUM(Total_Price) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0'), 0) + ISNULL((SELECT SUM(Last_Unplaid)  FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='5' ), 0) AS Real_Price,(SELECT SUM(No_Plaid) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid,   (SELECT SUM(Total_Price_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='1' OR  Plaid_Num='0') AS Real_Price_U,(SELECT SUM(No_Plaid_U) FROM AP_Airline_Rpt_Owing WHERE Plaid_Num='2' OR  Plaid_Num='0') AS Real_Unplaid_U   FROM         dbo.AP_Airline_Rpt_Owing CROSS JOIN  dbo.AP_Airline_info  CROSS JOIN    dbo.AP_Airline_Rpt_Header   ORDER BY  dbo.AP_Airline_Rpt_Owing.Bill_ID ASC", rs)
            If .RecordCount <= 0 Then
                MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Else

            End If
        End With
    End Sub

    ''' <summary>
    ''' Refills FG2 with supplier names. For each FG_SEARCH row, the text in its column 1 is matched
    ''' exactly against AP_Suppliers.Supp_nmL, with quotes doubled, and each match is added
    ''' unticked. The last filter stays in the shared SQL_Query_sub_Cus.
    ''' </summary>
    Private Sub Load_SUB_CUS()
        rs = New ADODB.Recordset
        FG2.Rows = 0
        For j As Integer = 0 To FG_SEARCH.Rows - 1
            SQL_Query_sub_Cus = " WHERE Supp_nmL=N'" & Replace(FG_SEARCH.TextMatrix(j, 1), "'", "''") & "'"
            With rs
                MDConnection.LoadRs("SELECT   Supp_nmL  FROM   AP_Suppliers " & SQL_Query_sub_Cus & "    ", rs)
                If .RecordCount > 0 Then
                    While Not .EOF
                        FG2.AddItem("0" & vbTab & .Fields("Supp_nmL").Value.ToString())

                        .MoveNext()
                    End While
                ElseIf FG2.Rows = 0 Then
                    FG2.Rows = 1

                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds txtSearch_cus_name as a WHERE clause from the ticked FG2 rows, where any column-0
    ''' text other than "0" counts as ticked. ch marks the first ticked row, which opens with WHERE,
    ''' and later ones add OR: A and C ticked with B clear give WHERE Supp_nmL=N'A' OR
    ''' Supp_nmL=N'C'. With no ticked row it stays empty.
    ''' </summary>
    Private Sub SET_SQL_SEARCH_CUS_NAME()
        Dim ch As Integer = 1
        txtSearch_cus_name.Text = ""
        For i As Integer = 0 To FG2.Rows - 1
            If FG2.TextMatrix(i, 0) <> "0" Then
                If ch = 0 Then
                    txtSearch_cus_name.Text &= "    OR  AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "'   "
                ElseIf ch = 1 Then
                    txtSearch_cus_name.Text &= "    WHERE   AP_Suppliers.Supp_nmL=N'" & Replace(FG2.TextMatrix(i, 1), "'", "''") & "' "
                    ch = 0
                End If
            Else
                ' An untick after a manual edit (ch_cmb = 1) clears CheckBox1 and stops. Clearing
                ' it raises CheckBox1_CheckedChanged, which keeps the ticks because ch_cmb is 1
                ' and reruns this method with the box now clear, so the text left behind is the
                ' one that nested run built.
                If ch_cmb = 1 And CheckBox1.Checked Then
                    CheckBox1.Checked = False : Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns the names in txtSearch_cus_name into customer ids from AP_Airline_Bill joined to
    ''' AP_Suppliers and writes two fragments. txtcus_ID opens with AND and then uses OR, and
    ''' load_data_to_Export_report appends it after its WHERE; TextBox1 opens with WHERE and then
    ''' uses OR on AP_Airline_plaid.Cus_ID. Ids X and Y give AND Cus_ID=N'X' OR Cus_ID=N'Y'. It must
    ''' run after SET_SQL_SEARCH_CUS_NAME, whose text it queries with.
    ''' </summary>
    Private Sub SEARCH_CUS_ID_BY_CUS_NAME()
        rs = New ADODB.Recordset
        txtcus_ID.Text = ""
        TextBox1.Text = ""
        Dim ch As Integer = 1
        For i As Integer = 0 To FG2.Rows - 1
            If FG2.TextMatrix(i, 0) <> "0" Then
                With rs
                    MDConnection.LoadRs("SELECT     dbo.AP_Airline_Bill.Cus_ID  FROM         dbo.AP_Airline_Bill INNER JOIN  dbo.AP_Suppliers ON dbo.AP_Airline_Bill.Cus_ID = dbo.AP_Suppliers.Supp_ID  " & txtSearch_cus_name.Text & "  ", rs)
                    If .RecordCount > 0 Then
                        While Not .EOF
                            If ch = 0 Then
                                txtcus_ID.Text &= "  OR   Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                                TextBox1.Text &= " OR     dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                            ElseIf ch = 1 Then
                                txtcus_ID.Text &= "   AND    Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                                TextBox1.Text &= " WHERE    dbo.AP_Airline_plaid.Cus_ID=N'" & Replace(.Fields("Cus_ID").Value.ToString(), "'", "''") & "'  "
                                ch = 0
                            End If
                            .MoveNext()
                        End While
                    End If
                End With

            End If
        Next
    End Sub

    ''' <summary>
    ''' ch_cmb = 1 marks a manual edit of FG2, so Check_ALL_CUS keeps the other ticks when CheckBox1
    ''' is cleared. The name filter is built before the id search that reads it.
    ''' </summary>
    Private Sub FG2_KeyUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyUpEvent) Handles FG2.KeyUpEvent
        ch_cmb = 1
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Same steps as the key handler, for a click on a tick.
    ''' </summary>
    Private Sub FG2_MouseUpEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseUpEvent) Handles FG2.MouseUpEvent

        ch_cmb = 1

        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    Private Sub FG2_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG2.SelChange
        If FG2.Col = 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG2.Col <> 0 Then
            FG2.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    ''' <summary>
    ''' Applies the tick-all box to FG2 first, then rebuilds both filters from the new ticks.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Call Check_ALL_CUS()
        Call SET_SQL_SEARCH_CUS_NAME()
        Call SEARCH_CUS_ID_BY_CUS_NAME()
    End Sub

    ''' <summary>
    ''' Checking the box ticks every FG2 row and sets ch_cmb = 0 to mark a bulk choice. Clearing it
    ''' unticks all rows only after such a bulk choice; after a manual edit (ch_cmb = 1) the ticks
    ''' stay as they are. a runs in step with i.
    ''' </summary>
    Private Sub Check_ALL_CUS()
        Dim a As Integer = 0
        If CheckBox1.Checked = True Then
            For i As Integer = 0 To FG2.Rows - 1
                FG2.TextMatrix(a, 0) = "1"
                a += 1
            Next
            ch_cmb = 0
        ElseIf CheckBox1.Checked = False Then
            If ch_cmb = 0 Then
                a = 0
                For i As Integer = 0 To FG2.Rows - 1
                    FG2.TextMatrix(a, 0) = "0"
                    a += 1
                Next
            Else
                ch_cmb = 1
            End If
        End If
    End Sub

    Private Sub FG_SEARCH_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_SEARCH.SelChange

    End Sub

    ''' <summary>
    ''' Same work as rdo_All_Cus_CheckedChanged, also keyed on rdo_All_Cus.
    ''' </summary>
    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        If rdo_All_Cus.Checked = True Then
            For i As Integer = 0 To FG1.Rows - 1
                FG1.TextMatrix(i, 0) = 1
            Next
            Panel2.Enabled = False
        Else
            For i As Integer = 0 To FG1.Rows - 1
                FG1.TextMatrix(i, 0) = 0
            Next
            Panel2.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Checking ticks each FG1 row and copies it into FG_SEARCH as its row index and column 1 when
    ''' its tick then reads other than "0". Clearing after a bulk tick (ch_cmb = 0) unticks the rows
    ''' and rebuilds FG_SEARCH by the same test, while after a manual edit nothing changes. FG2 is
    ''' reloaded from FG_SEARCH in every case.
    ''' </summary>
    Private Sub cmbMain_Cus_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMain_Cus_all.CheckedChanged
        Dim i As Integer = 0

        If cmbMain_Cus_all.Checked = True Then
            FG_SEARCH.Rows = 0

            Do Until i = FG1.Rows
                FG1.set_TextMatrix(i, 0, "1")
                If (FG1.get_TextMatrix(i, 0) = "0") Then

                Else
                    FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                End If
                i = i + 1
            Loop

            ch_cmb = 0
        ElseIf cmbMain_Cus_all.Checked = False Then
            If (ch_cmb = 0) Then
                i = 0
                FG_SEARCH.Rows = 0

                Do Until i = FG1.Rows
                    FG1.set_TextMatrix(i, 0, "0")
                    If (FG1.get_TextMatrix(i, 0) = "0") Then

                    Else
                        FG_SEARCH.AddItem(i & vbTab & FG1.get_TextMatrix(i, 1))
                    End If
                    i = i + 1
                Loop

            ElseIf (ch_cmb = 1) Then
                ch_cmb = 1

            End If


        End If
        Load_SUB_CUS()

    End Sub

    ''' <summary>
    ''' Runs both when the option is set and when it is cleared. Each run resets DT_year1 to
    ''' AllUser.MWorkSetting and sets dpFromDate and dpToDate to that whole year: 1 January plus
    ''' twelve months, less a day, is 31 December.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged

        Call Enable_Search_Data()
        DT_year1.Value = MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))

        ' The caption takes its year from dpFromDate, which was set just above.
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)

    End Sub
End Class
