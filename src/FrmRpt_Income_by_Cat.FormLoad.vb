' Loads and maintains the income-by-category report form. On load it sets captions, configures two
' flex grids, fills the donor list and the report header, sets a reporting date range and fills
' the category grid. Every query goes through the shared recordset rs via LoadRs. Each grid loader
' resets its grid to the header row, then adds one tab-separated row per record. LoadData2 reads
' the category code from txtSF_id, so that box must be set before it runs.
Option Strict Off
Option Explicit On
Imports CrystalDecisions.CrystalReports.Engine
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmRpt_Income_by_Cat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives rs a fresh recordset before the bill grid is reloaded.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New ADODB.Recordset

        Call Load_BILL_Plaid_date_Plaid()
    End Sub
    ''' <summary>
    ''' The inner join keeps only paid rows whose Bill_ID also exists in AP_Airline_Bill; the rows
    ''' go into FG_AC_Book, the same grid LoadData fills.
    ''' </summary>
    Private Sub Load_BILL_Plaid_date_Plaid()
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
                      "  FROM         dbo.AP_Airline_plaid INNER JOIN  " & _
                      "  dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID " _
                     , rs)
            ' On an empty result the grid keeps only its header row.
            If .RecordCount <= 0 Then Exit Sub
            Do While Not .EOF
                ' Column 0 is the recordset's AbsolutePosition, a 1-based running number; the paid
                ' date is written as yyyy-MM-dd.
                FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & VB.Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                .MoveNext()
            Loop
        End With
    End Sub

    ''' <summary>
    ''' Runs the same query and grid fill as Load_BILL_Plaid_date_Plaid but reuses the current rs
    ''' instead of creating a new one.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID " & _
                     "  FROM         dbo.AP_Airline_plaid INNER JOIN  " & _
                     "  dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID " _
                    , rs)
            If .RecordCount <= 0 Then Exit Sub
            Do While Not .EOF
                FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & VB.Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                .MoveNext()
            Loop
        End With
    End Sub

    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub

    Private Sub FrmRpt_Income_by_Cat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBox1.SelectedIndex = 0
        MultiLangauge.Loadlang()
        MultiLangauge.SetControlText(Me)
        MultiLangauge.ChgChildForm()
        ' These captions are assigned after the language calls, so they replace any text those
        ' calls set on these controls.
        BtnAdd.Text = "ເພີ່ມທັງແມ່ ແລະ ລູກ"
        BtnDel.Text = "ລືບທັງແມ່ ແລະ ລູກ"
        RadioButton6.Checked = True
        Label11.Text = "ເລືອກຮູບແບບ:"
        RadioButton7.Text = "ສະແດງທັງໝົດ"
        RadioButton6.Text = "ສະເພາມີການເຄື່ອນໄຫວ"
        ' Visitor accounts get the form read-only for editing.
        If AllUser.MD_STUSER = "Visitor" Then
            BtnEdit.Enabled = False
        End If
        Dim nYear As Integer
        Dim nMonth As Integer
        ' In the grid's FormatString each "|" starts a column, "^" centres it and "<" left-aligns
        ' it; the six columns match the six values LoadData adds per row.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ  " & _
                            "|< ລ/ດ" & _
                            "|<ເນື້ໃນ (ລາວ)                                |<ເນື້ໃນ (ອັງກິດ)           |<Status     "
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "

        ' Columns 5 and 6 receive the kong and phk values from LoadData2 and are shown as check
        ' boxes.
        FG_AC.set_ColDataType(5, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG_AC.set_ColDataType(6, VSFlex8U.DataTypeSettings.flexDTBoolean)


        ' Hides the running-number column.
        FG_AC_Book.set_ColHidden(0, True)


        ' Hides the List_id column and the two boolean columns.
        FG_AC.set_ColHidden(8, True)
        FG_AC.set_ColHidden(5, True)
        FG_AC.set_ColHidden(6, True)


        Rdo_kip.Checked = True
        ' "All" is added before the donor symbols from AP_Donnor.
        Cmb_donner.Items.Clear()
        Cmb_donner.Items.Add("All")
        Call load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        ' The count check keeps SelectedIndex from being set on an empty list.
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0
        Load_Header()
        Load_Main_CUS()
        rdo_All_Cus.Checked = True
        ' Months 10 to 12 take the year from dpYear and other months take it from dpAllYear; the
        ' range starts on the first of the selected month.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = DateSerial(Year(dpYear.Value), Month(dpMonth.Value), 1)
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = DateSerial(Year(dpYear.Value), Month(dpMonth.Value), 1)
            DTmonth_from.Value = dpMonth.Value


        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = DateSerial(Year(dpYear.Value), Month(dpMonth.Value), 1)
            DTmonth_from.Value = dpMonth.Value
        Else

            dpFromDate.Value = DateSerial(Year(dpAllYear.Value), Month(dpMonth.Value), 1)
            DTmonth_from.Value = dpMonth.Value
        End If
        ' DateDiff of a value with itself is 0, so this gives the last day of the month. For
        ' example, month 2 and year 2024 make "2/2024", one month later is 1 March 2024, and one
        ' day back is 29 February 2024, provided the culture reads the string as month/year.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        ' Repeats the end-of-month step keyed on DTmonth_from's text, taking the year from dpYear
        ' for months 10 to 12 and from dpAllYear otherwise.
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))


        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))


        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = DateSerial(Year(dpYear.Value), Month(dpMonth.Value), 1)


        Else

            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))

        End If


        AllUser.shr_cuntry = ""
        nYear = Today.Year
        ' The year and month come from the working date in AllUser.MWorkSetting and replace the
        ' Today value.
        nYear = Format(CDate(AllUser.MWorkSetting), "yyyy")
        nMonth = Format(CDate(AllUser.MWorkSetting), "MM")

        ' With Option Strict Off, the string "10" is compared as a number. This block overwrites
        ' the dates set above with an October-to-September year. For example, working date
        ' 15/03/2024 gives 1/10/2023 to 30/09/2024, and 20/11/2024 gives 1/10/2024 to 30/09/2025.
        ' The day-first literals rely on a dd/MM culture.
        If nMonth < "10" Then
            dpFromDate.Value = (Format(CDate("1/10/" & nYear - 1), "dd/MM/yyyy"))
            dpToDate.Value = CDate("30/09/" & nYear)
            DT_year1.Value = Format(CDate("1/10/" & nYear - 1), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & nYear)


        Else
            dpFromDate.Value = CDate("1/10/" & nYear)
            dpToDate.Value = CDate("30/09/" & nYear + 1)
            DT_year1.Value = Format(CDate("1/10/" & nYear), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & nYear + 1)

        End If
        OptYear.Checked = True
        chk_kip.Checked = True
        ' The category grid is filled last, after all controls have their values.
        Call LoadData()

    End Sub

    ''' <summary>
    ''' Reads the Header row with ID 25 for the user's office. When there is no row, it falls back
    ''' to the values from Sig_office, and txtheader1 keeps its current text.
    ''' </summary>
    Private Sub Load_Header()
        With rs
            ' The office id is trimmed and its single quotes doubled so it can sit inside the
            ' N'...' literal.
            Call LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='25'  and  off_id=N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "'   ", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString

                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                .MoveNext()
            Else
                ' Sig_office is expected to set Sig1 to Sig4 and place before they are copied into
                ' the text boxes.
                Call Sig_office()
                txtSig1.Text = Sig1
                txtSig2.Text = Sig2
                txtSig3.Text = Sig3
                txtSig4.Text = Sig4
                txtplace.Text = place
            End If
        End With
    End Sub

    ''' <summary>
    ''' Inserts the office's ID 25 header row when none exists and updates it otherwise, so this
    ''' code never adds a second row for the same office.
    ''' </summary>
    Private Sub UPDATE_Edit_Header()
        Call LoadRs("SELECT ID FROM Header WHERE   ID='25'  and  off_id=N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "'    ", rs)
        With rs
            If .RecordCount = 0 Then
                ' The insert trims every text box except txtplace and passes values through
                ' Apostrophe.
                Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill) " & _
                             " VALUES(N'" & Apostrophe(AllUser.Off_Id) & "', N'" & Apostrophe(25) & "', N'" & _
                              Apostrophe(txtheader1.Text.Trim) & "', N'" & _
                              Apostrophe(txtNo_id.Text.Trim) & "', N'" & _
                             Apostrophe(txtSig1.Text.Trim) & "', N'" & _
                             Apostrophe(txtSig2.Text.Trim) & "', N'" & _
                             Apostrophe(txtSig3.Text.Trim) & "', N'" & _
                             Apostrophe(txtSig4.Text.Trim) & "', N'" & _
                             Apostrophe(txtplace.Text) & "')")
            Else
                ' The update stores the text untrimmed, with quotes doubled by Replace, and
                ' matches the same ID and office as the lookup above.
                Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "', " & _
                             " Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE    ID='25'  and  off_id=N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "'    ")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Lists every category in In_come_by_cat, ordered by SF_id.
    ''' </summary>
    Sub LoadData()
        FG_AC_Book.Rows = 1
        With rs
            Call LoadRs("SELECT  SF_nm, SF_id,no ,SF_nm_E,grp from   In_come_by_cat  order by  SF_id  ", rs)
            ' Setting two rows leaves one blank data row under the header when there are no
            ' categories.
            If .RecordCount <= 0 Then
                FG_AC_Book.Rows = 2
                Exit Sub
            End If
            Do While Not .EOF = True
                ' The columns are running number, SF_id, no, SF_nm, SF_nm_E and grp, each trimmed,
                ' in the order of FG_AC_Book's header.
                FG_AC_Book.AddItem(.AbsolutePosition & vbTab & Trim(.Fields("SF_id").Value.ToString) & vbTab & Trim(.Fields("no").Value.ToString) & vbTab & Trim(.Fields("SF_nm").Value.ToString) _
                 & vbTab & Trim(.Fields("SF_nm_E").Value.ToString) & vbTab & Trim(.Fields("grp").Value.ToString))

                .MoveNext()
            Loop
        End With

    End Sub

    Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            ' Fetches the items of the category code in txtSF_id, sorted by AC_code; an empty
            ' result leaves one blank row, as in LoadData.
            Call LoadRs("SELECT SF_id, SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   In_come_by_cat_Item where SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'  order by  AC_code ", rs)
            If .RecordCount <= 0 Then
                FG_AC.Rows = 2
                Exit Sub
            End If
            Do While Not .EOF = True
                ' Unlike LoadData, these values are not trimmed; columns 5 and 6 carry kong and
                ' phk for the boolean cells.
                FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString & vbTab & .Fields("SF_Iten_nm").Value.ToString _
                & vbTab & .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString & vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)

                .MoveNext()
            Loop
        End With
    End Sub

    ''' <summary>
    ''' Runs on both checking and unchecking; the lines before the If run either way and reset both
    ''' dates to the working date.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Dim RYear As Integer
        Dim Rmonth As Integer
        Call Enable_Search_Data()
        dpFromDate.Value = CDate(AllUser.MWorkSetting)
        dpToDate.Value = CDate(AllUser.MWorkSetting)
        ' The range label shows the working date as both start and end.
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked = True Then
            Dim D As Date
            D = Today()
            RYear = D.Year
            RYear = Format(dpFromDate.Value, "yyyy")
            Rmonth = Format(dpFromDate.Value, "MM")
            ' MdStartDate holds the first day of the working month as dd-MM-yyyy text; for
            ' example, 20/11/2024 gives "01-11-2024".
            MdStartDate = Format(CDate("01/" & Rmonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' January to September run from 1 October of the previous year to the working date.
            ' October ends on 30 September. November and December end the day before the first
            ' of the working month, e.g. 20/11/2024 gives 1/10/2024 to 31/10/2024.
            If Rmonth < "10" Then

                ' From 15/03/2024 this gives a start of 1/10/2023, and the end stays at the
                ' working date.
                DT_date1.Value = Format(CDate("1/10/" & RYear - 1), "dd/MM/yyyy")
                Dim i As Date

                i = MdStartDate
                i = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value

            ElseIf Rmonth = "10" Then
                DT_date1.Value = ("1/10/" & RYear)
                DT_date2.Value = ("30/09/" & RYear)
            Else
                DT_date1.Value = ("1/10/" & RYear)
                Dim i As Date

                i = MdStartDate
                ' DateAdd converts the dd-MM-yyyy text back to a date and steps back one day, so
                ' "01-11-2024" becomes 31/10/2024.
                i = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = i


            End If

        End If
    End Sub

End Class
