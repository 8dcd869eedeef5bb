' Sets up the financial Table 3 report form and fills its grids from the database. On load it
' applies language text, lays out the two VSFlexGrid controls, fills the donor list, restores the
' saved report header and signatures, and works out a fiscal-year date range, then fills the
' section grid. Every loader shares the form-level recordset rs: LoadRs fills it, then a loop
' walks it and appends tab-separated rows with AddItem, so each query replaces what rs held
' before. LoadData lists sections in FG_AC_Book; LoadData2 lists the items of the section whose id
' is in txtSF_id in FG_AC.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class FrmRpt_Financial_Table3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives rs a new Recordset before the plaid loader runs its query into it.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub
    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Rows = 1 keeps only the fixed header row, so earlier data rows are cleared before
        ' AddItem appends new ones.
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' Each tab starts the next column: position, Bill_Plaid, the date as
                    ' yyyy-MM-dd, then Bill_ID. A null Date_plaid makes CDate throw.
                    FG_AC_Book.AddItem(CStr(.AbsolutePosition) & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If

        End With
    End Sub
    ''' <summary>
    ''' Runs the same query and row layout as Load_BILL_Plaid_date_Plaid, but uses rs as it stands
    ''' without creating a new Recordset.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC_Book.AddItem(CStr(.AbsolutePosition) & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If

        End With
    End Sub
    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub
    ''' <summary>
    ''' The order matters: language and grid layouts come first, then the combo lists, the header
    ''' and the date ranges, and LoadData runs last.
    ''' </summary>
    Private Sub FrmRpt_Financial_Table3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intY As Integer
        Dim intM As Integer

        ' Setting index 0 needs ComboBox1 to hold at least one item; otherwise it throws.
        ComboBox1.SelectedIndex = 0
        Call MultiLangauge.Loadlang()
        Call MultiLangauge.SetControlText(Me)
        Call MultiLangauge.ChgChildForm()
        '------End Language-----
        Label11.Text = "ເລືອກຮູບແບບ:"
        BtnAdd.Text = "ເພີ່ມທັງແມ່ ແລະ ລູກ"
        BtnDel.Text = "ລືບທັງແມ່ ແລະ ລູກ"

        ' Visitor accounts can view the form but cannot edit.
        If AllUser.MD_STUSER = "Visitor" Then
            BtnEdit.Enabled = False

        End If
        With FG_AC_Book
            ' In FormatString, "|" separates columns, "^" centres a column, "<" left-aligns it,
            ' and padding spaces widen it. The six columns match the six fields that LoadData
            ' adds.
            .FormatString = "^ລ/ດ |<ລະຫັດ  |< ລ/ດ|<ເນື້ໃນ (ລາວ)                                |<ເນື້ໃນ (ອັງກິດ)           |<Status     "
        End With

        With FG_AC
            .FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "
            ' Columns 5 and 6 receive kong and phk in LoadData2, so they are shown as check boxes.
            .ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
            .ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean
        End With

        FG_AC_Book.ColHidden(0) = True
        ' Hides List_id (column 8) and the two boolean columns.
        FG_AC.ColHidden(8) = True
        FG_AC.ColHidden(5) = True
        FG_AC.ColHidden(6) = True

        Rdo_kip.Checked = True
        Cmb_donner.Items.Clear()
        ' "All" is added before load_Cmb appends the donor symbols, so index 0 always means all
        ' donors.
        Cmb_donner.Items.Add("All")
        load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then
            Cmb_donner.SelectedIndex = 0
        End If
        Load_Header()
        Load_Main_CUS()
        rdo_All_Cus.Checked = True
        ' For months 10 to 12 the year comes from dpYear; for other months it comes from
        ' dpAllYear. Month 11 with year Y builds "1/11/Y", which CDate reads using the current
        ' culture.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1" + "/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1" + "/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1" + "/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = CDate("1" + "/" + Format(dpMonth.Value, "MM") + "/" + Format(dpAllYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        End If

        ' DateDiff of a value with itself is 0, so this adds one month to the first of
        ' DTmonth_from's month and subtracts a day, giving that month's last day. With month 2,
        ' for example, adding a month reaches 1 March, and one day back is the end of February.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", (DTmonth_from.Value), (DTmonth_from.Value)) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", (DTmonth_from.Value), (DTmonth_from.Value)) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", (DTmonth_from.Value), (DTmonth_from.Value)) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            ' This branch sets dpFromDate rather than dpToDate, so dpToDate keeps the value set
            ' just above.
            dpFromDate.Value = CDate("1" + "/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy"))
        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", (DTmonth_from.Value), (DTmonth_from.Value)) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If

        AllUser.shr_cuntry = ""
        intY = Today.Year
        ' The working date in AllUser.MWorkSetting overrides Today.Year. The Format strings are
        ' converted to Integer.
        intY = Format(CDate(AllUser.MWorkSetting), "yyyy")
        intM = Format(CDate(AllUser.MWorkSetting), "MM")
        ' The comparison with "10" is numeric. The fiscal year runs from 1 October to 30
        ' September, so months 1 to 9 belong to the year that began the October before. Because &
        ' binds looser than -, intY - 1 is computed first: month 3 of year Y gives 1/10/(Y-1) to
        ' 30/09/Y.
        If intM < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & intY - 1), "dd/MM/yyyy")
            dpToDate.Value = CDate("30/09/" & intY)

            DT_year1.Value = Format(CDate("1/10/" & intY - 1), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & intY)


        Else

            ' Months 10 to 12 start a new fiscal year: 1/10/Y to 30/09/(Y+1).
            dpFromDate.Value = CDate("1/10/" & intY)
            dpToDate.Value = CDate("30/09/" & intY + 1)

            DT_year1.Value = Format(CDate("1/10/" & intY), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & intY + 1)
        End If

        OptYear.Checked = True
        chk_kip.Checked = True
        Call LoadData()
    End Sub
    ''' <summary>
    ''' Restores the header and signatures saved for report ID 36 and the current office. If no such
    ''' row exists, it falls back to the office defaults from Sig_office, and txtheader1 is left
    ''' unchanged.
    ''' </summary>
    Private Sub Load_Header()
        With rs
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='36'   and  off_id=N'" & Trim(AllUser.Off_Id) & "'", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                .MoveNext()
            Else
                Sig_office()
                txtSig1.Text = Sig1
                txtSig2.Text = Sig2
                txtSig3.Text = Sig3
                txtSig4.Text = Sig4
                txtplace.Text = place
            End If

        End With
    End Sub
    ''' <summary>
    ''' Inserts or updates the single Header row keyed by ID 36 and the office, depending on whether
    ''' the lookup finds it. Replace doubles single quotes so the text fits inside the N'...'
    ''' literals. The insert trims the text; the update does not.
    ''' </summary>
    Private Sub UPDATE_Edit_Header()
        LoadRs("SELECT ID FROM Header WHERE   ID='36'  and  off_id=N'" & Trim(AllUser.Off_Id) & "'    ", rs)
        With rs
            If .RecordCount = 0 Then
                Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  VALUES(N'" & Apostrophe(AllUser.Off_Id) & "', N'" & (Apostrophe(36)) & "', N'" & Apostrophe(txtheader1.Text.Trim) & "', N'" & Apostrophe(txtNo_id.Text.Trim) & "', N'" & Apostrophe(txtSig1.Text.Trim) & "', N'" & Apostrophe(txtSig2.Text.Trim) & "', N'" & Apostrophe(txtSig3.Text.Trim) & "', N'" & Apostrophe(txtSig4.Text.Trim) & "', N'" & Replace(txtplace.Text, "'", "''") & "')")
            Else
                Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE    ID='36'  and  off_id=N'" & Trim(AllUser.Off_Id) & "'    ")
            End If
        End With
    End Sub
    Sub LoadData()
        FG_AC_Book.Rows = 1

        With rs
            LoadRs("SELECT  SF_nm, SF_id,no ,SF_nm_E,grp from   Fnc_Table3  order by  SF_id  ", rs)

            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC_Book.AddItem(CStr(.AbsolutePosition) & vbTab & Trim(.Fields("SF_id").Value.ToString) & vbTab & Trim(.Fields("no").Value.ToString) & vbTab & Trim(.Fields("SF_nm").Value.ToString) & vbTab & Trim(.Fields("SF_nm_E").Value.ToString) & vbTab & Trim(.Fields("grp").Value.ToString))
                    .MoveNext()
                Loop
            Else
                ' When there are no sections, Rows = 2 leaves one blank data row under the header.
                FG_AC_Book.Rows = 2
            End If

        End With
    End Sub
    ''' <summary>
    ''' txtSF_id must already hold the section id. Items come back ordered by AC_code, and the nine
    ''' fields fill FG_AC's nine columns in order.
    ''' </summary>
    Sub LoadData2()
        FG_AC.Rows = 1

        With rs
            LoadRs("SELECT SF_id, SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   Fnc_Table3_Item where SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'  order by  AC_code ", rs)

            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC.AddItem(CStr(.AbsolutePosition) & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString & vbTab & .Fields("SF_Iten_nm").Value.ToString & vbTab & .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString & vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)

                    .MoveNext()
                Loop
            Else
                ' When the section has no items, one blank row is shown.
                FG_AC.Rows = 2
            End If

        End With
    End Sub
    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, so the dates and the txtNo_id caption
    ''' are reset to the working date either way. The fiscal range is computed only when the option
    ''' is checked.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Dim intY As Integer
        Dim intM As Integer
        Call Enable_Search_Data()
        dpFromDate.Value = CDate(AllUser.MWorkSetting)
        dpToDate.Value = CDate(AllUser.MWorkSetting)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then

            intY = Today.Year
            intY = Format(CDate(dpFromDate.Value), "yyyy")
            intM = Format(CDate(dpFromDate.Value), "MM")

            ' MdStartDate is the first day of the working month, and MdToDate is 31 July of the
            ' to-date's year.
            MdStartDate = CDate(Format(CDate("01" & "/" & intM & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy"))
            MdToDate = CDate(Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy"))
            ' Before October, DT_date1 is the previous fiscal-year start and DT_date2 is the
            ' working date. In October the range runs from 1/10/Y to 30/09/Y. In November and
            ' December, DT_date2 is the day before the working month starts, so month 11 ends the
            ' range on 31 October.
            If intM < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & intY - 1), "dd/MM/yyyy")
                Dim dt As Date
                dt = MdStartDate
                dt = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf intM = "10" Then
                DT_date1.Value = CDate("1/10/" & intY)
                DT_date2.Value = CDate("30/09/" & intY)
            Else
                DT_date1.Value = CDate("1/10/" & intY)
                Dim dt As Date
                dt = MdStartDate
                dt = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dt
            End If
        End If
    End Sub

End Class
