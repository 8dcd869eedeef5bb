' Builds the account list of an income-by-category report in the FG_AC grid, reading the database
' through ADODB and sharing state through AllUser fields. load_any_ac cuts AllUser.Acc_Code at its
' first dot and puts the result into txtac_code_P. load_add_FG and the delete button both use that
' text as an account-code prefix. One adds matching accounts to the grid, and the other deletes
' the saved items for the current SF_id.
Imports ADODB
Partial Public Class FrmRpt_Income_by_Cat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends every account whose code starts with txtac_code_P, skipping those already in the
    ''' grid. Column 2 holds Ac_code, which the duplicate check compares against.
    ''' </summary>
    Private Sub load_add_FG()
        Dim rs As New Recordset
        Dim str As String
        Dim ASC_ As String = ""
        ' Matches by prefix: LEFT takes as many characters as the text box holds, so "41" selects
        ' "41", "4101" and "41.02". Single quotes in the value are doubled.
        str = " select Ac_code,Name_L, left(Ac_code,1)as Ac  from Acc_code  where  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'     order by Ac_code   "
        LoadRs(str, rs)
        With rs
            If .RecordCount > 0 Then
                While Not .EOF

                    AllUser.Acc_Code = .Fields("Ac_code").Value.ToString

                    ASC_ = .Fields("ac").Value.ToString
                    ' An empty code ends the whole load, so later rows are not added; one already
                    ' in the grid is skipped.
                    If AllUser.Acc_Code = "" Then rs.Close() : Exit Sub
                    ' Row 0 is never compared. On a match the recordset moves on and the While
                    ' test runs again, so the account is not added.
                    For J As Integer = 1 To FG_AC.Rows - 1
                        If AllUser.Acc_Code = FG_AC.TextMatrix(J, 2) Then
                            .MoveNext()
                            Continue While
                        End If
                    Next J

                    ' The first column shows the recordset position, and the two columns after
                    ' AllUser.chk start at zero.
                    FG_AC.AddItem(.AbsolutePosition & vbTab _
                                         & Trim(txtSF_id.Text) & vbTab _
                                          & .Fields("Ac_code").Value.ToString & vbTab _
                                          & .Fields("Name_L").Value.ToString & vbTab _
                                          & AllUser.chk & vbTab _
                                           & 0 & vbTab _
                                           & 0 & vbTab _
                                           & AllUser.list & vbTab _
                                           & AllUser.list_id)

                    .MoveNext()
                End While
            End If
        End With
        rs.Close()

    End Sub
    Private Sub load_any_ac()
        AllUser.ac_A = ""
        AllUser.ac_B = ""
        ' Copies characters up to the first dot, so "41.02" gives "41" and a code without a dot is
        ' copied whole.
        For i As Integer = 1 To Len(Trim(AllUser.Acc_Code))
            If Mid(Trim(AllUser.Acc_Code), i, 1) = "." Then Exit For
            AllUser.ac_B = Mid(Trim(AllUser.Acc_Code), i, 1)
            AllUser.ac_A = AllUser.ac_A & AllUser.ac_B

        Next
        txtac_code_P.Text = AllUser.ac_A
    End Sub

    Private Sub BtnDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        If txtSF_id.Text = "" Then

        Else
            If txtac_code.Text = "" Then Exit Sub
            If MessageBox.Show("ທ່ານຕ້ອງການລຶບທັງບັນຊີ ແມ່ ແລະ ລູກ : " & Trim(txtac_code_P.Text) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                Dim sql As String
                sql = " DELETE FROM In_come_by_cat_Item where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "' and  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'  "
                Conn.Execute(sql)

            End If

            ' Runs after either answer, so the grid reloads even when nothing was deleted.
            Call LoadData2()
        End If

    End Sub

End Class
