' Sets up a posted-ledger report form and works out its date ranges. On load it applies language
' text, fills a donor list, loads header and signature fields, and preselects a year range from 1
' October to 30 September, taken from the shared work date AllUser.MWorkSetting. The two
' radio-button handlers recompute the report period and the range before it in DT_date1/DT_date2,
' and write a period caption into txtNo_id. Header text is kept in the Header table under ID '1'
' and the current office: Load_Header reads it and UPDATE_Edit_Header writes it. The date pickers
' are shared form state, so whichever step runs last decides the range.
Imports ADODB
Imports Microsoft.Office
Imports System.Data.OleDb
Partial Public Class FrmRpt_posted_ledgers
    Inherits System.Windows.Forms.Form

    Private Sub FrmRpt_posted_ledgers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MultiLangauge.Loadlang()
        MultiLangauge.SetControlText(Me)
        MultiLangauge.ChgChildForm()

        ' Ten grid columns: the first two are centred (^) and the rest left-aligned (<). They
        ' match, in order, the tab-separated fields that loaddata adds.
        FG.FormatString = "^ລ/ດ |^ວັນທີ       |<ໃບຢັ້ງຢືນ        |<ເນື້ອໃນລາຍການ|<ເລກບັນຊີ    |<ຊື່ບັນຊີ     |<ຈົດໜີ້        |<ຈົດມີ       |<ຍອດຍົກ      |<ຍອດເຫລືອ    "
        Rdo_kip.Checked = True
        'load data 
        Cmb_donner.Items.Clear()
        ' A fixed entry is added ahead of the donor names, so selecting index 0 below picks this
        ' entry and not a donor.
        Cmb_donner.Items.Add("ທັງໝົດ")
        load_Cmb("select Don_nm_l from AP_Donnor   ", "Don_nm_l", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0

        DateTimePicker1.Value = AllUser.MWorkSetting
        OptMonth.Checked = True
        OptDuring.Checked = True
        Rdo_LAO.Checked = True
        ' Runs the Button6 click handler with the load event's arguments, before the grids are
        ' hidden and the header is loaded.
        Button6_Click(sender, e)
        FG_SEARCH.Hide()
        FG_Plaid.Hide()
        FG.Hide()

        Load_Header()
        Load_Main_CUS()

        ' Months 10 to 12 take their year from dpYear and all other months from dpAllYear. In
        ' every branch DTmonth_from ends up holding the picked month.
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

        End If
        ' DateDiff of a value with itself is 0, so this adds one month to the first of the month
        ' and then steps back one day. For example, 3/2024 gives 1 March, then 1 April, then 31
        ' March 2024.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy")

        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If

        ' From here the year range overwrites dpFromDate and dpToDate, so the month-based values
        ' set above do not survive this method.
        AllUser.shr_cuntry = ""
        Dim i As Integer
        Dim Y_year As Integer = Today.Year
        Y_year = Format(CDate(AllUser.MWorkSetting), "yyyy")

        ' Format returns text such as "03", which is implicitly converted to the Integer 3. The
        ' comparison with "10" below is therefore numeric.
        i = Format(CDate(AllUser.MWorkSetting), "MM")
        ' The range is 1 October to 30 September. With a work date in March 2024 it is 1/10/2023
        ' to 30/09/2024; in November 2024 it is 1/10/2024 to 30/09/2025. The day-first strings
        ' rely on CDate reading dates in the current culture's order.
        If i < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & Y_year - 1), "dd/MM/yyyy")
            dpToDate.Value = CDate("30/09/" & CStr(Y_year))

            DT_year1.Value = Format(CDate("1/10/" & Y_year - 1), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & CStr(Y_year))
        Else


            dpFromDate.Value = CDate("1/10/" & Y_year)
            dpToDate.Value = CDate("30/09/" & Y_year + 1)

            DT_year1.Value = Format(CDate("1/10/" & Y_year), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & Y_year + 1)

        End If
        OptMonth.Checked = True
        Rdo_acc_all.Checked = True
        Rdo_by_Ac.Checked = True
        rdo_All_Cus.Checked = True

    End Sub
    Private Sub loaddata()
        Dim stsql As String
        ' Keeping only row 1 clears all data rows and leaves the column headings.
        FG.Rows = 1

        With RSC
            stsql = "SELECT   * from RPT_Ledgers  "
            LoadRs(stsql, RSC)
            If .RecordCount = 0 Then

                ' With an empty result the grid gets one blank data row, and the loop is skipped.
                FG.Rows = 1
                FG.Rows = 2
                GoTo ExitSub
            End If
            While Not .EOF

                ' AbsolutePosition numbers the rows from 1. The amount columns must hold numbers,
                ' because CDbl of an empty string fails. The last column is always written as
                ' 0.00; for example, 1234.5 is formatted as "1,234.50".
                FG.AddItem((.AbsolutePosition) & vbTab & Trim(RSC.Fields("Date_work").Value.ToString) & vbTab & Trim(RSC.Fields("certify").Value.ToString) _
                   & vbTab & Trim(RSC.Fields("descrip").Value.ToString) _
                   & vbTab & Trim(RSC.Fields("Acc_code").Value.ToString) & vbTab & Trim(RSC.Fields("Acc_nm").Value.ToString) _
                   & vbTab & Format(CDbl(RSC.Fields("amt_dr").Value.ToString), "#,###0.00") & vbTab & Format(CDbl(.Fields("amt_cr").Value.ToString), "#,###0.00") _
                   & vbTab & Format(CDbl(.Fields("opening").Value.ToString), "#,###0.00") & vbTab & Format(0.0, "#,###0.00"))
                .MoveNext()

            End While

