' Fills a report form's grids, combo box and text fields from a database through ADODB recordsets,
' and sets its date ranges. On load it sets the grid captions, fills the donor list, reads the
' header and signature texts, picks default dates from MWorkSetting, and fills FG_AC_Book with
' cash-flow groups. LoadData2 then fills FG_AC with the items of the group whose id is in
' txtSF_id. Every loader goes through LoadRs into the shared form-level rs, so each call replaces
' the recordset the previous one left there. The period option handlers set the from/to dates and
' a DT_date1/DT_date2 span that starts on an October 1.
Imports ADODB
Partial Public Class FrmRpt_flows_aom
    Inherits System.Windows.Forms.Form

    Private Sub Load_BILL_ID()

        ' Gives the shared rs a new Recordset object before the loader below refills it through
        ' LoadRs.
        rs = New Recordset

        Load_BILL_Plaid_date_Plaid()

    End Sub
    Private Sub Load_BILL_Plaid_date_Plaid()

        ' Setting Rows to 1 keeps only the caption row, so each reload replaces the grid's data
        ' rows instead of adding to them.
        FG_AC_Book.Rows = 1
        LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID  " & _
" FROM         dbo.AP_Airline_plaid INNER JOIN   " & _
" dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

        ' An empty result skips the loop, so the grid keeps only its caption row.
        If rs.RecordCount > 0 Then

            Do Until rs.EOF

                ' AddItem splits the string on tabs into cells: AbsolutePosition as a one-based
                ' row number, Bill_Plaid, Date_plaid as yyyy-MM-dd, then Bill_ID. A DBNull
                ' Date_plaid makes CDate throw.
                FG_AC_Book.AddItem(rs.AbsolutePosition & "" & vbTab & "" & _
                                  rs.Fields("Bill_Plaid").Value.ToString & vbTab & _
                                  Format(CDate(rs.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & rs.Fields("Bill_ID").Value.ToString)

                rs.MoveNext()
            Loop
        End If

    End Sub
    Private Sub Load_BILL_ID_Quotation()

        ' Runs the same query and fills the same grid as Load_BILL_Plaid_date_Plaid.
        FG_AC_Book.Rows = 1
        LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID  " & _
" FROM         dbo.AP_Airline_plaid INNER JOIN   " & _
" dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

        If rs.RecordCount > 0 Then

            Do Until rs.EOF

                FG_AC_Book.AddItem(rs.AbsolutePosition & "" & vbTab & "" & _
                                  rs.Fields("Bill_Plaid").Value.ToString & vbTab & _
                                  Format(CDate(rs.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & rs.Fields("Bill_ID").Value.ToString)

                rs.MoveNext()
            Loop
        End If

    End Sub
 
    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub

    Private Sub FrmRpt_flows_aom_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Loadlang()

        SetControlText(Me)
        ChgChildForm()
        ' In a FormatString, "^" centres a column, "<" left-aligns it and "|" separates columns,
        ' and the caption padding sets each width. The five FG_AC_Book columns match the four
        ' fields that LoadData adds after the row number, and the nine FG_AC columns match what
        ' LoadData2 adds.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ   |<ເນື້ໃນ (ລາວ)                                   |<ເນື້ໃນ (ອັງກິດ)   |<Status"
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "

        ' Columns 5 and 6 receive the kong and phk fields and are shown as check boxes. Column 8
        ' holds List_id, and it is hidden along with them.
        FG_AC.ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColHidden(8) = True
        FG_AC.ColHidden(5) = True
        FG_AC.ColHidden(6) = True
        Rdo_kip.Checked = True

        ' "All" is added first so that index 0 means every donor. load_Cmb then appends one
        ' Don_Sym value per row, so the count is at least one and index 0 can always be selected.
        Cmb_donner.Items.Clear()
        Cmb_donner.Items.Add("All")
        load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)

        If Cmb_donner.Items.Count > 0 Then
            Cmb_donner.SelectedIndex = 0
        End If
        ' Load_Header reuses rs, so it must finish before later code loads rs again.
        Load_Header()
      
        ' Treats October to December apart: those months take their year from dpYear, and other
        ' months take it from dpAllYear. The comparison needs dpMonth's Text to show only the
        ' month number.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        End If
        ' DateDiff of a value with itself is 0, so this adds one month to the first of the chosen
        ' month and steps back one day to get that month's last day. For example, "2/2024" parses
        ' as 1 Feb 2024, which becomes 1 Mar and then 29 Feb 2024. Parsing the "M/yyyy" string
        ' depends on the current culture.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        ' The month branches repeat the month-end calculation. The December branch resets
        ' dpFromDate instead, and the last branch takes the year from dpAllYear.
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")

        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If
        shr_cuntry = ""

        Dim dtNow As Date = DateAndTime.Today
        Dim nyear As Integer = dtNow.Year
        ' The year is taken from MWorkSetting and replaces today's year, so MWorkSetting must
        ' convert to a date.
        nyear = CInt(Format(CDate(MWorkSetting), "yyyy"))
        Dim nmonth As Integer = CInt(Format(CDate(MWorkSetting), "MM"))

        ' The Integer is compared with the string "10" through numeric conversion. The span runs
        ' from October to September and replaces the dates set above. For example, a work date in
        ' March 2024 gives 1/10/2023 to 30/09/2024, and November 2024 gives 1/10/2024 to
        ' 30/09/2025. The day-first strings need a culture that reads dates as dd/MM.
        If nmonth < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & nyear - 1), "dd/MM/yyyy")
            dpToDate.Value = "30/09/" & nyear
            DT_year1.Value = Format(CDate("1/10/" & nyear - 1), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & nyear
        Else
            dpFromDate.Value = "1/10/" & nyear
            dpToDate.Value = "30/09/" & nyear + 1
            DT_year1.Value = Format(CDate("1/10/" & nyear), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & nyear + 1
        End If

        OptYear.Checked = True
        chk_kip.Checked = True
        ' Fills the group grid last, after the period defaults are in place.
        LoadData()
    End Sub
    Private Sub Load_Header()

        ' Only the first row of Header record 17 is read into the text boxes.
        LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='17' ", rs)
        If rs.RecordCount > 0 Then

            txtheader1.Text = rs.Fields("Header_name").Value.ToString

            txtSig1.Text = rs.Fields("Signatur_1").Value.ToString
            txtSig2.Text = rs.Fields("Signatur_2").Value.ToString
            txtSig3.Text = rs.Fields("Signatur_3").Value.ToString
            txtSig4.Text = rs.Fields("Signatur_4").Value.ToString
            txtplace.Text = rs.Fields("Locate_Bill").Value.ToString
            rs.MoveNext()
        End If
    End Sub


    Public Sub LoadData()
        FG_AC_Book.Rows = 1
        LoadRs("SELECT  SF_nm, SF_id ,SF_nm_E,grp  from   Cash_flow_aom   ", rs)
        If rs.RecordCount > 0 Then

            Do Until rs.EOF

                FG_AC_Book.AddItem(rs.AbsolutePosition & "" & vbTab & "" & rs.Fields("SF_id").Value.ToString & vbTab & rs.Fields("SF_nm").Value.ToString & vbTab & rs.Fields("SF_nm_E").Value.ToString & vbTab & rs.Fields("grp").Value.ToString)

                rs.MoveNext()
            Loop
        Else
            ' Two rows leave one blank data row under the captions when the table is empty.
            FG_AC_Book.Rows = 2
        End If
    End Sub
    Public Sub LoadData2()
        FG_AC.Rows = 1
        ' Loads the items of the group whose id is in txtSF_id, sorted by SF_Iten_id. Single
        ' quotes are doubled so that the text stays inside the N'' Unicode literal.
        LoadRs("SELECT  SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   Cash_flow_aom_Item where SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'  order by  SF_Iten_id ", rs)
        If rs.RecordCount > 0 Then

            Do Until rs.EOF

                FG_AC.AddItem(rs.AbsolutePosition & "" & vbTab & "" & rs.Fields("SF_Iten_id").Value.ToString & vbTab & rs.Fields("AC_code").Value.ToString & vbTab & rs.Fields("SF_Iten_nm").Value.ToString & vbTab & rs.Fields("chk").Value.ToString & vbTab & rs.Fields("kong").Value.ToString & vbTab & rs.Fields("phk").Value.ToString & vbTab & rs.Fields("List").Value.ToString & vbTab & rs.Fields("List_id").Value.ToString)

                rs.MoveNext()
            Loop
        Else
            FG_AC.Rows = 2
        End If
    End Sub
    Private Sub UPDATE_Edit_Header()
        ' Writes the text boxes back to Header record 17, including txtNo_id into Bill_no. Each
        ' value has its quotes doubled, the same way LoadData2 does.
        Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE ID='17'  ")

    End Sub

    ''' <summary>
    ''' Runs on both check and uncheck. Both dates are reset to MWorkSetting each time, but the
    ''' DT_date span is only rebuilt when the option becomes checked.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Enable_Search_Data()
        dpFromDate.Value = MWorkSetting
        dpToDate.Value = MWorkSetting

        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim dtNow As Date = DateAndTime.Today
            Dim nyear As Integer = dtNow.Year
            nyear = CInt(Format(dpFromDate.Value, "yyyy"))
            Dim nmonth As Integer = CInt(Format(dpFromDate.Value, "MM"))

            ' MdStartDate is the first day of the from-date's month, and MdToDate is 31 July of
            ' the to-date's year.
            MdStartDate = Format(CDate("01/" & nmonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' For a from date of 15/03/2024, DT_date1 is 1/10/2023 and DT_date2 is the to date.
            ' October gives 1/10 to 30/09 of the same year. November and December end on the day
            ' before the month starts, for example 31/10/2024 for November 2024.
            If nmonth < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & nyear - 1), "dd/MM/yyyy")
                Dim lastDate As Date = MdStartDate
                lastDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value

            ElseIf nmonth = "10" Then
                DT_date1.Value = "1/10/" & nyear
                DT_date2.Value = "30/09/" & nyear
            Else

                DT_date1.Value = "1/10/" & nyear
                Dim lastDate As Date = MdStartDate
                lastDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = lastDate

            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets dpMonth to the work date. Outside October to December, dpFromDate is rebuilt with
    ''' dpMonth's own year, and dpToDate becomes that month's last day, as on load.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Enable_Search_Data()
        dpMonth.Value = MWorkSetting
        If dpMonth.Text = "10" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")

            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))

        End If

        Dim dtNow As Date = DateAndTime.Today
        Dim nyear As Integer = dtNow.Year
        nyear = CInt(Format(dpMonth.Value, "yyyy"))
        Dim nmonth As Integer = CInt(Format(dpMonth.Value, "MM"))


        MdStartDate = Format(CDate("01/" & nmonth & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' Months before October give a span from the previous October 1 to the day before the
        ' month starts. For example, March 2024 gives 1/10/2023 to 29/02/2024. Months after
        ' October use the same year's October 1 as the start.
        If nmonth < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & nyear - 1), "dd/MM/yyyy")
            Dim lastDate As Date = MdStartDate
            lastDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = lastDate
        ElseIf nmonth = "10" Then
            DT_date1.Value = "1/10/" & nyear
            DT_date2.Value = "30/09/" & nyear
        Else

            DT_date1.Value = "1/10/" & nyear
            Dim lastDate As Date = MdStartDate
            lastDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = lastDate

        End If
        ' The label ends with the chosen month as MM/yyyy.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub

End Class
