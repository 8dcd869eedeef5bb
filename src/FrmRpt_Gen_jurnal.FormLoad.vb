' Prepares the form: on load it sets language text, grid headers, the donor and book pickers, the
' printed header and signatures and a fiscal-year date range, then lists business categories in
' FG_AC_Book. LoadData2 lists the items of the category whose id is in txtSF_id into FG_AC. Most
' methods share a recordset rs declared outside them, and each LoadRs call refills it, so its rows
' must be read before the next query. Header text and signatures are kept per office under Header
' ID 13 and written back by UPDATE_Edit_Header.
Imports ADODB
Partial Public Class FrmRpt_Gen_jurnal
    Inherits System.Windows.Forms.Form

#Region "Function Print"
    Private Sub Load_BILL_ID()
        ' Gives the bill query a new shared recordset; the other load methods reuse whatever rs
        ' last held.
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub


    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Rows = 1 keeps only the header row, so earlier data is cleared and AddItem appends from
        ' row 1.
        FG_AC_Book.Rows = 1
        LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
        If rs.RecordCount > 0 Then
            Do While Not rs.EOF
                ' Tab-separated values fill the grid columns in order: the running number from
                ' AbsolutePosition, Bill_Plaid, the payment date as yyyy-MM-dd, then Bill_ID.
                FG_AC_Book.AddItem(rs.AbsolutePosition & vbTab & rs.Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(rs.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & rs.Fields("Bill_ID").Value.ToString)
                rs.MoveNext()
            Loop
        End If

    End Sub
    ''' <summary>
    ''' Runs the same query and fills FG_AC_Book the same way as Load_BILL_Plaid_date_Plaid, but
    ''' without giving rs a new recordset first.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_AC_Book.Rows = 1
        LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
        If rs.RecordCount > 0 Then
            Do While Not rs.EOF
                FG_AC_Book.AddItem(rs.AbsolutePosition & vbTab & rs.Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(rs.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & rs.Fields("Bill_ID").Value.ToString)
                rs.MoveNext()
            Loop
        End If

    End Sub

    Private Sub UPDATE_Bill_Plaid_ID()
    End Sub
#End Region
    Private Sub FrmRpt_Gen_jurnal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBox1.SelectedIndex = 0
        MultiLangauge.Loadlang()
        MultiLangauge.SetControlText(Me)
        MultiLangauge.ChgChildForm()
        Label13.Text = "ປຶມບັນຊືປະຈຳວັນ:"

        ' In VSFlexGrid format strings, | separates columns, ^ centres a header and < left-aligns
        ' it.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ   |<ເນື້ໃນ (ລາວ)           |<ເນື້ໃນ (ອັງກິດ)  |<Status"
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "
        ' Columns 5 and 6 show as check boxes. Columns 5, 6 and 8 are hidden but still receive
        ' values from LoadData2.
        FG_AC.ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColHidden(8) = True
        FG_AC.ColHidden(5) = True
        FG_AC.ColHidden(6) = True
        Rdo_kip.Checked = True : Rdo_LAO.Checked = True
        Cmb_donner.Items.Clear()
        ' "All" is added first, so index 0, selected below, holds it ahead of the donor symbols.
        Cmb_donner.Items.Add("All")
        Call load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0
        Dim St As String
        Dim rs As New ADODB.Recordset
        St = "select bookid,bookname from books  where 1=1     order by bookid "
        LoadRs(St, rs)
        If rs.RecordCount > 0 Then
            cmbBook.Items.Clear()
            cmbBook.Items.Add("All")
            Do While Not rs.EOF
                ' Pads the trimmed bookid to 11 characters plus one space, so names line up:
                ' bookid "B01" gets 8 padding spaces and a separator, and the name starts at
                ' character 13.
                cmbBook.Items.Add(Trim(rs.Fields("bookid").Value.ToString) & Space(11 - Len(Trim(rs.Fields("bookid").Value.ToString))) & " " & Trim(rs.Fields("bookname").Value.ToString))
                rs.MoveNext()
            Loop
            ' Only reached when books exist. With no rows, the combo keeps whatever items it
            ' already had.
            cmbBook.SelectedIndex = 0
        End If
        Call Load_Header()
        ' Builds the first day of the picked month from a day-first string. October to December
        ' take the year from dpYear; other months take it from dpAllYear. For example, month 11
        ' with dpYear 2023 gives 1/11/2023.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")) : DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")) : DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")) : DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy")) : DTmonth_from.Value = dpMonth.Value
        End If

        ' DateDiff of a date with itself is 0. So this takes the first of DTmonth_from's month,
        ' adds one month and subtracts one day, giving that month's last day. For example, month 2
        ' of 2024 gives 1 March minus one day, which is 29 February.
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

        ' dpFromDate and dpToDate are overwritten here with a fiscal year running 1 October to 30
        ' September, based on the working date in AllUser.MWorkSetting. DTmonth_from keeps the
        ' month set above.
        Dim Md_year As Date = Today
        Dim M_month As Integer : Dim lYear As Integer = Md_year.Year
        lYear = CInt(Format(CDate(AllUser.MWorkSetting), "yyyy"))
        M_month = CInt(Format(CDate(AllUser.MWorkSetting), "MM"))
        ' The Integer is compared numerically with "10". A working date in March 2024 gives
        ' 1/10/2023 to 30/09/2024; one in November 2024 gives 1/10/2024 to 30/09/2025. The dd/MM
        ' strings rely on a day-first date culture.
        If M_month < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & lYear - 1), "dd/MM/yyyy")
            dpToDate.Value = "30/09/" & lYear
            DT_year1.Value = Format(CDate("1/10/" & lYear - 1), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & lYear
        Else
            dpFromDate.Value = "1/10/" & lYear
            dpToDate.Value = "30/09/" & lYear + 1
            DT_year1.Value = Format(CDate("1/10/" & lYear), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & lYear + 1
        End If
        ' Year mode and chk_kip are set before the category grid is filled.
        OptYear.Checked = True
        chk_kip.Checked = True
        Call LoadData()
    End Sub


    ''' <summary>
    ''' Fallback when the office has no saved header. Sig_office fills the shared Sig1 to Sig4 and
    ''' place, which are then copied into the text boxes.
    ''' </summary>
    Private Sub LOAD_sig()
        Call Sig_office()
        txtSig1.Text = Sig1
        txtSig2.Text = Sig2
        txtSig3.Text = Sig3
        txtSig4.Text = Sig4
        txtplace.Text = place
    End Sub
    ''' <summary>
    ''' Reads the office's saved header (ID 13), using only the first matching row. If none exists,
    ''' the header text comes from Label1 and the signatures from LOAD_sig.
    ''' </summary>
    Private Sub Load_Header()
        LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE  ID='13' and   off_id=N'" & Trim(AllUser.Off_Id) & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtheader1.Text = rs.Fields("Header_name").Value.ToString
            txtNo_id.Text = rs.Fields("Bill_no").Value.ToString
            txtSig1.Text = rs.Fields("Signatur_1").Value.ToString
            txtSig2.Text = rs.Fields("Signatur_2").Value.ToString
            txtSig3.Text = rs.Fields("Signatur_3").Value.ToString
            txtSig4.Text = rs.Fields("Signatur_4").Value.ToString
            txtplace.Text = rs.Fields("Locate_Bill").Value.ToString
            rs.MoveNext()
        Else
            txtheader1.Text = Label1.Text
            Call LOAD_sig()
        End If
    End Sub

    ''' <summary>
    ''' Lists every business category ordered by SF_id: running number, SF_id, SF_nm, SF_nm_E and
    ''' grp, matching the five FG_AC_Book columns.
    ''' </summary>
    Public Sub LoadData()
        FG_AC_Book.Rows = 1
        LoadRs("SELECT  SF_nm, SF_id ,SF_nm_E,grp from   business  order by  SF_id ", rs)
        If rs.RecordCount > 0 Then
            Do While Not rs.EOF
                FG_AC_Book.AddItem(rs.AbsolutePosition & vbTab & rs.Fields("SF_id").Value.ToString & vbTab & rs.Fields("SF_nm").Value.ToString & vbTab & rs.Fields("SF_nm_E").Value.ToString & vbTab & rs.Fields("grp").Value.ToString)
                rs.MoveNext()
            Loop
        Else
            ' With no rows, Rows = 2 leaves one empty data row under the header instead of a
            ' header-only grid.
            FG_AC_Book.Rows = 2
        End If
    End Sub

    ''' <summary>
    ''' Doubling single quotes keeps the txtSF_id value inside its SQL literal. The nine values fill
    ''' columns 0 to 8, so kong and phk land in boolean columns 5 and 6 and List_id in hidden column
    ''' 8.
    ''' </summary>
    Public Sub LoadData2()
        FG_AC.Rows = 1
        LoadRs("SELECT  SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   business_Item where SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'  order by  SF_Iten_id ", rs)
        If rs.RecordCount > 0 Then
            Do While Not rs.EOF
                FG_AC.AddItem(rs.AbsolutePosition & vbTab & rs.Fields("SF_Iten_id").Value.ToString & vbTab & rs.Fields("AC_code").Value.ToString & vbTab & rs.Fields("SF_Iten_nm").Value.ToString & vbTab & rs.Fields("chk").Value.ToString & vbTab & rs.Fields("kong").Value.ToString & vbTab & rs.Fields("phk").Value.ToString & vbTab & rs.Fields("List").Value.ToString & vbTab & rs.Fields("List_id").Value.ToString)
                rs.MoveNext()
            Loop

        Else
            FG_AC.Rows = 2
        End If

    End Sub

    ''' <summary>
    ''' Inserts the office's ID 13 header when none exists and otherwise updates it, so this method
    ''' keeps one row per office. Text goes in as N'' Unicode literals with single quotes escaped.
    ''' </summary>
    Private Sub UPDATE_Edit_Header()
        LoadRs("SELECT ID FROM Header WHERE   ID='13' and      off_id=N'" & Trim(AllUser.Off_Id) & "'  ", rs)
        If rs.RecordCount = 0 Then
            Conn.Execute("INSERT INTO Header ( ID,off_id,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  VALUES(N'13', N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "', N'" & Apostrophe(txtheader1.Text.Trim) & "', N'" & Apostrophe(txtNo_id.Text.Trim) & "', N'" & Apostrophe(txtSig1.Text.Trim) & "', N'" & Apostrophe(txtSig2.Text.Trim) & "', N'" & Apostrophe(txtSig3.Text.Trim) & "', N'" & Apostrophe(txtSig4.Text.Trim) & "', N'" & Replace(txtplace.Text, "'", "''") & "')")
        Else
            Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE    ID='13' and  off_id=N'" & Trim(AllUser.Off_Id) & "'   ")
        End If
    End Sub

    ''' <summary>
    ''' Runs on both checking and unchecking. Each time, both dates and txtNo_id are reset to the
    ''' working date, replacing any Bill_no loaded by Load_Header. DT_date1 and DT_date2 change only
    ''' when the option is checked.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Enable_Search_Data()
        dpFromDate.Value = CDate(AllUser.MWorkSetting)
        dpToDate.Value = CDate(AllUser.MWorkSetting)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim lMonth As Integer, Md_year As Date = Today
            Dim lYear As Integer = Md_year.Year
            lYear = CInt(Format(dpFromDate.Value, "yyyy"))
            lMonth = CInt(Format(dpFromDate.Value, "MM"))
            ' MdStartDate is the first day of the working month, and MdToDate is 31 July of
            ' dpToDate's year.
            MdStartDate = CDate(Format(CDate("01" & "/" & lMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy"))
            MdToDate = CDate(Format(CDate("31" & "/07/" & Year(dpToDate.Value)), "dd-MM-yyyy"))
            ' Before October, the range runs from 1 October of the previous year to the working
            ' date: 15/03/2024 gives 1/10/2023 to 15/03/2024.
            If lMonth < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & lYear - 1), "dd/MM/yyyy")
                DT_date2.Value = dpToDate.Value
            ElseIf lMonth = "10" Then
                DT_date1.Value = "1/10/" & lYear
                DT_date2.Value = "30/09/" & lYear
            Else
                ' November and December run from 1 October to the day before the month starts:
                ' 15/11/2024 gives 1/10/2024 to 31/10/2024.
                DT_date1.Value = "1/10/" & lYear
                Dim lDayBefore As Date = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = lDayBefore
            End If
        End If
    End Sub

  End Class
