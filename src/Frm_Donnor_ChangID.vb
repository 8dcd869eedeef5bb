' Renames a donor's ID in AP_Donnor. On load in edit mode, it fills both ID boxes from the record
' matching AllUser.SaleID. Saving rejects an ID that is already in use and asks for confirmation.
' It then runs the rename and a history insert in one transaction.
Imports ADODB
Public Class Frm_Donnor_ChangID
    ''' <summary>
    ''' RSC serves only the duplicate-ID lookup and is closed on both branches.
    ''' </summary>
    Public RSC As New ADODB.Recordset
    Dim itemfgacc As Boolean
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    Dim rs As New ADODB.Recordset
    Dim Sql As String
    Private Sub Frm_Donnor_ChangID_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If AllUser.EditActive Then
            With rs
                Call LoadRs("select  * from AP_Donnor where Don_ID=" & AllUser.SaleID & "  ", rs)
                ' With no matching record, the old-ID box becomes editable so the user can type
                ' the ID to rename.
                If .RecordCount > 0 Then
                    txtCat_id_Old.ReadOnly = True
                    txtCat_id_Old.Text = .Fields("Don_ID").Value.ToString
                    txtCat_id_New.Text = .Fields("Don_ID").Value.ToString
                Else
                    txtCat_id_Old.ReadOnly = False
                    txtCat_id_Old.Text = ""
                    txtCat_id_New.Text = ""
                End If
                ' State 1 means the recordset is open; closing it lets rs be reloaded later.
                If .State = 1 Then .Close()
            End With
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Trim(txtCat_id_New.Text) = "" Then
            MsgBox("Please add new ID!")
            txtCat_id_New.Focus()
            Exit Sub
        End If

        ' Single quotes are doubled so the typed ID fits inside the SQL literal, e.g. O'1 becomes
        ' O''1.
        LoadRs("SELECT don_id FROM AP_Donnor WHERE don_id = '" & Replace(Trim(txtCat_id_New.Text), "'", "''") & "'", RSC)
        If RSC.RecordCount > 0 Then
            MsgBox("ລະຫັດ : " & Trim(txtCat_id_New.Text) & " ນີ້ມີຢູ່ໃນຖານຂໍ້ມູນແລ້ວ ກະລຸນາເລືອກລະຫັດໃໝ່!")
            txtCat_id_Old.Focus()
            If RSC.State = 1 Then RSC.Close()
            Exit Sub
        Else
            If RSC.State = 1 Then RSC.Close()
            ' AccCD keeps the old ID for the confirmation prompt.
            AllUser.AccCD = Trim(txtCat_id_Old.Text)
            If MessageBox.Show("ທ່ານຕ້ອງການປ່ຽນລະຫັດ  '" & AllUser.AccCD & "' ແທ້  ຫຼື ບໍ່ ?", "Change ID", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Conn.BeginTrans()
                Try
                    With rs
                        Dim nAffected As Object = Nothing
                        ' nAffected receives the number of rows the UPDATE changed.
                        Conn.Execute("UPDATE AP_Donnor SET don_id='" & Replace(Trim(txtCat_id_New.Text), "'", "''") & "' WHERE don_id='" & Replace(Trim(txtCat_id_Old.Text), "'", "''") & "'", nAffected)
                        ' The history row is written only when the old ID matched a row; otherwise
                        ' the empty transaction still commits.
                        If CInt(nAffected) > 0 Then
                            Conn.Execute("INSERT INTO AP_Donnor_Change_ID (don_id_Old,don_id_New,lst_updt,lst_usr,PC_nm) VALUES(N'" & Replace(Trim(txtCat_id_Old.Text), "'", "''") & "', N'" & _
                                           Replace(Trim(txtCat_id_New.Text), "'", "''") & "', " & _
                                           "Getdate(), N'" & Replace(AllUser.MUserName, "'", "''") & "', N'" & Replace(AllUser.MDServerName, "'", "''") & "')")
                        End If
                    End With
                    Conn.CommitTrans()
                Catch
                    Conn.RollbackTrans()
                    Throw
                End Try
            End If
        End If
    End Sub

End Class
