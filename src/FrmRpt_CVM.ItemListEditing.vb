' Edits the list of account items attached to one report row, whose keys are held in txtSF_id,
' TextBox2 and txtID_R, through the FG_AC grid, and sets the month range used to load report data.
' Clicking a cell places a search button or one of two combo boxes over it, and their picks are
' written back into the current grid row. Saving replaces every stored item for that key with the
' grid rows inside one transaction. The month pickers keep the range in order, recompute the start
' and end dates, and reload through LoadData_WT.
Imports System.Data.OleDb
Imports ADODB
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_CVM
    Inherits System.Windows.Forms.Form

#Region "Grid Configuration"

    Private Sub FG_AC_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.ClickEvent
        ' Columns 1 to 7 take keyboard and mouse editing; column 0 and column 8, which holds the
        ' list flag set from cmb_list, stay read-only.
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
        ' The button is hidden on every click and shown again only for column 2, so it never stays
        ' over another cell.
        BtnSearch.Visible = False

        If FG_AC.Col = 2 Then
            BtnSearch.Visible = True
            ' CellLeft and CellWidth are in twips, so dividing by 15 turns them into pixels; a
            ' CellLeft of 1500 gives 100 pixels, and CellWidth/21 shifts the button about two
            ' thirds of the way across the cell.
            BtnSearch.Left = Me.FG_AC.Left + (Me.FG_AC.CellLeft / 15) + (Me.FG_AC.CellWidth / 21)
            BtnSearch.Top = (Me.FG_AC.CellTop / 15) + Me.FG_AC.Top
        End If

        ' Row 0 is the header, so the combo only appears over data rows.
        If FG_AC.Col = 4 And FG_AC.Row > 0 Then 'status
            cmb_chek.Visible = True
            cmb_chek.Width = FG_AC.CellWidth / 15
            cmb_chek.Left = Me.FG_AC.Left + (Me.FG_AC.CellLeft / 15)
            ' Top is divided by 14.5 rather than 15, so a CellTop of 1450 twips lands at 100
            ' pixels.
            cmb_chek.Top = (Me.FG_AC.CellTop / 14.5) + Me.FG_AC.Top
        Else
            cmb_chek.Visible = False
        End If

        If FG_AC.Col = 7 And FG_AC.Row > 0 Then 'List
            cmb_list.Visible = True
            cmb_list.Width = FG_AC.CellWidth / 15
            cmb_list.Left = Me.FG_AC.Left + (Me.FG_AC.CellLeft / 15)
            cmb_list.Top = (Me.FG_AC.CellTop / 14.5) + Me.FG_AC.Top
        Else
            cmb_list.Visible = False
        End If

    End Sub

    Private Sub FG_AC_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.DblClick
        ' AllUser.AccCD keeps the joined column 1 and 2 text after the prompt, whether or not the
        ' row is removed.
        AllUser.AccCD = FG_AC.TextMatrix(FG_AC.Row, 1) & FG_AC.TextMatrix(FG_AC.Row, 2)
        Dim Result As Integer = MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AllUser.AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", _
                                                         MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If Result = DialogResult.Yes Then
            FG_AC.RemoveItem()
        End If

    End Sub
    Private Sub FG_AC_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG_AC.SelChange
        If FG_AC.Col = 1 Or FG_AC.Col = 2 Or FG_AC.Col = 3 Or FG_AC.Col = 4 Or FG_AC.Col = 5 Or FG_AC.Col = 6 Or FG_AC.Col = 7 Then
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        Else
            FG_AC.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' New rows are only appended at the bottom; BtnSearch or the combos then fill them.
        FG_AC.Rows = FG_AC.Rows + 1
    End Sub

