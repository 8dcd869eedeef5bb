' Loads accounts into the FG_AC grid and deletes saved items, both matched by an account-code
' prefix held in txtac_code_P. load_any_ac sets that prefix from AllUser.Acc_Code. load_add_FG
' then appends each Acc_code account that starts with the prefix and is not already in the grid.
' BtnDel_Click deletes the Fnc_Table1_Item rows for the current SF_id under that prefix, then
' reloads through LoadData2.
Imports System.Security.Cryptography
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports ADODB
Imports System.Math
Imports Microsoft.Office.Interop

Partial Public Class FrmRpt_Financial_Table1
    Inherits System.Windows.Forms.Form

    Private Sub load_add_FG()
        Dim sql, X As String
        Dim Rs As New ADODB.Recordset
        X = ""
        ' The prefix length goes in as a quoted number, so the prefix "51" gives left(Ac_code,'2')
        ' ='51'.
        sql = " select Ac_code,Name_L, left(Ac_code,1)as Ac  " & _
               " from Acc_code " & _
               " where  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'     " & _
               " order by Ac_code   "


        Call MDConnection.LoadRs(sql, Rs)
        If Rs.RecordCount > 0 Then

            Do Until Rs.EOF
                Dim i As Integer
                AllUser.Acc_Code = ExceptApostrof(Rs.Fields("Ac_code").Value)
                X = ExceptApostrof(Rs.Fields("ac").Value)

                ' An empty code closes the recordset and ends the whole load, so later rows are
                ' not added.
                If AllUser.Acc_Code = "" Then
                    Rs.Close()
                    Exit Sub
                End If

                ' The scan starts at row 1 and compares column 2, the column that AddItem fills
                ' with the code.
                For i = 1 To FG_AC.Rows - 1

                    ' An account code already in the grid skips just this row.
                    If AllUser.Acc_Code = FG_AC.TextMatrix(i, 2) Then
                        Rs.MoveNext()
                        Continue Do
                    End If

                Next


                ' Columns: record position, SF_id, code, name, AllUser.chk, two zeros,
                ' AllUser.list, AllUser.list_id.
                FG_AC.AddItem(Rs.AbsolutePosition & vbTab & Trim(txtSF_id.Text) & vbTab & Rs.Fields("Ac_code").Value.ToString & vbTab & _
                Rs.Fields("Name_L").Value.ToString & vbTab & AllUser.chk & vbTab & 0 & vbTab & 0 & vbTab & _
                AllUser.list & vbTab & AllUser.list_id)

                Rs.MoveNext()
            Loop


        End If
        If Rs.State = 1 Then Rs.Close()
        Rs = Nothing

    End Sub


    Private Sub load_any_ac()
        AllUser.ac_A = ""
        AllUser.ac_B = ""
        Dim i As Integer

        ' The prefix is the text before the first dot: "1101.02" gives "1101", and a code with no
        ' dot is kept whole.
        For i = 1 To Len(Trim(AllUser.Acc_Code))

            If Mid(Trim(AllUser.Acc_Code), i, 1) = "." Then
                Exit For

            End If

            AllUser.ac_B = Mid(Trim(AllUser.Acc_Code), i, 1)
            AllUser.ac_A = AllUser.ac_A + AllUser.ac_B

        Next

        txtac_code_P.Text = AllUser.ac_A

    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        Dim sql As String
        If txtSF_id.Text = "" Then
            Exit Sub
        End If


        If txtac_code.Text = "" Then
            Exit Sub
        End If

        Dim MsgBox = MessageBox.Show("ທ່ານຕ້ອງການລຶບທັງບັນຊີ ແມ່ ແລະ ລູກ : " & Trim(txtac_code_P.Text) & "  ນີ້ແທ້ບໍ່?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If MsgBox = Windows.Forms.DialogResult.Yes Then
            ' Prefix matching removes the parent code and every child code under it, only within
            ' this SF_id.
            sql = " DELETE FROM Fnc_Table1_Item where  SF_id=N'" & Replace(txtSF_id.Text, "'", "''") & "'" & " and  left(Ac_code,'" & Len(txtac_code_P.Text) & "') ='" & Replace(txtac_code_P.Text, "'", "''") & "'  "
            Conn.Execute(sql)
        End If

        ' The grid reloads even when the user answers No.
        Call LoadData2()
    End Sub


End Class
