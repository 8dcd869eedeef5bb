' Sets up and serves a cash-flow statement report form. On load it formats two FlexGrid controls,
' fills the donor list, reads the report title and signatures from the Header row with ID 16,
' computes the report dates and lists the cash-flow sections. Every loader fills the form-level
' recordset rs through MDConnection.LoadRs and copies its rows into a grid, so each call replaces
' what rs held before. LoadData2 shows the items of the section whose id is in txtSF_id, and
' UPDATE_Edit_Header writes the header text boxes back to the same Header row. The period options
' recompute the date pickers from MWorkSetting around a fiscal year that runs from 1 October to 30
' September.
Partial Public Class FrmRpt_Statement_of_cash_flows1
    Inherits System.Windows.Forms.Form

    Private Sub Load_BILL_ID()
        ' A new recordset is assigned to the shared rs before the bill payment list is loaded into
        ' it.
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()

    End Sub

    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Rows = 1 keeps only the header row, so a repeated call replaces the list instead of
        ' appending to it.
        FG_AC_Book.Rows = 1
        With rs
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   " & _
            "FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)


            If .RecordCount > 0 Then
                While Not .EOF
                    ' The columns are the record's 1-based position, Bill_Plaid, Date_plaid as
                    ' yyyy-MM-dd and Bill_ID.
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & _
                                   Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                End While
            End If
        End With
    End Sub
    Private Sub Load_BILL_ID_Quotation()
        FG_AC_Book.Rows = 1
        With rs
            ' Uses the same query and grid layout as Load_BILL_Plaid_date_Plaid, but reuses rs as
            ' it stands instead of creating a new one.
            MDConnection.LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   " & _
"FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)


            If .RecordCount > 0 Then
                While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & _
                                       Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)

                    .MoveNext()
                End While
            End If
        End With
    End Sub
    Private Sub UPDATE_Bill_Plaid_ID()


    End Sub

    Private Sub FrmRpt_Statement_of_cash_flows1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' FormatString sets the captions and alignment of the four section columns that LoadData
        ' fills (^ centres a column, < left-aligns it).
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ   |<ເນື້ໃນ (ລາວ)                    |<ເນື້ໃນ (ອັງກິດ)"


        ' LoadData2 fills columns 0 to 8 with the row number, SF_Iten_id, AC_code, SF_Iten_nm,
        ' chk, kong, phk, List and List_id. That makes columns 5 and 6 (kong and phk) check boxes
        ' and hides column 8 (List_id).
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "
        FG_AC.ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean

        FG_AC.ColHidden(8) = True


        Rdo_kip.Checked = True
        Cmb_donner.Items.Clear()
        ' "All" is added before the donor symbols, so index 0 is always "All" whatever the donor
        ' table holds.
        Cmb_donner.Items.Add("All")
        Call load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then
            Cmb_donner.SelectedIndex = 0
        End If

        Dim i, n As Integer
        Call Load_Header()

        ' Months 10 to 12 take their year from dpYear, and the other months take it from
        ' dpAllYear. Each branch sets dpFromDate to day 1 of the month and copies the month into
        ' DTmonth_from.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate(CStr("") & CStr(1) & CStr("/") & Format(dpMonth.Value, "MM") & CStr("/") & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else
            If dpMonth.Text = "11" Then
                dpFromDate.Value = CDate(CStr("") & CStr(1) & CStr("/") & Format(dpMonth.Value, "MM") & CStr("/") & Format(dpYear.Value, "yyyy"))
                DTmonth_from.Value = dpMonth.Value

            Else
                If dpMonth.Text = "12" Then

                    dpFromDate.Value = CDate(CStr("") & CStr(1) & CStr("/") & Format(dpMonth.Value, "MM") & CStr("/") & Format(dpYear.Value, "yyyy"))
                    DTmonth_from.Value = dpMonth.Value
                Else
                    dpFromDate.Value = CDate(CStr("") & CStr(1) & CStr("/") & Format(dpMonth.Value, "MM") & CStr("/") & Format(dpAllYear.Value, "yyyy"))
                    DTmonth_from.Value = dpMonth.Value
                End If


            End If
        End If
        ' DateDiff of a value with itself is 0, so this takes the first of DTmonth_from's month,
        ' adds one month and subtracts one day, giving the month's last day. For October 2023 that
        ' is 1 Oct, then 1 Nov, then 31 Oct 2023.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & CStr("/") & Year(dpYear.Value))))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & CStr("/") & Year(dpYear.Value))))
        Else
            If DTmonth_from.Text = "11" Then
                dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & CStr("/") & Year(dpYear.Value))))
            Else
                If DTmonth_from.Text = "12" Then

                    dpFromDate.Value = CDate(CStr("") & CStr(1) & CStr("/") & Format(dpMonth.Value, "MM") & CStr("/") & Format(dpYear.Value, "yyyy"))
                Else
                    dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & CStr("/") & Year(dpAllYear.Value))))
                End If
            End If
        End If

        shr_cuntry = ""
        n = Today.Year
        ' The year and month of MWorkSetting select the fiscal year that contains it. Because i is
        ' an Integer, the comparison with "10" is numeric.
        n = Format(CDate(MWorkSetting), "yyyy")
        i = Format(CDate(MWorkSetting), "MM")
        ' Before October, the fiscal year began on the previous 1 October. A March 2024 setting
        ' gives 1/10/2023 to 30/09/2024, and November 2024 gives 1/10/2024 to 30/09/2025. These
        ' day-first values replace the range computed above.
        If i < "10" Then

            dpFromDate.Value = Format(CDate("1/10/" & n - 1), "dd/MM/yyyy")
            dpToDate.Value = CDate("30/09/" & n)

            DT_year1.Value = Format(CDate("1/10/" & n - 1), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & n)
        Else
            dpFromDate.Value = CDate("1/10/" & n)
            dpToDate.Value = CDate("30/09/" & n + 1)

            DT_year1.Value = Format(CDate("1/10/" & n), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & n + 1)
        End If
        OptYear.Checked = True
        chk_kip.Checked = True
        ' The section list loads last, after the period controls have been set.
        LoadData()
    End Sub
    Private Sub Load_Header()     'Header

        With rs
            ' Header row ID 16 holds this report's title, signature names and place.
            MDConnection.LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='16' ", rs)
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
            MDConnection.LoadRs("SELECT  SF_nm, SF_id ,SF_nm_E from   Cash_flow  order by  SF_id ", rs)

            If .RecordCount > 0 Then
                While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("SF_nm").Value.ToString & vbTab & .Fields("SF_nm_E").Value.ToString)

                    .MoveNext()
                End While
            Else
                ' When there are no sections, Rows = 2 leaves one empty row under the header.
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub
    Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            ' Single quotes in the section id are doubled so the value stays inside the N'...'
            ' Unicode literal. Items are ordered by SF_Iten_id.
            MDConnection.LoadRs("SELECT  SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   Cash_flow_Item where SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'  order by  SF_Iten_id ", rs)

            If .RecordCount > 0 Then
                While Not .EOF
                    FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_Iten_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString & vbTab & .Fields("SF_Iten_nm").Value.ToString & vbTab & _
                    .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString & vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)

                    .MoveNext()
                End While
            Else
                FG_AC.Rows = 2
            End If
        End With
    End Sub
    Private Sub UPDATE_Edit_Header()
        With MDConnection.Conn
            ' Writes every header text box back to row ID 16. This includes txtNo_id, saved as
            ' Bill_no, which the period option handlers fill with the period caption. Quotes are
            ' doubled as in LoadData2.
            .Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE ID='16'  ")

        End With
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, so the pickers reset to MWorkSetting
    ''' either way. The fiscal dates below are computed only when the option is checked.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Dim i, n As Integer
        Enable_Search_Data()
        dpFromDate.Value = MWorkSetting
        dpToDate.Value = MWorkSetting

        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked = True Then
            n = Today.Year
            n = Format(dpFromDate.Value, "yyyy")
            i = Format(dpFromDate.Value, "MM")
            ' MdStartDate is the first of the selected month as dd-MM-yyyy, and MdToDate is 31
            ' July of the same year.
            MdStartDate = Format(CDate("01/" & i & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' DT_date1 is the fiscal year start. For 15 November 2024, DT_date1 is 1/10/2024 and
            ' DT_date2 is the day before 01-11-2024, which is 31 October 2024. For a March 2024
            ' date, the range runs from 1/10/2023 to the selected day.
            If i < "10" Then

                DT_date1.Value = Format(CDate("1/10/" & n - 1), "dd/MM/yyyy")
                DT_date2.Value = dpToDate.Value
            Else
                If i = "10" Then

                    DT_date1.Value = CDate("1/10/" & n)
                    DT_date2.Value = CDate("30/09/" & n)
                Else

                    DT_date1.Value = CDate("1/10/" & n)
                    DT_date2.Value = DateAdd("d", -1, MdStartDate)
                End If
            End If
        End If
    End Sub
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Dim i, n As Integer
        Enable_Search_Data()
        ' dpMonth takes the working date, and the month branches below follow the same pattern as
        ' the form load.
        dpMonth.Value = MWorkSetting
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate(CStr("") & CStr(1) & CStr("/") & Format(dpMonth.Value, "MM") & CStr("/") & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        Else
            If dpMonth.Text = "11" Then
                dpFromDate.Value = CDate(CStr("") & CStr(1) & CStr("/") & Format(dpMonth.Value, "MM") & CStr("/") & Format(dpYear.Value, "yyyy"))
                DTmonth_from.Value = dpMonth.Value

            Else
                If dpMonth.Text = "12" Then

                    dpFromDate.Value = CDate(CStr("") & CStr(1) & CStr("/") & Format(dpMonth.Value, "MM") & CStr("/") & Format(dpYear.Value, "yyyy"))
                    DTmonth_from.Value = dpMonth.Value
                Else
                    dpFromDate.Value = CDate(CStr("") & CStr(1) & CStr("/") & Format(dpMonth.Value, "MM") & CStr("/") & Format(dpAllYear.Value, "yyyy"))
                    DTmonth_from.Value = dpMonth.Value
                    ' For months 1 to 9, these lines overwrite the first assignment. The year
                    ' comes from dpMonth itself, DTmonth_from gets the full date, and dpToDate
                    ' becomes that month's last day.
                    dpFromDate.Value = CDate(CStr("") & CStr(1) & CStr("/") & Format(dpMonth.Value, "MM") & CStr("/") & Format(dpMonth.Value, "yyyy"))
                    DTmonth_from.Value = dpFromDate.Value
                    dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & CStr("/") & Year(dpMonth.Value))))
                End If
            End If
        End If

        n = Today.Year
        n = Format(dpMonth.Value, "yyyy")
        i = Format(dpMonth.Value, "MM")
        MdStartDate = Format(CDate("01/" & i & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' Uses the same fiscal split as OptDuring, but DT_date2 is the day before the selected
        ' month starts, so March 2024 gives 1/10/2023 to 29/02/2024.
        If i < "10" Then

            DT_date1.Value = Format(CDate("1/10/" & n - 1), "dd/MM/yyyy")
            DT_date2.Value = DateAdd("d", -1, MdStartDate)
        Else
            If i = "10" Then

                DT_date1.Value = CDate("1/10/" & n)
                DT_date2.Value = CDate("30/09/" & n)
            Else

                DT_date1.Value = CDate("1/10/" & n)
                DT_date2.Value = DateAdd("d", -1, MdStartDate)
            End If
        End If
        ' The caption is a fixed prefix plus the month as MM/yyyy, and UPDATE_Edit_Header stores
        ' it as Bill_no.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub


End Class
