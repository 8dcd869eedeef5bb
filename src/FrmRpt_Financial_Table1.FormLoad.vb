' Sets up a financial report form. On load it localises the controls, lays out two FlexGrid grids,
' fills a donor list, loads the report header and signatures, sets a default October-to-September
' date range and lists the report's tables. Most loaders share the form's single rs recordset:
' each passes it to MDConnection.LoadRs and then reads its rows. Load_Header reads the header row
' keyed on ID 35 and the user's office, and UPDATE_Edit_Header writes it back. LoadData fills
' FG_AC_Book with table rows, and LoadData2 fills FG_AC with the items of the table whose code is
' in txtSF_id.
Imports ADODB

Partial Public Class FrmRpt_Financial_Table1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives rs a fresh Recordset before the plaid bills are loaded into it.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub

    ''' <summary>
    ''' Lists each plaid record that has a matching bill (inner join on Bill_ID) in FG_AC_Book. Each
    ''' row holds the record position, Bill_Plaid, the plaid date as yyyy-MM-dd and Bill_ID.
    ''' </summary>
    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Setting one row keeps only the header row, so repeated loads start from an empty grid.
        FG_AC_Book.Rows = 1
        With rs
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' CDate needs a non-null Date_plaid, because a database null throws here
                    ' instead of giving an empty cell. AbsolutePosition becomes the row's sequence
                    ' number, starting at 1.
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub

    ''' <summary>
    ''' Uses the same query and row layout as Load_BILL_Plaid_date_Plaid, but reuses whatever rs
    ''' currently holds instead of creating a new Recordset.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_AC_Book.Rows = 1
        With rs
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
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

    Private Sub FrmRpt_Financial_Table1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBox1.SelectedIndex = 0
        MultiLangauge.Loadlang()
        MultiLangauge.SetControlText(Me)
        MultiLangauge.ChgChildForm()
        Label11.Text = "ເລືອກຮູບແບບ:"
        Dim a, b As Integer
        ' Visitor accounts keep the form, but the edit button is disabled.
        If AllUser.MD_STUSER = "Visitor" Then BtnEdit.Enabled = False
        BtnAdd.Text = "ເພີ່ມທັງແມ່ ແລະ ລູກ"
        BtnDel.Text = "ລືບທັງແມ່ ແລະ ລູກ"
        ' The format strings fix column count and alignment. FG_AC_Book gets six columns, matching
        ' the six fields LoadData adds per row, and FG_AC gets nine, matching LoadData2.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ  |< ລ/ດ|<ເນື້ໃນ (ລາວ)                                |<ເນື້ໃນ (ອັງກິດ)           |<Status     "
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "
        ' Columns 5 and 6 of FG_AC receive kong and phk from LoadData2, and the boolean type shows
        ' them as check boxes. They are hidden below together with column 8 (List_id).
        FG_AC.set_ColDataType(5, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG_AC.set_ColDataType(6, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG_AC_Book.set_ColHidden(0, True)
        FG_AC.set_ColHidden(8, True)
        FG_AC.set_ColHidden(5, True)
        FG_AC.set_ColHidden(6, True)
        Rdo_kip.Checked = True
        Cmb_donner.Items.Clear()
        ' "All" is added before the donor symbols, so index 0, selected below, is always that
        ' entry.
        Cmb_donner.Items.Add("All")
        Functions.load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0
        Load_Header()
        Load_Main_CUS()
        rdo_All_Cus.Checked = True
        ' Months 10 to 12 take the year from dpYear, and the other months take it from dpAllYear.
        ' DTmonth_from copies dpMonth in every branch.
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
        ' DateDiff of a value with itself is 0, so this takes the first of DTmonth_from's month,
        ' adds one month and steps back one day. Month 11 of 2024 gives 1/12/2024 minus one day,
        ' which is 30/11/2024.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If
        AllUser.shr_cuntry = ""
        b = Today.Year
        ' The year and month of the work date in AllUser.MWorkSetting choose the default fiscal
        ' year.
        b = CInt(Format(CDate(AllUser.MWorkSetting), "yyyy"))
        a = CInt(Format(CDate(AllUser.MWorkSetting), "MM"))
        ' The dates set by the month branches above are replaced here by an October-to-September
        ' year, and a is compared numerically with "10". A work date of 15/03/2024 gives 1/10/2023
        ' to 30/09/2024, and 15/11/2024 gives 1/10/2024 to 30/09/2025. The literals are day-first,
        ' so CDate needs a day/month/year culture.
        If a < "10" Then
            dpFromDate.Value = CDate(Format(CDate("1/10/" & (b - 1)), "dd/MM/yyyy"))
            dpToDate.Value = CDate("30/09/" & b)
            DT_year1.Value = CDate(Format(CDate("1/10/" & (b - 1)), "dd/MM/yyyy"))
            DT_year2.Value = CDate("30/09/" & b)
        Else
            dpFromDate.Value = CDate("1/10/" & b)
            dpToDate.Value = CDate("30/09/" & (b + 1))
            DT_year1.Value = CDate(Format(CDate("1/10/" & b), "dd/MM/yyyy"))
            DT_year2.Value = CDate("30/09/" & (b + 1))
        End If
        ' The options are set only after the dates, and LoadData runs last to fill the table list.
        OptYear.Checked = True
        chk_kip.Checked = True
        LoadData()
    End Sub

    ''' <summary>
    ''' Fills the header and signature boxes from the Header row with ID 35 for the user's office.
    ''' With no such row it calls Functions.Sig_office first and then reads its Sig1–Sig4 and place
    ''' values.
    ''' </summary>
    Private Sub Load_Header()
        With rs
            MDConnection.LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='35'  and  off_id=N'" & Functions.Apostrophe(Trim(AllUser.Off_Id)) & "'   ", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                .MoveNext()
            Else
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
    ''' Inserts or updates the Header row for ID 35 and the user's office, depending on whether the
    ''' lookup finds one. The insert trims the text boxes except place, and the update stores them
    ''' as typed. Bill_no comes from txtNo_id, which OptDuring_CheckedChanged fills with the
    ''' date-range text.
    ''' </summary>
    Private Sub UPDATE_Edit_Header()
        MDConnection.LoadRs("SELECT ID FROM Header WHERE   ID='35'  and  off_id=N'" & Functions.Apostrophe(Trim(AllUser.Off_Id)) & "'    ", rs)
        With rs
            If .RecordCount = 0 Then
                MDConnection.Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  VALUES(N'" & Functions.Apostrophe(AllUser.Off_Id) & "', N'" & Functions.Apostrophe(35) & "', N'" & Functions.Apostrophe(txtheader1.Text.Trim) & "', N'" & Functions.Apostrophe(txtNo_id.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig1.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig2.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig3.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig4.Text.Trim) & "', N'" & Functions.Apostrophe(txtplace.Text) & "')")
            Else
                MDConnection.Conn.Execute("UPDATE Header SET  Header_name=N'" & Functions.Apostrophe(txtheader1.Text) & "',  Bill_no=N'" & Functions.Apostrophe(txtNo_id.Text) & "',  Signatur_1=N'" & Functions.Apostrophe(txtSig1.Text) & "',  Signatur_2=N'" & Functions.Apostrophe(txtSig2.Text) & "',  Signatur_3=N'" & Functions.Apostrophe(txtSig3.Text) & "',  Signatur_4=N'" & Functions.Apostrophe(txtSig4.Text) & "',  Locate_Bill=N'" & Functions.Apostrophe(txtplace.Text) & "'  WHERE    ID='35'  and  off_id=N'" & Functions.Apostrophe(Trim(AllUser.Off_Id)) & "'    ")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Lists every Fnc_Table1 row, ordered by SF_id, in FG_AC_Book. The columns are position,
    ''' SF_id, no, SF_nm, SF_nm_E and grp, each trimmed.
    ''' </summary>
    Public Sub LoadData()
        FG_AC_Book.Rows = 1
        With rs
            MDConnection.LoadRs("SELECT  SF_nm, SF_id,no ,SF_nm_E,grp from   Fnc_Table1  order by  SF_id  ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & Trim(.Fields("SF_id").Value.ToString) & vbTab & Trim(.Fields("no").Value.ToString) & vbTab & Trim(.Fields("SF_nm").Value.ToString) & vbTab & Trim(.Fields("SF_nm_E").Value.ToString) & vbTab & Trim(.Fields("grp").Value.ToString))
                    .MoveNext()
                Loop
            Else
                ' With no rows, the grid keeps one blank data row under the header instead of
                ' showing the header alone.
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the items of the table whose code is in txtSF_id, ordered by AC_code, so txtSF_id must
    ''' be set first. Column 4 gets chk, columns 5 and 6 get kong and phk, and column 8 gets
    ''' List_id. SF_Iten_id is selected but not placed in the grid.
    ''' </summary>
    Public Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            MDConnection.LoadRs("SELECT SF_id, SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   Fnc_Table1_Item where SF_id=N'" & Functions.Apostrophe(txtSF_id.Text) & "'  order by  AC_code ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString & vbTab & .Fields("SF_Iten_nm").Value.ToString & vbTab & .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString & vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)
                    .MoveNext()
                Loop
            Else
                FG_AC.Rows = 2
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs on both check and uncheck. The date boxes and txtNo_id are reset each time, but the
    ''' fiscal dates are computed only when OptDuring becomes checked.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Enable_Search_Data()
        dpFromDate.Value = CDate(AllUser.MWorkSetting)
        dpToDate.Value = CDate(AllUser.MWorkSetting)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim a, b As Integer
        Dim c, d As Date
        If OptDuring.Checked Then
            b = Today.Year
            b = CInt(Format(dpFromDate.Value, "yyyy"))
            a = CInt(Format(dpFromDate.Value, "MM"))
            ' MdStartDate is the first day of the work date's month, built day-first: 15/12/2024
            ' gives 01/12/2024. MdToDate is always 31 July of the to-date's year.
            MdStartDate = CDate(Format(CDate("01/" & a & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy"))
            MdToDate = CDate(Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy"))
            ' Months 1 to 9 run from 1 October of the previous year to the work date. October runs
            ' from 1/10 to 30/09. November and December run from 1 October to the day before the
            ' current month starts, so 15/12/2024 gives 1/10/2024 to 30/11/2024.
            If a < "10" Then
                DT_date1.Value = CDate(Format(CDate("1/10/" & (b - 1)), "dd/MM/yyyy"))
                c = MdStartDate
                c = DateAdd("d", -1, MdStartDate)
                ' DT_date2 takes dpToDate, which was set to the work date just above.
                DT_date2.Value = dpToDate.Value
            ElseIf a = "10" Then
                DT_date1.Value = CDate("1/10/" & b)
                DT_date2.Value = CDate("30/09/" & b)
            Else
                DT_date1.Value = CDate("1/10/" & b)
                d = MdStartDate
                d = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = d
            End If
        End If
    End Sub

End Class
