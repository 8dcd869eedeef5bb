' Sets up a report form for accounts payable. On load it fills the donor list and the header and
' signature texts for the current office, sets report date ranges by month and then by a fiscal
' year from October to September, and loads the payable list into FG_AC_Book. LoadData2 fills
' FG_AC with the items for the payable in txtSF_id. OptDuring_CheckedChanged recomputes ranges
' from MWorkSetting. Every loader runs its query into the shared rs field, so each call replaces
' the previous recordset.
Partial Public Class FrmRpt_Acc_payable
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes a new recordset in rs, then fills FG_AC_Book with paid bill rows.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub
    ''' <summary>
    ''' Shows each paid record that has a matching bill in FG_AC_Book. The columns are the recordset
    ''' position, Bill_Plaid, the paid date as yyyy-MM-dd, and Bill_ID. Setting Rows to 1 first
    ''' keeps only the header row, so rows are replaced rather than added to.
    ''' </summary>
    Private Sub Load_BILL_Plaid_date_Plaid()
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub
    Private Sub Load_BILL_ID_Quotation()
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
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


    Private Sub FrmRpt_Acc_payable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ComboBox1 must already hold at least one item, or setting index 0 throws.
        ComboBox1.SelectedIndex = 0
        Loadlang()
        SetControlText(Me)
        ChgChildForm()
        Label13.Text = "ເລືອກຮູບແບບ:"
        BtnAdd.Text = "ເພີ່ມທັງແມ່ ແລະ ລູກ"
        BtnDel.Text = "ລືບທັງແມ່ ແລະ ລູກ"

        ' Visitor accounts can view the form but cannot use the edit button.
        If AllUser.MD_STUSER = "Visitor" Then BtnEdit.Enabled = False
        Dim mWorkYear, mWorkMonth As Integer, MCheDate As Date

        ' In these grid format strings, ^ centres a column, < left-aligns it and | separates
        ' columns. FG_AC_Book gets six columns, matching the six values that LoadData adds per
        ' row.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ  |< ລ/ດ|<ເນື້ໃນ (ລາວ)                                |<ເນື້ໃນ (ອັງກິດ)           |<Status     "
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "


        ' The direct and other-party columns (5 and 6) are shown as checkboxes. They are hidden
        ' just below, along with the List_id column.
        FG_AC.ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean


        FG_AC_Book.ColHidden(0) = True
        FG_AC.ColHidden(8) = True
        FG_AC.ColHidden(5) = True
        FG_AC.ColHidden(6) = True
        Rdo_kip.Checked = True
        Cmb_donner.Items.Clear()
        ' All is added before the donor symbols are loaded, and index 0 is then selected.
        Cmb_donner.Items.Add("All")
        load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0


        Load_Header()
        Load_Main_CUS()
        rdo_All_Cus.Checked = True

        ' For months 10 to 12 the year is taken from dpYear, and for other months from dpAllYear,
        ' so the start date is always the first day of the chosen month.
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

        ' DateDiff of a date with itself is 0, so the offset is always one month. The month/year
        ' string is read as the first of that month, moved forward one month and back one day,
        ' which gives the month's last day. For example, month 2 and year 2024 give 29 Feb 2024.
        dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, DateValue(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))


        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, DateValue(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, DateValue(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))
        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, DateValue(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If


        ' This fiscal-year block runs after the month-based ranges, so its values are the ones
        ' dpFromDate and dpToDate hold when LoadData runs.
        AllUser.shr_cuntry = "" : MCheDate = Today : mWorkYear = MCheDate.Year
        mWorkYear = Format(CDate(MWorkSetting), "yyyy")
        mWorkMonth = Format(CDate(MWorkSetting), "MM")
        ' The fiscal year starts in October. If MWorkSetting is in March 2024, the range is
        ' 1/10/2023 to 30/09/2024. If it is in November 2024, the range is 1/10/2024 to
        ' 30/09/2025.
        If mWorkMonth < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & mWorkYear - 1), "dd/MM/yyyy")
            dpToDate.Value = "30/09/" & mWorkYear
            DT_year1.Value = Format(CDate("1/10/" & mWorkYear - 1), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & mWorkYear
        Else
            dpFromDate.Value = "1/10/" & mWorkYear
            dpToDate.Value = "30/09/" & mWorkYear + 1
            DT_year1.Value = Format(CDate("1/10/" & mWorkYear), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & mWorkYear + 1
        End If


        OptYear.Checked = True
        chk_kip.Checked = True
        LoadData()

    End Sub

    ''' <summary>
    ''' Reads the saved title, signatures and place from Header row ID 39 for this office.
    ''' </summary>
    Private Sub Load_Header()
        With rs
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='39'  and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'   ", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                .MoveNext()
            Else
                ' With no saved row, the office's default signatures and place are used, taken
                ' from the values Sig_office sets.
                Sig_office()
                txtSig1.Text = [Sig1]
                txtSig2.Text = [Sig2]
                txtSig3.Text = [Sig3]
                txtSig4.Text = [Sig4]
                txtplace.Text = [place]
            End If
        End With
    End Sub
    ''' <summary>
    ''' Inserts or updates, keyed on ID 39 plus off_id, so each office keeps at most one header row
    ''' for this report.
    ''' </summary>
    Private Sub UPDATE_Edit_Header()
        LoadRs("SELECT ID FROM Header WHERE   ID='39'  and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'    ", rs)
        With rs
            If .RecordCount = 0 Then
                Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  VALUES(N'" & Apostrophe(AllUser.Off_Id) & "', N'" & Apostrophe(39) & "', N'" & Apostrophe(txtheader1.Text.Trim) & "', N'" & Apostrophe(txtNo_id.Text.Trim) & "', N'" & Apostrophe(txtSig1.Text.Trim) & "', N'" & Apostrophe(txtSig2.Text.Trim) & "', N'" & Apostrophe(txtSig3.Text.Trim) & "', N'" & Apostrophe(txtSig4.Text.Trim) & "', N'" & Apostrophe(txtplace.Text) & "')")
            Else
                Conn.Execute("UPDATE Header SET  Header_name=N'" & Apostrophe(txtheader1.Text) & "',  Bill_no=N'" & Apostrophe(txtNo_id.Text) & "',  Signatur_1=N'" & Apostrophe(txtSig1.Text) & "',  Signatur_2=N'" & Apostrophe(txtSig2.Text) & "',  Signatur_3=N'" & Apostrophe(txtSig3.Text) & "',  Signatur_4=N'" & Apostrophe(txtSig4.Text) & "',  Locate_Bill=N'" & Apostrophe(txtplace.Text) & "'  WHERE    ID='39'  and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'    ")
            End If
        End With
    End Sub
    ''' <summary>
    ''' Lists every payable in SF_id order. Column 0 holds the 1-based recordset position and is
    ''' hidden at load.
    ''' </summary>
    Sub LoadData()
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT  SF_nm, SF_id,no ,SF_nm_E,grp from   Acc_payable  order by  SF_id  ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & Trim(.Fields("SF_id").Value.ToString) & vbTab & Trim(.Fields("no").Value.ToString) & vbTab & Trim(.Fields("SF_nm").Value.ToString) & vbTab & Trim(.Fields("SF_nm_E").Value.ToString) & vbTab & Trim(.Fields("grp").Value.ToString))
                    .MoveNext()
                Loop
            Else
                ' With no rows found, one blank data row is left under the header.
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub
    ''' <summary>
    ''' Loads the items of the payable whose code is in txtSF_id, ordered by account code. An empty
    ''' or unknown code leaves one blank row.
    ''' </summary>
    Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            LoadRs("SELECT SF_id, SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   Acc_payable_Item where SF_id=N'" & Apostrophe(txtSF_id.Text) & "'  order by  AC_code ", rs)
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
    ''' Resets both dates to MWorkSetting and the caption each time the option changes, whether it
    ''' is being checked or unchecked. The ranges below are computed only when it is checked.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Enable_Search_Data()
        dpFromDate.Value = MWorkSetting
        dpToDate.Value = MWorkSetting
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim mCYear As Integer
            Dim mCMonth As Integer
            Dim mYear As Integer
            Dim MCheDate As Date
            Dim MDateTo As Date : MCheDate = Today : mCYear = MCheDate.Year

            mYear = Format(dpFromDate.Value, "yyyy")
            mCMonth = Format(dpFromDate.Value, "MM")

            ' MdStartDate is the first day of the working month. It marks the end of the range
            ' before the current period.
            MdStartDate = Format(CDate("01" & "/" & mCMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' If MWorkSetting is 15 March 2024, the range runs from 1/10/2023 to the day before 1
            ' March, which is 29 Feb 2024.
            If mCMonth < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & mYear - 1), "dd/MM/yyyy")
                MDateTo = MdStartDate
                MDateTo = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = MDateTo
            ElseIf mCMonth = "10" Then
                DT_date1.Value = "1/10/" & mYear
                DT_date2.Value = "30/09/" & mYear
            Else
                DT_date1.Value = "1/10/" & mYear
                Dim date2 As Date
                date2 = MdStartDate
                date2 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = date2
            End If

        End If

    End Sub
End Class
