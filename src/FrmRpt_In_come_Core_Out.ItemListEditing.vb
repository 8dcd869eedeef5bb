' Sets a report period in dpFromDate and dpToDate from a quarter, half-year or month-range choice,
' builds a donor filter clause in Shr_Donnor, and edits two grids. FG_AC_Book holds headings.
' FG_AC holds the items for the heading whose column-1 id was last copied into txtSF_id. Clicking
' a grid cell can place a combo box or search button over the cell, and the chosen value is
' written back into the current row. Each save button deletes the matching stored rows and inserts
' every grid row again inside one transaction, so a failure leaves the table as it was.
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.Office.Interop.Excel
Imports CrystalDecisions.Shared
Partial Public Class FrmRpt_In_come_Core_Out
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cmbgrp picks a quarter: index 0 to 3 start in January, April, July and October of the
    ''' picker's year. The literals are written day/month/year. Read that way, index 1 gives 01/04/Y
    ''' to one day before 01/07/Y, which is the last day of June.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If Cmbgrp.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/01/" & Year(DateTimePicker1.Value))
            ' Adding three months and then subtracting one day ends the range on the quarter's
            ' last day, whatever the month lengths are.
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/01/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 1 Then
            dpFromDate.Text = CDate("01/04/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/04/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 2 Then
            dpFromDate.Text = CDate("01/07/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/07/" & Year(DateTimePicker1.Value))))

        ElseIf Cmbgrp.SelectedIndex = 3 Then
            dpFromDate.Text = CDate("01/10/" & Year(DateTimePicker1.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 3, CDate("01/10/" & Year(DateTimePicker1.Value))))
        End If

        ' load_date runs on every value change, even when Cmbgrp has no selection and the range
        ' above was not touched.
        Call load_date()
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged

    End Sub

    ''' <summary>
    ''' Looks up the donor by the symbol shown in the combo and stores its Don_ID in txtdonner_ID.
    ''' If no record matches, txtdonner_ID keeps its earlier value and the filter below is built
    ''' from that value.
    ''' </summary>
    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        ' Doubling apostrophes keeps a symbol that contains a quote inside the N'...' literal.
        LoadRs("Select * From AP_Donnor Where Don_Sym=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            txtdonner_ID.Text = Trim(rs("Don_ID").Value)
        End If
        ' State 1 is the ADO open state, so only an open recordset is closed.
        If rs.State = 1 Then rs.Close()
        ' Index 0 means all donors and clears the filter. Otherwise Shr_Donnor holds a clause that
        ' starts with AND, so it has to follow an existing WHERE condition.
        If Cmb_donner.SelectedIndex = 0 Then
            Shr_Donnor = ""
        Else
            Shr_Donnor = " AND Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
        End If
    End Sub

    ''' <summary>
    ''' Builds a half-year period that ends in DT6month2's year. With DT6month2 in year Y, DT6month
    ''' moves to Y-1. Index 0 then gives 01/10/(Y-1) through the day before 01/04/Y, which is the
    ''' end of March. Any other index gives 01/04/Y through the end of September Y. AddYears turns
    ''' 29 February into 28 February when the target year is not a leap year.
    ''' </summary>
    Private Sub DT6month2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DT6month2.ValueChanged
        Dim d As DateTime = Now()
        ' DT6month gets today's day and month in the year before DT6month2's.
        d = Today.AddYears(Year(DT6month2.Value) - 1 - Today.Year)
        DT6month.Value = d
        If Cmb6month.SelectedIndex = 0 Then
            dpFromDate.Text = CDate("01/10/" & Year(DT6month.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/10/" & Year(DT6month.Value))))
        Else
            dpFromDate.Text = CDate("01/04/" & Year(DT6month2.Value))
            dpToDate.Text = DateAdd("d", -1, DateAdd("m", 6, CDate("01/04/" & Year(DT6month2.Value))))
        End If
        ' The caption shown in txtNo_id joins the half chosen in Cmb6month with both years.
        txtNo_id.Text = "6 ເດືອນ" & Cmb6month.Text & "  ສົກປິ " & Format(DT6month.Value, "yyyy") & " - " & Format(DT6month2.Value, "yyyy")
    End Sub


    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Columns 1 to 4 become editable and all other columns read-only. The clicked row's column-1
    ''' value becomes txtSF_id, which the item save and the account search both use. A click on
    ''' column 4 of a data row overlays Cmb_Status on the cell. The divisions turn the grid's cell
    ''' metrics into form coordinates.
    ''' </summary>
    Private Sub FG_AC_Book_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.ClickEvent
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else

            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        If FG_AC_Book.Col = 4 And FG_AC_Book.Row > 0 Then
            Cmb_Status.Visible = True
            Cmb_Status.Width = FG_AC_Book.CellWidth / 15
            Cmb_Status.Left = FG_AC_Book.Left + (FG_AC_Book.CellLeft / 15)
            Cmb_Status.Top = (FG_AC_Book.CellTop / 14.5) + FG_AC_Book.Top
        Else
            Cmb_Status.Visible = False
        End If
        ' LoadData2 runs after txtSF_id has been updated, so it sees the newly selected heading
        ' id.
        LoadData2()
    End Sub

    ''' <summary>
    ''' Removes the row from the grid only. The stored table changes when BtnSave next runs. Columns
    ''' 1 and 2 are joined only to show the row in the prompt.
    ''' </summary>
    Private Sub FG_AC_Book_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.DblClick
        AccCD = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1) & FG_AC_Book.TextMatrix(FG_AC_Book.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC_Book.RemoveItem()
        End If
    End Sub

    ''' <summary>
    ''' Keyboard or drag selection applies the same editability rules and heading-id update as a
    ''' click, but it places no overlay combo.
    ''' </summary>
    Private Sub FG_AC_Book_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC_Book.SelChange
        If FG_AC_Book.Col = 1 Or FG_AC_Book.Col = 2 Or FG_AC_Book.Col = 3 Or FG_AC_Book.Col = 4 Then
            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else

            FG_AC_Book.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        txtSF_id.Text = FG_AC_Book.TextMatrix(FG_AC_Book.Row, 1)
        LoadData2()
    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Appends a blank row. Blank rows are still inserted as empty strings on save.
        FG_AC_Book.Rows += 1
    End Sub

    ''' <summary>
    ''' Replaces the entire In_come_by_Core_out table with the grid contents. Grid row 0 is the
    ''' header, so rows 1 to Rows-1 are written. Each grid column 1 to 4 maps to SF_id, SF_nm,
    ''' SF_nm_E and grp in order.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Conn.BeginTrans()
        Try
        Conn.Execute("DELETE FROM In_come_by_Core_out  ")
        Dim rs As New ADODB.Recordset
        Dim sSql As String, sSql1 As String
        LoadRs("Select * FROM In_come_by_Core_out  ", rs)
        Dim i As Integer
        For i = 1 To FG_AC_Book.Rows - 1
            ' A row is inserted only while the recordset read after the delete holds no records.
            ' If it holds any, the loop writes nothing.
            If rs.RecordCount = 0 Then
                sSql = "INSERT INTO In_come_by_Core_out (SF_id,SF_nm, SF_nm_E,grp,office_id,last_update, last_user,pc_nm) " & _
                    " VALUES ( N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 1)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 2)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 3)) & "', N'" & Apostrophe(FG_AC_Book.TextMatrix(i, 4)) & _
                    "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                Conn.Execute(sSql)
            Else

            End If
        Next
        Conn.CommitTrans()
        rs.Close()
        rs = Nothing
        Catch
            ' Rolling back restores the deleted rows too. Rethrowing means the completion message
            ' is never shown after a failure.
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    ''' <summary>
    ''' Columns 1 to 7 are editable. Column 2 shows BtnSearch near the cell's right side. On data
    ''' rows, column 4 overlays cmb_chek and column 7 overlays cmb_list. Each overlay is hidden
    ''' again when another column is clicked.
    ''' </summary>
    Private Sub FG_AC_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else

            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        BtnSearch.Visible = False
        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            BtnSearch.Left = FG_AC.Left + (FG_AC.CellLeft / 15) + (FG_AC.CellWidth / 21)
            BtnSearch.Top = (FG_AC.CellTop / 15) + FG_AC.Top
        End If
        If FG_AC.Col = 4 And FG_AC.Row > 0 Then
            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / 15
            cmb_chek.Left = FG_AC.Left + (FG_AC.CellLeft / 15)
            cmb_chek.Top = (FG_AC.CellTop / 14.5) + FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If

        If FG_AC.Col = 7 And FG_AC.Row > 0 Then
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = FG_AC.Left + (FG_AC.CellLeft / 15)
            cmb_list.Top = (FG_AC.CellTop / 14.5) + FG_AC.Top
        Else
            cmb_list.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Like the heading grid, this only removes the grid row. The stored items change when Button6
    ''' saves.
    ''' </summary>
    Private Sub FG_AC_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG_AC.RemoveItem()
        End If
    End Sub

    Private Sub FG_AC_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else

            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If

    End Sub
    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        FG_AC.Rows += 1
    End Sub
    ''' <summary>
    ''' Replaces the items stored under the heading in txtSF_id. Grid columns 1, 2, 3, 4, 7 and 8 go
    ''' to SF_Iten_id, AC_code, SF_Iten_nm, chk, List and List_id. The checkbox columns 5 and 6 are
    ''' written afterwards as kong and phk.
    ''' </summary>
    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Conn.BeginTrans()
        Try
        Conn.Execute("DELETE FROM In_come_by_Core_out_Item where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'   ")
        Dim rs As New ADODB.Recordset
        Dim sSql As String, sSql1 As String
        LoadRs("Select * FROM In_come_by_Core_out_Item  where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'   ", rs)
        Dim i As Integer
        For i = 1 To FG_AC.Rows - 1
            If rs.RecordCount = 0 Then
                sSql = "INSERT INTO In_come_by_Core_out_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) " & _
                    " VALUES ( N'" & Apostrophe(txtSF_id.Text) & "',  N'" & Apostrophe(FG_AC.TextMatrix(i, 1)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 3)) & _
                    "', N'" & Apostrophe(FG_AC.TextMatrix(i, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 7)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 8)) & _
                    "',  N'" & Apostrophe(Off_Id) & "', Getdate(), N'" & Apostrophe(MUserName) & "', N'" & Apostrophe(MDServerName) & "') "
                Conn.Execute(sSql)

                ' The kong and phk flags are set by AC_code within the heading, on the row whose
                ' flag is still empty, which is the row just inserted, so grid rows sharing an
                ' AC_code keep their own checkbox values.
                If FG_AC.ValueMatrix(i, 5) = True Then
                    Conn.Execute("UPDATE In_come_by_Core_out_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(i, 2), "'", "''") & "'   ")
                Else
                    Conn.Execute("UPDATE In_come_by_Core_out_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(i, 2), "'", "''") & "'   ")
                End If
                If FG_AC.ValueMatrix(i, 6) = True Then
                    Conn.Execute("UPDATE In_come_by_Core_out_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(i, 2), "'", "''") & "'   ")
                Else
                    Conn.Execute("UPDATE In_come_by_Core_out_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Replace(txtSF_id.Text, "'", "''") & "' and AC_code = '" & Replace(FG_AC.TextMatrix(i, 2), "'", "''") & "'   ")
                End If
            Else

            End If

        Next
        rs.Close()
        rs = Nothing
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub
    ''' <summary>
    ''' Opens the account picker modally and then reads the Acc_Code and Acc_NmL it leaves behind.
    ''' An empty Acc_Code leaves the row unchanged. Otherwise column 1 receives the current heading
    ''' id and columns 2 and 3 receive the account.
    ''' </summary>
    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        Call My.Forms.Frm_Acccode_items2.ShowDialog()
        If Acc_Code = "" Then
            Exit Sub
        End If
        FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
        FG_AC.TextMatrix(FG_AC.Row, 2) = Acc_Code
        FG_AC.TextMatrix(FG_AC.Row, 3) = Acc_NmL
    End Sub

    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        Panel4.Visible = True
    End Sub

    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Panel4.Visible = False
    End Sub
    Private Sub cmb_chek_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_chek.SelectedIndexChanged
        ' Whatever is picked is copied into column 4, which the item save stores as chk.
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub
    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        ' The first list entry gives List_id 0 and any other entry gives 1. Column 8 is saved as
        ' List_id.
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If
    End Sub


    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck. Hyy is reset to MWorkSetting and M2 is
    ''' raised to at least M1. Changing M2 fires M2's handler, which recomputes the period.
    ''' </summary>
    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged

        Enable_Search_Data()
        Hyy.Value = CDate(MWorkSetting)
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
    End Sub
    ''' <summary>
    ''' Setting M2 here also fires M2's handler, so LoadHalfYear can run twice for one change.
    ''' </summary>
    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If

        Call LoadHalfYear()

    End Sub

    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
        Call LoadHalfYear()
    End Sub
    ''' <summary>
    ''' Turns the M1 to M2 month range in Hyy's year into dpFromDate and dpToDate. Both branches
    ''' compute the same dates and differ only in the caption: a single month is labelled with M1
    ''' alone.
    ''' </summary>
    Private Sub LoadHalfYear()
        Dim mm1 As Double
        Dim mm2 As Double
        Dim MStartDate As Date
        Dim MToDate As Date

        If M1.SelectedIndex < M2.SelectedIndex Then
            mm1 = M1.SelectedIndex + 1
            mm2 = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & mm1 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & mm2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            ' The first day of the end month plus one month, minus one day, is that month's last
            ' day. For example, M1 index 2 and M2 index 4 give 01-03-Y to 31-05-Y, and an end
            ' month of February gives the 28th or the 29th as the year requires.
            MStartDate = DateAdd("M", 1, Me.MdToDate)
            MToDate = DateAdd("d", -1, MStartDate)
            MdToDate = Format(MToDate, "dd-MM-yyyy")

            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else
            mm1 = M1.SelectedIndex + 1
            mm2 = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & mm1 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & mm2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MStartDate = DateAdd("M", 1, Me.MdToDate)
            MToDate = DateAdd("d", -1, MStartDate)
            MdToDate = Format(MToDate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If

        ' MdStartDate and MdToDate are members of the form, so the range is also available outside
        ' this method.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub

    Private Sub Cmb_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Status.SelectedIndexChanged
        ' The chosen status is copied into column 4, which BtnSave stores as grp.
        FG_AC_Book.TextMatrix(FG_AC_Book.Row, 4) = Cmb_Status.Text
    End Sub
End Class
