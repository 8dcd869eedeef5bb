' Fills the account grid FG_AC with accounts that share a code prefix, and deletes that prefix's
' items from Fnc_Table2_Item for the chosen SF_id. load_any_ac writes the prefix into
' txtac_code_P, which load_add_FG and BtnDel_Click both read, so it must run first. load_add_FG
' overwrites the shared Acc_Code with each row it reads.
Imports ADODB
Partial Public Class FrmRpt_Financial_Table2
    Inherits System.Windows.Forms.Form

    Private Sub load_add_FG()

        Dim rs As Recordset = New Recordset
        Dim SQL, _table As String
        _table = ""
        ' Comparing the left Len(prefix) characters with the prefix matches every account whose
        ' code starts with it.
        SQL = " select Ac_code,Name_L, left(Ac_code,1)as Ac  from Acc_code  where  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'     order by Ac_code   "
        LoadRs(SQL, rs)
        If rs.RecordCount > 0 Then

            Do While Not rs.EOF
                Acc_Code = rs.Fields("Ac_code").Value.ToString
                _table = rs.Fields("ac").Value.ToString
                ' An empty code ends the whole load, not just this row.
                If Acc_Code = "" Then rs.Close() : Exit Sub

                Dim rr As Integer
                For rr = 1 To FG_AC.Rows - 1
                    If Acc_Code = FG_AC.TextMatrix(rr, 2) Then
                        ' Column 2 holds the account code; a code already in the grid skips
                        ' just this row.
                        rs.MoveNext()
                        Continue Do
                    End If
                Next


                ' The first column takes the recordset position, not a grid row count.
                FG_AC.AddItem(rs.AbsolutePosition & vbTab & Trim(txtSF_id.Text) & vbTab & rs.Fields("Ac_code").Value.ToString & vbTab & rs.Fields("Name_L").Value.ToString & vbTab & chk & _
                              vbTab & 0 & vbTab & 0 & vbTab & list & vbTab & list_id)
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        rs = Nothing
    End Sub

    Private Sub load_any_ac()
        ac_A = "" : ac_B = ""
        ' Copies characters until the first dot, so "1101.05" gives "1101".
        For i = 1 To Len(Trim(Acc_Code))
            If Mid(Trim(Acc_Code), i, 1) = "." Then Exit For
            ac_B = Mid(Trim(Acc_Code), i, 1) : ac_A = ac_A & ac_B
        Next
        txtac_code_P.Text = ac_A
    End Sub

    Private Sub BtnDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        If txtSF_id.Text = "" Then Exit Sub
        If txtac_code.Text = "" Then Exit Sub
        Dim sqlD As String
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບທັງບັນຊີ ແມ່ ແລະ ລູກ : " & Trim(txtac_code_P.Text) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            sqlD = " DELETE FROM Fnc_Table2_Item where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "' and  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'  "
            Conn.Execute(sqlD)
        End If
        ' Reloads whether or not the delete was confirmed.
        LoadData2()
    End Sub

End Class
