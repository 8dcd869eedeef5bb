' Lists and removes accounts that share a parent code prefix. load_any_ac cuts AllUser.Acc_Code at
' its first "." and writes that prefix to txtac_code_P. load_add_FG and BtnDel_Click both read
' this prefix and match it with left(Ac_code, prefix length). load_add_FG adds the matching
' Acc_code rows to FG_AC, and BtnDel_Click deletes the matching Acc_payable_Item rows for
' txtSF_id.
Partial Public Class FrmRpt_Budget_Expence
    Inherits System.Windows.Forms.Form

    Private Sub load_add_FG()

        Dim st As String
        Dim rs As New ADODB.Recordset
        Dim Ac As String = ""
        Dim i As Integer
        ' The prefix length is inserted as a quoted number, so prefix "51" gives left(Ac_code,'2')
        ' ='51'.
        st = " select Ac_code,Name_L, left(Ac_code,1)as Ac  from Acc_code " & _
                                        " where  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'     order by Ac_code   "
        MDConnection.LoadRs(st, rs)
        If rs.RecordCount > 0 Then
            While Not rs.EOF
                AllUser.Acc_Code = rs("Ac_code").Value.ToString
                Ac = rs("Ac").Value.ToString

                ' An empty code ends the whole load, not just this row.
                If AllUser.Acc_Code = "" Then
                    rs.Close()
                    Exit Sub
                End If
                ' Row 0 is skipped and column 2 holds Ac_code. A match exits the method, so no
                ' later rows are added.
                For i = 1 To FG_AC.Rows - 1
                    If AllUser.Acc_Code = FG_AC.TextMatrix(i, 2) Then
                        Exit Sub
                    End If
                Next
                FG_AC.AddItem((rs.AbsolutePosition) & vbTab & Trim(txtSF_id.Text) & vbTab & rs("Ac_code").Value.ToString & vbTab & rs("Name_L").Value.ToString & vbTab _
                                    & AllUser.chk & vbTab & 0 & vbTab & 0 & vbTab & AllUser.list & vbTab & AllUser.list_id)
                rs.MoveNext()
            End While
        End If
        If rs.State = 1 Then rs.Close()
        rs = Nothing
    End Sub
    Private Sub load_any_ac()

        Dim B As Integer

        AllUser.ac_A = ""
        AllUser.ac_B = ""
        ' Example: "512.01" gives "512". A code with no dot keeps its whole trimmed value.
        For B = 1 To Len(Trim(AllUser.Acc_Code))
            If Mid(Trim(AllUser.Acc_Code), B, 1) = "." Then
                Exit For
            Else
                AllUser.ac_B = Mid(Trim(AllUser.Acc_Code), B, 1)
                AllUser.ac_A = AllUser.ac_A & AllUser.ac_B
            End If
        Next

        txtac_code_P.Text = AllUser.ac_A
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        Dim st As String

        If txtSF_id.Text = "" Then
            Exit Sub
        End If
        If txtac_code.Text = "" Then
            Exit Sub
        End If

        If MessageBox.Show("ທ່ານຕ້ອງການລຶບທັງບັນຊີ ແມ່ ແລະ ລູກ : " & Trim(txtac_code_P.Text) & "  ນີ້ແທ້ບໍ່?", _
                           "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            st = " DELETE FROM Acc_payable_Item where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "' and  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'  "
            MDConnection.Conn.Execute(st)
        End If
        ' LoadData2 also runs when the user answers No.
        LoadData2()
    End Sub
End Class
