' Fills the account grid from Acc_code and deletes stored In_come_by_detail_Item rows, both by
' matching the start of Ac_code against the prefix in txtac_code_P. load_any_ac builds that prefix
' from AllUser.Acc_Code. load_add_FG and BtnDel_Click then both compare left(Ac_code, length of
' prefix) with it. After a delete, LoadData2 refreshes the view.
Imports System
Imports Excel = Microsoft.Office.Interop.Excel
Partial Public Class FrmRpt_Income_by_detail
    Inherits System.Windows.Forms.Form

    Private Sub load_add_FG()
        Dim str As String
        Dim rs As New ADODB.Recordset
        Dim RowGrid As Integer
        '*****************
        str = ""
        ' For a prefix "41" the filter becomes left(Ac_code,'2')='41', so both "41.1" and "4100"
        ' match; quotes in the prefix are doubled.
        str = " select Ac_code,Name_L, left(Ac_code,1)as Ac  from Acc_code " & _
                   " where  left(Ac_code,'" & Len(Me.txtac_code_P.Text) & "') ='" & Replace(Me.txtac_code_P.Text, "'", "''") & "'" & _
                   "     order by Ac_code   "
        MDConnection.LoadRs(str, rs)
        If rs.RecordCount > 0 Then
            Do Until rs.EOF = True
                AllUser.Acc_Code = rs.Fields("Ac_code").value.ToString
                str = rs.Fields("ac").value.ToString
                ' An empty code closes the recordset and ends the whole load, so no later rows are
                ' added.
                If AllUser.Acc_Code = "" Then
                    rs.Close()
                    Exit Sub
                End If
                For RowGrid = 1 To Me.FG_AC.Rows - 1
                    ' A code already in grid column 2 is skipped, and later rows in this result
                    ' are still added.
                    If AllUser.Acc_Code = Me.FG_AC.get_TextMatrix(RowGrid, 2) Then
                        rs.MoveNext()
                        Continue Do
                    End If
                Next
                ' The grid row holds the recordset position, SF id, code, name, AllUser.chk, two
                ' zeros, AllUser.list and AllUser.list_id.
                Me.FG_AC.AddItem(CInt(rs.AbsolutePosition).ToString & vbTab & Trim(Me.txtSF_id.Text) & vbTab & rs.Fields("Ac_code").value.ToString & vbTab & rs.Fields("Name_L").value.ToString & vbTab & AllUser.chk & vbTab & 0 & vbTab & 0 & vbTab & AllUser.list & vbTab & AllUser.list_id)
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        rs = Nothing
    End Sub
    Private Sub load_any_ac()
        Dim r As Integer
        AllUser.ac_A = ""
        AllUser.ac_B = ""
        ' Copies characters up to the first dot, so "41.2.3" gives "41". A code with no dot is
        ' copied whole.
        For r = 1 To Len(Trim(AllUser.Acc_Code))
            If Mid(Trim(AllUser.Acc_Code), r, 1) = "." Then
                Exit For
            Else
                AllUser.ac_B = Mid(Trim(AllUser.Acc_Code), r, 1)
                AllUser.ac_A &= AllUser.ac_B
            End If
        Next
        Me.txtac_code_P.Text = AllUser.ac_A
    End Sub


    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        Dim str As String
        If Me.txtSF_id.Text = "" Then
            Exit Sub
        End If
        If Me.txtac_code.Text = "" Then
            Exit Sub
        End If
        ' Only Yes runs the delete, but LoadData2 still refreshes afterwards.
        If MessageBox.Show("ທ່ານຕ້ອງການລຶບທັງບັນຊີ ແມ່ ແລະ ລູກ : " & Trim(txtac_code_P.Text) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Uses the same prefix rule as load_add_FG, limited to the current SF_id.
            str = " DELETE FROM In_come_by_detail_Item where  SF_id=N'" & Replace(Me.txtSF_id.Text, "'", "''") & "' and  left(Ac_code,'" & Len(Me.txtac_code_P.Text) & "') ='" & Replace(Me.txtac_code_P.Text, "'", "''") & "'  "
            MDConnection.Conn.Execute(str)

        End If
        LoadData2()
    End Sub

End Class
