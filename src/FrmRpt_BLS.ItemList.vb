' Fills the FG_AC grid with accounts from Acc_code whose codes start with the prefix in
' txtac_code_P, and deletes BLS_Item rows by that same prefix. load_any_ac builds the prefix by
' cutting AllUser.Acc_Code at its first dot, so it must run before the prefix is used to load or
' delete. After a delete, the form reloads through LoadData2.
Imports ADODB
Partial Public Class FrmRpt_BLS
    Inherits System.Windows.Forms.Form

    Private Sub load_add_FG()
        Dim strsql, Acc_M, str_a As String
        Dim rsa As New ADODB.Recordset
        str_a = ""
        ' The prefix length decides how much of each code is compared, e.g. prefix "11" gives
        ' left(Ac_code,'2')='11', matching "1101" and "11.5".
        strsql = " select Ac_code,Name_L, left(Ac_code,1)as Ac  from Acc_code  where  left(Ac_code,'" _
        & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'     order by Ac_code   "
        LoadRs(strsql, rsa)
        If rsa.RecordCount > 0 Then
            While Not rsa.EOF
                AllUser.Acc_Code = rsa.Fields("Ac_code").Value.ToString
                str_a = rsa.Fields("ac").Value.ToString
                ' An empty code stops the whole load, so rows after it are never added.
                If AllUser.Acc_Code = "" Then rsa.Close() : Exit Sub
                For a = 1 To FG_AC.Rows - 1
                    ' A code already in the grid is skipped, and the rows after it are still added.
                    If AllUser.Acc_Code = FG_AC.TextMatrix(a, 2) Then
                        rsa.MoveNext()
                        Continue While
                    End If
                Next
                ' Grid column 2 holds the code, which is the column the duplicate check above
                ' compares against.
                FG_AC.AddItem(rsa.AbsolutePosition & vbTab & Trim(txtSF_id.Text) _
                & vbTab & rsa.Fields("Ac_code").Value.ToString _
                & vbTab & rsa.Fields("Name_L").Value.ToString _
                & vbTab & AllUser.chk _
                & vbTab & 0 & vbTab & 0 & vbTab & AllUser.list & vbTab & AllUser.list_id)
                rsa.MoveNext()
            End While
        End If
        If rsa.State = 1 Then rsa.Close()
        rsa = Nothing
    End Sub
    Private Sub load_any_ac()
        Dim len_char As Integer
        Dim str_which, sql As String
        AllUser.ac_A = ""
        AllUser.ac_B = ""
        len_char = Len(Trim(AllUser.Acc_Code))
        ' Copies characters up to the first dot, e.g. "1101.05" gives "1101". A code with no dot
        ' is kept whole.
        For a = 1 To len_char
            str_which = Mid(Trim(AllUser.Acc_Code), a, 1)
            If str_which = "." Then Exit For
            AllUser.ac_B = Mid(Trim(AllUser.Acc_Code), a, 1)
            AllUser.ac_A = AllUser.ac_A & AllUser.ac_B
        Next
        txtac_code_P.Text = AllUser.ac_A
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        Dim sql As String
        If txtSF_id.Text = "" Then Exit Sub
        If txtac_code.Text = "" Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບທັງບັນຊີ ແມ່ ແລະ ລູກ : " _
            & Trim(txtac_code_P.Text) & "  ນີ້ແທ້ບໍ່?", "", _
            MessageBoxButtons.YesNo, _
            MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Matching on the prefix removes the parent code and every child code under it, but
            ' only for this SF_id.
            sql = " DELETE FROM BLS_Item where  SF_id=N'" _
                    & Replace(txtSF_id.Text, "'", "''") & "' and  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'  "
            Conn.Execute(sql)
        End If
        ' Reloads whether the user answered Yes or No.
        LoadData2()
    End Sub
End Class
