' Replaces one certify number with another across three tables. On load, the old value comes from
' AllUser.SaleID and the new-value box is cleared. Button2 rejects a blank new value or one
' already in gen_jn. Otherwise it renames the value in AP_ACC_Gen, AP_ACC_Gen_Item and gen_jn in
' one transaction on MDConnection.Conn.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.CompilerServices
Imports System.Security.Permissions

Public Class Frm_Chang_Certify


    ''' <summary>
    ''' Each Button2 click reuses this to hold the duplicate check's result from LoadRs.
    ''' </summary>
    Dim rs As New ADODB.Recordset
    Private Sub Frm_Chang_Certify_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtcertify_New.Text = ""
        txtcertify_New.Focus()

        txtcertify_old.Text = AllUser.SaleID

    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Trim(txtcertify_New.Text) = "" Then
            MsgBox("ກະລຸນາປ້ອນເລກໃບຢັ້ງຢືນໃຫ້ຄົບຖ້ວນ")
            txtcertify_New.Focus()
        Else


            ' Single quotes are doubled, so O'N becomes O''N inside the N'' literal.
            Call MDConnection.LoadRs("select certify from gen_jn WHERE  certify=N'" & Replace(Trim(txtcertify_New.Text), "'", "''") & "'", rs)
            If rs.RecordCount <> 0 Then
                MsgBox("ທ່ານ ບໍ່ສາມາດປ່ຽນໃບຢັ້ງຢືນເປັນເລກນີໄດ້ ເພາະມີໃນຖານຂໍ້ມູນແລ້ວ.")
            Else


                Dim sql As String

                ' The three updates commit together, or roll back and rethrow, so the success
                ' message appears only after a commit.
                MDConnection.Conn.BeginTrans()
                Try
                sql = " update AP_ACC_Gen set  certify =N'" & Replace(Trim(txtcertify_New.Text), "'", "''") & "'  where certify = N'" & Replace(Trim(txtcertify_old.Text), "'", "''") & "' "
                MDConnection.Conn.Execute(sql)


                sql = " update AP_ACC_Gen_Item set  certify =N'" & Replace(Trim(txtcertify_New.Text), "'", "''") & "'  where certify = N'" & Replace(Trim(txtcertify_old.Text), "'", "''") & "' "
                MDConnection.Conn.Execute(sql)



                sql = " update gen_jn set  certify =N'" & Replace(Trim(txtcertify_New.Text), "'", "''") & "'  where certify = N'" & Replace(Trim(txtcertify_old.Text), "'", "''") & "' "
                MDConnection.Conn.Execute(sql)
                MDConnection.Conn.CommitTrans()
                Catch
                    MDConnection.Conn.RollbackTrans()
                    Throw
                End Try

                MsgBox("ປ່ຽນລະຫັດສຳເລັດ")
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
