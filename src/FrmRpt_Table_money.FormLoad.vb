' Loads and edits the data behind a report form: it fills two grids from the database, reads and
' writes one Header row, and turns the chosen reporting period into date ranges. Every query goes
' through LoadRs into the shared recordset rs. Each result is copied row by row into FG_AC_Book or
' FG_AC, with the recordset's AbsolutePosition as the first, row-number column. On load the form
' sets the grid layouts, fills the donor list, reads the header and selects the yearly period
' before loading the KPI list. Each period handler writes dpFromDate, dpToDate and the caption in
' txtNo_id, which UPDATE_Edit_Header later saves as Bill_no, and most then call load_date.
Imports ADODB
Imports excel = Microsoft.Office.Interop.Excel


Partial Public Class FrmRpt_Table_money
    Inherits System.Windows.Forms.Form

    'Load Received_ID
    Private Sub Load_BILL_ID()
        ' Starts a fresh recordset before the bill load; the other loaders reuse whatever rs
        ' already holds.
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub
    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Rows = 1 keeps only the header row, so each load replaces the grid contents instead of
        ' appending to them.
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
              "  FROM         dbo.AP_Airline_plaid INNER JOIN   " & _
                     "  dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)


            If .RecordCount > 0 Then
                While Not .EOF
                    ' Each row is the position, Bill_Plaid, the paid date as yyyy-MM-dd and
                    ' Bill_ID, tab-separated in grid column order; CDate throws if Date_plaid is
                    ' null.
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & !Bill_Plaid.Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & !Bill_ID.Value.ToString)

                    .MoveNext()
                End While
            End If
        End With
    End Sub
    'Load Received_ID_Quotation
    Private Sub Load_BILL_ID_Quotation()
        ' Same query and grid as Load_BILL_Plaid_date_Plaid, but without creating a new rs first.
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
              "  FROM         dbo.AP_Airline_plaid INNER JOIN   " & _
                     "  dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)


            If .RecordCount > 0 Then
                While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & !Bill_Plaid.Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & !Bill_ID.Value.ToString)

                    .MoveNext()
                End While
            End If
        End With
    End Sub
    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub
    Private Sub FrmRpt_Table_money_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Loadlang()
        Call SetControlText(Me)
        Call ChgChildForm()
        ' In FormatString, | separates the column headers, the leading ^ centres the first column
        ' and < left-aligns the rest; the eight columns match the eight values LoadData adds per
        ' row.
        With FG_AC_Book
            .FormatString = "^ລ/ດ |<ລະຫັດ   |<ເນື້ໃນ (ລາວ)           |<ເນື້ໃນ (ອັງກິດ)     |<ສູດຄິດໄລ່     |<ລາຍລະອຽດ (ລາວ) |<ລາຍລະອຽດ (ອັງກິດ)|<Group"
        End With
        With FG_AC
            .FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ               |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ  |<ລາຍການ |<Status"
            ' Columns 5 and 6 receive kong and phk from LoadData2 and hold boolean cells; they and
            ' List_id in column 8 are hidden.
            .ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
            .ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean
            .ColHidden(8) = True
            .ColHidden(5) = True
            .ColHidden(6) = True
        End With
        Rdo_kip.Checked = True

        ' The list always starts with All at index 0, so selecting index 0 picks All rather than
        ' the first donor.
        Cmb_donner.Items.Clear()
        Cmb_donner.Items.Add("All")
        Call Load_cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0
        Call Load_Header()
        ' Setting OptYear raises its CheckedChanged handler when the value changes, which fills
        ' the yearly range and calls load_date before LoadData runs.
        OptYear.Checked = True
        chk_kip.Checked = True
        Call LoadData()
    End Sub
    Private Sub Load_Header()
        With rs
            ' Reads the Header row with ID 22; Bill_no is fetched but not shown, and when no row
            ' exists the text boxes keep their current text.
            Call LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill " & _
                  "FROM Header WHERE ID='22' ", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = !Header_name.Value.ToString
                txtSig1.Text = !Signatur_1.Value.ToString
                txtSig2.Text = !Signatur_2.Value.ToString
                txtSig3.Text = !Signatur_3.Value.ToString
                txtSig4.Text = !Signatur_4.Value.ToString
                txtplace.Text = !Locate_Bill.Value.ToString
                .MoveNext()
            End If
        End With


    End Sub

    Sub LoadData()
        FG_AC_Book.Rows = 1
        With rs

            ' Loads every KPI ordered by K_id into FG_AC_Book.
            Call LoadRs("SELECT   K_id ,K_nm,K_nm_E,Fromula,Discip_L,Discip_E,grp " & _
                       "from   KPI_Table  order by  K_id ", rs)

            If .RecordCount > 0 Then
                While .EOF = False
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & _
                             .Fields("K_id").Value.ToString & vbTab & _
                             .Fields("K_nm").Value.ToString & vbTab & _
                              .Fields("K_nm_E").Value.ToString & vbTab & _
                             .Fields("Fromula").Value.ToString & vbTab & _
                             .Fields("Discip_L").Value.ToString & vbTab & _
                             .Fields("Discip_E").Value.ToString & vbTab & _
                             .Fields("grp").Value.ToString)

                    .MoveNext()
                End While

            Else
                ' With no KPIs the grid is left with one empty data row under the header.
                FG_AC_Book.Rows = 2
            End If

        End With

    End Sub
    Sub LoadData2()
        FG_AC.Rows = 1
        With rs

            ' Loads the items of the KPI whose id is in txtSF_id; quotes are doubled so the text
            ' stays inside the N'...' literal.
            Call LoadRs("SELECT  K_id, AC_code,AC_nm,chk,kong,phk,List,List_id ,status " & _
                       "from   KPI_Table_Item where K_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'  order by  AC_code ", rs)

            If .RecordCount > 0 Then
                While .EOF = False
                    FG_AC.AddItem(.AbsolutePosition & vbTab & _
                             .Fields("K_id").Value.ToString & vbTab & _
                             .Fields("AC_code").Value.ToString & vbTab & _
                              .Fields("AC_nm").Value.ToString & vbTab & _
                             .Fields("chk").Value.ToString & vbTab & _
                             .Fields("kong").Value.ToString & vbTab & _
                             .Fields("phk").Value.ToString & vbTab & _
                             .Fields("List").Value.ToString & vbTab & _
                             .Fields("List_id").Value.ToString & vbTab & _
                             .Fields("status").Value.ToString)

                    .MoveNext()
                End While

            Else
                FG_AC.Rows = 2
            End If

        End With

    End Sub
    Private Sub UPDATE_Edit_Header()
        ' Writes the header text boxes back to the same ID 22 row that Load_Header reads; Bill_no
        ' takes the period caption held in txtNo_id, and each value has its quotes doubled for the
        ' N'...' literals.
        Conn.Execute("UPDATE Header SET " & _
               " Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "', " & _
               " Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "', " & _
               " Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "', " & _
               " Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "', " & _
               " Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "', " & _
               " Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "', " & _
               " Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "' " & _
               " WHERE ID='22'  ")

    End Sub

    Private Sub OptDuring_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Dim iMonth As Integer, iCurrentYear As Integer, iYear As Integer
        Dim dDayBefore As Date, dLastDate As Date

        ' This runs on every change of Checked, including when the option is cleared; the date
        ' reset and caption above the If are not guarded by OptDuring.Checked.
        Enable_Search_Data()
        dpFromDate.Value = CDate(AllUser.MWorkSetting)
        dpToDate.Value = CDate(AllUser.MWorkSetting)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked Then

            iCurrentYear = Today.Year
            iYear = Format(dpFromDate.Value, "yyyy")
            iMonth = Format(dpFromDate.Value, "MM")

            ' MdStartDate becomes the first of the from-date's month and MdToDate 31 July of the
            ' to-date's year, both as dd-MM-yyyy text built from day-first strings.
            MdStartDate = Format(CDate("01" & "/" & iMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' The ranges treat 1 October as the start of the year: a from-date in April 2023 gives
            ' DT_date1 = 01/10/2022, and DT_date2 takes the to-date.
            If iMonth < Val("10") Then

                DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & (iYear - 1)), "dd/MM/yyyy")
                dDayBefore = MdStartDate
                dDayBefore = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = (dpToDate.Value)

            ElseIf iMonth = Val("10") Then
                ' In October the earlier range runs from 1/10 to 30/09 of the same year, so its
                ' end falls before its start.
                DT_date1.Value = ("1" & "/" & "10" & "/" & iYear)
                DT_date2.Value = ("30" & "/" & "09" & "/" & iYear)
            Else
                ' November and December run from 1 October of the same year to the day before the
                ' month starts, e.g. November 2023 gives 01/10/2023 to 31/10/2023.
                DT_date1.Value = ("1" & "/" & "10" & "/" & iYear)
                dLastDate = MdStartDate
                dLastDate = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dLastDate
            End If

        End If
    End Sub

    Private Sub OptMonth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged

        Dim iMonth As Integer, iCurrentYear As Integer, iYear As Integer
        Dim dDayBefore As Date, dLastDate As Date

        Enable_Search_Data()

        dpMonth.Value = CDate(AllUser.MWorkSetting)

        ' dpMonth.Text is compared as a bare month number; for 10, 11 and 12 the from-date takes
        ' its year from dpYear, and only the other months set dpToDate below.
        If dpMonth.Text = "10" Then 'ເດືອນ 10
            dpFromDate.Value = ("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "11" Then '11
            dpFromDate.Value = ("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "12" Then '12
            dpFromDate.Value = ("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else

            dpFromDate.Value = ("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpAllYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value

            dpFromDate.Value = ("1" & "/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value


            ' DateDiff of a date with itself is 0, so this adds one month to the first of the
            ' month and steps back a day: February 2024 gives 1 Feb + 1 month = 1 Mar, less a day
            ' = 29 Feb 2024.
            dpToDate.Value = ((DateAdd("d", -1, DateAdd("m", DateDiff("m", CDate(DTmonth_from.Value), CDate(DTmonth_from.Value), , ) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))))
        End If

        iCurrentYear = Today.Year
        iYear = Format(dpMonth.Value, "yyyy")
        iMonth = Format(dpMonth.Value, "MM")

        MdStartDate = Format(CDate("01" & "/" & iMonth & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")

        ' This uses the same 1 October year start as OptDuring, but DT_date2 ends the day before
        ' the chosen month: March 2024 gives 01/10/2023 to 29/02/2024.
        If iMonth < Val("10") Then

            DT_date1.Value = Format(CDate("1" & "/" & "10" & "/" & (iYear - 1)), "dd/MM/yyyy")
            dDayBefore = MdStartDate
            dDayBefore = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = (dDayBefore)

        ElseIf iMonth = Val("10") Then
            DT_date1.Value = ("1" & "/" & "10" & "/" & iYear)
            DT_date2.Value = ("30" & "/" & "09" & "/" & iYear)
        Else
            DT_date1.Value = ("1" & "/" & "10" & "/" & iYear)
            dLastDate = MdStartDate
            dLastDate = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = dLastDate
        End If

        ' The monthly caption goes into txtNo_id, which UPDATE_Edit_Header stores as Bill_no.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

        Call load_date()
    End Sub

    Private Sub OptGrp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged

        Enable_Search_Data()
        ' Both statements after Then are conditional, so only an empty Cmbgrp resets
        ' DateTimePicker1 and selects the first quarter.
        If Cmbgrp.Text = "" Then DateTimePicker1.Value = MWorkSetting : Cmbgrp.SelectedIndex = 0
        ' Indexes 0 to 3 start the quarter in January, April, July and October, and each end is
        ' three months on less one day, e.g. index 1 in 2024 gives 01/04/2024 to 30/06/2024.
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & (Year(DateTimePicker1.Value)))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & (Year(DateTimePicker1.Value)))))

        ElseIf Cmbgrp.SelectedIndex = 1 Then '04
            dpFromDate.Text = CDate("01/04/" & (Year(DateTimePicker1.Value)))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & (Year(DateTimePicker1.Value)))))

        ElseIf Cmbgrp.SelectedIndex = 2 Then '07
            dpFromDate.Text = CDate("01/07/" & (Year(DateTimePicker1.Value)))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & (Year(DateTimePicker1.Value)))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then '10
            dpFromDate.Text = CDate("01/10/" & (Year(DateTimePicker1.Value)))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & (Year(DateTimePicker1.Value)))))
        End If

        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")

        Call load_date()
    End Sub

    Private Sub Opt6month_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged

        Enable_Search_Data()
        DT6month.Value = CDate(AllUser.MWorkSetting)
        If Cmb6month.Text = "" Then Cmb6month.SelectedIndex = 0
        ' Index 0 is January to June and any other index is July to December: 01/07/2024 plus six
        ' months less a day is 31/12/2024.
        If Cmb6month.SelectedIndex = 0 Then

            dpFromDate.Text = CDate("01/01/" & (Year(DT6month.Value)))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/01/" & (Year(DT6month.Value)))))
        Else

            dpFromDate.Text = CDate("01/07/" & (Year(DT6month.Value)))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/07/" & (Year(DT6month.Value)))))
        End If
        ' Unlike the month, quarter and year handlers, this one ends without calling load_date.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")


    End Sub

    Private Sub OptYear_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptYear.CheckedChanged
        Enable_Search_Data()
        DT_year1.Value = CDate(AllUser.MWorkSetting)
        ' The year runs from 1 January to 31 December: twelve months after 01/01/2024, less a day,
        ' is 31/12/2024.
        dpFromDate.Text = CDate("01/01/" & (Year(DT_year1.Value)))
        dpToDate.Text = DateAdd("d", -1, DateAdd("m", 12, CDate("01/01/" & (Year(DT_year1.Value)))))
        txtNo_id.Text = "ປະຈໍາປີ " & Year(dpFromDate.Value)

        ' load_date runs once the new yearly range and caption are already in place.
        Call load_date()


    End Sub
End Class
