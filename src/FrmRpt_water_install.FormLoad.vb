' Builds the date ranges and screen data for a water-installation report form. The Load handler
' lays out two VSFlexGrid lists, fills the donor combo, reads the report heading and signatures
' from the Header row with ID '26', and checks OptMonth. The period option handlers (during,
' month, quarter, half-year, year) set dpFromDate/dpToDate and a period title in txtNo_id. Only
' the quarter and half-year handlers then call LoadData_WT to mark and total Monthly_installation
' rows. Every loader shares the form-level recordset rs, so each query replaces the previous
' result.
Partial Public Class FrmRpt_water_install
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives rs a fresh ADODB.Recordset before the bill/plaid grid is filled; the other loaders
    ''' reuse whatever rs already holds.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub

    Private Sub Load_BILL_Plaid_date_Plaid()

        ' Setting Rows to 1 keeps only the header row, so the grid is rebuilt rather than appended
        ' to.
        FG_AC_Book.Rows = 1
        With rs
            ' The inner join keeps only plaid rows whose Bill_ID exists in AP_Airline_Bill. The
            ' first grid column is AbsolutePosition, ADO's 1-based record number, so the third
            ' record shows 3.
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID  " & _
                   " FROM         dbo.AP_Airline_plaid INNER JOIN   " & _
                   " dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While .EOF = False
                    ' Date_plaid must hold a date, because CDate cannot convert a DBNull value and
                    ' would throw here.
                    Me.FG_AC_Book.AddItem(.AbsolutePosition & vbTab _
                                           & .Fields("Bill_Plaid").Value.ToString & vbTab & _
                                           Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & _
                                            .Fields("Bill_ID").Value.ToString)


                    .MoveNext()
                Loop
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the same query and grid layout as Load_BILL_Plaid_date_Plaid, but it does not create a
    ''' new recordset, so rs must already exist.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID  " & _
                    " FROM         dbo.AP_Airline_plaid INNER JOIN   " & _
                    " dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While .EOF = False
                    Me.FG_AC_Book.AddItem(.AbsolutePosition & vbTab _
                                           & .Fields("Bill_Plaid").Value.ToString & vbTab & _
                                           Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & _
                                            .Fields("Bill_ID").Value.ToString)


                    .MoveNext()
                Loop
            End If
        End With
    End Sub

    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub

    ''' <summary>
    ''' Language and control text are set first, then grid layouts, donor list and header fields.
    ''' Checking OptMonth last raises OptMonth_CheckedChanged when the state changes, which sets the
    ''' default month range.
    ''' </summary>
    Private Sub FrmRpt_water_install_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call Loadlang()
        Call SetControlText(Me)
        Call ChgChildForm()
        ' In FormatString, "|" separates columns, "^" centres a column and "<" left-aligns it. The
        ' six headings match the six fields that LoadData adds per row.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ   |<ເນື້ໃນ (ລາວ)           |<ເນື້ໃນ (ອັງກິດ)    |<ຫົວໜ່ວຍ|<Group"
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "
        ' FG_AC columns 5 and 6 (kong and phk in LoadData2) are typed as checkboxes, then hidden
        ' together with column 8 (List_id).
        FG_AC.set_ColDataType(5, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG_AC.set_ColDataType(6, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG_AC.set_ColHidden(8, True)
        FG_AC.set_ColHidden(5, True)
        FG_AC.set_ColHidden(6, True)

        Rdo_kip.Checked = True
        ' "All" is added before load_Cmb appends donor symbols, so index 0 selects all donors.
        Cmb_donner.Items.Clear()
        Cmb_donner.Items.Add("All")
        load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then
            Cmb_donner.SelectedIndex = 0
        End If


        Load_Header()
        OptMonth.Checked = True
        chk_kip.Checked = True

    End Sub
    Sub LoadData_WT()
        Dim strSQL As String = ""
        ' First clears st on every row, with no office or date filter, so only the rows matched by
        ' the next statement carry st=1.
        strSQL = "  update Monthly_installation set st=0 "
        Conn.Execute(strSQL)
        ' Dates are written as yyyy-MM-dd, and BETWEEN includes both end dates. Office_com2
        ' follows "1=1" directly, so it must be empty or a clause that can follow it.
        strSQL = "  update Monthly_installation set st=1  where   1=1 " & AllUser.Office_com2 _
                      & " and  DT_Month BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") _
                      & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'   "
        Conn.Execute(strSQL)

        With rs
            ' The WHERE clause matches exactly the rows just marked st=1, so GROUP BY st returns
            ' at most one row of totals.
            strSQL = " SELECT   SUM (txtQty) as txtQty ,SUM (txtAmt) as txtAmt  ,SUM  (txtpeang_out) as txtpeang_out  from Monthly_installation  where   1=1 " & AllUser.Office_com2 _
                          & " and  DT_Month BETWEEN '" & Format(Me.dpFromDate.Value, "yyyy-MM-dd") _
                          & "' and  '" & Format(Me.dpToDate.Value, "yyyy-MM-dd") & "'    group by st   "
            LoadRs(strSQL, rs)
            If .RecordCount > 0 Then
                ' When no row matches, all three boxes show 0.00; txtQty_Pay is reset only in that
                ' case.
                txtQty.Text = Format(CDbl(.Fields("txtQty").Value), "#,##0.00")
                txtAmt.Text = Format(CDbl(.Fields("txtAmt").Value), "#,##0.00")
            Else
                txtQty.Text = "0.00"
                txtQty_Pay.Text = "0.00"
                txtAmt.Text = "0.00"
            End If
        End With
    End Sub
    ''' <summary>
    ''' Reads the Header row with ID '26' into the title, signature and place boxes.
    ''' UPDATE_Edit_Header writes the same row back and also stores txtNo_id as Bill_no.
    ''' </summary>
    Private Sub Load_Header()
        With rs
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='26' ", rs)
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
    ''' Lists water_Install headings ordered by SF_id. When the table is empty, Rows = 2 leaves one
    ''' blank data row under the header.
    ''' </summary>
    Sub LoadData()
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT  SF_nm, SF_id ,SF_nm_E,Unit,grp from   water_Install  order by  SF_id ", rs)
            If .RecordCount > 0 Then
                Do While .EOF = False
                    Me.FG_AC_Book.AddItem(.AbsolutePosition & vbTab _
                                            & .Fields("SF_id").Value.ToString & vbTab _
                                          & .Fields("SF_nm").Value.ToString & vbTab _
                                           & .Fields("SF_nm_E").Value.ToString & vbTab _
                                              & .Fields("Unit").Value.ToString & vbTab _
                                               & .Fields("grp").Value.ToString)

                    .MoveNext()
                Loop
            Else
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub
    Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            ' Loads only the items for the SF_id typed in txtSF_id. Single quotes are doubled to
            ' keep the text inside the N'' literal, so O'Neil becomes O''Neil.
            LoadRs("SELECT  SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   water_Install_Item where SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'  order by  SF_Iten_id ", rs)
            If .RecordCount > 0 Then
                Do While .EOF = False
                    Me.FG_AC.AddItem(.AbsolutePosition & vbTab _
                                            & .Fields("SF_Iten_id").Value.ToString & vbTab _
                                            & .Fields("AC_code").Value.ToString & vbTab _
                                          & .Fields("SF_Iten_nm").Value.ToString & vbTab _
                                           & .Fields("chk").Value.ToString & vbTab _
                                              & .Fields("kong").Value.ToString & vbTab _
                                               & .Fields("phk").Value.ToString & vbTab _
                                                & .Fields("List").Value.ToString & vbTab _
                                                 & .Fields("List_id").Value.ToString)

                    .MoveNext()
                Loop
            Else
                FG_AC.Rows = 2
            End If
        End With
    End Sub
    Private Sub UPDATE_Edit_Header()

        ' Each text box is quoted the same way as in LoadData2, so an apostrophe in a signature
        ' does not end the SQL string.
        Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE ID='26'  ")

    End Sub

    ''' <summary>
    ''' Both pickers start at MWorkSetting, and the title is built from them before the Checked
    ''' test. When checked, DT_date1/DT_date2 get a span that starts on 1 October.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged

        Call Enable_Search_Data()
        dpFromDate.Value = MWorkSetting
        dpToDate.Value = MWorkSetting

        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim D_year As Integer
            Dim d_year1 As Date
            Dim DY_2 As Date
            Dim DY_start As Date

            d_year1 = Today
            D_year = d_year1.Year
            D_year = Format(dpFromDate.Value, "yyyy")
            Dim month1 As Integer
            month1 = Format(dpFromDate.Value, "MM")
            ' CDate parses these day/month/year strings under the current culture, so they assume
            ' a day-first date format.
            MdStartDate = Format(CDate("01/" & month1 & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' month1 is an Integer, so "10" is compared as a number: 9 < 10 holds, although "9" <
            ' "10" would fail as text. For a March 2024 start, DT_date1 becomes 1 Oct 2023 and
            ' DT_date2 takes dpToDate.
            If month1 < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & D_year - 1), "dd/MM/yyyy")
                DY_start = MdStartDate
                DY_start = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf month1 = "10" Then
                DT_date1.Value = "1/10/" & D_year
                DT_date2.Value = "30/09/" & D_year
            Else
                DT_date1.Value = "1/10/" & D_year
                DY_2 = MdStartDate
                DY_2 = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = DY_2
            End If

        End If

    End Sub

    ''' <summary>
    ''' For months 10 to 12, only dpFromDate is set, using dpYear's year. Other months take the year
    ''' from dpMonth and also compute dpToDate.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged

        Call Enable_Search_Data()
        dpMonth.Value = MWorkSetting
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
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value
            ' DateDiff of a date with itself is 0. The expression therefore adds one month to the
            ' first of the month and subtracts a day, giving its last day: March 2024 gives 31 Mar
            ' 2024.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", _
                                                                    DTmonth_from.Value, _
                                                                    DTmonth_from.Value) + 1, _
                                                           CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))


        End If



        Dim D_year As Integer
        Dim d_year1 As Date
        Dim DY_2 As Date
        Dim DY_start As Date

        d_year1 = Today
        D_year = d_year1.Year
        D_year = Format(dpMonth.Value, "yyyy")
        Dim month1 As Integer
        month1 = Format(dpMonth.Value, "MM")
        MdStartDate = Format(CDate("01/" & month1 & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' Uses the same October-based rule as OptDuring, but here DT_date2 is always the day
        ' before the month starts when the month is below 10. March 2024 gives 1 Oct 2023 to 29
        ' Feb 2024.
        If month1 < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & D_year - 1), "dd/MM/yyyy")
            DY_start = MdStartDate
            DY_start = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = DY_start

        ElseIf month1 = "10" Then
            DT_date1.Value = "1/10/" & D_year
            DT_date2.Value = "30/09/" & D_year
        Else
            DT_date1.Value = "1/10/" & D_year
            DY_2 = MdStartDate
            DY_2 = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = DY_2
        End If
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub

    ''' <summary>
    ''' Quarter indexes 0 to 3 start on 1 January, April, July and October of DateTimePicker1's
    ''' year. Each ends three months later minus a day, so index 1 in 2024 covers 1 Apr to 30 Jun.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged


        Call Enable_Search_Data()

        ' An empty selection falls back to the first quarter; this needs Cmbgrp to have at least
        ' one item.
        If Cmbgrp.Text = "" Then
            Me.Cmbgrp.SelectedIndex = 0
        End If

        DateTimePicker1.Value = MWorkSetting

        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If

        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
        LoadData_WT()
    End Sub

    ''' <summary>
    ''' Index 0 covers January to June; any other index covers July to December. For example,
    ''' 01/07/2024 plus six months minus a day gives 31 Dec 2024.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Call Enable_Search_Data()
        DT6month.Value = MWorkSetting
        If Cmb6month.Text = "" Then
            Cmb6month.SelectedIndex = 0
        End If
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))

        Else

            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If

        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")
        LoadData_WT()
    End Sub
 
    ''' <summary>
    ''' Covers 1 January to 31 December of DT_year1's year. Unlike the quarter and half-year
    ''' handlers, it does not call LoadData_WT.
    ''' </summary>
    Private Sub OptYear_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged

        Call Enable_Search_Data()
        DT_year1.Value = MWorkSetting
        dpFromDate.Text = CDate("01/01/" & Year(DT_year1.Value))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & Year(DT_year1.Value))))

        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)

    End Sub

End Class