#End Region


    ''' <summary>
    ''' Saving deletes every stored row for the three keys, then inserts one row per grid row; a
    ''' failure anywhere rolls all of it back.
    ''' </summary>
    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim rsn As Recordset
        Conn.BeginTrans()
        Try
        Conn.Execute("DELETE FROM CVM_Item where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "' and Rpt_id=N'" & Apostrophe(TextBox2.Text) & "'  and Rpt_id_row=N'" & Apostrophe(txtID_R.Text) & "'   ")
        rsn = New Recordset
        ' This select runs after the delete on the same keys inside the transaction, so it is
        ' expected to be empty and every grid row gets inserted.
        LoadRs("Select * FROM CVM_Item  where  SF_id=N'" & Apostrophe(txtSF_id.Text) & "'  and Rpt_id=N'" & Apostrophe(TextBox2.Text) & "'  and Rpt_id_row=N'" & Apostrophe(txtID_R.Text) & "'    ", rsn)
        ' Starts at 1 to skip the header row.
        For i As Integer = 1 To FG_AC.Rows - 1
            If rsn.RecordCount = 0 Then
                Dim Sql As String
                ' Grid columns map as 1 to SF_Iten_id, 2 to AC_code, 3 to SF_Iten_nm, 4 to chk, 7
                ' to List and 8 to List_id; columns 5 and 6 are stored by the updates below.
                Sql = "INSERT INTO CVM_Item " & _
                      "(SF_id,Rpt_id,Rpt_id_row,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id," & _
                        "last_update, last_user,pc_nm) " & _
                      " VALUES ( N'" & Apostrophe(txtSF_id.Text) & "'" & _
                      ",  N'" & Apostrophe(TextBox2.Text) & "'" & _
                      ",  N'" & Apostrophe(txtID_R.Text) & "'" & _
                      ",  N'" & Apostrophe(FG_AC.TextMatrix(i, 1)) & "'" & _
                      ", N'" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'" & _
                      ", N'" & Apostrophe(FG_AC.TextMatrix(i, 3)) & "'" & _
                      ", N'" & Apostrophe(FG_AC.TextMatrix(i, 4)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 7)) & "', N'" & Apostrophe(FG_AC.TextMatrix(i, 8)) & "', " & _
                        " N'" & Apostrophe(AllUser.Off_Id) & "', " & _
                      "Getdate(), N'" & Apostrophe(AllUser.MUserName) & "', N'" & Apostrophe(AllUser.MDServerName) & "') "

                Conn.Execute(Sql)
                If FG_AC.ValueMatrix(i, 5) = True Then
                    ' The kong and phk flags are written by separate updates keyed on AC_code and on
                    ' the flag still being empty, which only the row just inserted has, so grid rows
                    ' sharing an account code keep their own flags.
                    Conn.Execute("UPDATE CVM_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   and Rpt_id=N'" & Apostrophe(TextBox2.Text) & "'  and Rpt_id_row=N'" & Apostrophe(txtID_R.Text) & "'   ")

                Else
                    Conn.Execute("UPDATE CVM_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'  and Rpt_id=N'" & Apostrophe(TextBox2.Text) & "'  and Rpt_id_row=N'" & Apostrophe(txtID_R.Text) & "'     ")
                End If

                ' Column 6 is a checkbox read through ValueMatrix and stored as '1' or '0'.
                If FG_AC.ValueMatrix(i, 6) = True Then
                    Conn.Execute("UPDATE CVM_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'  and Rpt_id=N'" & Apostrophe(TextBox2.Text) & "'  and Rpt_id_row=N'" & Apostrophe(txtID_R.Text) & "'    ")

                Else
                    Conn.Execute("UPDATE CVM_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(txtSF_id.Text) & "' and AC_code = '" & Apostrophe(FG_AC.TextMatrix(i, 2)) & "'   and Rpt_id=N'" & Apostrophe(TextBox2.Text) & "'  and Rpt_id_row=N'" & Apostrophe(txtID_R.Text) & "'   ")
                End If
            Else

            End If
        Next
        rsn.Close()
        rsn = Nothing
        Conn.CommitTrans()
        Catch
            ' The error is rethrown after the rollback, so the message below appears only when the
            ' commit succeeded.
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("Save complete!")


    End Sub

    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click

        ' The dialog is modal and hands its pick back through AllUser; an empty Acc_Code means
        ' nothing was chosen and the row is left untouched.
        Frm_Acccode_items2.ShowDialog()

        If AllUser.Acc_Code = "" Then

        Else
            ' Column 1 takes the form's SF_id, not a value from the dialog.
            FG_AC.TextMatrix(FG_AC.Row, 1) = txtSF_id.Text
            FG_AC.TextMatrix(FG_AC.Row, 2) = AllUser.Acc_Code
            FG_AC.TextMatrix(FG_AC.Row, 3) = AllUser.Acc_NmL
        End If
    End Sub
    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click

        Panel4.Visible = True
        LoadData()
    End Sub
    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Panel4.Visible = False


    End Sub

    Private Sub cmb_chek_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_chek.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub
    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text
        If cmb_list.SelectedIndex = 0 Then
            ' The first list entry stores 0 in column 8 and any other entry stores 1, which is
            ' saved as List_id.
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If
    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        ' Changing Hyy here can also raise Hyy_ValueChanged, so LoadData_WT may run twice.
        Hyy.Value = CDate(AllUser.MWorkSetting)
        LoadData_WT()
    End Sub

    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' M1 never stays after M2; the change here raises M2's handler as well, so LoadHalfYear
        ' and LoadData_WT can run once more.
        If M2.SelectedIndex < M1.SelectedIndex Then
            M2.SelectedIndex = M1.SelectedIndex
        End If
        LoadHalfYear()
        LoadData_WT()
    End Sub

    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        If M2.SelectedIndex < M1.SelectedIndex Then
            M1.SelectedIndex = M2.SelectedIndex
        End If
        LoadHalfYear()
        LoadData_WT()
    End Sub

    Private Sub LoadHalfYear()
        Dim monthFrom, monthTo As Double
        Dim DateE, DateF As Date
        ' Both branches compute the same dates; only the label differs, and the else branch is
        ' reached when both months match.
        If M1.SelectedIndex < M2.SelectedIndex Then
            monthFrom = M1.SelectedIndex + 1
            monthTo = M2.SelectedIndex + 1
            ' SelectedIndex is zero-based, so index 3 gives month 4.
            MdStartDate = Format(CDate("01" & "/" & monthFrom & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & monthTo & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            ' The end date is the last day of the end month: for month 4, the first of month 5
            ' minus one day is day 30 of month 4.
            DateE = DateAdd("M", 1, MdToDate)
            DateF = DateAdd("d", -1, DateE)
            MdToDate = Format(DateF, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else
            monthFrom = M1.SelectedIndex + 1
            monthTo = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01" & "/" & monthFrom & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & monthTo & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            DateE = DateAdd("M", 1, MdToDate)
            DateF = DateAdd("d", -1, DateE)
            MdToDate = Format(DateF, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text

        End If
        ' The same range is pushed into the date pickers, the label L5 and txtNo_id.
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub

    Private Sub Hyy_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hyy.ValueChanged
        ' Any change to the year reloads the data for the current range.
        LoadData_WT()
    End Sub


End Class
