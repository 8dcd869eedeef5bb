' At load, the form labels its two grids, fills the donor filter, reads this office's header and
' signature text, sets a default October-to-September period from the working date, and lists the
' statement lines of the Financ table in FG_AC_Book. LoadData2 then lists into FG_AC the items of
' the statement whose id is in txtSF_id. Every query goes through MDConnection.LoadRs into the
' shared recordset rs, so each method reads its rows before the next query replaces them. Header
' text is keyed by the fixed ID 34 plus the user's office id; Load_Header reads it and
' UPDATE_Edit_Header writes it back.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports ReportApAccount.clsReport
Partial Public Class FrmRpt_Financial_statment
    Inherits System.Windows.Forms.Form

#Region "bill_id"
    Private Sub Load_BILL_ID()
        ' Gives rs a fresh recordset before the shared loader below fills it.
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub

    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Setting Rows to 1 keeps only the header row, so each reload replaces the grid's rows
        ' instead of appending to them. FG_AC_Book is also the grid LoadData fills, so whichever
        ' method runs last decides its contents.
        FG_AC_Book.Rows = 1
        ' The inner join keeps only rows whose Bill_ID also exists in AP_Airline_Bill.
        Call MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
        With rs
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' AbsolutePosition is 1-based, so column 0 holds a running row number 1, 2, 3…
                    ' CDate fails on a null or non-date Date_plaid.
                    FG_AC_Book.AddItem(CStr(.AbsolutePosition) & vbTab & _
                            .Fields("Bill_Plaid").Value.ToString & vbTab & _
                            Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & _
                            .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub
    Private Sub Load_BILL_ID_Quotation()
        ' Runs the same query and fills the same columns as Load_BILL_Plaid_date_Plaid.
        FG_AC_Book.Rows = 1
        Call MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
        With rs
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC_Book.AddItem(CStr(.AbsolutePosition) & vbTab & _
                    .Fields("Bill_Plaid").Value.ToString & vbTab & _
                    Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & _
                    .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub


    Private Sub UPDATE_Bill_Plaid_ID()
    End Sub
#End Region

    Private Sub FrmRpt_Financial_statment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim DateAd, MonthAd As Integer
        ' SelectedIndex 0 needs ComboBox1 to hold at least one item at this point.
        ComboBox1.SelectedIndex = 0
        Call MultiLangauge.Loadlang()
        Call MultiLangauge.SetControlText(Me)
        Call MultiLangauge.ChgChildForm()
        Label11.Text = "ເລືອກຮູບແບບ:"
        ' Visitor accounts cannot use the Edit button; every other value of MD_STUSER leaves it
        ' enabled.
        If AllUser.MD_STUSER = "Visitor" Then
            BtnEdit.Enabled = False
        End If
        BtnAdd.Text = "ເພີ່ມທັງແມ່ ແລະ ລູກ"
        BtnDel.Text = "ລືບທັງແມ່ ແລະ ລູກ"
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ   |<ລ/ດ   |<ເນື້ໃນ (ລາວ)                                      |<ເນື້ໃນ (ອັງກິດ) |<Status  "
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "
        FG_AC.ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC_Book.ColHidden(0) = True
        FG_AC.ColHidden(8) = True
        FG_AC.ColHidden(5) = True
        FG_AC.ColHidden(6) = True
        Rdo_kip.Checked = True
        Cmb_donner.Items.Clear()
        ' "All" goes in first, so index 0 selects it whatever AP_Donnor returns. Because of this
        ' Add, the count check below always passes.
        Cmb_donner.Items.Add("All")
        load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then
            Cmb_donner.SelectedIndex = 0
        End If
        Load_Header()
        Load_Main_CUS()
        rdo_All_Cus.Checked = True
        ' For months 10 to 12 the year comes from dpYear; for all other months it comes from
        ' dpAllYear. In each case the from-date is the first day of the chosen month.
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
        ' DateDiff of a value with itself is 0, so this adds one month to the first day of the
        ' month, then subtracts one day, which gives the month's last day. For example, month 2 of
        ' a leap year gives the 29th.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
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
        ' The first assignment is overwritten at once; only the year of MWorkSetting is used.
        DateAd = Today.Year
        DateAd = Format(CDate(MWorkSetting), "yyyy")
        MonthAd = Format(CDate(MWorkSetting), "MM")
        ' The period runs from 1 October to 30 September. A working month of 1–9 falls in the
        ' period that began the previous October; months 10–12 start a new one. For example,
        ' working month 3 gives 1/10 of the previous year to 30/09 of the current year. This
        ' replaces whatever dpFromDate and dpToDate were given above, on every path.
        If MonthAd < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & DateAd - 1), "dd/MM/yyyy")
            dpToDate.Value = "30/09/" & DateAd
            DT_year1.Value = Format(CDate("1/10/" & DateAd - 1), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & DateAd
        Else
            dpFromDate.Value = "1/10/" & DateAd
            dpToDate.Value = "30/09/" & DateAd + 1
            DT_year1.Value = Format(CDate("1/10/" & DateAd), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & DateAd + 1
        End If
        OptYear.Checked = True
        chk_kip.Checked = True
        LoadData()


    End Sub
    Private Sub Load_Header()
        ' Only the first matching Header row is used. When the office has none, signatures and
        ' place come from the values that Sig_office leaves in Sig1–Sig4 and place.
        Call MDConnection.LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='" & 34 & "'  and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'   ", rs)
        With rs
            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                .MoveNext()
            Else
                Call Sig_office()
                txtSig1.Text = Sig1
                txtSig2.Text = Sig2
                txtSig3.Text = Sig3
                txtSig4.Text = Sig4
                txtplace.Text = place
            End If
        End With
    End Sub

    Private Sub UPDATE_Edit_Header()
        Call MDConnection.LoadRs("SELECT ID FROM Header WHERE   ID='" & 34 & "'  and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'    ", rs)
        With rs
            ' Inserts or updates on the same key (ID 34, user's office id), so each office keeps a
            ' single header row.
            If .RecordCount = 0 Then
                Conn.Execute("INSERT INTO Header " & _
                           "(  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  " & _
                           "VALUES(" & _
                           "N'" & Apostrophe(AllUser.Off_Id) & "', " & _
                           "N'" & Apostrophe(34) & "', " & _
                           "N'" & Apostrophe(txtheader1.Text.Trim) & "', " & _
                           "N'" & Apostrophe(txtNo_id.Text.Trim) & "', " & _
                           "N'" & Apostrophe(txtSig1.Text.Trim) & "', " & _
                           "N'" & Apostrophe(txtSig2.Text.Trim) & "', " & _
                           "N'" & Apostrophe(txtSig3.Text.Trim) & "', " & _
                           "N'" & Apostrophe(txtSig4.Text.Trim) & "', " & _
                           "N'" & Apostrophe(txtplace.Text) & "')")
            Else
                Conn.Execute("UPDATE Header SET  " & _
                             "Header_name=N'" & Apostrophe(txtheader1.Text) & "', " & _
                             " Bill_no=N'" & Apostrophe(txtNo_id.Text) & "', " & _
                             " Signatur_1=N'" & Apostrophe(txtSig1.Text) & "', " & _
                             " Signatur_2=N'" & Apostrophe(txtSig2.Text) & "', " & _
                             " Signatur_3=N'" & Apostrophe(txtSig3.Text) & "', " & _
                             " Signatur_4=N'" & Apostrophe(txtSig4.Text) & "', " & _
                             " Locate_Bill=N'" & Apostrophe(txtplace.Text) & "'  " & _
                             "WHERE    ID='" & 34 & "'  and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'    ")
            End If
        End With
    End Sub
    Public Sub LoadData()
        ' Statement lines are ordered by SF_id. The six columns follow the FormatString set at
        ' load: position, SF_id, no, Lao name, English name, grp.
        FG_AC_Book.Rows = 1
        Call MDConnection.LoadRs("SELECT  SF_nm, SF_id ,no,SF_nm_E,grp from   Financ  order by  SF_id ", rs)
        With rs
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC_Book.AddItem(CStr(.AbsolutePosition) & vbTab & _
                            .Fields("SF_id").Value.ToString & vbTab & _
                            .Fields("no").Value.ToString & vbTab & _
                            .Fields("SF_nm").Value.ToString & vbTab & _
                            .Fields("SF_nm_E").Value.ToString & vbTab & _
                            .Fields("grp").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' An empty result leaves one blank data row under the header instead of a
                ' header-only grid.
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub
    Public Sub LoadData2()
        FG_AC.Rows = 1
        ' Lists only the items of the statement whose id is currently in txtSF_id, ordered by
        ' account code. Empty text matches only rows with an empty SF_id.
        Call MDConnection.LoadRs("SELECT  SF_id,SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   Financ_Item where SF_id=N'" & Apostrophe(txtSF_id.Text) & "'  order by  AC_code ", rs)
        With rs
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC.AddItem(CStr(.AbsolutePosition) & vbTab & _
                            .Fields("SF_id").Value.ToString & vbTab & _
                            .Fields("AC_code").Value.ToString & vbTab & _
                            .Fields("SF_Iten_nm").Value.ToString & vbTab & _
                            .Fields("chk").Value.ToString & vbTab & _
                            .Fields("kong").Value.ToString & vbTab & _
                            .Fields("phk").Value.ToString & vbTab & _
                            .Fields("List").Value.ToString & vbTab & _
                            .Fields("List_id").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' Like LoadData, an empty result still leaves one blank row.
                FG_AC.Rows = 2
            End If
        End With
    End Sub

    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Dim DateAd, Month As Integer
        ' CheckedChanged fires both when the option is set and when it is cleared. The
        ' search-field setup, both dates and the txtNo_id caption change either way; the block
        ' below runs only when it is checked.
        Call Enable_Search_Data()
        dpFromDate.Value = AllUser.MWorkSetting
        dpToDate.Value = AllUser.MWorkSetting
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value


        If OptDuring.Checked = True Then
            DateAd = Today.Year
            DateAd = Format(CDate(dpFromDate.Value), "yyyy")
            Month = Format(CDate(dpFromDate.Value), "MM")

            ' MdStartDate is the first day of the working month. MdToDate is always 31 July of the
            ' to-date's year.
            MdStartDate = Format(CDate("01/" & Month & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' For months before October, the range runs from the previous 1 October to the working
            ' date.
            If Month < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & DateAd - 1), "dd/MM/yyyy")
                Dim YesterDay As Date = MdStartDate
                YesterDay = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf Month = "10" Then
                DT_date1.Value = "1/10/" & DateAd
                DT_date2.Value = "30/09/" & DateAd
            Else
                DT_date1.Value = "1/10/" & DateAd
                Dim YesterDay As Date = MdStartDate
                YesterDay = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = YesterDay
            End If
        End If
    End Sub


End Class
