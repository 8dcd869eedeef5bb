' Sets up a cash-flow report form. On load it applies the language texts, lays out the two grids,
' fills the donor list, reads header and signature texts, picks default date ranges from the work
' date, and then lists cash-flow groups in FG_AC_Book. Every loader passes the shared rs recordset
' to LoadRs and then reads it. LoadData2 fills FG_AC with the items of the group code in txtSF_id.
' The OptDuring and OptMonth handlers reset the report period, a fiscal-year-to-date range in
' DT_date1/DT_date2, and the period label in txtNo_id, which UPDATE_Edit_Header later writes back
' as Bill_no.
Imports ADODB

Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class FrmRpt_flows_kong
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces rs with a new recordset before loading, unlike the other loaders, which reuse
    ''' whatever rs holds.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub
    ''' <summary>
    ''' Cuts FG_AC_Book back to its header row, then adds one row per plaid record: running
    ''' position, Bill_Plaid, the date as yyyy-MM-dd, and Bill_ID. The inner join keeps only plaid
    ''' rows whose Bill_ID also exists in AP_Airline_Bill.
    ''' </summary>
    Private Sub Load_BILL_Plaid_date_Plaid()
        FG_AC_Book.Rows = 1

        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
                   "  FROM         dbo.AP_Airline_plaid INNER JOIN   " & _
                   " dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While .EOF = False
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & _
                                       .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs the same joined query and row layout as Load_BILL_Plaid_date_Plaid, using rs as it
    ''' already stands.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_AC_Book.Rows = 1

        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
                   "  FROM         dbo.AP_Airline_plaid INNER JOIN   " & _
                   " dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While .EOF = False
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & _
                                       .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub

    Private Sub UPDATE_Bill_Plaid_ID()
    End Sub
    '-----------------------------------------------------------------------------------
    Private Sub FrmRpt_flows_kong_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Language texts are loaded and applied before the grid headers are set, so the fixed Lao
        ' grid captions below are not overwritten.
        MultiLangauge.Loadlang()
        MultiLangauge.SetControlText(Me)
        MultiLangauge.ChgChildForm()
        'FG_AC_Book
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ   |<ເນື້ໃນ (ລາວ)                                      |<ເນື້ໃນ (ອັງກິດ)      |<Status"
        TxtStyle()
        TxtStyle()

        ' FG_AC is filled by LoadData2 in this column order: position, item id, AC_code, name,
        ' chk, kong, phk, List, List_id. So columns 5 and 6 (kong, phk) become hidden check boxes,
        ' and column 8 (List_id) stays hidden.
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "
        FG_AC.set_ColDataType(5, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG_AC.set_ColDataType(6, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG_AC.set_ColHidden(8, True)
        FG_AC.set_ColHidden(5, True)
        FG_AC.set_ColHidden(6, True)
        Rdo_kip.Checked = True

        ' "All" is added first, so index 0 selects it, ahead of the donor symbols read from
        ' AP_Donnor.
        Cmb_donner.Items.Clear()
        Cmb_donner.Items.Add("All")
        Load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then
            Cmb_donner.SelectedIndex = 0
        End If

        Load_Header()
        ' Months shown as 10, 11 or 12 take their year from dpYear, and other months take it from
        ' dpAllYear.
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
        ' Computes the last day of the month. DateDiff of a date with itself is 0, so one month is
        ' added to the first of DTmonth_from's month and one day is taken off. For example, March
        ' 2024 gives 1 April 2024, then 31 March 2024.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            ' For December only the start date is reset here, so dpToDate keeps the value from the
            ' line above.
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))

        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If
        AllUser.shr_cuntry = ""
        Dim i As Integer
        Dim m As Integer
        i = Today.Year
        i = CInt(Format(CDate(MWorkSetting), "yyyy"))
        m = CInt(Format(CDate(MWorkSetting), "MM"))
        ' Overrides the dates above with the fiscal year that runs October to September. A work
        ' date in March 2024 gives 1/10/2023 to 30/09/2024, and November 2024 gives 1/10/2024 to
        ' 30/09/2025. The day-first strings assume a day/month culture.
        If m < "10" Then
            dpFromDate.Value = CDate(Format(CDate("1/10/" & i - 1), "dd/MM/yyyy"))
            dpToDate.Value = CDate("30/09/" & i)
            DT_year1.Value = CDate(Format(CDate("1/10/" & i - 1), "dd/MM/yyyy"))
            DT_year2.Value = CDate("30/09/" & i)
        Else
            dpFromDate.Value = CDate("1/10/" & i)
            dpToDate.Value = CDate("30/09/" & i + 1)
            DT_year1.Value = CDate(Format(CDate("1/10/" & i), "dd/MM/yyyy"))
            DT_year2.Value = CDate("30/09/" & i + 1)
        End If

        OptYear.Checked = True
        chk_kip.Checked = True

        ' Fills the group grid last, after all the controls above are set.
        LoadData()
    End Sub
    ''' <summary>
    ''' Copies the texts of Header row ID 16 into the header, signature and place boxes.
    ''' UPDATE_Edit_Header writes the same row back.
    ''' </summary>
    Private Sub Load_Header()

        With rs
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill " &
                   "FROM Header WHERE ID='16' ", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                .MoveNext()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Lists groups in SF_id order: position, code, Lao name, English name, grp. With no rows, the
    ''' grid keeps one blank row under the header.
    ''' </summary>
    Sub LoadData()

        FG_AC_Book.Rows = 1

        With rs
            LoadRs("SELECT  SF_nm, SF_id ,SF_nm_E ,grp from   Cash_flow  order by SF_id  ", rs)
            If .RecordCount > 0 Then
                Do While .EOF = False
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("SF_nm").Value.ToString & vbTab & .Fields("SF_nm_E").Value.ToString _
                                          & vbTab & .Fields("grp").Value.ToString)
                    .MoveNext()
                Loop
            Else
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub
    ''' <summary>
    ''' Loads the items of the group whose code is in txtSF_id, sorted by AC_code. Apostrophes are
    ''' doubled so the text stays inside the N'' literal. An empty result leaves one blank row.
    ''' </summary>
    Sub LoadData2()
        FG_AC.Rows = 1

        With rs
            LoadRs("SELECT  SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id " &
                   " from   Cash_flow_Item where SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'  order by  AC_code ", rs)
            If .RecordCount > 0 Then
                Do While .EOF = False
                    FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_Iten_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString & vbTab & .Fields("SF_Iten_nm").Value.ToString & vbTab & .Fields("chk").Value.ToString _
                                        & vbTab & .Fields("kong").Value.ToString & vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)
                    .MoveNext()
                Loop
            Else
                FG_AC.Rows = 2
            End If
        End With
    End Sub

    ''' <summary>
    ''' Saves every header box to Header row ID 16. Bill_no takes txtNo_id, which holds the period
    ''' label set by the option handlers.
    ''' </summary>
    Private Sub UPDATE_Edit_Header()
        Conn.Execute("UPDATE Header SET  " & _
         " Header_name=N'" & Replace(txtheader1.Text, "'", "''") & _
         "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & _
         "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & _
         "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & _
         "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & _
         "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & _
         "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE ID='16'  ")

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck, so the dates and the label are reset either
    ''' way, while the fiscal-year block runs only when the option is checked.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Enable_Search_Data()
        dpFromDate.Value = CDate(MWorkSetting)
        dpToDate.Value = CDate(MWorkSetting)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim MIYear As Integer
            Dim MIMonth As Integer
            MIYear = Today.Year
            MIYear = CInt(Format(dpFromDate.Value, "yyyy"))
            MIMonth = CInt(Format(dpFromDate.Value, "MM"))

            MdStartDate = Format(CDate("01" & "/" & MIMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            ' MdToDate is always 31 July of the end date's year.
            MdToDate = Format(CDate("31/07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' Sets DT_date1/DT_date2 to a range that starts at the fiscal year's 1 October. A work
            ' date of 15/03/2024 gives 1/10/2023 to 15/03/2024. A date of 20/11/2024 gives
            ' 1/10/2024 to 31/10/2024, the day before its month starts.
            If MIMonth < "10" Then
                DT_date1.Value = CDate(Format(CDate("1/10" & "/" & MIYear - 1), "dd/MM/yyyy"))
                DT_date2.Value = dpToDate.Value
            ElseIf MIMonth = "10" Then

                DT_date1.Value = CDate("1/10" & "/" & MIYear)
                DT_date2.Value = CDate("30/09" & "/" & MIYear)

            Else
                DT_date1.Value = CDate("1/10" & "/" & MIYear)
                DT_date2.Value = DateAdd("d", -1, MdStartDate)


            End If

        End If


    End Sub

    ''' <summary>
    ''' Moves the month picker to the work date, then derives the month's start and end. Only the
    ''' Jan–Sep branch resets dpToDate, to that month's last day.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Enable_Search_Data()
        Dim MIYear As Integer
        Dim MIMonth As Integer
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
            ' Re-derives the start from dpMonth's own year, replacing the dpAllYear-based value
            ' just set.
            dpFromDate.Value = CDate("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If
        MIYear = Today.Year
        MIYear = CInt(Format(dpMonth.Value, "yyyy"))
        MIMonth = CInt(Format(dpMonth.Value, "MM"))

        MdStartDate = Format(CDate("01" & "/" & MIMonth & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' For a month before October, the range runs from the prior 1 October to the day before
        ' the month starts. For March 2024 that is 1/10/2023 to 29/02/2024.
        If MIMonth < "10" Then
            DT_date1.Value = CDate(Format(CDate("1/10" & "/" & MIYear - 1), "dd/MM/yyyy"))
            DT_date2.Value = DateAdd("d", -1, MdStartDate)
        ElseIf MIMonth = "10" Then

            DT_date1.Value = CDate("1/10" & "/" & MIYear)
            DT_date2.Value = CDate("30/09" & "/" & MIYear)
        Else
            DT_date1.Value = CDate("1/10" & "/" & MIYear)
            DT_date2.Value = DateAdd("d", -1, MdStartDate)
        End If
        ' The label shows the month as MM/yyyy, for example 03/2024.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub

End Class
