' Sets up a report form that lists rows from BLS_liability in FG_AC_Book and, for a chosen SF_id,
' their item rows in FG_AC. It also keeps one Header row per office with title, signatures and
' place, and presets report date ranges from the working date. Every loader shares the rs field,
' and each LoadRs call replaces what rs held before. The Load handler sets fixed captions, grid
' layouts, the donor combo, the header texts and the dates, then calls LoadData last so the grid
' fills after setup.
Partial Public Class FrmRpt_BLS_liability
    Inherits System.Windows.Forms.Form

    Private Sub Load_BILL_ID()
        ' Gives the shared rs field a new Recordset before filling. Load_BILL_ID_Quotation and the
        ' other loaders do not create one, so rs must already hold a Recordset when they run.
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub

    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Rows = 1 keeps only the header row, so AddItem appends to an empty body instead of after
        ' old rows.
        FG_AC_Book.Rows = 1
        With rs
            ' The inner join drops paid rows whose Bill_ID has no matching bill. With no ORDER BY,
            ' row order is whatever the server returns.
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then
                While .EOF <> True
                    ' Each AddItem string fills columns from 0 in tab order. AbsolutePosition
                    ' gives a running number (1, 2, 3…), and the date is rewritten as yyyy-MM-dd.
                    FG_AC_Book.AddItem(CStr(.AbsolutePosition) _
                                                   & vbTab & .Fields("Bill_Plaid").Value.ToString _
                                                   & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") _
                                                   & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                End While
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the same query and grid fill as Load_BILL_Plaid_date_Plaid, but reuses rs as it stands.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_AC_Book.Rows = 1
        With rs
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then
                While .EOF <> True
                    FG_AC_Book.AddItem(CStr(.AbsolutePosition) _
                                                   & vbTab & .Fields("Bill_Plaid").Value.ToString _
                                                   & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") _
                                                   & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                End While
            End If
        End With
    End Sub

    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub

    Private Sub FrmRpt_BLS_liability_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBox1.SelectedIndex = 0
        MultiLangauge.Loadlang()
        MultiLangauge.SetControlText(Me)
        MultiLangauge.ChgChildForm()
        ' These captions are set after SetControlText, so they override whatever the language pass
        ' put on the same controls.
        Me.BtnAdd.Text = "ເພີ່ມທັງແມ່ ແລະ ລູກ"
        Me.BtnDel.Text = "ລືບທັງແມ່ ແລະ ລູກ"
        Me.RadioButton6.Checked = True
        Me.Label11.Text = "ເລືອກຮູບແບບ:"
        Me.RadioButton7.Text = "ສະແດງທັງໝົດ"
        Me.RadioButton6.Text = "ສະເພາມີການເຄື່ອນໄຫວ"


        ' Only BtnEdit is disabled for the Visitor user; BtnAdd and BtnDel stay enabled.
        If AllUser.MD_STUSER = "Visitor" Then
            BtnEdit.Enabled = False
        End If

        ' In FormatString, '|' separates columns, '^' centres and '<' left-aligns. FG_AC_Book gets
        ' six columns to match the six tab fields LoadData adds, and FG_AC gets nine to match
        ' LoadData2.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ   |<ລ/ດ   |<ເນື້ໃນ (ລາວ)                                      |<ເນື້ໃນ (ອັງກິດ) |<Status  "
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "
        ' Columns 5 and 6 receive kong and phk from LoadData2, so they are typed as boolean
        ' checkboxes even though they are hidden below.
        FG_AC.ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean


        ' Column 0 holds the AbsolutePosition running number and column 8 of FG_AC holds List_id;
        ' both are kept in the grid but hidden.
        FG_AC_Book.ColHidden(0) = True
        FG_AC.ColHidden(8) = True
        FG_AC.ColHidden(5) = True
        FG_AC.ColHidden(6) = True
        Rdo_kip.Checked = True
        ' 'All' is added before the donor symbols, and index 0 is then selected.
        Cmb_donner.Items.Clear()
        Cmb_donner.Items.Add("All")
        Functions.load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0
        Load_Header()
        Load_Main_CUS()
        rdo_All_Cus.Checked = True

        ' For months 10 to 12 the year comes from dpYear; for any other month it comes from
        ' dpAllYear. The string is built day/month/year, so CDate relies on the current culture
        ' reading it that way.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        End If

        ' DateDiff of a value with itself is 0, so this adds one month to the first of
        ' DTmonth_from's month and steps back a day. Example: 1 Mar 2024 becomes 1 Apr 2024, minus
        ' one day is 31 Mar 2024.
        dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & (Year(dpYear.Value))))))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & (Year(dpYear.Value))))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & (Year(dpYear.Value))))))
        ElseIf DTmonth_from.Text = "12" Then
            ' In the December branch only dpFromDate is set; dpToDate keeps the value computed
            ' just above.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, CDate(Month(DTmonth_from.Value) & "/" & (Year(dpAllYear.Value))))))
        End If

        AllUser.shr_cuntry = ""

        ' The block below overwrites dpFromDate and dpToDate from above with a year running 1
        ' October to 30 September. The initial Today.Year is replaced by the working-setting year
        ' at once.
        Dim Da_YR As Integer
        Da_YR = Today.Year
        Dim Da_MT As Integer
        Da_YR = Format(CDate(AllUser.MWorkSetting), "yyyy")
        Da_MT = Format(CDate(AllUser.MWorkSetting), "MM")
        ' Da_MT is an Integer, so the string "10" is compared numerically. A working date of
        ' 15/03/2024 gives 1/10/2023 to 30/09/2024, while 15/11/2024 gives 1/10/2024 to
        ' 30/09/2025.
        If Da_MT < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & Da_YR - 1), "dd/MM/yyyy")
            dpToDate.Value = "30/09/" & Da_YR
            DT_year1.Value = Format(CDate("1/10/" & Da_YR - 1), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & Da_YR

        Else
            dpFromDate.Value = "1/10/" & Da_YR
            dpToDate.Value = "30/09/" & Da_YR + 1
            DT_year1.Value = Format(CDate("1/10/" & Da_YR), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & Da_YR + 1
        End If
        OptYear.Checked = True
        chk_kip.Checked = True
        LoadData()


    End Sub
    Private Sub Load_Header()
        With rs
            ' Reads the header row with ID '31' for the current office, with quotes in Off_Id
            ' doubled. Only the first row is used.
            MDConnection.LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='31'  and  off_id=N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "'   ", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString()
                txtSig1.Text = .Fields("Signatur_1").Value.ToString()
                txtSig2.Text = .Fields("Signatur_2").Value.ToString()
                txtSig3.Text = .Fields("Signatur_3").Value.ToString()
                txtSig4.Text = .Fields("Signatur_4").Value.ToString()
                txtplace.Text = .Fields("Locate_Bill").Value.ToString()
                .MoveNext()
            Else
                ' With no stored header, signatures and place come from the office defaults in
                ' Functions, and txtheader1 keeps its current text.
                Functions.Sig_office()
                txtSig1.Text = Functions.Sig1
                txtSig2.Text = Functions.Sig2
                txtSig3.Text = Functions.Sig3
                txtSig4.Text = Functions.Sig4
                txtplace.Text = Functions.place
            End If
        End With
    End Sub
    ''' <summary>
    ''' Acts as an upsert on the key ID '31' plus off_id. It inserts when no row exists and
    ''' otherwise updates the same seven fields, so each office keeps at most one row written here.
    ''' </summary>
    Private Sub UPDATE_Edit_Header()
        MDConnection.LoadRs("SELECT ID FROM Header WHERE   ID='31'  and  off_id=N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "'    ", rs)
        With rs
            If .RecordCount = 0 Then
                MDConnection.Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  VALUES(N'" & Functions.Apostrophe(AllUser.Off_Id) & "', N'" & Functions.Apostrophe(31) & "', N'" & Functions.Apostrophe(txtheader1.Text.Trim) & "', N'" & Functions.Apostrophe(txtNo_id.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig1.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig2.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig3.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig4.Text.Trim) & "', N'" & Replace(txtplace.Text, "'", "''") & "')")
            Else
                MDConnection.Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE    ID='31'  and  off_id=N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "'    ")
            End If
        End With
    End Sub
    Public Sub LoadData()
        ' An empty result sets Rows to 2, leaving one blank data row under the header rather than
        ' an empty grid.
        FG_AC_Book.Rows = 1
        With rs
            MDConnection.LoadRs("SELECT  SF_nm, SF_id ,no,SF_nm_E,grp from   BLS_liability  order by  SF_id ", rs)
            If .RecordCount > 0 Then
                While .EOF <> True
                    FG_AC_Book.AddItem(CStr(.AbsolutePosition) _
                                                   & vbTab & .Fields("SF_id").Value.ToString _
                                                    & vbTab & .Fields("no").Value.ToString _
                                                   & vbTab & .Fields("SF_nm").Value.ToString _
                                                    & vbTab & .Fields("SF_nm_E").Value.ToString _
                                                   & vbTab & .Fields("grp").Value.ToString)
                    .MoveNext()
                End While
            Else
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub
    Public Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            ' Selects only the items whose SF_id equals txtSF_id, ordered by AC_code, so txtSF_id
            ' must be set first. SF_Iten_id is selected but not placed in the grid.
            MDConnection.LoadRs("SELECT  SF_id,SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   BLS_liability_Item where SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'  order by  AC_code ", rs)
            If .RecordCount > 0 Then
                While .EOF <> True
                    FG_AC.AddItem(CStr(.AbsolutePosition) _
                                                   & vbTab & .Fields("SF_id").Value.ToString _
                                                   & vbTab & .Fields("AC_code").Value.ToString _
                                                   & vbTab & .Fields("SF_Iten_nm").Value.ToString _
                                                   & vbTab & .Fields("chk").Value.ToString _
                                                   & vbTab & .Fields("kong").Value.ToString _
                                                   & vbTab & .Fields("phk").Value.ToString _
                                                   & vbTab & .Fields("List").Value.ToString _
                                                   & vbTab & .Fields("List_id").Value.ToString)
                    .MoveNext()
                End While
            Else
                ' As in LoadData, no items leaves one blank row.
                FG_AC.Rows = 2
            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs on both check and uncheck. The reset to the working date and the txtNo_id caption
    ''' happen either way, but DT_date1 and DT_date2 change only when OptDuring is checked.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Enable_Search_Data()
        dpFromDate.Value = CDate(AllUser.MWorkSetting)
        dpToDate.Value = CDate(AllUser.MWorkSetting)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim Da_YR As Integer
        Dim Da_MT As Integer
        If OptDuring.Checked = True Then
            Da_YR = Today.Year
            Da_YR = Format(CDate(dpFromDate.Value), "yyyy")
            Da_MT = Format(CDate(dpFromDate.Value), "MM")
            ' MdStartDate becomes the first of the working month, e.g. 20/11/2024 gives
            ' 01-11-2024.
            MdStartDate = Format(CDate("01/" & Da_MT & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' Before October, DT_date1 starts the prior year's 1 October and DT_date2 is the
            ' working date. In October, both dates are set from the same year.
            If Da_MT < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & Da_YR - 1), "dd/MM/yyyy")
                Dim MdStartDate2 As Date
                MdStartDate2 = MdStartDate
                MdStartDate2 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf Da_MT = "10" Then
                DT_date1.Value = "1/10/" & Da_YR
                DT_date2.Value = "30/09/" & Da_YR
            Else
                ' For November and December, DT_date2 is the day before the first of the working
                ' month, e.g. a working date of 20/11/2024 gives 31/10/2024.
                DT_date1.Value = "1/10/" & Da_YR
                Dim MdStartDate2 As Date
                MdStartDate2 = MdStartDate
                MdStartDate2 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = MdStartDate2
            End If
        End If
    End Sub
End Class
