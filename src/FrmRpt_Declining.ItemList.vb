' Lists accounts that share a code prefix in the FG_AC grid, and deletes a form's Declining_Item
' rows under that prefix. load_any_ac writes the prefix, the part of AllUser.Acc_Code before the
' first dot, into txtac_code_P, which load_add_FG and BtnDel_Click then read.
Imports ADODB
Partial Public Class FrmRpt_Declining
    Inherits System.Windows.Forms.Form

    Private Sub load_add_FG()
        Dim rs As New ADODB.Recordset
        Dim sql As String
        Dim ac As String
        Dim i As Integer
        ac = ""
        sql = " select Ac_code,Name_L, left(Ac_code,1)as Ac  from Acc_code  where  left(Ac_code,'" & Len(Me.txtac_code_P.Text) & "') ='" & Replace(Me.txtac_code_P.Text, "'", "''") & "'     order by Ac_code   "

        Call LoadRs(sql, rs)
        With rs
            If .RecordCount > 0 Then
                While Not .EOF

                    AllUser.Acc_Code = .Fields("Ac_code").Value.ToString

                    ac = .Fields("ac").Value.ToString
                    ' A blank code ends the whole loop, not just this row.
                    If AllUser.Acc_Code = "" Then Exit While

                    For i = 1 To FG_AC.Rows - 1

                        ' A code already in column 2 skips only this row.
                        If AllUser.Acc_Code = FG_AC.TextMatrix(i, 2) Then Exit For
                    Next
                    ' i exceeds Rows - 1 only when the scan finds no match; with Rows = 3, i runs
                    ' 1 and 2 and ends at 3, so the row is added.
                    If i > FG_AC.Rows - 1 Then FG_AC.AddItem(.AbsolutePosition & vbTab & Trim(txtSF_id.Text) & vbTab & .Fields("Ac_code").Value.ToString & vbTab & .Fields("Name_L").Value.ToString & vbTab & AllUser.chk & vbTab & 0 & vbTab & 0 & vbTab & AllUser.list & vbTab & AllUser.list_id)
                    .MoveNext()
                End While
            End If
        End With
        ' State 1 is ADO's adStateOpen.
        If rs.State = 1 Then rs.Close()

    End Sub
    Private Sub load_any_ac()
        Dim i, len_ac As Integer
        AllUser.ac_A = ""
        AllUser.ac_B = ""
        ' For "5110.01" this copies "5110"; a code without a dot is copied whole.
        len_ac = Len(Trim(AllUser.Acc_Code))
        For i = 1 To len_ac
            If Mid(Trim(AllUser.Acc_Code), i, 1) = "." Then
                Exit For
            End If

            AllUser.ac_B = Mid(Trim(AllUser.Acc_Code), i, 1)
            AllUser.ac_A = AllUser.ac_A & (AllUser.ac_B)
        Next

        txtac_code_P.Text = AllUser.ac_A


    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        Dim Del_1 As String
        ' The check uses txtac_code, but the delete filters on txtac_code_P.
        If txtSF_id.Text = "" Then Exit Sub
        If txtac_code.Text = "" Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບທັງບັນຊີ ແມ່ ແລະ ລູກ : " & Trim(txtac_code_P.Text) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Removes every row for this SF_id whose code starts with the prefix, parent and child
            ' accounts alike.
            Del_1 = " DELETE FROM Declining_Item where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "' and  left(Ac_code,'" & Len(Me.txtac_code_P.Text) & "') ='" & Replace(Me.txtac_code_P.Text, "'", "''") & "'  "
            Conn.Execute(Del_1)


        End If

        ' The grid reloads whether or not the delete was confirmed.
        LoadData2()
    End Sub

End Class
