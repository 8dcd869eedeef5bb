' Sets up an income report form built around a fiscal year that runs from 1 October to 30
' September. On load it localizes the controls, formats two grids, fills the donor list and the
' editable report header from Header row 32, and derives the month and fiscal-year date ranges
' from the work date. It then lists income categories in FG_AC_Book, while LoadData2 lists the
' item lines of the category whose id is in txtSF_id into FG_AC. All loaders share the form-level
' recordset rs and refill it through LoadRs before reading it, so each load replaces the rows of
' the one before. The period options reset the date pickers and the caption in txtNo_id, which
' UPDATE_Edit_Header saves back to the header row.
Imports Microsoft.Office.Interop
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class FrmRpt_In_come_Core_in
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives rs a fresh recordset before the plaid list refills it.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub

    ''' <summary>
    ''' Lists only plaid records that have a matching bill, since the inner join drops the rest,
    ''' into FG_AC_Book as position, Bill_Plaid, Date_plaid as yyyy-MM-dd, and Bill_ID; setting Rows
    ''' to 1 first clears earlier rows and keeps the header row.
    ''' </summary>
    Private Sub Load_BILL_Plaid_date_Plaid()

        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
              "  FROM         dbo.AP_Airline_plaid INNER JOIN " & _
              "    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then

                Do While Not .EOF
                    ' AbsolutePosition of the current record serves as the running row number
                    ' shown in the first column.
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString _
                                       & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()

                Loop
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the same query and fills the same columns as Load_BILL_Plaid_date_Plaid, but reuses
    ''' whatever recordset rs already holds instead of creating a new one.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()

        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
              "  FROM         dbo.AP_Airline_plaid INNER JOIN " & _
              "    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then

                Do While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString _
                                          & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()

                Loop
            End If
        End With
    End Sub

    Private Sub UPDATE_Bill_Plaid_ID()
 
    End Sub


    Private Sub FrmRpt_In_come_Core_in_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Loadlang()
        Call SetControlText(Me)
        Call ChgChildForm()
        Dim Year1 As Integer

        Dim Month_1 As Integer
        ' Each header string sets both the column count and the captions, and the same string also
        ' sets the alignment: ^ centres a column and < left-aligns it. FG_AC_Book gets five
        ' columns, matching the five fields LoadData adds.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ   |<ເນື້ໃນ (ລາວ)               |<ເນື້ໃນ (ອັງກິດ) |<Group"
        ' FG_AC gets nine columns, in the order LoadData2 adds them: position, item id, AC_code,
        ' name, chk, kong, phk, List and List_id.
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "
        ' Columns 5 and 6 receive kong and phk and are typed as checkboxes; they are hidden along
        ' with List_id in column 8.
        FG_AC.set_ColDataType(5, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG_AC.set_ColDataType(6, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG_AC.set_ColHidden(8, True)
        FG_AC.set_ColHidden(5, True)
        FG_AC.set_ColHidden(6, True)

        Rdo_kip.Checked = True

        Cmb_donner.Items.Clear()
        Cmb_donner.Items.Add("All")
        ' The All entry is added before the loaded symbols, so index 0 always selects it by
        ' default.
        Call load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0
        Call Load_Header()

        ' Builds the first day of the picked month as a day-first string, taking the year from
        ' dpYear for months 10 to 12 and from dpAllYear otherwise.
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

        ' DateDiff of a value with itself is 0, so this adds one month to the month/year date and
        ' steps back one day, giving the month's last day when that string parses to the 1st;
        ' March gives 31 March, for example.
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


        shr_cuntry = ""
        Year1 = Today.Year
        ' The work date in MWorkSetting overrides the Today value, and its year and month choose
        ' the fiscal year shown.
        Year1 = Format(CDate(MWorkSetting), "yyyy")
        Month_1 = Format(CDate(MWorkSetting), "MM")
        ' Month_1 is compared with "10" as a number, so months 1 to 9 belong to the year that
        ' began the previous October. For example, March 2024 gives 1/10/2023 to 30/09/2024, and
        ' November 2024 gives 1/10/2024 to 30/09/2025.
        If Month_1 < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & CStr(Year1 - 1)), "dd/MM/yyyy")
            dpToDate.Value = CDate("30/09/" & Year1)
            DT_year1.Value = Format(CDate("1/10/" & CStr(Year1 - 1)), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & Year1)
        Else
            dpFromDate.Value = CDate("1/10/" & Year1)
            dpToDate.Value = CDate("30/09/" & Year1 + 1)
            DT_year1.Value = Format(CDate("1/10/" & Year1), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & Year1 + 1)
        End If
        OptYear.Checked = True
        chk_kip.Checked = True
        ' Runs last, after Load_Header has already used rs, because LoadData refills rs itself.
        LoadData()


    End Sub

    ''' <summary>
    ''' Copies the title, signatures and place from the Header row with ID 32 into the text boxes;
    ''' if no such row exists, the boxes keep their current text.
    ''' </summary>
    Private Sub Load_Header()

        With rs
            Call LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='32' ", rs)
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
    ''' Fills FG_AC_Book with every income category ordered by SF_id, as position, SF_id, Lao name,
    ''' English name and Grp.
    ''' </summary>
    Sub LoadData()
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT  SF_nm, SF_id ,SF_nm_E,Grp from   In_come_by_Core_in  order by  SF_id ", rs)

            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString _
                                       & vbTab & .Fields("SF_nm").Value.ToString _
                                        & vbTab & .Fields("SF_nm_E").Value.ToString & vbTab & .Fields("Grp").Value.ToString)

                    .MoveNext()

                Loop
            Else

                ' With no categories, the grid shows one blank data row under the header.
                FG_AC_Book.Rows = 2


            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills FG_AC with the items of the category whose id is in txtSF_id, ordered by AC_code.
    ''' </summary>
    Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            ' Single quotes in the id are doubled so the value stays inside the N'' literal, and
            ' the N prefix marks the value as Unicode.
            Call LoadRs("SELECT  SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   In_come_by_Core_in_Item where SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'  order by  AC_code ", rs)

            If .RecordCount > 0 Then
                Do While Not .EOF
                    FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_Iten_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString _
                                       & vbTab & .Fields("SF_Iten_nm").Value.ToString _
                                         & vbTab & .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString & vbTab & .Fields("phk").Value.ToString _
                                          & vbTab & .Fields("List").Value.ToString _
                                           & vbTab & .Fields("List_id").Value.ToString)

                    .MoveNext()

                Loop
            Else

                FG_AC.Rows = 2


            End If
        End With
    End Sub
    
   
    ''' <summary>
    ''' Writes the header text boxes back to Header row 32. Bill_no takes the period caption from
    ''' txtNo_id, and each value has its quotes doubled inside an N'' literal.
    ''' </summary>
    Private Sub UPDATE_Edit_Header()
 
        Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "'," & _
        "  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'" & _
        "  WHERE ID='32'  ")

    End Sub

    ''' <summary>
    ''' Selecting a single day sets both ends of the range to the work date and builds the caption
    ''' from them. It then sets DT_date1 and DT_date2 from the fiscal-year start.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Enable_Search_Data()
        dpFromDate.Value = CDate(MWorkSetting)
        dpToDate.Value = CDate(MWorkSetting)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked = True Then
            Dim Year1 As Integer

            Dim Month_1 As Integer
            Dim PrevDate As Date
            Dim EndDate As Date
            Year1 = Today.Year
            Year1 = Format(CDate((dpFromDate.Value)), "yyyy")
            Month_1 = Format(CDate((dpFromDate.Value)), "MM")
            ' MdStartDate is the first day of the chosen month; MdToDate is fixed at 31 July of
            ' the range's end year.
            MdStartDate = Format(CDate("01" & "/" & Month_1 & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")


            ' For months 1 to 9, the prior range runs from the previous 1 October to the chosen
            ' day. For months 11 and 12, it runs from this year's 1 October to the day before the
            ' month began.
            If Month_1 < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & CStr(Year1 - 1)), "dd/MM/yyyy")
                PrevDate = MdStartDate
                PrevDate = (DateAdd("d", -1, MdStartDate))
                DT_date2.Value = dpToDate.Value
            ElseIf Month_1 = "10" Then
                DT_date1.Value = "1/10/" & Year1
                DT_date2.Value = "30/09/" & Year1
            Else
                DT_date1.Value = "1/10/" & Year1
                EndDate = MdStartDate
                EndDate = (DateAdd("d", -1, MdStartDate))
                DT_date2.Value = EndDate
            End If

        End If

    End Sub

    ''' <summary>
    ''' Selecting a month moves dpMonth to the work date and derives that month's first and last
    ''' day. It then derives the fiscal-year span before the month, sets the caption, and calls
    ''' load_date.
    ''' </summary>
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Dim Year1 As Integer
        Dim Month_1 As Integer
        Dim PrevDate As Date
        Dim EndDate As Date

        Enable_Search_Data()
        dpMonth.Value = CDate(MWorkSetting)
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
            'From Date
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy"))
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If

        Year1 = Today.Year
        Year1 = Format(CDate((dpMonth.Value)), "yyyy")
        Month_1 = Format(CDate((dpMonth.Value)), "MM")
        MdStartDate = Format(CDate("01" & "/" & Month_1 & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")


        ' The earlier span runs from fiscal-year start to the day before the month. For example,
        ' March 2024 gives 1/10/2023 to 29/02/2024, and December 2024 gives 1/10/2024 to
        ' 30/11/2024.
        If Month_1 < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & CStr(Year1 - 1)), "dd/MM/yyyy")
            PrevDate = MdStartDate
            PrevDate = (DateAdd("d", -1, MdStartDate))
            DT_date2.Value = PrevDate
        ElseIf Month_1 = "10" Then
            DT_date1.Value = "1/10/" & Year1
            DT_date2.Value = "30/09/" & Year1
        Else
            DT_date1.Value = "1/10/" & Year1
            EndDate = MdStartDate
            EndDate = (DateAdd("d", -1, MdStartDate))
            DT_date2.Value = EndDate
        End If
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(CDate(dpMonth.Value), "MM/yyyy")

        ' load_date runs only after dpFromDate, dpToDate, DT_date1 and DT_date2 all hold the new
        ' month's values.
        Call load_date()
    End Sub
 
End Class
