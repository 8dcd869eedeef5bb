''' <summary>
''' Renames an account code across the chart of accounts, the journal and the opening balances. On
''' load the form either clears its inputs for a fresh code or, when EditActive is set, shows the
''' current code from AllUser locked and copies it into the new-code box for editing. Typing a new
''' code splits it into four two-character segment fields. Enter moves focus from the code to the
''' Lao name, then to the English name, and then saves. Saving checks both codes, rejects a new code
''' that already exists, and rewrites every stored occurrence of the old code inside one transaction
''' on the shared connection Conn. Every SQL statement goes through CreateCommand, which binds
''' values to the "?" placeholders in order.
''' </summary>
Public Class Frm_ChangeAcc
    ''' <summary>
    ''' Account type labels in Lao and English, set by BtnSave_Click depending on whether the old
    ''' code contains a dot.
    ''' </summary>
    Dim AcTypeLao As String
    Dim AcTypeEng As String
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Empties the code, name, segment and remark fields and re-enables the old-code box so a code
    ''' can be typed in from scratch.
    ''' </summary>
    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNew.Click
        txtAc_code.Text = ""
        txtAc_NmL.Text = ""
        txtAc_NmE.Text = ""

        txt_section.Text = ""
        txtsection_id.Text = ""
        txt_loop.Text = ""
        txtloop_ID.Text = ""
        txt_other.Text = ""
        txt_Remark.Text = ""
        txtAc_code.Enabled = True
        txtAc_code.Focus()
    End Sub

    Private Sub Frm_ChangeAcc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Loadlang()
        SetControlText(Me)
        ChgChildForm()
        If EditActive = False Then
            txtAc_code.Focus()
            txtAc_code.Enabled = True
            txtAc_code.Text = ""
            txtAc_NmL.Text = ""
            txtAc_NmE.Text = ""
            txtAc_code.Focus()
        Else
            txtAc_code.Enabled = False
            ' Assigning txtAc_codenew.Text on the next line fires its TextChanged handler, which
            ' fills the section and loop fields from the current code.
            txtAc_code.Text = AllUser.Acc_Code
            txtAc_codenew.Text = AllUser.Acc_Code
            txt_Remark.Text = AllUser.MD_Remark
            ' The form is shown first because a control can only take focus once its form is
            ' visible.
            Me.Show()
            txtAc_codenew.Focus()

        End If
        ' Splits the old code into four two-character pieces: "11012030" gives "11", "01", "20"
        ' and "30". Mid returns empty text for positions past the end of a shorter code.
        TextBox4.Text = Mid(txtAc_code.Text, 1, 2)
        TextBox3.Text = Mid(txtAc_code.Text, 3, 2)
        TextBox2.Text = Mid(txtAc_code.Text, 5, 2)
        TextBox1.Text = Mid(txtAc_code.Text, 7, 2)

    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        If Trim(txtAc_code.Text) = "" Then
            MsgBox("ກະລຸນາໃສ່ ລະຫັດບັນຊີ ກ່ອນ!")
            txtAc_code.Focus()
            Exit Sub
        End If
        If Trim(txtAc_codenew.Text) = "" Then
            MsgBox("ກະລຸນາໃສ່ ລະຫັດບັນຊີ ກ່ອນ!")
            txtAc_codenew.Focus()
            Exit Sub
        End If
        ' Trimming here means the duplicate check and the updates below all use the same value.
        txtAc_codenew.Text = Trim(txtAc_codenew.Text)
        Dim i As Integer
        Dim Temp_ln As Integer
        Temp_ln = Len(Trim(txtAc_code.Text))
        ' Scans the old code for a dot. With "1101.01" the loop stops at position 5 and marks a
        ' detail account. With "1101" it runs to the end and leaves a parent account.
        For i = 1 To Temp_ln
            If Mid(Trim(txtAc_code.Text), i, 1) = "." Then
                AcTypeLao = "ບັນຊີຍ່ອຍ (D)"
                AcTypeEng = "Detail Account"
                Exit For
            Else
                AcTypeLao = "ບັນຊີແມ່ (P)"
                AcTypeEng = "Parent Account"

            End If
        Next
        ' The duplicate lookup runs only while the new-code box is enabled, and the recordset is
        ' closed on both the reject path and the pass path.
        If txtAc_codenew.Enabled = True Then
            Dim rsCheck As ADODB.Recordset = CreateCommand("SELECT AC_CODE FROM ACC_CODE WHERE AC_CODE = ?", Trim(txtAc_codenew.Text)).Execute()
            If Not rsCheck.EOF Then
                MsgBox("ເລກລະຫັດ : " & Trim(txtAc_codenew.Text) & " ມີໃນຖານຂໍ້ມູນແລ້ວ ກະລຸນາປ່ຽນ!")
                txtAc_codenew.Focus()
                If rsCheck.State = 1 Then rsCheck.Close()
                Exit Sub
            End If
            If rsCheck.State = 1 Then rsCheck.Close()
        End If
        ' The old code is moved in the chart, then in the journal and opening balances, in one
        ' transaction.
        Conn.BeginTrans()
        Try
        ' Parameters bind in placeholder order: the new code, the user name and the computer name,
        ' then the old code in the WHERE clause.
        CreateCommand("UPDATE ACC_CODE SET  AC_CODE=?, Get_date=Getdate(), lst_usr=?, pc_nm=? WHERE AC_CODE= ?", txtAc_codenew.Text, AllUser.MUserName, AllUser.COMPUTER_NM, txtAc_code.Text).Execute()
        ' The journal holds the code in three separate columns, so each column needs its own
        ' UPDATE.
        CreateCommand("UPDATE gen_jn SET  AC_CODE=?  WHERE AC_CODE= ?", txtAc_codenew.Text, txtAc_code.Text).Execute()
        CreateCommand("UPDATE gen_jn SET  code_dr=?  WHERE code_dr= ?", txtAc_codenew.Text, txtAc_code.Text).Execute()
        CreateCommand("UPDATE gen_jn SET  code_cr=?  WHERE code_cr= ?", txtAc_codenew.Text, txtAc_code.Text).Execute()
        CreateCommand("UPDATE Opening SET  Acc_code=?  WHERE Acc_code= ?", txtAc_codenew.Text, txtAc_code.Text).Execute()
        Conn.CommitTrans()
        Catch
            Conn.RollbackTrans()
            Throw
        End Try
        MsgBox("ບັນທຶກສຳເລັດ")
    End Sub

    ''' <summary>
    ''' Builds a text command on Conn and appends one input parameter per value, in order, so the
    ''' values must match the "?" placeholders in count and position. A Nothing value is sent as an
    ''' empty string, and the declared size is at least 1 so that an empty value still gets a
    ''' positive length.
    ''' </summary>
    Private Function CreateCommand(ByVal sql As String, ByVal ParamArray values() As String) As ADODB.Command
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = Conn
        cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        cmd.CommandText = sql
        For Each v As String In values
            Dim s As String = If(v, "")
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, s.Length), s))
        Next
        Return cmd
    End Function

    Private Sub Save()
        CreateCommand("UPDATE ACC_CODE SET  AC_CODE=?, section=?, section_ID=?, loop=?, loop_ID=?, other=?, Company=?, Name_L=?, Name_E=?, AC_GrpL=N'', AC_GrpE=N'', Acc_Type=?, Acc_TypeE=?, Get_date=Getdate(), lst_usr=?, pc_nm=? WHERE AC_CODE= ?", txtAc_codenew.Text, txt_section.Text, txtsection_id.Text, txt_loop.Text, txtloop_ID.Text, txt_other.Text, txt_office_iD.Text, txtAc_NmL.Text, txtAc_NmE.Text, AcTypeLao, AcTypeEng, AllUser.MUserName, AllUser.COMPUTER_NM, txtAc_code.Text).Execute()


    End Sub

    Private Sub txtAc_code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAc_code.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtAc_NmL.Focus()
            Case Else

        End Select
    End Sub

    Private Sub txtAc_code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAc_code.TextChanged

    End Sub

    Private Sub txtAc_NmL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAc_NmL.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtAc_NmE.Focus()
            Case Else
        End Select
    End Sub

    Private Sub txtAc_NmL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAc_NmL.TextChanged

    End Sub

    Private Sub txtAc_NmE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAc_NmE.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Pressing Enter in the English name runs the same validation and rename as the
                ' save button.
                BtnSave_Click(sender, e)
            Case Else

        End Select
    End Sub

    Private Sub txtAc_NmE_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAc_NmE.TextChanged

    End Sub

    Private Sub txtAc_codenew_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAc_codenew.TextChanged
        ' Splits the new code into the same four two-character segments as the old code in the
        ' load handler, so "11012030" fills the fields with "11", "01", "20" and "30".
        txt_section.Text = Mid(txtAc_codenew.Text, 1, 2)
        txtsection_id.Text = Mid(txtAc_codenew.Text, 3, 2)
        txt_loop.Text = Mid(txtAc_codenew.Text, 5, 2)
        txtloop_ID.Text = Mid(txtAc_codenew.Text, 7, 2)
    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click

    End Sub
End Class
