' Fills the account grid from codes sharing a prefix, derives that prefix from an account code,
' and deletes payable items by supplier and prefix. load_any_ac writes the prefix into
' txtac_code_P from the shared Acc_Code field, and load_add_FG and BtnDel_Click both read it from
' there.
Imports ADODB
Partial Public Class FrmRpt_Acc_payable
    Inherits System.Windows.Forms.Form

    Private Sub load_add_FG()
        Dim SQL, I_D, frist_s As String
        Dim rs As New ADODB.Recordset
        frist_s = ""
        Dim i As Integer
        With rs
            ' Matches on the prefix's length, so prefix "21" (length 2) matches "2101" and "2105";
            ' single quotes are doubled.
            SQL = " select Ac_code,Name_L, left(Ac_code,1)as Ac  from Acc_code " & _
                 " where  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'" & _
                  "    order by Ac_code   "
            LoadRs(SQL, rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    Acc_Code = .Fields("Ac_code").Value.ToString
                    frist_s = .Fields("ac").Value.ToString
                    ' An empty code ends the whole loop, not just this row.
                    If Acc_Code = "" Then Exit Do
                    ' Row 0 is skipped; column 2 holds the account code.
                    For i = 1 To FG_AC.Rows - 1
                        ' A code already in the grid is skipped, and the rows after it are
                        ' still added.
                        If Acc_Code = FG_AC.TextMatrix(i, 2) Then
                            .MoveNext()
                            Continue Do
                        End If
                    Next

                    ' The first column is the recordset position, so codes skipped as duplicates
                    ' leave gaps in the numbering.
                    FG_AC.AddItem(rs.AbsolutePosition & vbTab & Trim(txtSF_id.Text) & vbTab & _
                           .Fields("Ac_code").Value.ToString & vbTab & .Fields("Name_L").Value.ToString & vbTab & chk & vbTab & 0 & vbTab & 0 & _
                                 vbTab & list & vbTab & list_id)
                    .MoveNext()
                Loop
            End If
        End With
        rs.Close()
    End Sub
    Private Sub load_any_ac()
        Dim i As Integer
        ac_A = ""
        ac_B = ""
        ' Keeps characters up to the first dot: "2101.05" gives "2101"; a code with no dot is kept
        ' whole.
        For i = 1 To Len(Trim(Acc_Code))
            If Mid(Trim(Acc_Code), i, 1) = "." Then Exit For
            ac_B = Mid(Trim(Acc_Code), i, 1)
            ac_A = ac_A & ac_B
        Next

        Me.txtac_code_P.Text = ac_A
    End Sub
    Private Sub BtnDel_Click(sender As System.Object, e As System.EventArgs) Handles BtnDel.Click
        If txtSF_id.Text = "" Then Exit Sub
        If txtac_code.Text = "" Then Exit Sub
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບທັງບັນຊີ ແມ່ ແລະ ລູກ : " & Trim(txtac_code_P.Text) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim SQL As String
            ' Removes every item of this supplier whose code starts with the prefix, parent and
            ' child accounts alike.
            SQL = " DELETE FROM Acc_payable_Item where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'" & _
            " and  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'  "
            Conn.Execute(SQL)
        End If
        ' The grid is reloaded even when deletion is declined.
        Me.LoadData2()
    End Sub
End Class
