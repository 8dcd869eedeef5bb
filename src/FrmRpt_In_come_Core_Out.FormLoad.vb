' Sets up a report screen that lists income lines by core output. On load it sets the grid
' headers, fills the donor list and reads the report title and signature lines from the Header row
' with ID 33. It then works out default date ranges from the working date MWorkSetting and lists
' the report lines in FG_AC_Book. Every loader passes a SQL query and the shared recordset rs to
' LoadRs and then walks rs, so each loader must finish reading before the next one runs. The
' period option handlers turn the working date into a report range plus a prior range from 1
' October to the day before the period starts.
Imports VB = Microsoft.VisualBasic
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Data.OleDb
Partial Public Class FrmRpt_In_come_Core_Out
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives rs a fresh recordset before the bill grid is filled from it.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New ADODB.Recordset
        Call Load_BILL_Plaid_date_Plaid()

    End Sub

    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Setting Rows to 1 keeps only the header row, so earlier rows are dropped before new ones
        ' are appended.
        FG_AC_Book.Rows = 1
        With rs
            ' The inner join returns only AP_Airline_plaid rows whose Bill_ID also exists in
            ' AP_Airline_Bill.
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    ' Each row becomes tab-separated cells: the recordset position as a running
                    ' number, then Bill_Plaid, then Date_plaid as yyyy-MM-dd, then Bill_ID.
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                Loop
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the same query and fills the same grid as Load_BILL_Plaid_date_Plaid, but reuses
    ''' whatever recordset rs already holds instead of creating a new one.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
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

    Private Sub FrmRpt_In_come_Core_Out_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Loadlang()
        Call SetControlText(Me)
        Call ChgChildForm()
        ' In a FormatString, | separates column captions, ^ centres a column and < left-aligns it,
        ' and the padding spaces widen the columns.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ   |<ເນື້ໃນ (ລາວ)               |<ເນື້ໃນ (ອັງກິດ) |<Group"
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "
        ' Columns 5 and 6 receive the kong and phk values from LoadData2 and show as check boxes;
        ' they are hidden along with column 8, which holds List_id.
        FG_AC.ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColHidden(8) = True
        FG_AC.ColHidden(5) = True
        FG_AC.ColHidden(6) = True
        Rdo_kip.Checked = True
        Cmb_donner.Items.Clear()
        ' All is added before the donor symbols, so the index 0 selected below is always All and
        ' the count check always passes.
        Cmb_donner.Items.Add("All")
        load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then
            Cmb_donner.SelectedIndex = 0
        End If
        Call Load_Header()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''' Select DAY BY Month
        If dpMonth.Text = "10" Then

            ' Months 10 to 12 take the year from dpYear and the other months take it from
            ' dpAllYear; each branch builds the text for the first day of the selected month.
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
        ' DateDiff of a value with itself is 0, so this adds one month to the date parsed from the
        ' month of DTmonth_from and the year of dpYear, then subtracts a day. For example, 3 and
        ' 2024 parsed as 1 March 2024 give 1 April, then 31 March.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        ' Repeats the month-end calculation per month, but the December branch resets the start
        ' date instead.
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

        Dim thisDate As Date = Today
        Dim thisYear As Integer
        ' Despite the names, thisMonth receives the year of MWorkSetting and thisYear receives its
        ' month.
        Dim thisMonth As Integer = thisDate.Year
        thisMonth = Format(CDate(MWorkSetting), "yyyy")
        thisYear = Format(CDate(MWorkSetting), "MM")
        ' These lines replace the dates set above with a 1 October to 30 September year. For
        ' example, a working date in March 2024 gives a month of 3, which is below 10, so the
        ' range is 1/10/2023 to 30/09/2024. A working date in November 2024 gives 1/10/2024 to
        ' 30/09/2025.
        If thisYear < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & thisMonth - 1), "dd/MM/yyyy")
            dpToDate.Value = CDate("30/09/" & thisMonth)
            DT_year1.Value = Format(CDate("1/10/" & thisMonth - 1), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & thisMonth)

        Else
            dpFromDate.Value = CDate("1/10/" & thisMonth)
            dpToDate.Value = CDate("30/09/" & thisMonth + 1)
            DT_year1.Value = Format(CDate("1/10/" & thisMonth), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & thisMonth + 1)
        End If

        OptYear.Checked = True
        chk_kip.Checked = True

        ' The report lines are listed last, after Load_Header has finished with rs.
        Call LoadData()

    End Sub
    Private Sub Load_Header()
        With rs
            ' Only the Header row with ID 33 is read, and UPDATE_Edit_Header writes back to that
            ' same row.
            Call LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='33' ", rs)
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
    Sub LoadData()
        FG_AC_Book.Rows = 1
        With rs
            ' Lines are sorted by SF_id and shown as a running number, SF_id, SF_nm, SF_nm_E and
            ' Grp, matching the five captions set on load.
            Call LoadRs("SELECT  SF_nm, SF_id ,SF_nm_E,Grp from   In_come_by_Core_out  order by  SF_id ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("SF_nm").Value.ToString & vbTab & .Fields("SF_nm_E").Value.ToString & vbTab & .Fields("Grp").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' With no rows, one blank data row is left under the header.
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub
    Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            ' Single quotes in txtSF_id are doubled so the value fits inside the N'...' literal,
            ' and the items are ordered by AC_code.
            Call LoadRs("SELECT  SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   In_come_by_Core_out_Item where SF_id=N'" & txtSF_id.Text.Replace("'", "''") & "'  order by  AC_code ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_Iten_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString & vbTab & .Fields("SF_Iten_nm").Value.ToString & vbTab & .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString & vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)
                    .MoveNext()
                Loop
            Else
                FG_AC.Rows = 2
            End If
        End With
    End Sub
    Private Sub UPDATE_Edit_Header()
        ' Every text box value has its quotes doubled before it is embedded. Bill_no is taken from
        ' txtNo_id, which the period handlers fill with a period caption.
        Conn.Execute("UPDATE Header SET  Header_name=N'" & txtheader1.Text.Replace("'", "''") & "',  Bill_no=N'" & txtNo_id.Text.Replace("'", "''") & "',  Signatur_1=N'" & txtSig1.Text.Replace("'", "''") & "',  Signatur_2=N'" & txtSig2.Text.Replace("'", "''") & "',  Signatur_3=N'" & txtSig3.Text.Replace("'", "''") & "',  Signatur_4=N'" & txtSig4.Text.Replace("'", "''") & "',  Locate_Bill=N'" & txtplace.Text.Replace("'", "''") & "'  WHERE ID='33'  ")
    End Sub
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Call Enable_Search_Data()

        ' These lines run whenever the option is checked or unchecked, because CheckedChanged
        ' fires for both.
        dpFromDate.Value = MWorkSetting
        dpToDate.Value = MWorkSetting
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked = True Then
            Dim thisDate As Date = Today
            Dim thisYear As Integer = thisDate.Year
            Dim thisMonth As Integer
            thisYear = Format(dpFromDate.Value, "yyyy")
            thisMonth = Format(dpFromDate.Value, "MM")
            ' MdStartDate is the first day of the chosen month, and the prior range runs from the
            ' fiscal-year start to the day before it. For example, March 2024 gives 1/10/2023 to
            ' 29/02/2024. October gives 1/10 to 30/09 of the same year, and November 2024 gives
            ' 1/10/2024 to 31/10/2024.
            MdStartDate = Format(CDate("01/" & thisMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            If thisMonth < "10" Then

                DT_date1.Value = Format(CDate("1/10/" & thisYear - 1), "dd/MM/yyyy")
                Dim MdStartDateTo As Date
                MdStartDateTo = MdStartDate
                MdStartDateTo = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = MdStartDateTo
            ElseIf thisMonth = "10" Then
                DT_date1.Value = CDate("1/10/" & thisYear)
                DT_date2.Value = CDate("30/09/" & thisYear)
            Else
                DT_date1.Value = CDate("1/10/" & thisYear)
                Dim MdStartDateTo As Date
                MdStartDateTo = MdStartDate
                MdStartDateTo = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = MdStartDateTo
            End If
        End If
    End Sub
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Call Enable_Search_Data()
        dpMonth.Value = MWorkSetting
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
            ' For months 1 to 9 the start date is set twice, and the second value, which uses
            ' dpMonth's own year, is the one kept. The month end is then computed the same way as
            ' on load.
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")

            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))

        End If

        Dim thisDate As Date = Today
        Dim thisYear As Integer
        Dim thisMonth As Integer = thisDate.Year
        ' As on load, thisMonth holds the year of dpMonth and thisYear holds its month.
        thisMonth = Format(dpMonth.Value, "yyyy")
        thisYear = Format(dpMonth.Value, "MM")
        MdStartDate = Format(CDate("01/" & thisYear & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' The prior range follows the same rule as OptDuring. For example, dpMonth in November
        ' 2024 gives a DT_date1 of 1/10/2024 and a DT_date2 of 31/10/2024, the day before
        ' 01-11-2024.
        If thisYear < "10" Then

            DT_date1.Value = Format(CDate("1/10/" & thisMonth - 1), "dd/MM/yyyy")
            Dim MdStartDateTo As Date
            MdStartDateTo = MdStartDate
            MdStartDateTo = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = MdStartDateTo
        ElseIf thisYear = "10" Then
            DT_date1.Value = CDate("1/10/" & thisMonth)
            DT_date2.Value = CDate("30/09/" & thisMonth)
        Else
            DT_date1.Value = CDate("1/10/" & thisMonth)
            Dim MdStartDateTo As Date
            MdStartDateTo = MdStartDate
            MdStartDateTo = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = MdStartDateTo
        End If
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
        ' load_date runs only after the dates and the caption have been set.
        load_date()
    End Sub

End Class
