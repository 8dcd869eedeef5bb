' Part of the report form that prepares its screen and loads its data through one shared ADODB
' recordset, `rs`, which `LoadRs` refills for each query. The Load handler first sets captions and
' grid layouts. It then loads the donor list and the saved header, sets the date pickers, and
' finishes by calling `LoadData` to fill the `FG_AC_Book` grid. `LoadData2` fills the `FG_AC` grid
' with the items of whichever `SF_id` is in `txtSF_id`. Every loader resets its grid to the header
' row first, so calling one twice replaces its rows rather than appending to them.
' `UPDATE_Edit_Header` writes the header text boxes back to the `Header` row with ID 18 for the
' user's office.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports ADODB
Partial Public Class FrmRpt_BLS
    Inherits System.Windows.Forms.Form

#Region "part local part "
    Private Sub Load_BILL_ID()
        ' Gives `rs` a new Recordset before the grid load reuses it through `LoadRs`.
        rs = New ADODB.Recordset
        Load_BILL_Plaid_date_Plaid()
    End Sub
    Private Sub Load_BILL_Plaid_date_Plaid()
        ' Setting `Rows` to 1 keeps only the fixed header row, so earlier rows are dropped before
        ' the new ones are added.
        Me.FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then

                While Not .EOF
                    ' Each row is one tab-separated string, one field per grid column.
                    ' `AbsolutePosition` is the record's 1-based place in the result and serves as
                    ' the row counter.
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)

                    .MoveNext()
                End While

            End If
        End With
    End Sub
    Private Sub Load_BILL_ID_Quotation()
        ' Runs the same joined query into the same `FG_AC_Book` grid as
        ' `Load_BILL_Plaid_date_Plaid`.
        Me.FG_AC_Book.Rows = 1
        With rs
            LoadRs("SELECT     dbo.AP_Airline_plaid.Bill_Plaid, dbo.AP_Airline_plaid.Date_plaid, dbo.AP_Airline_plaid.Bill_ID   FROM         dbo.AP_Airline_plaid INNER JOIN    dbo.AP_Airline_Bill ON dbo.AP_Airline_plaid.Bill_ID = dbo.AP_Airline_Bill.Bill_ID ", rs)
            If .RecordCount > 0 Then

                While Not .EOF
                    FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("Bill_Plaid").Value.ToString & vbTab & Format(CDate(.Fields("Date_plaid").Value), "yyyy-MM-dd") & vbTab & .Fields("Bill_ID").Value.ToString)

                    .MoveNext()
                End While

            End If
        End With
    End Sub
    Private Sub UPDATE_Bill_Plaid_ID()

    End Sub
