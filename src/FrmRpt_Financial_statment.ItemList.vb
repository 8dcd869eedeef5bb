' Lists accounts whose codes start with a prefix into the FG_AC grid, skipping codes the grid
' already holds, and deletes a statement's items by that same prefix. load_any_ac derives the
' prefix from Acc_Code and writes it to txtac_code_P, which load_add_FG and BtnDel_Click then
' read. After a delete, LoadData2 reloads the view.
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmRpt_Financial_statment
    Inherits System.Windows.Forms.Form

    Private Sub load_add_FG()
        Dim rs As New ADODB.Recordset
        Dim sql, item As String
        Dim r1 As Integer
        item = ""
        ' LEFT takes the prefix length, so prefix "11" matches codes such as "110" and "1125";
        ' single quotes in the prefix are doubled.
        sql = " select Ac_code,Name_L, left(Ac_code,1)as Ac  from Acc_code  where  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'     order by Ac_code   "
        LoadRs(sql, rs)
        With rs
            If .RecordCount > 0 Then
                Do While Not .EOF
                    AllUser.Acc_Code = .Fields("Ac_code").Value.ToString
                    item = .Fields("ac").Value.ToString
                    ' An empty code ends the whole load, not just this row, and closes the
                    ' recordset first.
                    If AllUser.Acc_Code = "" Then rs.Close() : Exit Sub
                    ' A match skips just this account, so accounts after an already-listed one
                    ' are still added.
                    For r1 = 1 To FG_AC.Rows - 1
                        If AllUser.Acc_Code = FG_AC.TextMatrix(r1, 2) Then
                            .MoveNext()
                            Continue Do
                        End If
                    Next

                    ' Column 2 holds the account code that the duplicate check compares against;
                    ' column 1 is the current statement id.
                    Me.FG_AC.AddItem(.AbsolutePosition & vbTab & Trim(txtSF_id.Text) _
                             & vbTab & .Fields("Ac_code").Value.ToString _
                             & vbTab & .Fields("Name_L").Value.ToString _
                             & vbTab & chk _
                             & vbTab & 0 & vbTab & 0 & vbTab & list & vbTab & list_id)
                    .MoveNext()
                Loop
            End If
        End With
        rs.Close()
    End Sub
    Private Sub load_any_ac()
        ac_A = ""
        ac_B = ""
        ' Keeps characters up to the first dot, so "121.05" gives "121"; a code without a dot is
        ' kept whole after trimming.
        For i As Integer = 1 To Len(Trim(Acc_Code))
            If Mid(Trim(Acc_Code), i, 1) = "." Then
                Exit For
            Else
                ac_B = Mid(Trim(Acc_Code), i, 1)
                ac_A = ac_A + ac_B
            End If
        Next
        txtac_code_P.Text = ac_A
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        If txtSF_id.Text = "" Then Exit Sub
        If txtac_code.Text = "" Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບທັງບັນຊີ ແມ່ ແລະ ລູກ : " & Trim(txtac_code_P.Text) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim strSQL As String
            ' Removes every item of this statement whose code starts with the prefix, so parent
            ' and child accounts go together.
            strSQL = " DELETE FROM Financ_Item where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "' and  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'  "
            Conn.Execute(strSQL)
        End If
        ' Runs whether or not the deletion was confirmed.
        LoadData2()
    End Sub
End Class
