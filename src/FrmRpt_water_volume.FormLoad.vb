' Drives a water-volume report form. It fills two flex grids from the water_volume tables, loads
' and saves the report header and signature lines, and totals Monthly_water quantities for a date
' range. The period handlers (day range, month, quarter, half-year) each turn the user's choice
' into dpFromDate/dpToDate and a caption in txtNo_id; quarter and half-year then call LoadData_WT
' to refresh the totals. Every loader reuses the shared rs recordset through LoadRs, so one
' query's rows are replaced by the next and loaders must run one at a time.
Imports VB = Microsoft.VisualBasic
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.Win32

Partial Public Class FrmRpt_water_volume

    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Gives rs a fresh recordset before filling the bill grid, so that grid load starts from a new
    ''' object rather than whatever an earlier loader left.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub

    ''' <summary>
    ''' Clears FG_AC_Book down to its header row, then adds one tab-separated row per paid bill
    ''' joined to its bill. Each row holds the recordset position, the paid number, the paid date as
    ''' yyyy-MM-dd, and the bill id.
    ''' </summary>
    Private Sub Load_BILL_Plaid_date_Plaid()
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID  " _
                        & " FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then
                While .EOF = False

                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & _
                                     Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString())
                    .MoveNext()
                End While
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the same join and grid fill as Load_BILL_Plaid_date_Plaid, but against rs as it stands,
    ''' without creating a new recordset.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID  " _
                        & " FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then
                While .EOF = False

                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & _
                                     Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString())
                    .MoveNext()
                End While
            End If
        End With
    End Sub

    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub

    ''' <summary>
    ''' Language and control text are set before the grid headers and defaults, so the literal
    ''' headers below stay as written.
    ''' </summary>
    Private Sub FrmRpt_water_volume_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Loadlang()
        Call SetControlText(Me)
        Call ChgChildForm()

        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ   " _
                                & "|<ເນື້ໃນ (ລາວ)             " _
                                & "|<ເນື້ໃນ (ອັງກິດ)    " _
                                & "|<ຫົວໜ່ວຍ|<Group"


        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ " _
                              & "|<ເນື້ໃນ                              " _
                              & "|<ກຳນົດ     " _
                              & "|<ໂດຍກົງ|<ພາກສ່ວນອື່ນ" _
                              & "|<ລາຍການ|<ລາຍການ  "
        ' Columns 5 and 6 take the kong and phk values that LoadData2 writes and show them as
        ' check boxes. Column 8 holds List_id; it and both flag columns are hidden but still carry
        ' data.
        FG_AC.ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean

        FG_AC.ColHidden(8) = True
        FG_AC.ColHidden(5) = True
        FG_AC.ColHidden(6) = True
        Rdo_kip.Checked = True
        ' "All" goes in first so that index 0 is always the no-filter choice, whatever donor
        ' symbols load_Cmb appends after it.
        Cmb_donner.Items.Clear()
        Cmb_donner.Items.Add("All")
        Call load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0
        Call Load_Header()
        ' Checking OptMonth raises OptMonth_CheckedChanged whenever it changes the state, so the
        ' form opens with the current month's range and caption already filled.
        OptMonth.Checked = True
        chk_kip.Checked = True

    End Sub
    ''' <summary>
    ''' Two updates run first. The first clears st on every row; the second sets st=1 only on rows
    ''' that match Office_com2 and the date range. Office_com2 follows "1=1", so it must be empty or
    ''' begin with " and".
    ''' </summary>
    Public Sub LoadData_WT()
        Dim strSql As String
        strSql = "  update Monthly_water set st=0 "
        Conn.Execute(strSql)
        strSql = "  update Monthly_water set st=1  where   1=1 " & Office_com2 & " and  DT_Month BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'   "
        Conn.Execute(strSql)

        With rs
            ' The SELECT uses the same filter as the second update, so every row it sums has st=1
            ' and "group by st" returns at most one row. An empty range returns no rows, and the
            ' four boxes fall back to "0.00".
            strSql = " SELECT   SUM (Qty_lit) as txtQty_lit ,SUM (Qty_Pay) as txtQty_Pay , SUM (Qty_Waste)  as txtQty_Waste  ,SUM  (Amt_pay) as txtAmt_pay  from Monthly_water  where   1=1 " & Office_com2 & " and  DT_Month BETWEEN '" & Format(dpFromDate.Value, "yyyy-MM-dd") & "' and  '" & Format(dpToDate.Value, "yyyy-MM-dd") & "'    group by st   "
            LoadRs(strSql, rs)
            If .RecordCount > 0 Then
                txtQty_lit.Text = Format(CDbl(.Fields("txtQty_lit").Value), "#,##0.00")

                txtQty_Pay.Text = Format(CDbl(.Fields("txtQty_Pay").Value), "#,##0.00")
                txtAmt_pay.Text = Format(CDbl(.Fields("txtAmt_pay").Value), "#,##0.00")
                txtQty_Waste.Text = Format(CDbl(.Fields("txtQty_Waste").Value), "#,##0.00")


            Else
                txtQty_lit.Text = "0.00"
                txtQty_Pay.Text = "0.00"
                txtAmt_pay.Text = "0.00"
                txtQty_Waste.Text = "0.00"

            End If

        End With
    End Sub
    ''' <summary>
    ''' Reads the header text, signatures and place from Header row ID 19, the same row that
    ''' UPDATE_Edit_Header writes. Bill_no is selected but not shown in any box.
    ''' </summary>
    Private Sub Load_Header()
        With rs
            Call LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='19' ", rs)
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
    ''' AbsolutePosition gives a 1-based row number for the first column. When the table is empty,
    ''' the grid keeps one blank data row under the header instead of showing the header alone.
    ''' </summary>
    Public Sub LoadData()
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT  SF_nm, SF_id ,SF_nm_E,Unit,grp from   water_volume  order by  SF_id ", rs)
            If .RecordCount > 0 Then
                While .EOF = False
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & _
                                        .Fields("SF_id").Value.ToString & vbTab & _
                                        .Fields("SF_nm").Value.ToString & vbTab & _
                                        .Fields("SF_nm_E").Value.ToString & vbTab & _
                                        .Fields("Unit").Value.ToString & vbTab & _
                                        .Fields("grp").Value.ToString)
                    .MoveNext()
                End While
            Else
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub
    ''' <summary>
    ''' Loads the items of the code typed in txtSF_id, doubling single quotes so the text stays
    ''' inside the N'...' literal. Column order here must match the FG_AC header and the hidden or
    ''' boolean column indexes set at load.
    ''' </summary>
    Public Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            Call LoadRs("SELECT  SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   water_volume_Item where SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'  order by  SF_Iten_id ", rs)
            If .RecordCount > 0 Then
                While .EOF = False
                    FG_AC.AddItem(.AbsolutePosition & vbTab & _
                                  .Fields("SF_Iten_id").Value.ToString & vbTab & _
                                  .Fields("AC_code").Value.ToString & vbTab & _
                                  .Fields("SF_Iten_nm").Value.ToString & vbTab & _
                                  .Fields("chk").Value.ToString & vbTab & _
                                  .Fields("kong").Value.ToString & vbTab & _
                                  .Fields("phk").Value.ToString & vbTab & _
                                 .Fields("List").Value.ToString & vbTab & _
                                 .Fields("List_id").Value.ToString)

                    .MoveNext()
                End While
            Else
                FG_AC.Rows = 2
            End If
        End With
    End Sub

    ''' <summary>
    ''' Saves the header boxes back to row ID 19. txtNo_id becomes Bill_no, and that is the period
    ''' caption the option handlers build. Each value has its single quotes doubled before it is
    ''' placed in the N'...' literals.
    ''' </summary>
    Private Sub UPDATE_Edit_Header()
        Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & _
                                                "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & _
                                                 "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & _
                                                 "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & _
                                                 "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & _
                                                 "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE ID='19'  ")
    End Sub

    ''' <summary>
    ''' Resets both range pickers to MWorkSetting and captions the range before the period branch
    ''' runs. The DT_date pair then gets a year that starts in October.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Call Enable_Search_Data()

        dpFromDate.Value = MWorkSetting
        dpToDate.Value = MWorkSetting
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim xx As Integer
            Dim yy As Integer = Today.Year
            yy = Format(dpFromDate.Value, "yyyy")
            xx = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & xx & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' For a month before October, the year began on 1 October of the previous year. For
            ' example, month 3 of year Y gives DT_date1 = 1/10/(Y-1) and DT_date2 = dpToDate. The
            ' day-first strings depend on a culture that parses dd/MM.
            If xx < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & yy - 1), "dd/MM/yyyy")
                DT_date2.Value = dpToDate.Value
            ElseIf xx = "10" Then
                DT_date1.Value = "1/10/" & yy
                DT_date2.Value = "30/09/" & yy
            Else
                DT_date1.Value = "1/10/" & yy
                DT_date2.Value = DateAdd("d", -1, MdStartDate)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets the month picker to MWorkSetting and derives the from-date from it. Only months outside
    ''' 10–12 also get dpToDate set here.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Call Enable_Search_Data()

        dpMonth.Value = MWorkSetting
        If dpMonth.Text = "10" Then
            dpFromDate.Value = Format(CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")), "dd/MM/yyyy")
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = Format(CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")), "dd/MM/yyyy")
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = Format(CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")), "dd/MM/yyyy")
            DTmonth_from.Value = dpMonth.Value

        Else
            dpFromDate.Value = Format(CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy")), "dd/MM/yyyy")
            DTmonth_from.Value = dpMonth.Value
            dpFromDate.Value = Format(CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")), "dd/MM/yyyy")
            DTmonth_from.Value = dpFromDate.Value

            ' DateDiff of a value with itself is 0. So this adds one month to the first day of
            ' DTmonth_from's month and steps back one day, which gives that month's last day. For
            ' example, month 4 gives day 30.
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If
        Dim xx As Integer
        Dim yy As Integer = Today.Year
        yy = Format(dpMonth.Value, "yyyy")
        xx = Format(dpMonth.Value, "MM")
        MdStartDate = Format(CDate("01/" & xx & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' Uses the same October year split as OptDuring, but DT_date2 here is the day before the
        ' selected month starts. For example, month 3 of Y runs from 1/10/(Y-1) to the last day of
        ' February of Y.
        If xx < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & yy - 1), "dd/MM/yyyy")
            DT_date2.Value = DateAdd("d", -1, MdStartDate)
        ElseIf xx = "10" Then
            DT_date1.Value = "1/10/" & yy
            DT_date2.Value = "30/09/" & yy
        Else
            DT_date1.Value = "1/10/" & yy
            DT_date2.Value = DateAdd("d", -1, MdStartDate)
        End If
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub

    ''' <summary>
    ''' If no quarter is chosen, index 0 is selected, so Cmbgrp needs at least one item. Indexes 0–3
    ''' start the range on the first of January, April, July or October. An index above 3 leaves the
    ''' dates unchanged.
    ''' </summary>
    Private Sub OptGrp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Call Enable_Search_Data()
        If Cmbgrp.Text = "" Then
            Cmbgrp.SelectedIndex = 0
        End If
        DateTimePicker1.Value = MWorkSetting
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            ' The quarter end is three months after its start, minus one day. For example, index 1
            ' runs from 01/04 to the last day of June. The same rule with other months covers the
            ' remaining quarters.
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
        ' Totals are refreshed only after both range pickers hold the new quarter, because
        ' LoadData_WT reads them directly.
        LoadData_WT()
    End Sub

    ''' <summary>
    ''' Index 0 covers January to June. Any other index covers July to December, each range ending
    ''' six months on minus one day. The captions and totals are then refreshed the same way as for
    ''' quarters.
    ''' </summary>
    Private Sub Opt6month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Call Enable_Search_Data()
        DT6month.Value = MWorkSetting
        If Cmb6month.Text = "" Then Cmb6month.SelectedIndex = 0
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

End Class
