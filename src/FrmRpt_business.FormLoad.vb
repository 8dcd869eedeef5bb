' Shows a report-setup form for business entries and their items. On load it sets the interface
' language and grid layouts, fills the donor list, reads the signature header, and sets default
' date ranges from the work date in MWorkSetting, using an October-to-September fiscal year. It
' then fills FG_AC_Book from the business table. Every loader shares the form-level recordset rs
' through LoadRs, so each query replaces the previous rows. The period handlers write a period
' label into txtNo_id, which UPDATE_Edit_Header later saves as Bill_no in header row 27.
Partial Public Class FrmRpt_business
    Inherits System.Windows.Forms.Form

    Private Sub Load_BILL_ID()
        ' Gives rs a fresh recordset before it is reused for the plaid query.
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub

    Private Sub Load_BILL_Plaid_date_Plaid()

        ' Cuts the grid back to its header row so repeated loads don't add to old rows. FG_AC_Book
        ' is the same grid LoadData fills, so this replaces the business list.
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " _
                     & "  FROM         dbo.AP_Airline_plaid INNER JOIN " _
                     & "   dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' AbsolutePosition is the 1-based record index, so it serves as the running
                    ' row number in column 0. The date is written as yyyy-MM-dd whatever the
                    ' regional setting is.
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub

    Private Sub Load_BILL_ID_Quotation()

        ' Runs the same join and fills the same columns as Load_BILL_Plaid_date_Plaid.
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " _
                     & "  FROM         dbo.AP_Airline_plaid INNER JOIN " _
                     & "   dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub

    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub

    Private Sub FrmRpt_business_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Language and control captions are set first, so the grid headers and defaults below
        ' apply to the localized controls.
        Call Loadlang()
        SetControlText(Me)
        ChgChildForm()
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ   |<ເນື້ໃນ (ລາວ)           |<ເນື້ໃນ (ອັງກິດ)  |<Status"
        ' FG_AC gets nine columns, indexed 0 to 8 in the order LoadData2 adds them. Column 5 is
        ' kong, 6 is phk and 8 is List_id.
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "
        ' The kong and phk columns are typed as booleans and then hidden with List_id, so those
        ' values stay in the grid without being shown.
        FG_AC.ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColHidden(8) = True
        FG_AC.ColHidden(5) = True
        FG_AC.ColHidden(6) = True
        Rdo_kip.Checked = True
        Cmb_donner.Items.Clear()
        ' "All" goes in before the donor symbols, so index 0, selected below, means no donor
        ' filter.
        Cmb_donner.Items.Add("All")
        load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        ' The guard only matters if load_Cmb leaves the list empty, because "All" has already been
        ' added.
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0
        Call Load_Header()
        Dim YY, MM As Integer
        ' Months 10 to 12 take the year from dpYear and other months from dpAllYear. This keeps
        ' the month inside the right fiscal year.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        End If
        ' DateDiff of a value with itself is 0, so this adds one month to the date built from the
        ' month and year, then steps back a day. When the built date is on day 1, the result is
        ' the last day of that month.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        ' The fiscal-year block below assigns dpFromDate and dpToDate again, so those are the
        ' values the form opens with.
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If

        shr_cuntry = ""
        YY = Year(Date.Today)
        ' The year and month come from the work date, not today; the line above is overwritten at
        ' once.
        YY = Format(CDate(MWorkSetting), "yyyy")
        MM = Format(CDate(MWorkSetting), "MM")

        ' MM is numeric, so the string comparison is numeric here. A work month of 3 in year YY
        ' gives the fiscal year 1/10/(YY-1) to 30/09/YY. A month of 11 gives 1/10/YY to
        ' 30/09/(YY+1).
        If MM < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & (YY - 1)), "dd/MM/yyyy")
            dpToDate.Value = "30/09/" & YY
            DT_year1.Value = Format(CDate("1/10/" & (YY - 1)), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & YY
        Else
            dpFromDate.Value = "1/10/" & YY
            dpToDate.Value = "30/09/" & YY + 1
            DT_year1.Value = Format(CDate("1/10/" & YY), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & YY + 1
        End If
        ' With the year option checked and kip currency chosen, the yearly range just set is the
        ' active default.
        OptYear.Checked = True
        chk_kip.Checked = True
        LoadData()
    End Sub

    Private Sub Load_Header()
        With rs
            ' Header row 27 holds this report's title, its four signature lines and the place
            ' text. UPDATE_Edit_Header writes to the same row.
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header " _
                                         & "WHERE ID='27' ", rs)

            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                ' Only one header row is expected, so only the first record is read.
                .MoveNext()
            End If
        End With
    End Sub

    Sub LoadData()
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT  SF_nm, SF_id ,SF_nm_E,grp from   business  order by  SF_id ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("SF_nm").Value.ToString & vbTab & .Fields("SF_nm_E").Value.ToString & vbTab & .Fields("grp").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' An empty result still leaves one blank data row under the header.
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub
    Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            ' Lists the items of the business whose SF_id is in txtSF_id. Single quotes are
            ' doubled so the value stays inside its N'' literal.
            LoadRs("SELECT  SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   business_Item where SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "' " _
                   & " order by  SF_Iten_id ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_Iten_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString & _
                            vbTab & .Fields("SF_Iten_nm").Value.ToString & vbTab & .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString & vbTab & _
                            .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' As in LoadData, an empty result leaves one blank row.
                FG_AC.Rows = 2
            End If
        End With
    End Sub

    Private Sub UPDATE_Edit_Header()
        ' Saves every field as Unicode. Bill_no takes txtNo_id, which the period handlers fill
        ' with a period label.
        Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "', " _
                            & " Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "', " _
                            & " Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "', " _
                            & " Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "', " _
                            & " Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "', " _
                            & " Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "', " _
                            & " Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "' " _
                            & " WHERE ID='27'  " _
                            )
    End Sub

    ''' <summary>
    ''' This runs when the option is checked and when it is unchecked. Both dates are reset to the
    ''' work date and the label is rewritten each time; the fiscal span below runs only when
    ''' checked.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Enable_Search_Data()
        Dim YY, MM As Integer
        dpFromDate.Value = CDate(MWorkSetting)
        dpToDate.Value = CDate(MWorkSetting)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked = True Then

            Dim dStartDate As Date
            Dim dToDate As Date
            YY = Year(Date.Today)
            YY = Format(CDate(dpFromDate.Value), "yyyy")
            MM = Format(CDate(dpFromDate.Value), "MM")

            ' MdStartDate is the first day of the work date's month. The branches below derive the
            ' fiscal-year-to-date span from it.
            MdStartDate = Format(CDate("01" & "/" & MM & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")

            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' If the work month is before October, the span starts on 1 October of the previous
            ' year and ends at the work date.
            If MM < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & (YY - 1)), "dd/MM/yyyy")
                dStartDate = MdStartDate

                dStartDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf MM = "10" Then
                DT_date1.Value = "1/10/" & YY
                DT_date2.Value = "30/09/" & YY
            Else
                DT_date1.Value = "1/10/" & (YY)
                dToDate = MdStartDate

                ' For November and December, the span ends the day before the current month
                ' starts. For month 11 that is 31 October.
                dToDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dToDate

            End If
        End If

    End Sub
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Enable_Search_Data()
        Dim YY, MM As Integer
        ' Moving dpMonth to the work date sets the month the branches below test.
        dpMonth.Value = CDate(MWorkSetting)
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
            ' For months 1 to 9, the from date is built again from dpMonth's own year. The to date
            ' is then set to the last day of that month by the same next-month-minus-one-day rule
            ' as on load.
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If

        Dim dStartDate As Date
        Dim dToDate As Date
        YY = Year(Date.Today)
        YY = Format(CDate(dpMonth.Value), "yyyy")
        MM = Format(CDate(dpMonth.Value), "MM")

        MdStartDate = Format(CDate("01" & "/" & MM & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' Here the span ends the day before the month starts. For month 3 it runs from 1 October
        ' of the previous year to the last day of February.
        If MM < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & (YY - 1)), "dd/MM/yyyy")
            dStartDate = MdStartDate

            dStartDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = dStartDate
        ElseIf MM = "10" Then
            DT_date1.Value = "1/10/" & YY
            DT_date2.Value = "30/09/" & YY
        Else
            DT_date1.Value = "1/10/" & YY

            dToDate = MdStartDate

            ' For month 11, DT_date2 becomes 31 October, so the span covers only October.
            dToDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = dToDate
        End If
        ' The label holds the selected month as MM/yyyy. It is stored as Bill_no if the header is
        ' saved.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub

End Class
