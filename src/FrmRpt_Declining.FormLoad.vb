' Fills the screen's grids and date pickers from the database through the shared recordset rs,
' which LoadRs fills and every reader method reuses. On load the form sets its captions, grid
' layout and column types, and fills the donor list. It then reads the signature header and sets
' the date range to a fiscal year running from 1 October to 30 September. Last, it calls LoadData
' to list Declining rows in FG_AC_Book. LoadData2 fills FG_AC with the Declining_Item rows for
' txtSF_id, so txtSF_id must hold a key first, and UPDATE_Edit_Header writes the header boxes
' back.
Partial Public Class FrmRpt_Declining
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives rs a new ADODB recordset before the paid-bill rows are loaded into FG_AC_Book.
    ''' </summary>
    Private Sub Load_BILL_ID()

        rs = New ADODB.Recordset

        Load_BILL_Plaid_date_Plaid()

    End Sub
    ''' <summary>
    ''' Cuts FG_AC_Book back to its header row, then adds one row per paid record that has a
    ''' matching bill.
    ''' </summary>
    Private Sub Load_BILL_Plaid_date_Plaid()
        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then
                While Not .EOF
                    ' AbsolutePosition is the 1-based record position and fills the row-number
                    ' column. CDate needs a date value in Date_plaid, which is written as
                    ' yyyy-MM-dd.
                    Me.FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)

                    .MoveNext()
                End While
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the same query and grid fill as Load_BILL_Plaid_date_Plaid on the recordset rs already
    ''' holds.
    ''' </summary>
    Private Sub Load_BILL_ID_Quotation()

        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)

            If .RecordCount > 0 Then
                While Not .EOF
                    Me.FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)

                    .MoveNext()
                End While
            End If
        End With
    End Sub
    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub


    Private Sub FrmRpt_Declining_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting SelectedIndex to 0 needs ComboBox1 to have at least one item, or it throws.
        ComboBox1.SelectedIndex = 0
        Call Loadlang()
        Call SetControlText(Me)
        Call ChgChildForm()
        ' These captions are set after SetControlText, so they are the texts left on the two
        ' buttons and the label.
        BtnAdd.Text = "ເພີ່ມທັງແມ່ ແລະ ລູກ"
        BtnDel.Text = "ລືບທັງແມ່ ແລະ ລູກ"
        Label13.Text = "ເລືອກຮູບແບບ:"
        If MD_STUSER = "Visitor" Then BtnEdit.Enabled = False


        ' In FormatString, ^ centres a column, < left-aligns it and | separates columns, and the
        ' padding sets each width. Column 0 of FG_AC_Book is hidden below.
        FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ  |< ລ/ດ|<ເນື້ໃນ (ລາວ)                                |<ເນື້ໃນ (ອັງກິດ)           |<Status     "

        FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ໂດຍກົງ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "

        ' Columns 5 and 6 show as check boxes, and LoadData2 fills them from kong and phk.
        FG_AC.set_ColDataType(5, VSFlex8U.DataTypeSettings.flexDTBoolean)
        FG_AC.set_ColDataType(6, VSFlex8U.DataTypeSettings.flexDTBoolean)

        FG_AC_Book.set_ColHidden(0, True)
        FG_AC.set_ColHidden(8, True)
        FG_AC.set_ColHidden(5, True)
        FG_AC.set_ColHidden(6, True)

        Rdo_kip.Checked = True

        ' "All" is added first, so index 0 stays the all-donors choice after load_Cmb appends each
        ' Don_Sym.
        Cmb_donner.Items.Clear()
        Cmb_donner.Items.Add("All")
        Call load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0

        Load_Header()


        Load_Main_CUS()
        rdo_All_Cus.Checked = True

        ' Every branch builds the first day of the chosen month as day/month/year. Months 10 to 12
        ' take the year from dpYear, and other months take it from dpAllYear.
        If dpMonth.Text = "10" Then
            Me.dpFromDate.Value = "1" & "/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(Me.dpYear.Value, "yyyy")
            DTmonth_from.Value = Me.dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            Me.dpFromDate.Value = "1" & "/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(Me.dpYear.Value, "yyyy")
            DTmonth_from.Value = Me.dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            Me.dpFromDate.Value = "1" & "/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(Me.dpYear.Value, "yyyy")
            DTmonth_from.Value = Me.dpMonth.Value
        Else
            Me.dpFromDate.Value = "1" & "/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(Me.dpAllYear.Value, "yyyy")
            DTmonth_from.Value = Me.dpMonth.Value
        End If
        ' DateDiff of a value with itself is 0. So this adds one month to the start of the month
        ' parsed from "month/year" and steps back a day, giving the month's last day: March gives
        ' 1 April minus one day, which is 31 March.
        Me.dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(Me.dpYear.Value))))

        ' In the "12" branch only dpFromDate is set again, so dpToDate keeps the value from the
        ' line above.
        If DTmonth_from.Text = "10" Then
            Me.dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(Me.dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            Me.dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(Me.dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            Me.dpFromDate.Value = "1" & "/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(Me.dpYear.Value, "yyyy")
        Else
            Me.dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1, CDate(Month(DTmonth_from.Value) & "/" & Year(Me.dpAllYear.Value))))
        End If
        shr_cuntry = ""

        Dim TotalYear, TotalMonth As Integer

        ' TotalYear is overwritten at once, so both year and month come from MWorkSetting.
        TotalYear = Year(today)
        TotalYear = (Format(CDate(MWorkSetting), "yyyy"))
        TotalMonth = (Format(CDate(MWorkSetting), "MM"))

        ' Months before October belong to the fiscal year that began the previous October. March
        ' 2024 gives 1/10/2023 to 30/09/2024, and November 2024 gives 1/10/2024 to 30/09/2025.
        ' This replaces the month range set above.
        If TotalMonth < "10" Then
            dpFromDate.Value = Format((CDate("1/10/" & CInt(TotalYear) - 1)), "dd/MM/yyyy")


            dpToDate.Value = "30/09/" & CInt(TotalYear)

            DT_year1.Value = (Format(CDate("1/10/" & CInt(TotalYear) - 1), "dd/MM/yyyy"))
            DT_year2.Value = "30/09/" & CInt(TotalYear)
        Else
            dpFromDate.Value = "1/10/" & CInt(TotalYear)

            dpToDate.Value = "30/09/" & CInt(TotalYear) + 1


            DT_year1.Value = (Format(CDate("1/10/" & CInt(TotalYear)), "dd/MM/yyyy"))
            DT_year2.Value = "30/09/" & CInt(TotalYear) + 1

        End If

        OptYear.Checked = True
        chk_kip.Checked = True


        ' LoadData runs last, after the grid layouts and dates are set.
        Call LoadData()
    End Sub
    ''' <summary>
    ''' Reads the header row with ID 38 for the current office into the text boxes. If there is
    ''' none, the signatures and place come from Sig_office, and txtheader1 is left unchanged.
    ''' </summary>
    Private Sub Load_Header()
        With rs
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='38'  and  off_id=N'" & Trim((Off_Id)) & "'   ", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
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

    Private Sub UPDATE_Edit_Header()

        ' Looks up the row first, so each office keeps a single ID 38 header: it inserts when none
        ' exists and otherwise updates every column.
        LoadRs("SELECT ID FROM Header WHERE   ID='38'  and  off_id=N'" & Trim((Off_Id)) & "'    ", rs)
        With rs
            If .RecordCount = 0 Then

                ' The INSERT trims the text values but the UPDATE does not, and txtplace is stored
                ' untrimmed in both.
                Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  VALUES(N'" & Apostrophe((Off_Id)) & "', N'" & Apostrophe((38)) & "', N'" & Apostrophe((txtheader1.Text.Trim)) & "', N'" & Apostrophe((txtNo_id.Text.Trim)) & "', N'" & Apostrophe((txtSig1.Text.Trim)) & "', N'" & Apostrophe((txtSig2.Text.Trim)) & "', N'" & Apostrophe((txtSig3.Text.Trim)) & "', N'" & Apostrophe((txtSig4.Text.Trim)) & "', N'" & Apostrophe((txtplace.Text)) & "')")
            Else
                Conn.Execute("UPDATE Header SET  Header_name=N'" & Apostrophe(txtheader1.Text) & "',  Bill_no=N'" & Apostrophe(txtNo_id.Text) & "',  Signatur_1=N'" & Apostrophe(txtSig1.Text) & "',  Signatur_2=N'" & Apostrophe(txtSig2.Text) & "',  Signatur_3=N'" & Apostrophe(txtSig3.Text) & "',  Signatur_4=N'" & Apostrophe(txtSig4.Text) & "',  Locate_Bill=N'" & Apostrophe(txtplace.Text) & "'  WHERE    ID='38'  and  off_id=N'" & Trim((Off_Id)) & "'    ")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Lists Declining rows by SF_id with trimmed values. With no rows it leaves one blank data row
    ''' under the header.
    ''' </summary>
    Public Sub LoadData()

        FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT  SF_nm, SF_id,no ,SF_nm_E,grp from   Declining  order by  SF_id  ", rs)

            If .RecordCount > 0 Then
                While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & Trim(.Fields("SF_id").Value.ToString) & vbTab & Trim(.Fields("no").Value.ToString) & vbTab & Trim(.Fields("SF_nm").Value.ToString) & vbTab & Trim(.Fields("SF_nm_E").Value.ToString) & vbTab & Trim(.Fields("grp").Value.ToString))
                    .MoveNext()
                End While
            Else
                FG_AC_Book.Rows = 2
            End If
        End With
    End Sub

    Public Sub LoadData2()

        FG_AC.Rows = 1

        With rs
            ' The key comes from txtSF_id with quotes escaped by Apostrophe. Items come back
            ' ordered by account code.
            LoadRs("SELECT SF_id, SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   Declining_Item where SF_id=N'" & Apostrophe(txtSF_id.Text) & "'  order by  AC_code ", rs)


            If .RecordCount > 0 Then
                While Not .EOF
                    FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString & vbTab & .Fields("SF_Iten_nm").Value.ToString & vbTab & .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString & vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)
                    .MoveNext()
                End While
            Else
                ' One empty data row is kept when the header has no items, the same as in
                ' LoadData.
                FG_AC.Rows = 2
            End If
        End With
    End Sub


    ''' <summary>
    ''' Runs on both checking and unchecking. The dates and txtNo_id are reset to MWorkSetting
    ''' before the Checked test, so they change either way.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Enable_Search_Data()

        dpFromDate.Value = MWorkSetting
        dpToDate.Value = MWorkSetting
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value

        If OptDuring.Checked = True Then
            Dim TotalYear, TotalMonth As Integer
            Dim Year_start As Date
            TotalYear = Year(today)
            TotalYear = (Format(CDate(dpFromDate.Value), "yyyy"))

            TotalMonth = (Format(CDate(dpFromDate.Value), "MM"))

            ' MdStartDate is the first of the selected month and MdToDate is 31 July of the
            ' to-date's year, both as dd-MM-yyyy.
            MdStartDate = Format(CDate("01" & "/" & TotalMonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' A March 2024 date sets DT_date1 to 1/10/2023 and DT_date2 to dpToDate. October sets
            ' 1/10 to 30/09 of the same year. November 2024 sets DT_date2 to the day before 1
            ' November, which is 31/10/2024.
            If TotalMonth < "10" Then
                DT_date1.Value = (Format(CDate("1/10/" & CInt(TotalYear) - 1), "dd/MM/yyyy"))
                Year_start = MdStartDate
                ' Year_start is recomputed here as the day before MdStartDate, replacing the line
                ' above.
                Year_start = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value

            ElseIf TotalMonth = "10" Then

                DT_date1.Value = "1/10/" & CInt(TotalYear)
                DT_date2.Value = "30/09/" & CInt(TotalYear)
            Else
                DT_date1.Value = "1/10/" & CInt(TotalYear)
                Year_start = MdStartDate
                Year_start = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = Year_start

            End If
        End If
    End Sub

End Class
