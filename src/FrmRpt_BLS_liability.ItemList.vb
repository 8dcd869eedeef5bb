' Lists account codes that share a parent prefix in the FG_AC grid and deletes liability items
' under that prefix. load_any_ac cuts the prefix from Acc_Code into txtac_code_P, which
' load_add_FG and BtnDel_Click both match against LEFT(Ac_code, prefix length). load_add_FG also
' overwrites the shared Acc_Code on each row it reads.
Partial Public Class FrmRpt_BLS_liability
    Inherits System.Windows.Forms.Form

    Private Sub load_add_FG()
        Dim Rs As New ADODB.Recordset
        Dim Acc_Bill As String
        Dim str As String
        Dim i As Integer

        Acc_Bill = ""
        ' The prefix length sets the LEFT width: prefix "21" gives left(Ac_code,'2')='21',
        ' matching both "21" and "2101".
        str = " select Ac_code,Name_L, left(Ac_code,1)as Ac " & _
            " from Acc_code " & _
            " where  left(Ac_code,'" & Len(Me.txtac_code_P.Text) & "') ='" & Replace(Me.txtac_code_P.Text, "'", "''") & "'  " & _
            "   order by Ac_code   "
        LoadRs(str, Rs)
        If Rs.RecordCount > 0 Then
            While Not Rs.EOF
                Acc_Code = Rs.Fields("Ac_code").Value.ToString
                Acc_Bill = Rs.Fields("ac").Value.ToString

                ' An empty code ends the whole load, so no later rows are added; a code already
                ' in column 2 is skipped.
                If Acc_Code = "" Then
                    Rs.Close()
                    Rs = Nothing
                    Exit Sub
                End If
                For i = 1 To FG_AC.Rows - 1
                    If Acc_Code = FG_AC.TextMatrix(i, 2) Then
                        ' Advancing before Continue While is needed; otherwise the same row would
                        ' be tested again forever.
                        Rs.MoveNext()
                        Continue While
                    End If
                Next

                ' Column 2 receives Ac_code, the value the duplicate check compares; column 0 is
                ' the recordset position.
                FG_AC.AddItem(Rs.AbsolutePosition & vbTab & Trim(txtSF_id.Text) & vbTab & Rs.Fields("Ac_code").Value.ToString & vbTab & Rs.Fields("Name_L").Value.ToString & vbTab & AllUser.chk & vbTab & 0 & vbTab & 0 & vbTab & AllUser.list & vbTab & AllUser.list_id)
                Rs.MoveNext()
            End While
        End If
        If Rs.State = 1 Then Rs.Close()
        Rs = Nothing
    End Sub

    Private Sub load_any_ac()
        Dim i As Integer
        ac_A = ""
        ac_B = ""
        ' Copies characters up to the first "."; "2101.05" gives "2101", and a code with no dot is
        ' kept whole.
        For i = 1 To Len(Trim(Acc_Code))
            If Mid(Trim(Acc_Code), i, 1) = "." Then
                Exit For
            Else
                ac_B = Mid(Trim(Acc_Code), i, 1)
                ac_A = ac_A & ac_B
            End If
        Next
        Me.txtac_code_P.Text = ac_A
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        Dim Str As String
        If txtSF_id.Text = "" Then
            Exit Sub
        End If
        If txtac_code.Text = "" Then
            Exit Sub
        End If

        If MessageBox.Show("ທ່ານຕ້ອງການລຶບທັງບັນຊີ ແມ່ ແລະ ລູກ : " & Trim(txtac_code_P.Text) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Removes, for this SF_id, every item whose code starts with the prefix, so the parent
            ' and its children go together.
            Str = " DELETE FROM BLS_liability_Item where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "' and " & _
                          " left(Ac_code,'" & Len(Me.txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'  "
            Conn.Execute(Str)

        End If
        ' Runs even when the user answers No.
        LoadData2()
    End Sub

End Class
