' Sets up the budget expense report form. On Load it localises captions, configures two grids,
' fills the donor list and the header and signature boxes, and sets the date pickers to a fiscal
' year running 1 October to 30 September around the working date in MWorkSetting. Every query
' shares the form-level recordset rs, which LoadRs refills before each loader walks it, so one
' loader's rows are gone once the next LoadRs runs. FG_AC_Book lists payable groups from
' Acc_payable, and FG_AC lists the items of the group whose id is in txtSF_id. UPDATE_Edit_Header
' writes the header and signature texts back to the Header row with ID 40 for the user's office.
Imports ADODB
Partial Public Class FrmRpt_Budget_Expence
    Inherits System.Windows.Forms.Form

    Private Sub Load_BILL_ID()
        ' A fresh recordset is put in rs before the plaid bills are read into FG_AC_Book.
        rs = New ADODB.Recordset

        Call Load_BILL_Plaid_date_Plaid()

    End Sub

    Private Sub Load_BILL_Plaid_date_Plaid()


        ' Cutting the grid to its header row makes AddItem start on an empty list; each added row
        ' holds the 1-based AbsolutePosition, Bill_Plaid, Date_plaid as yyyy-MM-dd and Bill_ID,
        ' and CDate throws if Date_plaid is null.
        Me.FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    Me.FG_AC_Book.AddItem(CStr(.AbsolutePosition) & vbTab & _
                                     (.Fields("Bill_Plaid").Value).ToString & vbTab & _
                                     Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & _
                                     (.Fields("Bill_ID").Value).ToString)
                    .MoveNext()
                Loop
            End If
        End With

    End Sub
    Private Sub Load_BILL_ID_Quotation()

        Me.FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    Me.FG_AC_Book.AddItem(CStr(.AbsolutePosition) & vbTab & _
                                     (.Fields("Bill_Plaid").Value).ToString & vbTab & _
                                     Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & _
                                     (.Fields("Bill_ID").Value).ToString)
                    .MoveNext()
                Loop
            End If
        End With

    End Sub
    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub
    ''' <summary>
    ''' Order matters: captions and grid layouts are set first, then the lookups and header texts
    ''' are loaded, then the date pickers are set, and LoadData runs last so it fills the grids that
    ''' were just laid out.
    ''' </summary>
    Private Sub FrmRpt_Budget_Expence_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBox1.SelectedIndex = 0
        Loadlang()
        SetControlText(Me)
        ChgChildForm()

        BtnAdd.Text = "ເພີ່ມທັງແມ່ ແລະ ລູກ"
        BtnDel.Text = "ລືບທັງແມ່ ແລະ ລູກ"
        Label13.Text = "ເລືອກຮູບແບບ:"
        Dim MnYear As Integer
        Dim MnMonth As Integer
        If AllUser.MD_STUSER = "Visitor" Then BtnEdit.Enabled = False


        ' The grid format strings set the column captions and widths; FG_AC_Book has six columns,
        ' matching the six tab-separated values per row in LoadData, and FG_AC has nine, matching
        ' LoadData2.
        Me.FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ  |< ລ/ດ|<" & m_no & "                                      |<" & m_no_e & "           |<Status     "
        Me.FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<" & mint & "                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "

        ' Columns 5 and 6 of FG_AC hold kong and phk, so typing them as Boolean shows them as
        ' check boxes.
        Me.FG_AC.set_ColDataType(5, VSFlex8U.DataTypeSettings.flexDTBoolean)
        Me.FG_AC.set_ColDataType(6, VSFlex8U.DataTypeSettings.flexDTBoolean)

        ' Column 0 of FG_AC_Book and columns 5, 6 and 8 (List_id) of FG_AC stay hidden but keep
        ' their values for code that reads the grid.
        Me.FG_AC_Book.set_ColHidden(0, True)
        Me.FG_AC.set_ColHidden(8, True)
        Me.FG_AC.set_ColHidden(5, True)
        Me.FG_AC.set_ColHidden(6, True)


        Rdo_kip.Checked = True

        Me.Cmb_donner.Items.Clear()
        ' The All entry is added before the donor symbols, so index 0 always selects it.
        Me.Cmb_donner.Items.Add("All")
        load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Me.Cmb_donner)
        If Me.Cmb_donner.Items.Count > 0 Then
            Cmb_donner.SelectedIndex = 0
        End If

        Load_Header()
        Load_Main_CUS()
        ' Load_BILL_ID fills FG_AC_Book with bill rows here, but LoadData at the end of Load cuts
        ' the grid back to its header and refills it with Acc_payable groups.
        Call Load_BILL_ID()


        rdo_All_Cus.Checked = True

        ' For months 10 to 12 the start date takes its year from dpYear; for other months it takes
        ' it from dpAllYear.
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

        ' Month and year make a string such as "3/2023", read as 1 March 2023; the DateDiff of a
        ' date with itself is 0, so one month is added, giving 1 April, and one day is taken off,
        ' giving 31 March.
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

        ' The dates set above are replaced here by the fiscal year around MWorkSetting, and the
        ' strings are built day first, so they read as 1 October and 30 September only under a
        ' day-first culture.
        shr_cuntry = ""
        MnYear = Year(DateTime.Now.Date)
        MnYear = Format(CDate(MWorkSetting), "yyyy")
        MnMonth = Format(CDate(MWorkSetting), "MM")
        ' MnMonth is an Integer, so "10" is compared as a number; a working date in March 2023
        ' gives 1/10/2022 to 30/09/2023, and one in November 2023 gives 1/10/2023 to 30/09/2024.
        If MnMonth < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & MnYear - 1), "dd/MM/yyyy")
            dpToDate.Value = "30/09/" & MnYear
            DT_year1.Value = Format(CDate("1/10/" & MnYear - 1), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & MnYear
        Else
            dpFromDate.Value = "1/10/" & MnYear
            dpToDate.Value = "30/09/" & MnYear + 1
            DT_year1.Value = Format(CDate("1/10/" & MnYear), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & MnYear + 1
        End If


        OptYear.Checked = True
        chk_kip.Checked = True
        LoadData()

    End Sub
    ''' <summary>
    ''' Reads the Header row with ID 40 for the user's office into the header, signature and place
    ''' boxes; when no row exists, Sig_office supplies the signature and place values instead and
    ''' the header box is left as it was.
    ''' </summary>
    Private Sub Load_Header()
        With rs
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='40' and  off_id=N'" & Trim(AllUser.Off_Id) & "'   ", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = (.Fields("Header_name").Value).ToString
                txtSig1.Text = (.Fields("Signatur_1").Value).ToString
                txtSig2.Text = (.Fields("Signatur_2").Value).ToString
                txtSig3.Text = (.Fields("Signatur_3").Value).ToString
                txtSig4.Text = (.Fields("Signatur_4").Value).ToString
                txtplace.Text = (.Fields("Locate_Bill").Value).ToString
                .MoveNext()

            Else
                Sig_office()
                txtSig1.Text = Sig1
                txtSig2.Text = Sig2
                txtSig3.Text = Sig3
                txtSig4.Text = Sig4
                txtplace.Text = place

            End If
        End With

    End Sub
    ''' <summary>
    ''' Inserts the Header row with ID 40 for this office if none exists, otherwise updates it; each
    ''' text goes through Apostrophe before it is put in an N'' literal, and the insert trims every
    ''' box except txtplace while the update trims none.
    ''' </summary>
    Private Sub UPDATE_Edit_Header()
        LoadRs("SELECT ID FROM Header WHERE   ID='40'  and  off_id=N'" & Trim(AllUser.Off_Id) & "'    ", rs)
        With rs
            If .RecordCount = 0 Then
                MDConnection.Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  " & _
                                          "VALUES(N'" & Apostrophe(AllUser.Off_Id) & "', N'" & Apostrophe(40) & "', N'" & Apostrophe(txtheader1.Text.Trim) & "', N'" & Apostrophe(txtNo_id.Text.Trim) & "', N'" & Apostrophe(txtSig1.Text.Trim) & "', N'" & Apostrophe(txtSig2.Text.Trim) & "', N'" & Apostrophe(txtSig3.Text.Trim) & "', N'" & Apostrophe(txtSig4.Text.Trim) & "', N'" & Apostrophe(txtplace.Text) & "')")
            Else
                MDConnection.Conn.Execute("UPDATE Header SET  Header_name=N'" & Apostrophe(txtheader1.Text) & "',  Bill_no=N'" & Apostrophe(txtNo_id.Text) & "',  Signatur_1=N'" & Apostrophe(txtSig1.Text) & "',  Signatur_2=N'" & Apostrophe(txtSig2.Text) & "',  Signatur_3=N'" & Apostrophe(txtSig3.Text) & "',  Signatur_4=N'" & Apostrophe(txtSig4.Text) & "',  Locate_Bill=N'" & Apostrophe(txtplace.Text) & "'  WHERE    ID='40'  and  off_id=N'" & Trim(AllUser.Off_Id) & "'    ")

            End If

        End With

    End Sub
    ''' <summary>
    ''' Fills FG_AC_Book with every Acc_payable group ordered by SF_id, trimming each field.
    ''' </summary>
    Sub LoadData()

        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT  SF_nm, SF_id,no ,SF_nm_E,grp from   Acc_payable  order by  SF_id  ", rs)
            If (.RecordCount > 0) Then
                Do While (Not .EOF)
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & Trim(.Fields("SF_id").Value.ToString) & vbTab & _
                                                 Trim(.Fields("no").Value.ToString) & vbTab & _
                                                  Trim(.Fields("SF_nm").Value.ToString) & vbTab & Trim(.Fields("SF_nm_E").Value.ToString) & vbTab & Trim(.Fields("grp").Value.ToString))
                    .MoveNext()
                Loop
            Else
                ' With no groups, a second row is kept, so the grid shows one blank data row
                ' instead of only its header.
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub
    ''' <summary>
    ''' Fills FG_AC with the items of the group whose id is in txtSF_id, ordered by AC_code; column
    ''' 1 shows SF_id, and SF_Iten_id is selected but never placed in the grid.
    ''' </summary>
    Sub LoadData2()
        FG_AC.Rows = 1
        With rs
            LoadRs("SELECT SF_id, SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   Acc_payable_Item where SF_id=N'" & Apostrophe(txtSF_id.Text) & "'  order by  AC_code ", rs)
            If (.RecordCount > 0) Then
                Do While (Not .EOF)
                    FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString & vbTab & _
                                  .Fields("AC_code").Value.ToString & vbTab & _
                                  .Fields("SF_Iten_nm").Value.ToString & vbTab & .Fields("chk").Value.ToString & vbTab & _
                                  .Fields("kong").Value.ToString & vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)
                    .MoveNext()
                Loop
            Else
                ' As in LoadData, an empty result leaves one blank data row.
                FG_AC.Rows = 2
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs both when OptDuring is checked and when it is cleared, so the search setup, the two
    ''' dates and the txtNo_id caption are reset each time; the range fields are set only when it
    ''' becomes checked.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Dim MnYear As Integer
        Dim MnMonth As Integer


        Enable_Search_Data()
        dpFromDate.Value = MWorkSetting
        dpToDate.Value = MWorkSetting
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked = True Then
            MnYear = Year(DateTime.Now.Date)
            MnYear = Format(dpFromDate.Value, "yyyy")
            MnMonth = Format(dpFromDate.Value, "MM")
            ' MdStartDate is the first of the working month, and MdToDate is 31 July of the
            ' to-date year, both formatted dd-MM-yyyy.
            MdStartDate = Format(CDate("01" & "/" & MnMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' A working date of 15 March 2024 gives 1/10/2023 to 15/03/2024, and any date in
            ' October gives 1/10 to 30/09 of the same year.
            If MnMonth < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & MnYear - 1), "dd/MM/yyyy")
                DT_date2.Value = dpToDate.Value
            ElseIf MnMonth = 10 Then
                DT_date1.Value = "1/10/" & MnYear
                DT_date2.Value = "30/09/" & MnYear
            Else
                DT_date1.Value = "1/10/" & MnYear
                ' For November or December the range ends the day before the month's first day, so
                ' 15 December 2023 gives 1/10/2023 to 30/11/2023.
                DT_date2.Value = DateAdd("d", -1, MdStartDate)
            End If

        End If

    End Sub


End Class
