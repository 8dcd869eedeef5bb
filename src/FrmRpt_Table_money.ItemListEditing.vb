' Maintains KPI definitions and their account items in two editable grids, picks a reporting
' period and prints a Crystal report of the KPIs. Selecting a row in FG_AC_Book copies its K_id
' into txtSF_id, and Button6 uses that value as the key when it rewrites the items shown in FG_AC.
' Grid edits and row removals stay in memory until BtnSave or Button6 deletes the matching table
' rows and inserts the grid again. The month pickers and the half-year picker fill the date boxes
' and write a period caption into txtNo_id, which Button7 places in the report header.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.Office.Interop
Imports ADODB

Partial Public Class FrmRpt_Table_money
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the half-year period from the year chosen in DT6month2. DT6month holds the year before,
    ''' and Cmb6month picks whether the period starts in the earlier year or the later one.
    ''' </summary>
    Private Sub DT6month2_ValueChanged(sender As Object, e As EventArgs) Handles DT6month2.ValueChanged

        Dim d6 As Date = Now
        ' The result keeps today's day and month in the year before, so a 2024 selection puts
        ' 2023 into DT6month.
        d6 = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = d6
        ' The string handed to CDate is parsed in the current culture's date order. Under a
        ' day-first culture, a DT6month year of 2023 gives 1 Oct 2023; adding 6 months and taking
        ' off one day gives 31 Mar 2024.
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            ' Under a day-first culture, a DT6month2 year of 2024 gives 1 Apr 2024 to 30 Sep 2024.
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))

        End If

        ' txtNo_id becomes the caption that Button7 puts into the report's Text1 object.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub

    Private Sub GroupBox5_Enter(sender As Object, e As EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub FG_AC_Book_ClickEvent(sender As Object, e As EventArgs) Handles FG_AC_Book.ClickEvent

        ' Only columns 1 to 7 accept keyboard or mouse edits; any other column, such as column 0,
        ' is locked.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Or FG_AC_Book.Col = 5 Or FG_AC_Book.Col = 6 Or FG_AC_Book.Col = 7 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' Column 1 of the chosen row becomes the K_id key that Button6 uses to delete and insert
        ' items.
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        Call LoadData2()
    End Sub

    Private Sub FG_AC_Book_ClientSizeChanged(sender As Object, e As EventArgs) Handles FG_AC_Book.ClientSizeChanged

    End Sub

    Private Sub FG_AC_Book_DblClick(sender As Object, e As EventArgs) Handles FG_AC_Book.DblClick
        ' The prompt shows columns 1 and 2 joined together. Confirming removes the row only from
        ' the grid; KPI_Table keeps it until BtnSave runs.
        AccCD = Me.FG_AC_Book.TextMatrix(Me.FG_AC_Book.Row, 1) & Me.FG_AC_Book.TextMatrix(Me.FG_AC_Book.Row, 2)

        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", _
                  MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        End If
    End Sub

    Private Sub FG_AC_Book_SelChange(sender As Object, e As EventArgs) Handles FG_AC_Book.SelChange

        ' Moving the selection with the keyboard applies the same editable rule and reload as a
        ' click does.
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Or FG_AC_Book.Col = 5 Or FG_AC_Book.Col = 6 Or FG_AC_Book.Col = 7 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        Call LoadData2()

    End Sub

    Private Sub Button4_Click_1(sender As Object, e As EventArgs) Handles Button4.Click
        ' Adds an empty row at the bottom. BtnSave inserts it as it stands, so a row left blank is
        ' saved with empty strings.
        FG_AC_Book.Rows = FG_AC_Book.Rows + 1
    End Sub
    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        ' Every row of KPI_Table is deleted, with no office filter, and the grid is written back
        ' in full. Rows removed from the grid by double-click are gone after this save. One
        ' transaction wraps the delete and the inserts, so a failing insert brings back the rows
        ' there were before the save.
        MDConnection.Conn.BeginTrans()
        Try
        MDConnection.Conn.Execute(("DELETE FROM KPI_Table  "))

        Dim RsKpi As New ADODB.Recordset
        ' RsKpi is read after the delete, and the insert branch runs only when it finds no rows.
        ' The Else branch does nothing.
        Call MDConnection.LoadRs(("Select * FROM KPI_Table  "), RsKpi)
        '-----------------------------
        Dim RowCnts As Integer
        ' Row 0 is the header, so the save starts at row 1 and writes every row through the last
        ' one.
        For RowCnts = 1 To FG_AC_Book.Rows - 1
            If RsKpi.RecordCount = 0 Then
                ' Grid columns 1 to 7 map in order to K_id, K_nm, k_nm_E, Fromula, Discip_L,
                ' Discip_E and grp. office_id, last_user and pc_nm come from Off_Id, MUserName and
                ' MDServerName, and the server clock supplies last_update.
                Dim Str2 As String = "INSERT INTO KPI_Table (K_id,K_nm, k_nm_E,Fromula,Discip_L,Discip_E,grp,office_id,last_update, last_user,pc_nm)  VALUES ( N'" & Apostrophe(FG_AC_Book.TextMatrix(RowCnts, 1)) & _
                                                   "', N'" & Apostrophe(FG_AC_Book.TextMatrix(RowCnts, 2)) & _
                                                   "', N'" & Apostrophe(FG_AC_Book.TextMatrix(RowCnts, 3)) & _
                                                   "', N'" & Apostrophe(FG_AC_Book.TextMatrix(RowCnts, 4)) & _
                                                   "', N'" & Apostrophe(FG_AC_Book.TextMatrix(RowCnts, 5)) & _
                                                   "', N'" & Apostrophe(FG_AC_Book.TextMatrix(RowCnts, 6)) & _
                                                     "', N'" & Apostrophe(FG_AC_Book.TextMatrix(RowCnts, 7)) & _
                                                   "',  N'" & Apostrophe(Off_Id) & _
                                                   "', Getdate(), N'" & Apostrophe(MUserName) & _
                                                   "', N'" & Apostrophe(MDServerName) & "') "
                Conn.Execute(Str2)
            Else


            End If
        Next

        RsKpi.Close()
        RsKpi = Nothing
        MDConnection.Conn.CommitTrans()
        Catch
            ' The error is thrown again after the rollback, so the completion message shows only
            ' after a successful commit.
            MDConnection.Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    Private Sub FG_AC_ClickEvent(sender As Object, e As EventArgs) Handles FG_AC.ClickEvent
        ' FG_AC allows edits in columns 1 to 9, two more than FG_AC_Book.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Or FG_AC.Col = 8 Or FG_AC.Col = 9 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

        ' The search button shows only over column 2, on any row. Its position is the cell's
        ' coordinates divided by 12 and 21 for Left and by 15 for Top. For example, a CellLeft of
        ' 1500 moves it 125 to the right of the grid's left edge.
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            BtnSearch.Left = FG_AC.Left + FG_AC.CellLeft / ((13 - 1)) + (FG_AC.CellWidth / ((23 - 2)))
            BtnSearch.Top = FG_AC.CellTop / ((18 - 3)) + FG_AC.Top
        End If
        ' The two drop-downs appear only over data rows (Row > 0) in columns 4 and 7. They are
        ' sized by dividing the cell width by 15 and placed by dividing the cell position by 15
        ' and 14.5.
        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / ((18 - 3))
            cmb_chek.Left = FG_AC.Left + FG_AC.CellLeft / ((18 - 3))
            cmb_chek.Top = FG_AC.CellTop / ((19 - 4.5)) + FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If
        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / ((18 - 3))
            cmb_list.Left = FG_AC.Left + FG_AC.CellLeft / ((18 - 3))
            cmb_list.Top = FG_AC.CellTop / ((19 - 4.5)) + FG_AC.Top
        Else
            cmb_list.Visible = False
        End If
    End Sub

    Private Sub FG_AC_DblClick(sender As Object, e As EventArgs) Handles FG_AC.DblClick
        ' The removal only affects the grid. KPI_Table_Item keeps the row until Button6 rewrites
        ' the items for this K_id.
        AccCD = Me.FG_AC.TextMatrix(Me.FG_AC.Row, 1) & Me.FG_AC.TextMatrix(Me.FG_AC.Row, 2)

        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", _
                  MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC.RemoveItem()
        End If
    End Sub


    Private Sub FG_AC_SelChange(sender As Object, e As EventArgs) Handles FG_AC.SelChange
        ' This handler only changes editability. The search button and the drop-downs stay where
        ' the last click placed them.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Or FG_AC.Col = 8 Or FG_AC.Col = 9 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub

    Private Sub Button5_Click_1(sender As Object, e As EventArgs) Handles Button5.Click
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub

    Private Sub Button6_Click_1(sender As Object, e As EventArgs) Handles Button6.Click
        ' Each statement here runs on its own. If an insert fails part-way, the delete stays done
        ' and only the rows before the failure are in the table.
        MDConnection.Conn.Execute(("DELETE FROM KPI_Table_Item where  K_id=N'" & Apostrophe(txtSF_id.Text) & "'   "))

        Dim RsItem As New ADODB.Recordset
        Call MDConnection.LoadRs(("Select * FROM KPI_Table_Item  where  K_id=N'" & Apostrophe(txtSF_id.Text) & "'   "), RsItem)
        '-----------------------------
        Dim RowCnts As Integer
        ' Each data row becomes one item under txtSF_id, including blank rows added by Button5.
        For RowCnts = 1 To FG_AC.Rows - 1
            If RsItem.RecordCount = 0 Then
                ' Grid column 1 is not saved; K_id always comes from txtSF_id. Columns 2, 3, 4, 7,
                ' 8 and 9 fill AC_code, ac_nm, chk, List, List_id and status.
                Dim Str2 As String = "INSERT INTO KPI_Table_Item (K_id,AC_code,ac_nm,chk,List,List_id,status, office_id,last_update, last_user,pc_nm)  VALUES ( N'" & Apostrophe(txtSF_id.Text) & _
                                                   "', N'" & Apostrophe(FG_AC.TextMatrix(RowCnts, 2)) & _
                                                   "', N'" & Apostrophe(FG_AC.TextMatrix(RowCnts, 3)) & _
                                                   "', N'" & Apostrophe(FG_AC.TextMatrix(RowCnts, 4)) & _
                                                    "', N'" & Apostrophe(FG_AC.TextMatrix(RowCnts, 7)) & _
                                                    "', N'" & Apostrophe(FG_AC.TextMatrix(RowCnts, 8)) & _
                                                    "', N'" & Apostrophe(FG_AC.TextMatrix(RowCnts, 9)) & _
                                                   "',  N'" & Apostrophe(Off_Id) & _
                                                   "', Getdate(), N'" & Apostrophe(MUserName) & _
                                                   "', N'" & Apostrophe(MDServerName) & "') "
                Conn.Execute(Str2)
                ' A value of -1 in column 5 stores kong as '1'; any other value, including an
                ' empty cell, stores '0'.
                If FG_AC.ValueMatrix(RowCnts, 5) = -1 Then
                    ' These updates match on K_id, AC_code and a flag still empty, so they reach
                    ' only the row just inserted, and two grid rows with the same account code keep
                    ' their own flags.
                    Conn.Execute("UPDATE KPI_Table_Item set kong='1'  WHERE kong is null and   K_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(RowCnts, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE KPI_Table_Item set kong='0'  WHERE kong is null and   K_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(RowCnts, 2)) & "'   ")
                End If
                ' Column 6 sets phk the same way: -1 gives '1', anything else gives '0'.
                If FG_AC.ValueMatrix(RowCnts, 6) = -1 Then
                    Conn.Execute("UPDATE KPI_Table_Item set phk='1'  WHERE phk is null and   K_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(RowCnts, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE KPI_Table_Item set phk='0'  WHERE phk is null and   K_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(RowCnts, 2)) & "'   ")
                End If
            Else


            End If
        Next

        RsItem.Close()
        RsItem = Nothing
        MsgBox("Save complete!")
    End Sub

    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        ' The dialog is modal, so Acc_Code and Acc_NmL are read only after it closes.
        Frm_Acccode_items2.ShowDialog()
        ' An empty Acc_Code leaves the row unchanged. Otherwise the current row gets the K_id, the
        ' account code and the account name.
        If Acc_Code = "" Then
        Else
            FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
            FG_AC.TextMatrix(FG_AC.Row, 2) = Acc_Code
            FG_AC.TextMatrix(FG_AC.Row, 3) = Acc_NmL
        End If
    End Sub

    Private Sub BtnEdit_Click(sender As Object, e As EventArgs) Handles BtnEdit.Click

        ' Panel4 stays visible until Button2 hides it.
        Panel4.Visible = True
    End Sub

    Private Sub Button2_Click_3(sender As Object, e As EventArgs) Handles Button2.Click
        Panel4.Visible = False
    End Sub


    Private Sub cmb_chek_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_chek.SelectedIndexChanged
        ' The chosen text goes into column 4, which Button6 saves as chk.
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub

    Private Sub cmb_list_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        ' Column 7 receives the text, and column 8 gets 0 for the first item or 1 for any other.
        ' Button6 saves them as List and List_id.
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If

    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(sender As Object, e As EventArgs) Handles OptMonth_to_month.CheckedChanged
        ' CheckedChanged runs on both checking and unchecking, so these steps also repeat when the
        ' option is cleared.
        Enable_Search_Data()
        Hyy.Value = MWorkSetting
        ' Setting M2.SelectedIndex raises M2_SelectedIndexChanged, which recomputes the period
        ' through LoadHalfYear.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If

        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If

    End Sub

    'Monthly
    Private Sub M1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles M1.SelectedIndexChanged
        ' When M2 is pushed up to M1, M2's own handler runs LoadHalfYear first, and this handler
        ' runs it again with the same indexes.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        LoadHalfYear()
    End Sub

    Private Sub M2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
        LoadHalfYear()
    End Sub
    Private Sub LoadHalfYear()
        'Last type of condition is load month to month.
        If M1.SelectedIndex < M2.SelectedIndex Then
            Dim MnthStart As Double = M1.SelectedIndex + 1
            Dim MnthTo As Double = M2.SelectedIndex + 1
            ' Indexes are zero-based, so index 0 is month 1. The string is parsed in the current
            ' culture's date order, which needs day-first for the 01 to be read as the day.
            MdStartDate = Format(CDate("01" & "/" & MnthStart & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & MnthTo & "/" & Year(Hyy.Value)), "dd-MM-yyyy")

            ' Adding a month to the first of M2's month and taking off one day gives that month's
            ' last day. For example, with M1 index 0, M2 index 2 and year 2024, the period runs
            ' from 01-01-2024 to 31-03-2024.
            Dim DT As Date = DateAdd("M", 1, MdToDate)
            Dim dt1 As Date = DateAdd("d", -1, DT)
            MdToDate = Format(dt1, "dd-MM-yyyy")

            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else
            Dim MnthStart As Double = M1.SelectedIndex + 1
            Dim MnthTo As Double = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01" & "/" & MnthStart & "/" & Year(Hyy.Value)), "dd-MM-yyyy")

            MdToDate = Format(CDate("01" & "/" & MnthTo & "/" & Year(Hyy.Value)), "dd-MM-yyyy")

            Dim DT As Date = DateAdd("M", 1, MdToDate)
            Dim dt1 As Date = DateAdd("d", -1, DT)
            MdToDate = Format(dt1, "dd-MM-yyyy")

            ' A single-month period shows only M1's name and the year.
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If

        ' The date pickers take the dd-MM-yyyy strings through implicit conversion, which again
        ' depends on the current culture.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate

        ' Copying the caption into txtNo_id makes it the period text that Button7 puts into Text1.
        txtNo_id.Text = Lb.Text

    End Sub
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' The right outer join keeps every KPI_Table row, even one with no matching
        ' RPT_KPI_Table_item1 row. The cross join, filtered to one office_id, repeats that
        ' office's address, contact details and logo on every row. Rows are ordered by K_id.
        Dim Sql As String = " SELECT     RPT_KPI_Table_item1.*,KPI_Table.K_nm, " & _
                            "KPI_Table.amt as amt1," & _
                            "KPI_Table.amt_plan_this_year as amt2  ," & _
                            "KPI_Table.amt_plan_year1 as amt3 ," & _
                             "KPI_Table.amt_plan_year2 as amt4," & _
                             "KPI_Table.amt_plan_year3 as amt5,  " & _
                            " dbo.AP_Office.off_nm, " & _
                            " dbo.AP_Office.off_StrtL, dbo.AP_Office.off_NoL,      dbo.AP_Office.off_VillageL, dbo.AP_Office.Off_DistL, dbo.AP_Office.Off_ProvL, AP_Office.off_StrtE, dbo.AP_Office.off_NoE,      dbo.AP_Office.off_VillageE, dbo.AP_Office.Off_DistE, dbo.AP_Office.Off_ProvE, dbo.AP_Office.Tel, dbo.AP_Office.Fax, dbo.AP_Office.com_logo   FROM         RPT_KPI_Table_item1  RIGHT OUTER JOIN       KPI_Table ON RPT_KPI_Table_item1.K_id = KPI_Table.K_id " & _
                            "CROSS JOIN AP_Office    where 1=1  " & _
                            "  and  AP_Office.off_id='" & Apostrophe(AllUser.Off_Id) & "' order by  KPI_Table.K_id  "
        Call MDConnection.LoadRs(Sql, rs)
        ' An empty result shows a message and returns before a report is built.
        If rs.RecordCount = 0 Then
            MsgBox("Data empty", MsgBoxStyle.Information, "Check")
            Exit Sub
        End If

        Dim Rpt As New CrystalReport_KIP_Table_All
        Dim prv As New FrmPreview

        If chk_kip.Checked = True Then

        Else

        End If
        Dim objText As TextObject

        ' Each named text object in the report layout receives a form value: the header, the
        ' period caption, four signature lines and the place.
        objText = Rpt.ReportDefinition.ReportObjects.Item("Text24")
        objText.Text = txtheader1.Text
        objText = Rpt.ReportDefinition.ReportObjects.Item("Text1")
        objText.Text = txtNo_id.Text
        objText = Rpt.ReportDefinition.ReportObjects.Item("Text5")
        objText.Text = txtSig1.Text
        objText = Rpt.ReportDefinition.ReportObjects.Item("Text7")
        objText.Text = txtSig2.Text
        objText = Rpt.ReportDefinition.ReportObjects.Item("Text4")
        objText.Text = txtSig3.Text
        objText = Rpt.ReportDefinition.ReportObjects.Item("Text3")
        objText.Text = txtSig4.Text

        objText = Rpt.ReportDefinition.ReportObjects.Item("Text2")
        objText.Text = txtplace.Text

        objText = Rpt.ReportDefinition.ReportObjects.Item("Text20")
        ' txty1.Text is converted to a number to subtract 1, so "2024" prints as 2023. Non-numeric
        ' text makes this line throw.
        objText.Text = txty1.Text - 1
        objText = Rpt.ReportDefinition.ReportObjects.Item("Text16")
        objText.Text = txty1.Text
        objText = Rpt.ReportDefinition.ReportObjects.Item("Text18")
        objText.Text = txty2.Text
        objText = Rpt.ReportDefinition.ReportObjects.Item("Text19")
        objText.Text = txty3.Text



        ' The ADO recordset is bound as the report's data before the viewer receives the report.
        Rpt.SetDataSource(rs)
        Rpt.Refresh()

        prv.ReportViewer.ReportSource = Rpt
        prv.ReportViewer.DisplayGroupTree = False
        prv.WindowState = FormWindowState.Maximized

        ' Show is not modal, so the preview stays open while the form keeps running.
        prv.Show()
        Rpt = Nothing

    End Sub


End Class
