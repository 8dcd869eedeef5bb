' Handles editing of the item list in the FG_AC grid and the month and year choices that set the
' report's date range. Picker buttons and combo boxes write into the grid's current row. Button6
' then replaces every stored water_volume_Item row for the current SF_id with the grid contents,
' inside one transaction. The month selectors M1 and M2 and the year control Hyy feed
' LoadHalfYear, which sets the date pickers and labels, and each change reloads data through
' LoadData_WT.
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FrmRpt_water_volume
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grid columns 1 to 4, 7 and 8 map to the inserted item fields, and columns 5 and 6 set the
    ''' kong and phk flags after each insert.
    ''' </summary>
    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        ' Every saved item for this SF_id is deleted first. A save therefore replaces the whole
        ' set with the grid rows and does not merge with what was stored. One transaction wraps
        ' the delete and the inserts, so a failed save keeps the rows saved before.
        Conn.BeginTrans()
        Try
        Conn.Execute("DELETE FROM water_volume_Item where  SF_id=N'" & Apostrophe(Me.txtSF_id.Text) & "'   ")
        Dim Rs2 As New ADODB.Recordset
        Dim Strcode As String


        ' Rs2 is read once before the loop. A row is written only when that read returned no
        ' records; if it returned any, every grid row is skipped.
        LoadRs("Select * FROM water_volume_Item  where  SF_id=N'" & Apostrophe(Me.txtSF_id.Text) & "'   ", Rs2)
        ' Row 0 is skipped, so data starts at row 1. With Rows = 1 the loop runs zero times, and
        ' only the delete takes effect.
        For a = 1 To FG_AC.Rows - 1
            If Rs2.RecordCount = 0 Then
                Strcode = "INSERT INTO water_volume_Item (SF_id,SF_Iten_id,AC_code,SF_Iten_nm,chk,List,List_id, office_id,last_update, last_user,pc_nm) " & _
            " VALUES ( N'" & Apostrophe(Me.txtSF_id.Text) & "', " & _
                               " N'" & Apostrophe(Me.FG_AC.TextMatrix(a, 1)) & "', " & _
                               " N'" & Apostrophe(Me.FG_AC.TextMatrix(a, 2)) & "', " & _
                               " N'" & Apostrophe(Me.FG_AC.TextMatrix(a, 3)) & "', " & _
                               " N'" & Apostrophe(Me.FG_AC.TextMatrix(a, 4)) & "', " & _
                               " N'" & Apostrophe(Me.FG_AC.TextMatrix(a, 7)) & "', " & _
                               " N'" & Apostrophe(Me.FG_AC.TextMatrix(a, 8)) & "',  " & _
                               " N'" & Apostrophe(AllUser.Off_Id) & "', Getdate(), " & _
                               " N'" & Apostrophe(AllUser.MUserName) & "', " & _
                               " N'" & Apostrophe(AllUser.MDServerName) & "') "
                Conn.Execute(Strcode)

                ' A checked cell reads as -1, and any other value stores '0'. The update matches on
                ' AC_code and a flag still empty, so it reaches only the row just inserted, and grid
                ' rows that share an AC_code keep their own flags.
                If Me.FG_AC.ValueMatrix(a, 5) = -1 Then
                    Conn.Execute("UPDATE water_volume_Item set kong='1'  WHERE kong is null and   SF_id =N'" & Apostrophe(Me.txtSF_id.Text) & "' and AC_code = '" & Apostrophe(Me.FG_AC.TextMatrix(a, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE water_volume_Item set kong='0'  WHERE kong is null and   SF_id = N'" & Apostrophe(Me.txtSF_id.Text) & "' and AC_code = '" & Apostrophe(Me.FG_AC.TextMatrix(a, 2)) & "'   ")

                End If
                ' Column 6 drives phk under the same rule that column 5 applies to kong.
                If Me.FG_AC.ValueMatrix(a, 6) = -1 Then
                    Conn.Execute("UPDATE water_volume_Item set phk='1'  WHERE phk is null and   SF_id = N'" & Apostrophe(Me.txtSF_id.Text) & "' and AC_code = '" & Apostrophe(Me.FG_AC.TextMatrix(a, 2)) & "'   ")
                Else
                    Conn.Execute("UPDATE water_volume_Item set phk='0'  WHERE phk is null and   SF_id = N'" & Apostrophe(Me.txtSF_id.Text) & "' and AC_code = '" & Apostrophe(Me.FG_AC.TextMatrix(a, 2)) & "'   ")

                End If
            Else
            End If
        Next
        Rs2.Close()
        Rs2 = Nothing
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            ' Rethrowing after the rollback skips the message below, so 'Save complete!' appears
            ' only after a commit.
            Throw
        End Try
        MsgBox("Save complete!")
    End Sub

    ''' <summary>
    ''' An empty Acc_Code after the dialog leaves the grid untouched. Otherwise the current row
    ''' receives the SF_id and the chosen code and name in columns 1 to 3.
    ''' </summary>
    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        Frm_Acccode_items2.ShowDialog()
        If AllUser.Acc_Code = "" Then Exit Sub

        FG_AC.TextMatrix(FG_AC.Row, 1) = Me.txtSF_id.Text
        FG_AC.TextMatrix(FG_AC.Row, 2) = AllUser.Acc_Code
        FG_AC.TextMatrix(FG_AC.Row, 3) = AllUser.Acc_NmL
    End Sub


    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEdit.Click
        Panel4.Visible = True
        LoadData()
        LoadData_WT()

    End Sub

    Private Sub Button2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Panel4.Visible = False
    End Sub


    ''' <summary>
    ''' Column 4 is what Button6 later saves as chk.
    ''' </summary>
    Private Sub cmb_chek_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_chek.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 4) = cmb_chek.Text
    End Sub

    Private Sub cmb_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_list.SelectedIndexChanged
        FG_AC.TextMatrix(FG_AC.Row, 7) = cmb_list.Text

        ' Column 8 becomes 0 for the first list entry and 1 for any other index, including -1 when
        ' the selection is cleared. Column 7 keeps the visible text, which is saved as List.
        If cmb_list.SelectedIndex = 0 Then
            FG_AC.TextMatrix(FG_AC.Row, 8) = 0
        Else
            FG_AC.TextMatrix(FG_AC.Row, 8) = 1
        End If


    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        ' When the assigned year differs from the current one, Hyy_ValueChanged also fires and
        ' runs LoadData_WT before the call below.
        Hyy.Value = AllUser.MWorkSetting
        LoadData_WT()
    End Sub
    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Keeps M2 at or after M1. Changing M2 here raises M2_SelectedIndexChanged, which runs
        ' LoadHalfYear and LoadData_WT before this handler runs them again.
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex

        Call LoadHalfYear()
        Call LoadData_WT()

    End Sub

    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        ' Mirror rule: an M2 earlier than M1 pulls M1 back to it, which raises M1's handler as
        ' well.
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
        Call LoadHalfYear()
        Call LoadData_WT()
    End Sub
    ''' <summary>
    ''' Builds a range from day 1 of the M1 month to the last day of the M2 month in Hyy's year.
    ''' Example: indexes 1 and 3 give months 2 and 4. The end starts as day 1 of month 4, adding a
    ''' month gives day 1 of month 5, and subtracting a day gives day 30 of month 4.
    ''' </summary>
    Private Sub LoadHalfYear()
        Dim Str_F, Str_t As Double
        Dim MdStartDate_, MdToDate_ As Date

        ' Both branches compute the same dates and differ only in the label. It shows a range when
        ' M1 is before M2, and a single month otherwise, which after the M1 and M2 handlers means
        ' the two months are equal.
        If M1.SelectedIndex < M2.SelectedIndex Then
            Str_F = M1.SelectedIndex + 1
            Str_t = M2.SelectedIndex + 1
            ' The text is built as day/month/year, so CDate reads it as intended only under a
            ' culture that parses the day first.
            MdStartDate = Format(CDate("01" & "/" & Str_F & "/" & Year(Me.Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & Str_t & "/" & Year(Me.Hyy.Value)), "dd-MM-yyyy")
            MdToDate_ = DateAdd("M", 1, MdToDate)
            MdStartDate_ = DateAdd("d", -1, MdToDate_)
            MdToDate = Format(MdStartDate_, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Me.Hyy.Text
        Else

            Str_F = M1.SelectedIndex + 1
            Str_t = M2.SelectedIndex + 1

            MdStartDate = Format(CDate("01" & "/" & Str_F & "/" & Year(Me.Hyy.Value)), "dd-MM-yyyy")

            MdToDate = Format(CDate("01" & "/" & Str_t & "/" & Year(Me.Hyy.Value)), "dd-MM-yyyy")
            MdToDate_ = DateAdd("M", 1, MdToDate)
            MdStartDate_ = DateAdd("d", -1, MdToDate_)
            MdToDate = Format(MdStartDate_, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Me.Hyy.Text
        End If

        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        ' txtNo_id receives the same period text as the label.
        Me.txtNo_id.Text = Lb.Text

    End Sub
    Private Sub Hyy_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hyy.ValueChanged
        LoadData_WT()
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        ' Each checkbox state sets its own fixed header text in txtheader1.
        If CheckBox5.Checked = True Then
            Me.txtheader1.Text = "ລາຄາສຳເລັດຮູບນ້ຳ ແບບລະອຽດ"
        Else
            Me.txtheader1.Text = "ລາຄາສຳເລັດຮູບນ້ຳ"
        End If
    End Sub
End Class