ExitSub:
        End With

    End Sub
    Private Sub Load_Header()
        Dim stsql As String
        ' Reads the single header row for this office. Values from it fill the header, signature
        ' and place text boxes.
        stsql = "SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='1'  and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'    "
        With rs
            LoadRs(stsql, rs)
            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                .MoveNext()
            Else
                ' With no stored row, the header falls back to the form's Label1 text, and the
                ' signatures and place come from the globals that Sig_office sets.
                txtheader1.Text = Label1.Text
                Sig_office()
                txtSig1.Text = Sig1
                txtSig2.Text = Sig2
                txtSig3.Text = Sig3
                txtSig4.Text = Sig4
                txtplace.Text = place
            End If
        End With
    End Sub
    Private Sub UPDATE_Edit_Header()
        Dim stsql As String
        ' Only checks whether a row exists, which decides between INSERT and UPDATE, so the table
        ' keeps one row per office under ID '1'.
        stsql = "SELECT ID FROM Header WHERE   ID='1'  and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'    "
        LoadRs(stsql, rs)
        With rs
            If .RecordCount = 0 Then
                Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  " _
                          & "VALUES(N'" & Apostrophe(AllUser.Off_Id) & "', N'" & Apostrophe(1) & "', N'" & Apostrophe(txtheader1.Text.Trim) & "', N'" & Apostrophe(txtNo_id.Text.Trim) & "', N'" & Apostrophe(txtSig1.Text.Trim) & "', N'" _
                                    & Apostrophe(txtSig2.Text.Trim) & "', N'" & Apostrophe(txtSig3.Text.Trim) & "', N'" & Apostrophe(txtSig4.Text.Trim) & "', N'" & Apostrophe(txtplace.Text) & "')")
            Else
                Conn.Execute("UPDATE Header SET  Header_name=N'" & Apostrophe(txtheader1.Text) & "',  Bill_no=N'" & Apostrophe(txtNo_id.Text) & "',  Signatur_1=N'" & Apostrophe(txtSig1.Text) & "',  Signatur_2=N'" & Apostrophe(txtSig2.Text) & "',  Signatur_3=N'" & Apostrophe(txtSig3.Text) & "',  Signatur_4=N'" & Apostrophe(txtSig4.Text) & "',  Locate_Bill=N'" & Apostrophe(txtplace.Text) & "'  WHERE    ID='1'  and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'    ")
            End If
        End With
    End Sub
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged


        ' This runs on both checking and unchecking. The dates and the caption are reset to the
        ' work date before the Checked test below.
        Enable_Search_Data()
        dpFromDate.Value = CDate(AllUser.MWorkSetting)
        dpToDate.Value = CDate(AllUser.MWorkSetting)
        txtNo_id.Text = "ປະຈໍາວັນທີ " & CStr(dpFromDate.Value) & " - " & CStr(dpToDate.Value)
        If OptDuring.Checked = True Then
            Dim i As Integer
            Dim Y_year As Integer = Today.Year
            Y_year = Format(dpFromDate.Value, "yyyy")

            i = Format(dpFromDate.Value, "MM")
            MdStartDate = Format(CDate("01/" & i & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' Worked example for the work date 15/11/2024: DT_date1 is 1/10/2024, and DT_date2 is
            ' the day before 1/11/2024, which is 31/10/2024. For months before October, DT_date2
            ' is the work date itself.
            If i < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & Y_year - 1), "dd/MM/yyyy")
                Dim d As Date = MdStartDate
                d = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value

            ElseIf i = "10" Then
                DT_date1.Value = CDate("1/10/" & Y_year)
                DT_date2.Value = CDate("30/09/" & Y_year)
            Else
                DT_date1.Value = CDate("1/10/" & Y_year)
                Dim d As Date = MdStartDate
                d = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = d
            End If
        End If
    End Sub
    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged

        Enable_Search_Data()
        dpMonth.Value = AllUser.MWorkSetting
        ' Only the else branch also sets dpToDate to the month's last day. There it re-bases
        ' dpFromDate on dpMonth's own year, so the dpAllYear value set just before it does not
        ' last.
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
            dpFromDate.Value = "1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))
        End If

        Dim i As Integer
        Dim Y_year As Integer = Today.Year
        Y_year = Format(dpMonth.Value, "yyyy")

        i = Format(dpMonth.Value, "MM")
        MdStartDate = Format(CDate("01/" & i & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' DT_date2 is the day before the selected month starts. For example, March 2024 gives
        ' 1/10/2023 to 29/02/2024, and December 2024 gives 1/10/2024 to 30/11/2024.
        If i < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & Y_year - 1), "dd/MM/yyyy")
            Dim d As Date = MdStartDate
            d = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = d

        ElseIf i = "10" Then
            DT_date1.Value = CDate("1/10/" & Y_year)
            DT_date2.Value = CDate("30/09/" & Y_year)
        Else
            DT_date1.Value = CDate("1/10/" & Y_year)
            Dim d As Date = MdStartDate
            d = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = d
        End If
        ' The caption shows the selected month as MM/yyyy, for example 03/2024.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub
End Class
