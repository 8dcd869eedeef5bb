' Adds and removes account rows by account-code prefix. load_any_ac cuts AllUser.Acc_Code at its
' first dot and puts the result in txtac_code_P. load_add_FG and BtnDel_Click both read that box,
' so its value at call time decides which accounts they touch. load_add_FG appends matching chart
' accounts to FG_AC, and BtnDel_Click deletes this SF_id's saved items with that prefix, then
' reloads through LoadData2.
Partial Public Class FrmRpt_Financial_Table3
    Inherits System.Windows.Forms.Form

    Private Sub load_add_FG()
        Dim stSql, OrderBy As String : Dim rs As New ADODB.Recordset
        OrderBy = ""
        ' Prefix "11" compares left(Ac_code,2) with '11', so 11, 1101 and 1101.02 all match;
        ' quotes in the prefix are doubled.
        stSql = " select Ac_code,Name_L, left(Ac_code,1)as Ac  from Acc_code  where  left(Ac_code," & Len(txtac_code_P.Text) & ") ='" & Replace(txtac_code_P.Text, "'", "''") & "'     " & _
        " order by Ac_code   "
        Call LoadRs(stSql, rs)
        If rs.RecordCount > 0 Then
            Do While Not rs.EOF
                AllUser.Acc_Code = rs.Fields("Ac_code").Value.ToString
                OrderBy = rs.Fields("ac").Value.ToString
                ' An empty code ends the load and leaves later rows unread.
                If AllUser.Acc_Code = "" Then Exit Do
                For i As Integer = 1 To FG_AC.Rows - 1
                    ' A code already in the grid is skipped, and loading goes on with the rows after
                    ' it.
                    If AllUser.Acc_Code = FG_AC.TextMatrix(i, 2) Then rs.MoveNext() : Continue Do
                Next
                ' The row takes AllUser.chk, list and list_id as they stand at call time, plus two
                ' zero columns.
                FG_AC.AddItem(rs.AbsolutePosition & vbTab & LTrim(txtSF_id.Text) & vbTab & rs.Fields("Ac_code").Value.ToString & vbTab & rs.Fields("Name_L").Value.ToString & vbTab & AllUser.chk & vbTab & 0 & vbTab & 0 & vbTab & AllUser.list & vbTab & AllUser.list_id)
                rs.MoveNext()
            Loop
        End If
        If rs.State = 1 Then rs.Close()
        rs = Nothing
    End Sub
    Private Sub load_any_ac()
        AllUser.ac_A = "" : AllUser.ac_B = ""
        ' "1101.02" gives "1101"; a code with no dot is copied whole.
        For i As Integer = 1 To Len(Trim(AllUser.Acc_Code))
            If Mid(Trim(AllUser.Acc_Code), i, 1) = "." Then Exit For
            AllUser.ac_B = Mid(Trim(AllUser.Acc_Code), i, 1)
            AllUser.ac_A = AllUser.ac_A + AllUser.ac_B
        Next
        txtac_code_P.Text = AllUser.ac_A
    End Sub
    Private Sub BtnDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        If txtSF_id.Text = "" Then Exit Sub
        If txtac_code.Text = "" Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບທັງບັນຊີ ແມ່ ແລະ ລູກ : " & Trim(txtac_code_P.Text) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Parent and children go together because the prefix matches both; the guard above
            ' checks txtac_code, not the prefix box.
            Dim st As String = " DELETE FROM Fnc_Table3_Item where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "' and  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'  "
            Conn.Execute(st)
        End If
        ' This runs whether or not the delete was confirmed.
        LoadData2()
    End Sub

End Class