#End Region
    Private Sub FrmRpt_BLS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Captions are set here first, and the fixed texts below are assigned after
        ' `SetControlText`, so they override whatever it set for those buttons and labels.
        ComboBox1.SelectedIndex = 0
        Loadlang()
        SetControlText(Me)
        ChgChildForm()
        Me.BtnAdd.Text = "ເພີ່ມທັງແມ່ ແລະ ລູກ"
        Me.BtnDel.Text = "ລືບທັງແມ່ ແລະ ລູກ"

        Me.Label11.Text = "ເລືອກຮູບແບບ:"

        Me.RadioButton6.Checked = True
        Me.RadioButton7.Text = "ສະແດງທັງໝົດ"
        Me.RadioButton6.Text = "ສະເພາມີການເຄື່ອນໄຫວ"
        ' A user whose `MD_STUSER` is `Visitor` can view but cannot use the edit button.
        If AllUser.MD_STUSER = "Visitor" Then BtnEdit.Enabled = False
        Dim MonDayD As Integer
        Me.FG_AC_Book.FormatString = "^ລ/ດ |<ລະຫັດ    |<ລ/ດ   |<ເນື້ໃນ (ລາວ)                                      |<ເນື້ໃນ (ອັງກິດ) |<Status  "


        Me.FG_AC.FormatString = "^ລ/ດ |<ລະຫັດ |<ເລກບັນຊີ |<ເນື້ໃນ                              |<ກຳນົດ     |<ຫັກຄ່າຫຼຸ້ຍຫ້ຽນ|<ພາກສ່ວນອື່ນ|<ລາຍການ|<ລາຍການ  "

        ' Columns 5 and 6 of `FG_AC` receive the `kong` and `phk` fields in `LoadData2`, so the
        ' grid shows them as check boxes.
        Me.FG_AC.ColDataType(5) = VSFlex8U.DataTypeSettings.flexDTBoolean
        Me.FG_AC.ColDataType(6) = VSFlex8U.DataTypeSettings.flexDTBoolean

        ' Column 0 of each grid holds the `AbsolutePosition` counter. It is hidden in
        ' `FG_AC_Book`, and `FG_AC` hides column 6 (`phk`) and column 8 (`List_id`).
        Me.FG_AC_Book.ColHidden(0) = True
        Me.FG_AC.ColHidden(8) = True
        Me.FG_AC.ColHidden(6) = True

        Me.Rdo_kip.Checked = True
        Me.Cmb_donner.Items.Clear()
        ' `All` is added before the donor symbols so that index 0, selected just below, always
        ' means no donor filter.
        Me.Cmb_donner.Items.Add("All")
        load_Cmb("select Don_Sym from AP_Donnor   ", "Don_Sym", Me.Cmb_donner)

        If Me.Cmb_donner.Items.Count > 0 Then Me.Cmb_donner.SelectedIndex = 0
        Load_Header()
        Load_Main_CUS()
        Me.rdo_All_Cus.Checked = True

        If Me.dpMonth.Text = "10" Then
            ' For months 10 to 12 the year comes from `dpYear`; for other months it comes from
            ' `dpAllYear`. The string is built day-first, so how `CDate` reads it depends on the
            ' system date format.
            Me.dpFromDate.Value = CDate("1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(Me.dpYear.Value, "yyyy"))
            Me.DTmonth_from.Value = Me.dpMonth.Value
        ElseIf Me.dpMonth.Text = "11" Then
            Me.dpFromDate.Value = CDate("1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(Me.dpYear.Value, "yyyy"))
            Me.DTmonth_from.Value = Me.dpMonth.Value
        ElseIf Me.dpMonth.Text = "12" Then
            Me.dpFromDate.Value = CDate("1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(Me.dpYear.Value, "yyyy"))
            Me.DTmonth_from.Value = Me.dpMonth.Value
        Else
            Me.dpFromDate.Value = CDate("1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(Me.dpAllYear.Value, "yyyy"))
            Me.DTmonth_from.Value = Me.dpMonth.Value
        End If

        ' `DateDiff` of a value with itself is 0, so this adds one month to the date parsed from
        ' the month/year string and steps back one day. For example, month 10 of 2023 parsed as 1
        ' Oct 2023 gives 31 Oct 2023.
        Me.dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", Me.DTmonth_from.Value, Me.DTmonth_from.Value) + 1, CDate(Month(Me.DTmonth_from.Value) & "/" & Year(Me.dpYear.Value))))


        If Me.DTmonth_from.Text = "10" Then
            Me.dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", Me.DTmonth_from.Value, Me.DTmonth_from.Value) + 1, CDate(Month(Me.DTmonth_from.Value) & "/" & Year(Me.dpYear.Value))))
        ElseIf Me.DTmonth_from.Text = "11" Then
            Me.dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", Me.DTmonth_from.Value, Me.DTmonth_from.Value) + 1, CDate(Month(Me.DTmonth_from.Value) & "/" & Year(Me.dpYear.Value))))

        ElseIf Me.DTmonth_from.Text = "12" Then
            ' In the month-12 branch only `dpFromDate` is reset, so `dpToDate` keeps the value
            ' computed just above.
            Me.dpFromDate.Value = CDate("1/" & Format(Me.dpMonth.Value, "MM") & "/" & Format(Me.dpYear.Value, "yyyy"))

        Else
            Me.dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", Me.DTmonth_from.Value, Me.DTmonth_from.Value) + 1, CDate(Month(Me.DTmonth_from.Value) & "/" & Year(Me.dpAllYear.Value))))

        End If

        AllUser.shr_cuntry = ""

        Dim YearD As Integer = Date.Today.Year
        ' The year and month come from the working date in `AllUser.MWorkSetting`, not from today,
        ' so the initial value of `YearD` is never used.
        YearD = Format(CDate(AllUser.MWorkSetting), "yyyy")
        MonDayD = Format(CDate(AllUser.MWorkSetting), "MM")

        ' `MonDayD` is compared with the string numerically. Both branches overwrite the
        ' month-based dates above with an October-to-September year. A working date in March 2024
        ' gives 1/10/2023 to 30/09/2024, and November 2024 gives 1/10/2024 to 30/09/2025.
        If MonDayD < "10" Then
            Me.dpFromDate.Value = Format(CDate("1/10/" & YearD - 1), "dd/MM/yyyy")
            Me.dpToDate.Value = "30/09/" & YearD
            Me.DT_year1.Value = Format(CDate("1/10/" & YearD - 1), "dd/MM/yyyy")
            Me.DT_year2.Value = "30/09/" & YearD
        Else
            Me.dpFromDate.Value = "1/10/" & YearD
            Me.dpToDate.Value = "30/09/" & YearD + 1
            Me.DT_year1.Value = Format(CDate("1/10/" & YearD), "dd/MM/yyyy")
            Me.DT_year2.Value = "30/09/" & YearD + 1
        End If

        OptYear.Checked = True
        chk_kip.Checked = True
        ' `LoadData` runs last, after the header, donor list and dates are ready.
        LoadData()
    End Sub

    Private Sub Load_Header()
        With rs
            ' Reads the `Header` row with ID 18 for the current office. Single quotes in the
            ' office id are doubled so the SQL literal stays intact.
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='18'   and  off_id=N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "'  ", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                .MoveNext()
            Else
                ' With no saved row, the text boxes take the office defaults that `Sig_office`
                ' leaves in `Sig1` to `Sig4` and `place`.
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
        ' Checks whether the row exists so the code can choose between INSERT and UPDATE. This
        ' keeps at most one `Header` row with ID 18 per office.
        LoadRs("SELECT ID FROM Header WHERE   ID='18'  and  off_id=N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "'    ", rs)
        With rs
            If .RecordCount = 0 Then

                ' Text values are trimmed and passed through `Functions.Apostrophe`, except the
                ' place, which has its quotes doubled by `Replace` and is not trimmed.
                Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  VALUES(N'" & Functions.Apostrophe(AllUser.Off_Id) & "', N'" & Functions.Apostrophe(18) & "', N'" & Functions.Apostrophe(txtheader1.Text.Trim) & "', N'" & Functions.Apostrophe(txtNo_id.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig1.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig2.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig3.Text.Trim) & "', N'" & Functions.Apostrophe(txtSig4.Text.Trim) & "', N'" & Replace(txtplace.Text, "'", "''") & "')")
            Else


                ' Unlike the insert, the update keeps leading and trailing spaces in the text
                ' boxes.
                Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE    ID='18'  and  off_id=N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "'    ")

            End If
        End With
    End Sub
    Sub LoadData()

        Me.FG_AC_Book.Rows = 1

        With rs

            ' The columns are added in the same order as the `FG_AC_Book` format string, ending
            ' with `grp` under the Status heading.
            LoadRs("SELECT  SF_id ,No, SF_nm,SF_nm_E,grp from   BLS  order by  SF_id ", rs)

            If .RecordCount > 0 Then
                Do While Not .EOF = True
                    Me.FG_AC_Book.AddItem(.AbsolutePosition & vbTab & .Fields("SF_id").Value.ToString & vbTab & .Fields("No").Value.ToString & vbTab & .Fields("SF_nm").Value.ToString & vbTab & .Fields("SF_nm_E").Value.ToString & vbTab & .Fields("grp").Value.ToString)

                    .MoveNext()
                Loop

            Else
                ' With no records, one blank data row is left below the header.
                Me.FG_AC_Book.Rows = 2

            End If
        End With
    End Sub
    Sub LoadData2()
        Me.FG_AC.Rows = 1

        With rs

            ' Depends on `txtSF_id` already holding the selected `SF_id`, since only that id's
            ' items are read. With no match the grid keeps one blank row.
            LoadRs("SELECT  SF_Iten_id, AC_code,SF_Iten_nm,chk,kong,phk,List,List_id  from   BLS_Item where SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'  order by  SF_Iten_id ", rs)

            If .RecordCount > 0 Then

                While Not .EOF

                    Me.FG_AC.AddItem(.AbsolutePosition & vbTab & .Fields("SF_Iten_id").Value.ToString & vbTab & .Fields("AC_code").Value.ToString & vbTab & .Fields("SF_Iten_nm").Value.ToString & vbTab & .Fields("chk").Value.ToString & vbTab & .Fields("kong").Value.ToString & vbTab & .Fields("phk").Value.ToString & vbTab & .Fields("List").Value.ToString & vbTab & .Fields("List_id").Value.ToString)

                    .MoveNext()

                End While

            Else
                Me.FG_AC.Rows = 2

            End If
        End With
    End Sub
    ''' <summary>
    ''' `CheckedChanged` fires on both checking and unchecking. The date pickers and the `txtNo_id`
    ''' caption are reset to the working date either way, and the period below is worked out only
    ''' when the option is checked.
    ''' </summary>
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        Call Enable_Search_Data()
        Me.dpFromDate.Value = CDate(AllUser.MWorkSetting)
        Me.dpToDate.Value = CDate(AllUser.MWorkSetting)
        Me.txtNo_id.Text = "ປະຈໍາວັນທີ " & Me.dpFromDate.Value & " - " & Me.dpToDate.Value

        Dim MonDayD As Integer
        If OptDuring.Checked = True Then
            Dim YearD As Integer = Date.Today.Year

            YearD = Format(CDate(Me.dpFromDate.Value), "yyyy")

            MonDayD = Format(CDate(Me.dpFromDate.Value), "MM")

            ' `MdStartDate` is the first day of the working date's month, built day-first and
            ' stored as dd-MM-yyyy.
            MdStartDate = Format(CDate("01" & "/" & MonDayD & "/" & Year(Me.dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(Me.dpToDate.Value)), "dd-MM-yyyy")

            ' For months 1 to 9 the period runs from 1 October of the previous year up to the
            ' working date.
            If MonDayD < "10" Then
                Me.DT_date1.Value = Format(CDate("1/10/" & YearD - 1), "dd/MM/yyyy")
                Dim MStartDate As Date = MdStartDate
                MStartDate = DateAdd("d", -1, MdStartDate)

                Me.DT_date2.Value = Me.dpToDate.Value

            ElseIf MonDayD = "10" Then
                Me.DT_date1.Value = "1/10/" & YearD
                Me.DT_date2.Value = "30/09/" & YearD

            Else
                ' For November and December, `DT_date2` is the day before the first of the current
                ' month. For example, a working date of 15 Nov 2024 gives 1/10/2024 to 31/10/2024.
                Me.DT_date1.Value = "1/10/" & YearD

                Dim MStartDate As Date = MdStartDate
                MStartDate = DateAdd("d", -1, MdStartDate)
                Me.DT_date2.Value = MStartDate


            End If
        End If
    End Sub
End Class
