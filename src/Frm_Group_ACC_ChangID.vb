' Renames a group account code and records each rename in a change log. On load, when
' AllUser.EditActive is set, the row whose code equals AllUser.SaleID fills both boxes and locks
' the old-code box; otherwise both boxes are blank and editable. Button1 rejects a blank or
' already-used new code and asks for confirmation. It then writes the log row and updates the code
' inside one transaction on the shared Conn. Button2 only closes the form.
Imports System.Windows.forms
Imports ADODB


Public Class Frm_Group_ACC_ChangID

    ''' <summary>
    ''' Only the duplicate check uses this recordset, and it is closed on both exits from that
    ''' check.
    ''' </summary>
    Public RSC As New ADODB.Recordset

    Dim itemfgacc As Boolean

    Dim rs As New ADODB.Recordset
    Dim Sql As String

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Frm_Group_ACC_ChangID_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If AllUser.EditActive = True Then
            With rs
                ' Doubling single quotes keeps the code inside the SQL literal, e.g. A'1 becomes
                ' A''1.
                Call LoadRs("select  * from AP_Group_Accc where Grp_Ac_ID='" & Replace(CStr(AllUser.SaleID), "'", "''") & "'  ", rs)
                If .RecordCount > 0 Then
                    txtCat_id_Old.ReadOnly = True
                    txtCat_id_Old.Text = .Fields("Grp_Ac_ID").Value.ToString
                    txtCat_id_New.Text = .Fields("Grp_Ac_ID").Value.ToString
                Else
                    txtCat_id_Old.ReadOnly = False
                    txtCat_id_Old.Text = ""
                    txtCat_id_New.Text = ""
                End If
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
        ' If the new code equals the old one, e.g. both A1, the old row matches and the rename is
        ' refused.
        LoadRs("SELECT Grp_Ac_ID FROM AP_Group_Accc WHERE Grp_Ac_ID = '" & Replace(Trim(txtCat_id_New.Text), "'", "''") & "'", RSC)
        If RSC.RecordCount > 0 Then
            MsgBox("ລະຫັດ : " & Trim(txtCat_id_New.Text) & " ນີ້ມີຢູ່ໃນຖານຂໍ້ມູນແລ້ວ ກະລຸນາເລືອກລະຫັດໃໝ່!")
            txtCat_id_Old.Focus()
            If RSC.State = 1 Then RSC.Close()
            Exit Sub
        End If
        If RSC.State = 1 Then RSC.Close()
        ' This is set before the prompt so the question can show the old code, and it stays set if
        ' the user answers No.
        AllUser.AccCD = Trim(txtCat_id_Old.Text)
        If MessageBox.Show(("ທ່ານຕ້ອງການປ່ຽນລະຫັດ  '" & AllUser.AccCD & "' ແທ້  ຫຼື ບໍ່ ?"), "Change ID", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

            Conn.BeginTrans()
            Try

            With rs

                ' The log row is inserted first, so a rollback below removes it too and no log
                ' entry survives without a rename.
                Call Conn.Execute("INSERT INTO AP_Group_ACC_Change_ID " & _
                    "(Grp_Ac_ID_Old,Grp_Ac_ID_New,lst_updt,lst_usr,PC_nm) " & _
                    "VALUES(N'" & Replace(Trim(txtCat_id_Old.Text), "'", "''") & "', " & _
                    "N'" & Replace(Trim(txtCat_id_New.Text), "'", "''") & "', " & _
                    "Getdate(), " & _
                    "N'" & Replace(AllUser.MUserName, "'", "''") & "', " & _
                    "N'" & Replace(AllUser.MDServerName, "'", "''") & "')")

                ' Both codes are trimmed here; if no row has the old code, the transaction is
                ' rolled back.
                Dim updated As Object = Nothing
                ' ADO writes the number of affected rows into updated.
                Call Conn.Execute("UPDATE AP_Group_Accc " & _
                   "SET Grp_Ac_ID='" & Replace(Trim(txtCat_id_New.Text), "'", "''") & "' " & _
                   "WHERE Grp_Ac_ID='" & Replace(Trim(txtCat_id_Old.Text), "'", "''") & "'", updated)
                If CInt(updated) = 0 Then
                    Conn.RollbackTrans()
                    Exit Sub
                End If

            End With

            Conn.CommitTrans()
            Catch
                ' Rethrowing after rollback passes the error to the caller without leaving the
                ' transaction open.
                Conn.RollbackTrans()
                Throw
            End Try

        End If

    End Sub
End Class
