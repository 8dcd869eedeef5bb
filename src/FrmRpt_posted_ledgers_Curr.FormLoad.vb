' Sets up a posted-ledger report form. On load it applies language text, fills the donor list,
' restores the report header and signatures, and sets default date ranges from the user's working
' date (AllUser.MWorkSetting). Ranges follow an October-to-September year: a working date before
' October belongs to the year that began the previous October. The OptDuring and OptMonth handlers
' recompute those ranges when the period option changes. Header text is read by Load_Header and
' written by UPDATE_Edit_Header under header ID 11 and the user's office, and loaddata fills grid
' FG from RPT_Ledgers in the column order set during load.
Partial Public Class FrmRpt_posted_ledgers_Curr
    Inherits System.Windows.Forms.Form

    Private Sub FrmRpt_posted_ledgers_Curr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MultiLangauge.Loadlang()
        MultiLangauge.SetControlText(Me)
        MultiLangauge.ChgChildForm()

        ' Ten pipe-separated columns, where ^ centers and < left-aligns the column; loaddata adds
        ' each row's tab-separated values in exactly this order.
        FG.FormatString = "^ລ/ດ |^ວັນທີ       |<ໃບຢັ້ງຢືນ        |<ເນື້ອໃນລາຍການ|<ເລກບັນຊີ    |<ຊື່ບັນຊີ     |<ຈົດໜີ້        |<ຈົດມີ       |<ຍອດຍົກ      |<ຍອດເຫລືອ    "
        Rdo_kip.Checked = True
        'count year form date now 
        Dim mYear, mmonth As Integer
        Dim dtNow As Date
        'end count year form date now 
        Cmb_donner.Items.Clear()
        Cmb_donner.Items.Add("ທັງໝົດ")
        load_Cmb("select Don_nm_l from AP_Donnor   ", "Don_nm_l", Cmb_donner)

        ' The fixed entry added before the database names sits at index 0, so selecting index 0
        ' defaults to that entry rather than the first donor.
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0

        DateTimePicker1.Value = AllUser.MWorkSetting
        OptMonth.Checked = True
        OptDuring.Checked = True
        Rdo_LAO.Checked = True
        Button6_Click(sender, e)

        FG_SEARCH.Hide()
        FG_Plaid.Hide()
        FG.Hide()
        Load_Header()
        Load_Main_CUS()
        rdo_All_Cus.Checked = True
        ' Months 10 to 12 take their year from dpYear and other months from dpAllYear, comparing
        ' the picker's displayed text rather than its date value.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = "1/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value


        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = "1/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = "1/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        Else
            dpFromDate.Value = "1/" + Format(dpMonth.Value, "MM") + "/" + Format(dpAllYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
        End If
        ' DateDiff of a date with itself is 0, so this adds one month to the first of the chosen
        ' month and steps back a day; for March 2024 that gives 1 April minus one day, 31 March
        ' 2024.
        dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", Me.DTmonth_from.Value, Me.DTmonth_from.Value) + 1, (Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", Me.DTmonth_from.Value, Me.DTmonth_from.Value) + 1, (Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", Me.DTmonth_from.Value, Me.DTmonth_from.Value) + 1, (Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))

        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = "1/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy")
        Else
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", Me.DTmonth_from.Value, Me.DTmonth_from.Value) + 1, (Month(DTmonth_from.Value) & "/" & Year(dpAllYear.Value))))
        End If

        AllUser.shr_cuntry = ""
        'count year form date now 

        dtNow = DateTime.Today
        mYear = dtNow.Year

        ' Fiscal-year example: a working date in March 2024 gives 1/10/2023 to 30/09/2024, one in
        ' November 2024 gives 1/10/2024 to 30/09/2025; these ranges replace the month dates set
        ' above.
        mYear = Format(CDate(AllUser.MWorkSetting), "yyyy")
        mmonth = Format(CDate(AllUser.MWorkSetting), "MM")
        ' Comparing an Integer with a String converts the string to a number, so this is a numeric
        ' test of month below 10.
        If mmonth < "10" Then

            ' Date strings are built day-first and CDate reads them in the current culture's date
            ' order.
            dpFromDate.Value = Format((CDate("1/10/" & mYear - 1)), "dd/MM/yyyy")
            dpToDate.Value = CDate("30/09/" & mYear)

            DT_year1.Value = Format((CDate("1/10/" & mYear - 1)), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & mYear)
        Else
            dpFromDate.Value = CDate("1/10/" & mYear)
            dpToDate.Value = CDate("30/09/" & mYear + 1)

            DT_year1.Value = Format((CDate("1/10/" & mYear)), "dd/MM/yyyy")
            DT_year2.Value = CDate("30/09/" & mYear + 1)
        End If
        ' Checking these options again raises their CheckedChanged handlers only when the value
        ' actually changes, which would recompute the date ranges set just above.
        OptMonth.Checked = True
        Rdo_acc_all.Checked = True
        'radio report
        Rdo_by_Ac.Checked = True
        Rdo_All_cur.Checked = True
    End Sub
    Private Sub UPDATE_Edit_Header()
        ' Header rows are keyed by ID 11 plus the trimmed office id; the select only decides
        ' between insert and update.
        LoadRs("SELECT ID FROM Header WHERE   ID='" & 11 & "'  and  off_id=N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "'    ", rs)

        ' No stored header for this office yet, so a new row is created from the current text
        ' boxes.
        If rs.RecordCount = 0 Then
            Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  " & _
                                   "VALUES(N'" & Apostrophe(AllUser.Off_Id) & "', " & _
                                                 "N'" & Apostrophe(11) & "', " & _
                                                  "N'" & Apostrophe(txtheader1.Text.Trim) & "', " & _
                                                        "N'" & Apostrophe(txtNo_id.Text.Trim) & "', " & _
                                                   "N'" & Apostrophe(txtSig1.Text.Trim) & "', " & _
                                                   "N'" & Apostrophe(txtSig2.Text.Trim) & "', " & _
                                                   "N'" & Apostrophe(txtSig3.Text.Trim) & "', " & _
                                                    "N'" & Apostrophe(txtSig4.Text.Trim) & "', " & _
                                                   "N'" & Replace(txtplace.Text, "'", "''") & "')")
        Else
            ' Single quotes are doubled so text can sit inside the N'...' literal; unlike the
            ' insert, the text here is not trimmed.
            Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "'," & _
                                                        " Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "'," & _
                                                        " Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "'," & _
                                                        " Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "'," & _
                                                         " Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "'," & _
                                                           " Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "'," & _
                                                           " Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "' " & _
                                                         " WHERE    ID='" & 11 & "'  and  off_id=N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "'    ")

        End If
    End Sub
    Private Sub Load_Header()
        With rs
            ' Only the first matching row is used; its values overwrite the header and signature
            ' boxes.
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='" & 11 & "'  and  off_id=N'" & Replace(Trim(AllUser.Off_Id), "'", "''") & "'   ", rs)

            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                .MoveNext()
            Else
                ' With no stored row, defaults come from Label1 and from Sig1 to Sig4 and place,
                ' which Sig_office is called first to fill.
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
    Private Sub loaddata()
        ' Keeping one row leaves only the header row defined by FormatString before new rows are
        ' added.
        FG.Rows = 1
        With RSC
            LoadRs("SELECT   * from RPT_Ledgers  ", RSC)
            If .RecordCount <> 0 Then
                Do While Not .EOF
                    ' AbsolutePosition numbers rows from the recordset, amounts show as 1,234.50
                    ' style text, and the last column is always 0.00; amount fields must hold
                    ' numeric text for CDbl to convert.
                    FG.AddItem(.AbsolutePosition & vbTab & Trim(RSC.Fields("Date_work").Value.ToString) & vbTab & Trim(RSC.Fields("certify").Value.ToString) & vbTab & Trim(RSC.Fields("descrip").Value.ToString) & vbTab & Trim(RSC.Fields("Acc_code").Value.ToString) & vbTab & Trim(RSC.Fields("Acc_nm").Value.ToString) & vbTab & Format(CDbl(RSC.Fields("amt_dr").Value.ToString), "#,###0.00") & vbTab & Format(CDbl(.Fields("amt_cr").Value.ToString), "#,###0.00") & vbTab & Format(CDbl(.Fields("opening").Value.ToString), "#,###0.00") & vbTab & Format(0, "#,###0.00"))

                    .MoveNext()
                Loop
            Else
                FG.Rows = 1
                ' An empty result still shows one blank data row under the header.
                FG.Rows = 2
            End If
        End With
    End Sub
    Private Sub OptDuring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged

        ' Everything up to the If runs on both check and uncheck, resetting both dates to the
        ' working date.
        Enable_Search_Data()
        dpFromDate.Value = AllUser.MWorkSetting
        dpToDate.Value = AllUser.MWorkSetting
        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            'count year form date now 
            Dim mYear, mmonth As Integer
            Dim dtNow As Date
            dtNow = DateTime.Today
            mYear = dtNow.Year

            'end count year form date now 
            mYear = Format(dpFromDate.Value, "yyyy")
            mmonth = Format(dpFromDate.Value, "MM")
            ' MdStartDate is the first of the selected month as dd-MM-yyyy text, later used to
            ' find the previous day.
            MdStartDate = Format(CDate("01" & "/" & mmonth & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpToDate.Value)), "dd-MM-yyyy")

            ' Before October the range starts 1 October of the prior year, e.g. March 2024 gives
            ' DT_date1 1/10/2023; in November or December it runs from 1 October to the day before
            ' the month starts, e.g. 15 November 2024 gives 1/10/2024 to 31/10/2024.
            If mmonth < "10" Then
                DT_date1.Value = Format((CDate("1/10/" & mYear - 1)), "dd/MM/yyyy")
                DT_date2.Value = dpToDate.Value
            ElseIf mmonth = "10" Then
                DT_date1.Value = "1/10/" & mYear
                DT_date2.Value = "30/09/" & mYear
            Else
                DT_date1.Value = "1/10/" & mYear
                DT_date2.Value = DateAdd("d", -1, MdStartDate)
            End If
        End If

    End Sub

    Private Sub OptMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        'count year form date now 
        Dim mYear, mmonth As Integer
        Dim dtNow As Date
        'end count year form date now 

        Enable_Search_Data()
        ' Resetting dpMonth to the working date means switching to monthly view always starts from
        ' that month.
        dpMonth.Value = AllUser.MWorkSetting
        If dpMonth.Text = "10" Then
            dpFromDate.Value = "1/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = "1/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = "1/" + Format(dpMonth.Value, "MM") + "/" + Format(dpYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value

        Else
            dpFromDate.Value = "1/" + Format(dpMonth.Value, "MM") + "/" + Format(dpAllYear.Value, "yyyy")
            DTmonth_from.Value = dpMonth.Value
            ' For months 1 to 9 the year from dpAllYear is replaced here by dpMonth's own year,
            ' and the month end is computed from it as in the load routine.
            dpFromDate.Value = "1/" + Format(dpMonth.Value, "MM") + "/" + Format(dpMonth.Value, "yyyy")
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd("d", -1, DateAdd("m", DateDiff("m", Me.DTmonth_from.Value, Me.DTmonth_from.Value) + 1, (Month(DTmonth_from.Value) & "/" & Year(dpMonth.Value))))

        End If

        'count year form date now 
        dtNow = DateTime.Today
        mYear = dtNow.Year

        'end count year form date now 
        mYear = Format(dpMonth.Value, "yyyy")
        mmonth = Format(dpMonth.Value, "MM")
        MdStartDate = Format(CDate("01" & "/" & mmonth & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31" & "/" & "07" & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' Same fiscal split as in OptDuring, but the end date is always the day before the
        ' selected month starts when not October; e.g. March 2024 gives 1/10/2023 to 29/02/2024.
        If mmonth < "10" Then
            DT_date1.Value = Format((CDate("1/10/" & mYear - 1)), "dd/MM/yyyy")
            DT_date2.Value = DateAdd("d", -1, MdStartDate)
        ElseIf mmonth = "10" Then
            DT_date1.Value = "1/10/" & mYear
            DT_date2.Value = "30/09/" & mYear
        Else
            DT_date1.Value = "1/10/" & mYear

            DT_date2.Value = DateAdd("d", -1, MdStartDate)
        End If


        ' The report number box shows the selected month as MM/yyyy after the fixed prefix.
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")

    End Sub

End Class
