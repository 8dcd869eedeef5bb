' Adds accounts from Acc_code to the FG_AC grid and deletes Fixacc_Item rows, both choosing
' accounts by the code prefix in txtac_code_P. load_any_ac writes that prefix from
' AllUser.Acc_Code, and the other two methods read it. Grid rows and deleted rows are tied to the
' current txtSF_id.
Partial Public Class FrmRpt_Fixacc
    Inherits System.Windows.Forms.Form

    Private Sub load_add_FG()
        Dim strSQL As String
        Dim S_Sign As String = ""
        Dim i As Integer
        Dim rs As New ADODB.Recordset
        ' Matches by prefix length: prefix "11" becomes left(Ac_code,2)='11', which matches both
        ' 1101 and 11.05.
        strSQL = " select Ac_code,Name_L, left(Ac_code,1)as Ac  from Acc_code " _
        & " where  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'" _
        & "     order by Ac_code   "
        Call LoadRs(strSQL, rs)
        If rs.RecordCount > 0 Then
            Do While Not rs.EOF
                AllUser.Acc_Code = rs.Fields("Ac_code").Value.ToString
                S_Sign = rs.Fields("ac").Value.ToString
                ' An empty code stops loading at once, and rows already added stay in the grid.
                If AllUser.Acc_Code = "" Then
                    rs.Close()
                    Return
                End If
                For i = 1 To FG_AC.Rows - 1
                    If AllUser.Acc_Code = FG_AC.TextMatrix(i, 2) Then
                        ' A code already in column 2 is skipped, and later rows are still
                        ' added.
                        rs.MoveNext()
                        Continue Do
                    End If
                Next
                ' Column 2 holds the code, which the duplicate check above compares against.
                FG_AC.AddItem(rs.AbsolutePosition & vbTab & Trim(txtSF_id.Text) & vbTab & rs.Fields("Ac_code").Value.ToString & vbTab & rs.Fields("name_L").Value.ToString & vbTab & AllUser.chk & vbTab & 0 & vbTab & 0 & vbTab & AllUser.list & vbTab & AllUser.list_id)
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        rs = Nothing
    End Sub
    Private Sub load_any_ac()
        Dim x As Integer
        AllUser.ac_A = ""
        AllUser.ac_B = ""
        ' Copies characters up to the first dot: "1101.02" gives "1101", and a code with no dot is
        ' copied whole.
        For x = 1 To Len(Trim(AllUser.Acc_Code))
            If Mid(Trim(AllUser.Acc_Code), x, 1) = "." Then
                Exit For
            End If
            AllUser.ac_B = Mid(Trim(AllUser.Acc_Code), x, 1)
            AllUser.ac_A = AllUser.ac_A + AllUser.ac_B
        Next
        txtac_code_P.Text = AllUser.ac_A
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click


        Dim strSQL As String
        If txtSF_id.Text = "" Then
            Exit Sub
        End If
        ' txtac_code must be non-empty, but the delete filters by txtac_code_P.
        If txtac_code.Text = "" Then
            Return
        End If
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບທັງບັນຊີ ແມ່ ແລະ ລູກ : " & Trim(txtac_code_P.Text) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Removes the parent account and all its children, meaning every code with that prefix
            ' for this SF_id.
            strSQL = " DELETE FROM Fixacc_Item where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'" _
            & " and  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'  "
            Conn.Execute(strSQL)
        End If
        ' Reloads even when the user answers No.
        Call LoadData2()
    End Sub
End Class
