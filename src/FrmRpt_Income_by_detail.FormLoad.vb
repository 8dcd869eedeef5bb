' Windows form that loads and edits income-by-detail report definitions and sets up the report's
' header, signatures and date ranges. On load it labels the controls, formats the two grids and
' fills the donor list. It reads the saved header for record ID 21 of the current office and sets
' the default period to the fiscal year running from 1 October to 30 September. The grid loaders
' and header routines all share the form-level recordset rs through LoadRs. FG_AC_Book lists the
' parent rows from In_come_by_detail, and FG_AC lists the items for the parent whose id is in
' txtSF_id.
Partial Public Class FrmRpt_Income_by_detail
    Inherits System.Windows.Forms.Form

    Private Sub Load_BILL_ID()
        ' Creates a fresh recordset before the shared loader runs, so the payment query does not
        ' reuse whatever cursor a previous routine left in rs.
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub
    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Setting Rows to 1 keeps only the header row, so each reload replaces the earlier list
        ' instead of appending to it.
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid" _
                & " INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF

                    ' Each row holds the record's 1-based position, the payment, the payment date
                    ' as yyyy-MM-dd and the bill id. CDate fails if Date_plaid is null.
                    FG_AC_Book.AddItem(CStr(.AbsolutePosition) & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & _
                                             .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With

    End Sub
    Private Sub Load_BILL_ID_Quotation()

        ' Runs the same query and fills the same columns as Load_BILL_Plaid_date_Plaid, but uses
        ' whatever recordset rs already holds instead of creating a new one.
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid" _
                & " INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF

                    FG_AC_Book.AddItem(CStr(.AbsolutePosition) & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & _
                                             .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub
    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub

    Private Sub FrmRpt_Income_by_detail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Loadlang()
        SetControlText(Me)
        ChgChildForm()
        ' These hard-coded captions are set after SetControlText(Me), so they replace any
        ' translated text it assigned to these controls.
        BtnAdd.Text = "ເພີ່ມທັງແມ່ ແລະ ລູກ"
        BtnDel.Text = "ລືບທັງແມ່ ແລະ ລູກ"

        ComboBox1.SelectedIndex = 0
        RadioButton6.Checked = True

        Label11.Text = "ເລືອກຮູບແບບ:"
        RadioButton7.Text = "ສະແດງທັງໝົດ"
        RadioButton6.Text = "ສະເພາມີການເຄື່ອນໄຫວ"

        Dim MMonth, MYear As Integer
        If AllUser.MD_STUSER = "Visitor" Then
            BtnEdit.Enabled = False
        End If
        ' The first column holds the row position and is hidden just below. The remaining columns
        ' match the fields LoadData adds: SF_id, order_no, SF_nm, SF_nm_E and grp.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ    |< ລ/ດ |<ເນື້ໃນ (ລາວ)                                 |<ເນື້ໃນ (ອັງກິດ)         |<Status   "
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "
        ' Columns 5 and 6 receive the kong and phk values in LoadData2 and display as check boxes.
        ' They are hidden along with List_id in column 8.
        FG_AC.ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC_Book.ColHidden(0) = True
        FG_AC.ColHidden(8) = True

        FG_AC.ColHidden(5) = True
        FG_AC.ColHidden(6) = True

        Rdo_kip.Checked = True

        Cmb_donner.Items.Clear()
        ' "All" is added before the donor symbols, so the list is never empty and index 0 always
        ' selects "All".
        Cmb_donner.Items.Add("All")
        Functions.load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then
            Cmb_donner.SelectedIndex = 0
        End If

        ' Reads the header before the date logic; the text boxes it fills are later used by
        ' UPDATE_Edit_Header.
        Load_Header()
        'ກຳນົດເດືອນໃຫ້ເປັນສ/ດ 4 ຂອງງົບ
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

        ' DateDiff of a date with itself is 0, so this adds one month to the first of the chosen
        ' month and then subtracts a day, giving the month's last day. For example, month 2 and
        ' year 2024 give 1 Mar 2024 minus one day, which is 29 Feb 2024.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))
        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")
        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value)))
        End If
        AllUser.shr_cuntry = ""

        MYear = Today.Year
        ' The working date from MWorkSetting replaces the value from Today, and the block below
        ' overwrites the dates set above with fiscal-year bounds.
        MYear = Format(CDate(AllUser.MWorkSetting), "yyyy")
        MMonth = Format(CDate(AllUser.MWorkSetting), "MM")
        ' The string is converted to a number for this comparison. A working date of 15/03/2024
        ' gives 1/10/2023 to 30/09/2024. A working date of 15/11/2024 takes the Else branch and
        ' gives 1/10/2024 to 30/09/2025.
        If MMonth < "10" Then

            dpFromDate.Value = Format(CDate("1/10/" & MYear - 1), "dd/MM/yyyy")

            dpToDate.Value = "30/09/" & MYear
            DT_year1.Value = Format(CDate("1/10/" & MYear - 1), "dd/MM/yyyy")

            DT_year2.Value = "30/09/" & MYear

        Else

            dpFromDate.Value = "1/10/" & MYear
            dpToDate.Value = "30/09/" & MYear + 1

            DT_year1.Value = Format(CDate("1/10/" & MYear), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & MYear + 1

        End If
        OptYear.Checked = True

        chk_kip.Checked = True

        Call Load_Main_CUS()

        rdo_All_Cus.Checked = True

    End Sub
    Private Sub Load_Header()
        With rs
            ' Header rows are keyed by the fixed ID '21' together with the user's office, so each
            ' office keeps its own report header.
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='21'  " _
                        & " and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'  ", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                .MoveNext()
            Else
                ' When the office has no saved header, the signatures and place fall back to the
                ' shared values Sig_office provides. txtheader1 is left unchanged.
                Sig_office()
                txtSig1.Text = Sig1
                txtSig2.Text = Sig2
                txtSig3.Text = Sig3
                txtSig4.Text = Sig4
                txtplace.Text = place
            End If
        End With
    End Sub
    Private Sub UPDATE_Edit_Header()
        ' Checks for an existing ID 21 row for this office and then either inserts a new row or
        ' updates that row, which keeps one header per office.
        LoadRs("SELECT ID FROM Header WHERE   ID='21' " _
                       & " and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'    ", rs)
        With rs
            If .RecordCount = 0 Then
                Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill) " _
                & " VALUES(N'" & Apostrophe(AllUser.Off_Id) & "', N'" & Apostrophe(21) & "', N'" & Apostrophe(txtheader1.Text.Trim) & "', N'" & Apostrophe(txtNo_id.Text.Trim) & "', N'" & Apostrophe(txtSig1.Text.Trim) & "', N'" & Apostrophe(txtSig2.Text.Trim) _
                & "', N'" & Apostrophe(txtSig3.Text.Trim) & "', N'" & Apostrophe(txtSig4.Text.Trim) & "', N'" & Apostrophe(txtplace.Text) & "')")
            Else
                Conn.Execute("UPDATE Header SET  Header_name=N'" & Apostrophe(txtheader1.Text) & "',  Bill_no=N'" & Apostrophe(txtNo_id.Text) & "',  Signatur_1=N'" & Apostrophe(txtSig1.Text) & "',  Signatur_2=N'" & Apostrophe(txtSig2.Text) & "',  Signatur_3=N'" & Apostrophe(txtSig3.Text) & "', " _
                 & " Signatur_4=N'" & Apostrophe(txtSig4.Text) & "',  Locate_Bill=N'" & Apostrophe(txtplace.Text) & "'  WHERE    ID='21'  and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'    ")

            End If
        End With
    End Sub
    Public Sub LoadData()
        FG_AC_Book.Rows = 1
        With rs
            ' Rows are ordered by order_no, and that value appears in the third grid column, after
            ' SF_id.
            LoadRs("SELECT  order_no,SF_nm, SF_id ,SF_nm_E,grp from   In_come_by_detail  order by order_no  ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC_Book.AddItem(CStr(.AbsolutePosition) & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("order_no").Value.ToString & vbTab & _
                                       .Fields("SF_nm").Value.ToString & vbTab & .Fields("SF_nm_E").Value.ToString & vbTab & .Fields("grp").Value.ToString)

                    .MoveNext()
                Loop
            Else
                ' With no data, the grid keeps a single empty row under the header.
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub
    Public Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            ' Only the items of the parent whose id is in txtSF_id are loaded, so that box must be
            ' set before calling this. Rows are sorted by account code.
            LoadRs("SELECT  SF_id,SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   In_come_by_detail_Item where SF_id=N'" & Apostrophe(txtSF_id.Text) & "'  order by  SF_id,AC_code ", rs)

            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC.AddItem(CStr(.AbsolutePosition) & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString & vbTab & _
                                       .Fields("SF_Iten_nm").Value.ToString & vbTab & .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString _
                                       & vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)

                    .MoveNext()
                Loop
            Else
                ' Leaves one blank row when the selected parent has no items.
                FG_AC.Rows = 2
            End If
        End With
    End Sub
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged

        Enable_Search_Data()

        ' Both ends of the range start as the working date, and the caption in txtNo_id shows that
        ' single-day range.
        dpFromDate.Value = AllUser.MWorkSetting
        dpToDate.Value = AllUser.MWorkSetting
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim MMonth, MYear As Integer
        If OptDuring.Checked = True Then
            MYear = Today.Year
            MYear = Format(dpFromDate.Value, "yyyy")
            MMonth = Format(dpFromDate.Value, "MM")

            ' MdStartDate is the first day of the working month, and MdToDate is fixed to 31 July
            ' of the to-date's year.
            MdStartDate = Format(CDate("01/" & MMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' When the month is before October, the comparison period runs from the previous 1
            ' October to the working date.
            If MMonth < "10" Then

                DT_date1.Value = Format(CDate("1/10/" & MYear - 1), "dd/MM/yyyy")

                Dim S As Date
                S = MdStartDate

                S = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf MMonth = "10" Then
                DT_date1.Value = "1/10/" & MYear

                DT_date2.Value = "30/09/" & MYear

            Else

                ' For November and December the comparison ends the day before the month starts.
                ' For example, a working date of 15/11/2024 gives 1/10/2024 to 31/10/2024.
                DT_date1.Value = "1/10/" & MYear

                Dim S As Date
                S = MdStartDate

                S = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = S

            End If

        End If

    End Sub

End Class
