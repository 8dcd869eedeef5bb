' Prepares the report form and keeps its date ranges in step with the chosen period. On load it
' applies the language texts, fills the donor list, reads the header and signature texts for the
' current office and defaults the range to the 1 October to 30 September year that contains the
' working date AllUser.MWorkSetting. Each period option (day, month, quarter, half year)
' recomputes dpFromDate and dpToDate and writes a caption into txtNo_id. The day and month options
' also set DT_date1 and DT_date2 to a range starting on 1 October that leads up to the period.
' UPDATE_Edit_Header writes the edited texts back to the office's Header row with ID 12, inserting
' that row if it is absent.
Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmRpt_Barnce_10Col
    Inherits System.Windows.Forms.Form

	Private Sub FrmRpt_Barnce_10Col_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Language texts are loaded and applied before anything else, so later code that reads
        ' control text works on the translated captions.
        MultiLangauge.Loadlang()
        MultiLangauge.SetControlText(Me)
        MultiLangauge.ChgChildForm()

        Rdo_kip.Checked = True
        Rdo_LAO.Checked = True
        ' The list is cleared first so that reloading the form does not append the donor names
        ' twice; the fixed first entry stays at index 0 ahead of every name read from AP_Donnor.
        Cmb_donner.Items.Clear()
        Cmb_donner.Items.Add("ທັງໝົດ")
        Call Functions.load_Cmb("select Don_nm_L from AP_Donnor   ", "Don_nm_L", Cmb_donner)
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0
        FG_SEARCH.Hide() : FG_Plaid.Hide() : FG_Bill_ID_Plaid.Hide()
        Load_Header()
        Call Load_Main_CUS()

        ' For October to December the month is paired with dpYear's year; any other month is
        ' paired with dpAllYear's year.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1/" & (Format(dpMonth.Value, "MM")) & "/" & (Format(dpYear.Value, "yyyy")))
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & (Format(dpYear.Value, "yyyy")))
            DTmonth_from.Value = dpMonth.Value

        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & (Format(dpYear.Value, "yyyy")))
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = CDate("1/" & (Format(dpMonth.Value, "MM")) & "/" & (Format(dpAllYear.Value, "yyyy")))
            DTmonth_from.Value = dpMonth.Value
        End If

        ' DateDiff of a value with itself is zero, so this adds exactly one month to the first of
        ' the month and steps back a day to reach that month's last day. For example, month 3
        ' gives 1 April minus one day, which is 31 March.
        dpToDate.Value = DateAdd("d", (-1), DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & Year(dpYear.Value))))
        If DTmonth_from.Text = "10" Then
            dpToDate.Value = DateAdd("d", (-1), DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & (Year(dpYear.Value)))))

        ElseIf DTmonth_from.Text = "11" Then
            dpToDate.Value = DateAdd("d", (-1), DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & (Year(dpYear.Value)))))

        ElseIf DTmonth_from.Text = "12" Then
            dpFromDate.Value = CDate("1/" & (Format(dpMonth.Value, "MM")) & "/" & (Format(dpYear.Value, "yyyy")))
        Else
            dpToDate.Value = DateAdd("d", (-1), DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & (Year(dpAllYear.Value)))))

        End If

        AllUser.shr_cuntry = ""
        Dim Cur_date = Today
        Dim StartY, EndY As Integer
        EndY = Cur_date.Year
        ' EndY is replaced by the working date's year, so the year from Today on the line above
        ' never survives.
        EndY = Format(CDate(AllUser.MWorkSetting), "yyyy")

        StartY = Format(CDate(AllUser.MWorkSetting), "MM")

        ' Under Option Strict Off the string "10" is compared as a number, so months 1 to 9 take
        ' this branch. A working date in March 2024 gives 1/10/2023 to 30/09/2024, while November
        ' 2024 gives 1/10/2024 to 30/09/2025. This overwrites the dpFromDate and dpToDate values
        ' set above; the literal dates are day first, so the current culture must read dates as
        ' dd/MM.
        If StartY < "10" Then
            dpFromDate.Value = Format(CDate("1/10/" & EndY - 1), "dd/MM/yyyy")
            dpToDate.Value = "30/09/" & EndY
            DT_year1.Value = Format(CDate("1/10/" & EndY - 1), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & EndY
        Else
            dpFromDate.Value = "1/10/" & EndY
            dpToDate.Value = "30/09/" & EndY + 1
            DT_year1.Value = Format(CDate("1/10/" & EndY), "dd/MM/yyyy")
            DT_year2.Value = "30/09/" & EndY + 1
        End If

        OptYear.Checked = True
        ComboBox1.SelectedIndex = 0
        Call Load_Header()
        RDONormal.Checked = True
        rdo_All_Cus.Checked = True
        ComboBox2.SelectedIndex = 0
    End Sub
    Private Sub Load_Header()
        With rs
            ' Only the first matching row is read. Bill_no is selected here, but this method puts
            ' no value into txtNo_id.
            Call MDConnection.LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='12'   and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'   ", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString()
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                .MoveNext()
            Else
                ' When the office has no saved header, the signature and place texts come from
                ' Sig_office's shared values instead.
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

        ' This works as an upsert keyed on ID 12 and the office id: the office's row is inserted
        ' the first time and updated after that. Every value passes through Apostrophe before it
        ' is placed in the SQL text.
        MDConnection.LoadRs("SELECT ID FROM Header WHERE   ID='12'  and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'    ", rs)
        With rs
            If .RecordCount = 0 Then
                Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  VALUES(N'" & Apostrophe(AllUser.Off_Id) & "', N'" & Apostrophe(12) & "', N'" & Apostrophe(txtheader1.Text.Trim) & "', N'" & Apostrophe(txtNo_id.Text.Trim) & "', N'" & Apostrophe(txtSig1.Text.Trim) & "', N'" & Apostrophe(txtSig2.Text.Trim) & "', N'" & Apostrophe(txtSig3.Text.Trim) & "', N'" & Apostrophe(txtSig4.Text.Trim) & "', N'" & Apostrophe(txtplace.Text) & "')")
            Else
                Conn.Execute("UPDATE Header SET  Header_name=N'" & Apostrophe(txtheader1.Text) & "',  Bill_no=N'" & Apostrophe(txtNo_id.Text) & "',  Signatur_1=N'" & Apostrophe(txtSig1.Text) & "',  Signatur_2=N'" & Apostrophe(txtSig2.Text) & "',  Signatur_3=N'" & Apostrophe(txtSig3.Text) & "',  Signatur_4=N'" & Apostrophe(txtSig4.Text) & "',  Locate_Bill=N'" & Apostrophe(txtplace.Text) & "'  WHERE    ID='12'  and  off_id=N'" & Apostrophe(Trim(AllUser.Off_Id)) & "'    ")
            End If
        End With
    End Sub

    Private Sub OptDuring_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptDuring.CheckedChanged
        ' CheckedChanged fires on both check and uncheck, so the lines before the If reset the
        ' dates and caption either way.
        Call Enable_Search_Data()
        dpFromDate.Value = CDate(AllUser.MWorkSetting)
        dpToDate.Value = CDate(AllUser.MWorkSetting)

        txtNo_id.Text = "ປະຈໍາວັນທີ " & dpFromDate.Value & " - " & dpToDate.Value
        If OptDuring.Checked = True Then
            Dim Cur_date = Today
            Dim StartY, EndY As Integer
            EndY = Cur_date.Year
            EndY = Format(CDate(dpFromDate.Value), "yyyy")
            StartY = Format(CDate(dpFromDate.Value), "MM")
            MdStartDate = Format(CDate("01/" & StartY & "/" & Year(dpFromDate.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("31/07/" & Year(dpToDate.Value)), "dd-MM-yyyy")
            ' The branch that is taken depends on the month. For months 1 to 9, DT_date1 is 1
            ' October of the previous year and DT_date2 is the chosen day. For November or
            ' December, DT_date2 is the day before the month starts, so a November 2023 date gives
            ' 1/10/2023 to 31/10/2023.
            If StartY < "10" Then
                DT_date1.Value = Format(CDate("1/10/" & EndY - 1), "dd/MM/yyyy")
                Dim tmp = MdStartDate
                tmp = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = dpToDate.Value
            ElseIf StartY = "10" Then
                DT_date1.Value = "1/10/" & EndY
                DT_date2.Value = "30/09/" & EndY
            Else
                DT_date1.Value = "1/10/" & EndY
                Dim tmp = MdStartDate
                tmp = DateAdd("d", -1, MdStartDate)
                DT_date2.Value = tmp
            End If

        End If

    End Sub
    Private Sub OptMonth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptMonth.CheckedChanged
        Call Enable_Search_Data()
        dpMonth.Value = CDate(AllUser.MWorkSetting)
        ' For October to December this branch leaves dpToDate unchanged. Only the Else branch sets
        ' it, after replacing the earlier dpAllYear-based start with one built from dpMonth's own
        ' year.
        If dpMonth.Text = "10" Then
            dpFromDate.Value = CDate("1/" & (Format(dpMonth.Value, "MM")) & "/" & (Format(dpYear.Value, "yyyy")))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "11" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & Format(dpYear.Value, "yyyy"))
            DTmonth_from.Value = dpMonth.Value
        ElseIf dpMonth.Text = "12" Then
            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & (Format(dpYear.Value, "yyyy")))
            DTmonth_from.Value = dpMonth.Value
        Else
            dpFromDate.Value = CDate("1/" & (Format(dpMonth.Value, "MM")) & "/" & (Format(dpAllYear.Value, "yyyy")))
            DTmonth_from.Value = dpMonth.Value

            dpFromDate.Value = CDate("1/" & Format(dpMonth.Value, "MM") & "/" & (Format(dpMonth.Value, "yyyy")))
            DTmonth_from.Value = dpFromDate.Value
            dpToDate.Value = DateAdd("d", (-1), DateAdd("m", (DateDiff("m", DTmonth_from.Value, DTmonth_from.Value) + 1), CDate(Month(DTmonth_from.Value) & "/" & (Year(dpMonth.Value)))))
        End If
        Dim Cur_date = Today
        Dim StartY, EndY As Integer
        EndY = Cur_date.Year
        EndY = Format(CDate(dpMonth.Value), "yyyy")
        StartY = Format(CDate(dpMonth.Value), "MM")
        MdStartDate = Format(CDate("01/" & StartY & "/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        MdToDate = Format(CDate("31/07/" & Year(dpMonth.Value)), "dd-MM-yyyy")
        ' DT_date2 is the day before the month begins, so March 2024 gives 1/10/2023 to
        ' 29/02/2024. The DateAdd call turns the dd-MM-yyyy text in MdStartDate back into a date.
        If StartY < "10" Then
            DT_date1.Value = Format(CDate("1/10/" & EndY - 1), "dd/MM/yyyy")
            Dim tmp = MdStartDate
            tmp = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = tmp
        ElseIf StartY = "10" Then
            DT_date1.Value = "1/10/" & EndY
            DT_date2.Value = "30/09/" & EndY
        Else
            DT_date1.Value = "1/10/" & EndY
            Dim tmp = MdStartDate
            tmp = DateAdd("d", -1, MdStartDate)
            DT_date2.Value = tmp
        End If
        Call Call_Title()
        txtNo_id.Text = "ປະຈໍາເດືອນ " & Format(dpMonth.Value, "MM/yyyy")
    End Sub
    Private Sub OptGrp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptGrp.CheckedChanged
        Call Enable_Search_Data()
        ' An empty selection falls back to the first quarter, which needs Cmbgrp to hold at least
        ' one item.
        If Cmbgrp.Text = "" Then Cmbgrp.SelectedIndex = 0
        DateTimePicker1.Value = CDate(AllUser.MWorkSetting)
        ' Each index maps to a quarter starting in January, April, July or October. The end date
        ' is three months later minus one day, so index 1 gives 01/04 to 30/06. An index outside 0
        ' to 3 leaves both dates unchanged.
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", (-1), DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", (-1), DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", (-1), DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))
        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", (-1), DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If
        Call Call_Title()
        txtNo_id.Text = "ປະຈໍາ" & Cmbgrp.Text & "  ປິ " & Format(DateTimePicker1.Value, "yyyy")
    End Sub
    Private Sub Opt6month_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Opt6month.CheckedChanged
        Call Enable_Search_Data()
        DT6month.Value = CDate(AllUser.MWorkSetting)
        If Cmb6month.Text = "" Then Cmb6month.SelectedIndex = 0
        ' Index 0 gives 1 January to 30 June. Any other index gives 1 July to 31 December, because
        ' six months after 1 July is 1 January of the next year, minus one day.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", (-1), DateAdd("m", 6, CDate("01/01/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/07/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", (-1), DateAdd("m", 6, CDate("01/07/" & Year(DT6month.Value))))
        End If
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ປິ " & Format(DT6month.Value, "yyyy")
        Call Call_Title()
    End Sub
End Class
