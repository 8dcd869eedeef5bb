' Builds a financial-table setup form. On load it lays out the grids, fills the donor combo and
' the header and signature boxes, and sets reporting dates for a fiscal year that runs from 1
' October to 30 September. It then lists the tables in FG_AC_Book. Every query goes through LoadRs
' into the shared form-level recordset rs, so each loader overwrites what the previous one read.
' The With rs loops then walk that recordset and append tab-separated rows to a grid. LoadData2
' fills FG_AC with the items of the table whose id is in txtSF_id, and UPDATE_Edit_Header writes
' the office's Header row with ID 14 back to the database.
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.Office
Imports Microsoft.Office.Interop

Partial Public Class FrmRpt_Financial_Table2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives rs a new Recordset before the paid-bill loader reads into it.
    ''' </summary>
    Private Sub Load_BILL_ID()
        rs = New ADODB.Recordset

        Load_BILL_Plaid_date_Plaid()
    End Sub

    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Cutting the grid to one row keeps only the header, so a reload replaces the old rows
        ' rather than appending to them.
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                While .EOF = False
                    ' AddItem splits the string on vbTab, one piece per column. AbsolutePosition,
                    ' the 1-based position in the recordset, fills the first column. Date_plaid
                    ' must not be null, because CDate throws on a DBNull value.
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                End While
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the same join and fills FG_AC_Book exactly as Load_BILL_Plaid_date_Plaid does.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                While .EOF = False
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)
                    .MoveNext()
                End While
            End If
        End With
    End Sub
    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub
    ''' <summary>
    ''' Order matters here: the grid layouts and combo items must exist before LoadData adds rows,
    ''' and the fiscal-year block below overrides the month-based dates worked out before it.
    ''' </summary>
    Private Sub FrmRpt_Financial_Table2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Throws if ComboBox1 has no items at this point.
        Me.ComboBox1.SelectedIndex = 0
        Call Loadlang()
        Call SetControlText(Me)
        Call ChgChildForm()
        Me.Label11.Text = "ເລືອກຮູບແບບ:"
        Dim MmToMonth As Integer
        ' Visitor accounts can view the form but cannot edit.
        If MD_STUSER = "Visitor" Then Me.BtnEdit.Enabled = False


        BtnAdd.Text = "ເພີ່ມທັງແມ່ ແລະ ລູກ"
        BtnDel.Text = "ລືບທັງແມ່ ແລະ ລູກ"


        ' In each FormatString, '|' separates columns, '^' centres a heading, '<' left-aligns it,
        ' and the trailing spaces widen the column.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ  |< ລ/ດ|<ເນື້ໃນ (ລາວ)                                |<ເນື້ໃນ (ອັງກິດ)           |<Status     "
        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "

        ' Columns 5 and 6 receive the kong and phk values in LoadData2 and show as checkboxes, but
        ' they are hidden just below.
        FG_AC.ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
        FG_AC.ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean
        ' Column 0 holds the AbsolutePosition ordinal, which is not shown.
        FG_AC_Book.ColHidden(0) = True
        FG_AC.ColHidden(8) = True
        FG_AC.ColHidden(5) = True
        FG_AC.ColHidden(6) = True

        Rdo_kip.Checked = True

        Cmb_donner.Items.Clear()
        ' Adding "All" first makes it index 0, so it is the default selection.
        Cmb_donner.Items.Add("All")
        Call load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0


        Call Load_Header()
        Call Load_Main_CUS()

        rdo_All_Cus.Checked = True

        ' For months 10 to 12 the year comes from dpYear, and for other months from dpAllYear. The
        ' string "1/MM/yyyy" is read by CDate under the current culture, so it relies on day-first
        ' date order. For example, October with dpYear 2023 gives 1/10/2023.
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

        ' The DateDiff of a value with itself is 0, so this takes the first of the month, adds one
        ' month and subtracts one day. For example, month 2 and year 2024 give 1 Feb, then 1 Mar,
        ' then 29 Feb 2024.
        dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value)))))
        ElseIf DTmonth_from.Text = "12" Then
            ' In the December case only dpFromDate is assigned, so dpToDate keeps the value set
            ' above.
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
        Else
            dpToDate.Value = DateAdd("d", -1, (DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value)))))
        End If

        shr_cuntry = ""
        Dim MmToMonthCurentYear As Integer = Today.Year
        ' The year and month come from MWorkSetting, which replaces the Today.Year starting value.
        MmToMonthCurentYear = CInt(Format(CDate(MWorkSetting), "yyyy"))
        MmToMonth = CInt(Format(CDate(MWorkSetting), "MM"))
        ' Months 1 to 9 belong to the fiscal year that began the previous October. For example,
        ' 15/03/2024 gives 1/10/2023 to 30/09/2024, and 15/11/2024 gives 1/10/2024 to 30/09/2025.
        If MmToMonth < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & MmToMonthCurentYear - 1), "dd/MM/yyyy")
            dpToDate.Value = CDate("30/09/" & MmToMonthCurentYear)
            DT_year1.Value = Format(CDate("1/10/" & MmToMonthCurentYear - 1), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & MmToMonthCurentYear)
        Else
            dpFromDate.Value = CDate("1/10/" & MmToMonthCurentYear)
            dpToDate.Value = CDate("30/09/" & MmToMonthCurentYear + 1)
            DT_year1.Value = Format(CDate("1/10/" & MmToMonthCurentYear), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & MmToMonthCurentYear + 1)
        End If


        ' Year mode and kip are the defaults before the table list loads.
        OptYear.Checked = True
        chk_kip.Checked = True

        Call LoadData()
    End Sub
    ''' <summary>
    ''' Uses the office's Header row with ID 14 if there is one. Otherwise it calls Sig_office and
    ''' copies Sig1 to Sig4 and place into the signature and place boxes.
    ''' </summary>
    Private Sub Load_Header()
        With rs
            ' Off_Id is trimmed and any quotes in it are doubled before it goes into the SQL
            ' literal.
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='14'   and  off_id=N'" & Replace(Trim(Off_Id), "'", "''") & "'   ", rs)

            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                ' Only the first matching row is used.
                .MoveNext()
            Else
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
    ''' Inserts the office's ID 14 Header row when the lookup finds none, and updates it otherwise.
    ''' Either way the values come from the header, number, signature and place boxes.
    ''' </summary>
    Private Sub UPDATE_Edit_Header()
        LoadRs("SELECT ID FROM Header WHERE   ID='14'  and  off_id=N'" & Replace(Trim(Off_Id), "'", "''") & "'    ", rs)

        With rs
            If .RecordCount = 0 Then
                Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  VALUES(N'" & Apostrophe(Off_Id) & "', N'" & Apostrophe(14) & "', N'" & Apostrophe(txtheader1.Text.Trim) & "', N'" & Apostrophe(txtNo_id.Text.Trim) & "', N'" & Apostrophe(txtSig1.Text.Trim) & "', N'" & Apostrophe(txtSig2.Text.Trim) & "', N'" & Apostrophe(txtSig3.Text.Trim) & "', N'" & Apostrophe(txtSig4.Text.Trim) & "', N'" & Replace(txtplace.Text, "'", "''") & "')")
            Else
                Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE    ID='14'  and  off_id=N'" & Replace(Trim(Off_Id), "'", "''") & "'    ")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Lists the tables in SF_id order. The columns are ordinal, SF_id, no, Lao name, English name
    ''' and grp, which shows under Status.
    ''' </summary>
    Sub LoadData()
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT  SF_nm, SF_id,no ,SF_nm_E,grp from   Fnc_Table2  order by  SF_id  ", rs)
            If .RecordCount > 0 Then
                While .EOF = False
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & Trim(.Fields("SF_id").Value.ToString) & vbTab & Trim(.Fields("no").Value.ToString) & vbTab & Trim(.Fields("SF_nm").Value.ToString) & vbTab & Trim(.Fields("SF_nm_E").Value.ToString) & vbTab & Trim(.Fields("grp").Value.ToString))
                    .MoveNext()
                End While
            Else
                ' With no tables found, the grid keeps one empty data row below the header.
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub
    ''' <summary>
    ''' Lists the items of the table whose id is in txtSF_id, ordered by AC_code. The nine columns
    ''' match FG_AC's FormatString, and List_id lands in hidden column 8.
    ''' </summary>
    Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            LoadRs("SELECT SF_id, SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   Fnc_Table2_Item where SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'  order by  AC_code ", rs)
            If .RecordCount > 0 Then
                While .EOF = False
                    FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString & vbTab & .Fields("SF_Iten_nm").Value.ToString & vbTab & .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString & vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)

                    .MoveNext()
                End While
            Else
                FG_AC.Rows = 2
            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs on check and on uncheck. Both times it resets the range to MWorkSetting and writes the
    ''' period text into txtNo_id, but the DT_date values change only while OptDuring is checked.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Enable_Search_Data()
        dpFromDate.Value = MWorkSetting
        dpToDate.Value = MWorkSetting
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        Dim MmToMonthCurentYear As Integer
        Dim MmToMonth As Integer
        If OptDuring.Checked Then
            MmToMonthCurentYear = Today.Year
            MmToMonthCurentYear = CInt(Format(CDate(dpFromDate.Value), "yyyy"))
            MmToMonth = CInt(Format(CDate(dpFromDate.Value), "MM"))
            ' MdStartDate becomes the first day of the selected month as a dd-MM-yyyy string, for
            ' example 01-11-2024.
            MdStartDate = Format(CDate("01/" & MmToMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' For months 1 to 9, the range runs from 1 October of the previous year to the
            ' selected date. For October it is 1/10 to 30/09 of the same year. For November and
            ' December it runs to the day before the month starts.
            If MmToMonth < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & MmToMonthCurentYear - 1), "dd/MM/yyyy")
                Dim MdStartD As Date
                MdStartD = MdStartDate
                ' Moves back one day from the month start, which gives the last day of the
                ' previous month.
                MdStartD = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value

            ElseIf MmToMonth = "10" Then
                DT_date1.Value = "1/10/" & MmToMonthCurentYear
                DT_date2.Value = "30/09/" & MmToMonthCurentYear

            Else
                DT_date1.Value = "1/10/" & MmToMonthCurentYear
                Dim MdStartD As Date
                MdStartD = MdStartDate
                MdStartD = DateAdd("d", -1, MdStartDate)
                ' For example, a work date of 20/11/2024 gives DT_date1 1/10/2024 and DT_date2
                ' 31/10/2024.
                DT_date2.Value = MdStartD
            End If

        End If
    End Sub

End Class
