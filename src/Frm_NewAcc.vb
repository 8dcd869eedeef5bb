''' <summary>
''' Maintains one account code record across the ACC_CODE and ACC_CODE2 tables, in either new-entry
''' or edit mode. Load fills the office list, restricted to the logged-in office unless its id is
''' "00". It then either blanks the inputs or fills them from shared Acc_* values and the stored
''' ACC_CODE row. Saving rejects an empty code and, in new-entry mode, an existing code, then marks
''' the code Parent or Detail by whether it holds a dot before Save upserts both tables and logs to
''' AP_History. Combo and checkbox handlers keep the id text boxes that Save writes in step with the
''' selections.
''' </summary>
Public Class Frm_NewAcc
    ''' <summary>
    ''' Filled by BtnSave_Click: ac_A gathers the code's characters before its first dot, and ac_B
    ''' holds the last character copied.
    ''' </summary>
    Dim ac_A As String
    Dim ac_B As String
    ''' <summary>
    ''' Set in BtnSave_Click just before Save runs, and written by Save into Acc_Type and Acc_TypeE,
    ''' so Save depends on that click path having set them.
    ''' </summary>
    Dim AcTypeLao As String
    Dim AcTypeEng As String

    ''' <summary>
    ''' Closes the form without saving anything.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only the text boxes are blanked; the combos, the checkbox, the id boxes and the office carry
    ''' over into the next entry. Re-enabling the code box puts the form back into new-entry mode,
    ''' so the next save runs the duplicate check.
    ''' </summary>
    Private Sub BtnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNew.Click
        txtAc_code.Text = ""
        txtAc_NmL.Text = ""
        txtAc_NmE.Text = ""
        txt_H1.Text = ""
        txt_H2.Text = ""
        txt_H3.Text = ""
        txt_H4.Text = ""
        txt_other.Text = ""
        txt_Remark.Text = ""
        txtAc_code.Enabled = True
        txtAc_code.Focus()
    End Sub

    Private Sub Frm_NewAcc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The language setup runs first and the Level captions are assigned after it, so these
        ' captions are what the form finally shows.
        Call MultiLangauge.Loadlang()
        MultiLangauge.SetControlText(Me)
        MultiLangauge.ChgChildForm()
        Label4.Text = "Level1 :"
        Label5.Text = "Level2 :"
        Label6.Text = "Level3 :"
        Label7.Text = "Level4 :"

        ' A non-"00" office compares the first Len(Off_Id) characters of off_id with Off_Id from
        ' both sides. For Off_Id "01" this keeps only offices whose id starts with "01".
        If Off_Id = "00" Then
            S_code = ""
        Else
            S_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Apostrophe(Off_Id) & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Apostrophe(Off_Id) & "'    "
        End If

        Dim rs As New ADODB.Recordset
        Call LoadRs("select off_id,off_nm from AP_Office  where 1=1   " & S_code & "      order by off_id ", rs)
        ' Each item is the trimmed id padded with spaces to 11 characters, then a space and the
        ' name. An id "0101" becomes "0101", seven spaces, " ", then the name.
        ' Cmb_Depart_SelectedIndexChanged reads the first 11 characters back, so ids are assumed
        ' to be at most 11 characters long.
        If rs.RecordCount > 0 Then
            Cmb_Depart.Items.Clear()
            Do While rs.EOF = False
                Cmb_Depart.Items.Add(Trim(rs.Fields("off_id").Value).ToString & Space(11 - Len(Trim(rs.Fields("off_id").Value).ToString)) & " " & Trim(rs.Fields("off_nm").Value).ToString)
                rs.MoveNext()
            Loop
            ' Selecting the first office raises Cmb_Depart_SelectedIndexChanged, which fills
            ' txt_Depart_id. With no rows the old items stay and txt_Depart_id is not set here.
            Cmb_Depart.SelectedIndex = 0
        End If

        ' EditActive and the Acc_*, SCT, LOT and MD_* values are shared state that the caller sets
        ' before opening the form.
        If EditActive = False Then
            txtAc_code.Focus()
            txtAc_code.Enabled = True
            txtAc_code.Text = ""
            txtAc_NmL.Text = ""
            txtAc_NmE.Text = ""
            ' Its change handler moves cmb_acc_type to index 0 as well.
            cmb_acc_type_E.SelectedIndex = 0
            txtAc_code.Focus()
        Else
            ' Disabling the code box marks edit mode: BtnSave_Click skips the duplicate check when
            ' the box is disabled, and the code cannot be changed.
            txtAc_code.Enabled = False
            txtAc_code.Text = Acc_Code
            txtAc_code2.Text = Acc_Code2
            txtAc_NmL.Text = Acc_NmL
            txtAc_NmE.Text = Acc_NmE
            txt_H1.Text = SCT
            txt_H2.Text = SCT_ID
            txt_H3.Text = LOT
            txt_H4.Text = LOT_ID
            txt_other.Text = MDOther
            txt_office_iD.Text = MD_OffID
            txt_Remark.Text = MD_Remark

            ' Reloads the stored row by code. Its H1–H4 values replace the SCT/LOT values assigned
            ' just above.
            LoadRs("SELECT ACC_CODE.* , AP_Office.off_nm, AP_Office.off_nmE " & _
        "    FROM         ACC_CODE INNER JOIN " & _
      "     AP_Office ON ACC_CODE.office_id = AP_Office.off_id  WHERE AC_CODE = '" & Apostrophe(Trim(txtAc_code.Text)) & "'", rs)
            If rs.RecordCount > 0 Then
                cmb_type.Text = rs.Fields("type").Value.ToString()
                cmb_rem.Text = rs.Fields("rem").Value.ToString()
                txtType_id.Text = rs.Fields("type_id").Value.ToString()
                txtrem_id.Text = rs.Fields("rem_id").Value.ToString()
                ' The checkbox is set first, and its handler writes 1 or 0 to chk_id. The next
                ' line then replaces that with the raw stored chk_id.
                chk.Checked = (Trim(rs.Fields("chk_id").Value.ToString()) = "1")
                chk_id.Text = rs.Fields("chk_id").Value.ToString()
                txt_H1.Text = rs.Fields("H1").Value.ToString()
                txt_H2.Text = rs.Fields("H2").Value.ToString()
                txt_H3.Text = rs.Fields("H3").Value.ToString()
                txt_H4.Text = rs.Fields("H4").Value.ToString()
                ' Rebuilds the same padded id-and-name text the list items use, so the stored
                ' office can be matched to its item.
                Cmb_Depart.Text = Trim(rs.Fields("office_id").Value.ToString()) & Space(11 - Len(Trim(rs.Fields("office_id").Value.ToString()))) & " " & Trim(rs.Fields("off_nm").Value.ToString)
            End If
            Me.Show()
            txtAc_NmL.Focus()
        End If
    End Sub
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' Whitespace-only codes count as empty.
        If Trim(txtAc_code.Text) = "" Then
            MsgBox("ກະລຸນາໃສ່ ລະຫັດບັນຊີ ກ່ອນ!")
            txtAc_code.Focus()
            Exit Sub
        End If

        ' The scan stops at the first dot. "1101.01" gives ac_A "1101" and a Detail Account.
        ' "1101" gives ac_A "1101" and a Parent Account. ".5" is Detail with ac_A empty.
        ac_A = ""
        ac_B = ""
        For i = 1 To Len(Trim(txtAc_code.Text))
            If Mid(Trim(txtAc_code.Text), i, 1) = "." Then
                AcTypeLao = "ບັນຊີຍ່ອຍ (D)"
                AcTypeEng = "Detail Account"
                Exit For
            End If
            AcTypeLao = "ບັນຊີແມ່ (P)"
            AcTypeEng = "Parent Account"
            ac_B = Mid(Trim(txtAc_code.Text), i, 1)
            ac_A = ac_A & ac_B
        Next

        ' The duplicate check runs only in new-entry mode. RSc is closed here only when a
        ' duplicate is found.
        If txtAc_code.Enabled = True Then
            Call LoadRs("SELECT AC_CODE FROM ACC_CODE WHERE AC_CODE = '" & Apostrophe(Trim(txtAc_code.Text)) & "'", RSc)
            If RSc.RecordCount > 0 Then
                MsgBox("ເລກລະຫັດ : " & Trim(txtAc_code.Text) & " ມີໃນຖານຂໍ້ມູນແລ້ວ ກະລຸນາປ່ຽນ!")
                txtAc_code.Focus()
                If RSc.State = 1 Then RSc.Close()
                Exit Sub
            End If
        End If
        Call Save()
        MsgBox("ບັນທຶກສຳເລັດ")
    End Sub
    ''' <summary>
    ''' Upserts the ACC_CODE row keyed by the trimmed code and logs the action to AP_History. It
    ''' then upserts the ACC_CODE2 row and refreshes the level names on all ACC_CODE rows. Each step
    ''' is a separate Execute, so a failure part way leaves the earlier writes in place.
    ''' </summary>
    Private Sub Save()
        Dim S As String
        Dim rs As New ADODB.Recordset
        With rs
            Call LoadRs("SELECT AC_CODE FROM ACC_CODE WHERE AC_CODE = '" & Apostrophe(Trim(txtAc_code.Text)) & "'", rs)
            If .RecordCount = 0 Then
                ' section, section_ID, loop and loop_ID receive the same H1–H4 values as the H
                ' columns. Company takes txt_office_iD while office_id takes txt_Depart_id from
                ' the office combo, and the group columns are written empty.
                Conn.Execute("INSERT INTO ACC_CODE (AC_CODE,AC_CODE2, Name_L, Name_E,type,type_id,rem,rem_id,chk_id, AC_GrpL, AC_GrpE, Acc_Type, Acc_TypeE , section, section_ID, loop, loop_ID, other,Company,Remark,office_id,H1,H2,H3,H4, Get_date, lst_usr, pc_nm) " & _
                        " VALUES('" & Apostrophe(txtAc_code.Text) & "', N'" & Apostrophe(txtAc_code.Text) & "', N'" & Apostrophe(txtAc_NmL.Text) & "', N'" & Apostrophe(txtAc_NmE.Text) & "', N'" & Apostrophe(cmb_type.Text) & "', N'" & Apostrophe(txtType_id.Text) & "', N'" & Apostrophe(cmb_rem.Text) & "', N'" & Apostrophe(txtrem_id.Text) & "', N'" & Apostrophe(chk_id.Text) & "', N'', N'', N'" & Apostrophe(AcTypeLao) & "', N'" & Apostrophe(AcTypeEng) & "', N'" & Apostrophe(txt_H1.Text) & "', N'" & Apostrophe(txt_H2.Text) & "', N'" & Apostrophe(txt_H3.Text) & "', N'" & Apostrophe(txt_H4.Text) & "', N'" & Apostrophe(txt_other.Text) & "', N'" & Apostrophe(txt_office_iD.Text) & "', N'" & Apostrophe(txt_Remark.Text) & "', N'" & Apostrophe(txt_Depart_id.Text) & "', N'" & Apostrophe(txt_H1.Text) & "', N'" & Apostrophe(txt_H2.Text) & "', N'" & Apostrophe(txt_H3.Text) & "', N'" & Apostrophe(txt_H4.Text) & "', Getdate(), N'" & Apostrophe(MUserName) & "', '" & Apostrophe(COMPUTER_NM) & "')")

                ' The history row carries the code, an action text with the code and office id,
                ' login details taken from FrmLogin, and an amount of 0.
                S = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to,amt,LastUser, pcName) " & _
                      " VALUES(N'" & Apostrophe(Trim(txtAc_code.Text)) & "', Getdate(),  N' ບັນ​ທຶກ ລະ​ຫັດ​ບັນ​ຊີ " & Apostrophe(Trim(txtAc_code.Text)) & " - " & Apostrophe(Trim(txt_Depart_id.Text)) & "', N'" & Apostrophe(FrmLogin.txtUserID.Text) & "', N'" & Apostrophe(FrmLogin.txtdp.Text) & "', N'" & Apostrophe(FrmLogin.Cmb_Depart.Text) & "', " & 0 & ", N'" & Apostrophe(MUserName) & "', '" & Apostrophe(COMPUTER_NM) & "')"
                Conn.Execute(S)

            Else
                ' Rewrites every field except AC_CODE itself, using the same mapping as the
                ' insert.
                Conn.Execute("UPDATE ACC_CODE SET  " & _
                             "AC_CODE2=N'" & Apostrophe(txtAc_code.Text) & "', " & _
                             "Remark=N'" & Apostrophe(txt_Remark.Text) & "', " & _
                             "section=N'" & Apostrophe(txt_H1.Text) & "', " & _
                             "section_ID=N'" & Apostrophe(txt_H2.Text) & "', " & _
                             "loop=N'" & Apostrophe(txt_H3.Text) & "', " & _
                             "loop_ID=N'" & Apostrophe(txt_H4.Text) & "', " & _
                             "other=N'" & Apostrophe(txt_other.Text) & "', " & _
                             "Company=N'" & Apostrophe(txt_office_iD.Text) & "', " & _
                             "Name_L=N'" & Apostrophe(txtAc_NmL.Text) & "', " & _
                             "Name_E=N'" & Apostrophe(txtAc_NmE.Text) & "', " & _
                             "type=N'" & Apostrophe(cmb_type.Text) & "', " & _
                              "type_id=N'" & Apostrophe(txtType_id.Text) & "', " & _
                             "rem=N'" & Apostrophe(cmb_rem.Text) & "', " & _
                             "rem_id=N'" & Apostrophe(txtrem_id.Text) & "', " & _
                             "chk_id=N'" & Apostrophe(chk_id.Text) & "', " & _
                             "AC_GrpL=N'', " & _
                             "AC_GrpE=N'', " & _
                             "Acc_Type=N'" & Apostrophe(AcTypeLao) & "', " & _
                             "Acc_TypeE=N'" & Apostrophe(AcTypeEng) & "', " & _
                             "office_id=N'" & Apostrophe(txt_Depart_id.Text) & "', " & _
                             "H1=N'" & Apostrophe(txt_H1.Text) & "', " & _
                             "H2=N'" & Apostrophe(txt_H2.Text) & "', " & _
                             "H3=N'" & Apostrophe(txt_H3.Text) & "', " & _
                             "H4=N'" & Apostrophe(txt_H4.Text) & "', " & _
                             "Get_date=Getdate(), " & _
                             "lst_usr=N'" & Apostrophe(MUserName) & "', " & _
                             "pc_nm='" & Apostrophe(COMPUTER_NM) & "' WHERE AC_CODE= '" & Apostrophe(Trim(txtAc_code.Text)) & "'")

                S = " insert into AP_History (certify,ActDate, Action, Usr_id,off_nm,longin_to,amt,LastUser, pcName) " & _
                              " VALUES(N'" & Apostrophe(Trim(txtAc_code.Text)) & "', Getdate(),  N' ແກ້​ໄຂ ລະ​ຫັດ​ບັນ​ຊີ " & Apostrophe(Trim(txtAc_code.Text)) & " - " & Apostrophe(Trim(txt_Depart_id.Text)) & "', N'" & Apostrophe(FrmLogin.txtUserID.Text) & "', N'" & Apostrophe(FrmLogin.txtdp.Text) & "', N'" & Apostrophe(FrmLogin.Cmb_Depart.Text) & "', " & 0 & ", N'" & Apostrophe(MUserName) & "', '" & Apostrophe(COMPUTER_NM) & "')"
                Call Conn.Execute(S)
            End If
        End With

        ' ACC_CODE2 keeps only the code, names, levels and audit columns. The name refresh below
        ' reads Name_L from it, which is why it is written first.
        rs = New ADODB.Recordset
        With rs
            Call LoadRs("SELECT AC_CODE FROM ACC_CODE2 WHERE AC_CODE = '" & Apostrophe(txtAc_code.Text) & "'", rs)
            If .RecordCount = 0 Then
                Conn.Execute("INSERT INTO ACC_CODE2 (AC_CODE, Name_L, Name_E, H1,H2,H3,H4,Get_date, lst_usr, pc_nm) " & _
                         " VALUES('" & Apostrophe(Trim(txtAc_code.Text)) & "', N'" & Apostrophe(txtAc_NmL.Text) & "', N'" & Apostrophe(txtAc_NmE.Text) & "', N'" & Apostrophe(txt_H1.Text) & "', N'" & Apostrophe(txt_H2.Text) & "', N'" & Apostrophe(txt_H3.Text) & "', N'" & Apostrophe(txt_H4.Text) & "', " & _
                         "Getdate(), N'" & Apostrophe(MUserName) & "', '" & Apostrophe(COMPUTER_NM) & "')")
            Else
                Conn.Execute("UPDATE ACC_CODE2 SET   " & _
                             "Name_L=N'" & Apostrophe(txtAc_NmL.Text) & "', " & _
                             "Name_E=N'" & Apostrophe(txtAc_NmE.Text) & "', " & _
                             "H1=N'" & Apostrophe(txt_H1.Text) & "', " & _
                             "H2=N'" & Apostrophe(txt_H2.Text) & "', " & _
                             "H3=N'" & Apostrophe(txt_H3.Text) & "', " & _
                             "H4=N'" & Apostrophe(txt_H4.Text) & "', " & _
                             "Get_date=Getdate(), " & _
                             "lst_usr=N'" & Apostrophe(MUserName) & "', " & _
                             "pc_nm='" & Apostrophe(COMPUTER_NM) & "' WHERE AC_CODE= '" & Apostrophe(Trim(txtAc_code.Text)) & "'")
            End If
        End With
        ' Each ACC_CODE row whose H1, H2 or H3 matches an ACC_CODE2 code gets that code's Name_L.
        ' Rows with no match keep their previous name, and H4 has no name refreshed here.
        S = " update ACC_CODE set H1_nm =ACC_CODE2.Name_L from ACC_CODE2  where ACC_CODE2.ac_code=ACC_CODE.H1  "
        Call Conn.Execute(S)
        S = " update ACC_CODE set H2_nm =ACC_CODE2.Name_L from ACC_CODE2  where ACC_CODE2.ac_code=ACC_CODE.H2  "
        Call Conn.Execute(S)
        S = " update ACC_CODE set H3_nm =ACC_CODE2.Name_L from ACC_CODE2  where ACC_CODE2.ac_code=ACC_CODE.H3  "
        Call Conn.Execute(S)
    End Sub

    ''' <summary>
    ''' Enter walks the fields in order: code, then Lao name, then English name, then save.
    ''' </summary>
    Private Sub txtAc_code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAc_code.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtAc_NmL.Focus()
        End Select
    End Sub

    Private Sub txtAc_code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAc_code.TextChanged

    End Sub

    Private Sub txtAc_NmL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAc_NmL.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtAc_NmE.Focus()
        End Select
    End Sub

    Private Sub txtAc_NmL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAc_NmL.TextChanged

    End Sub

    Private Sub txtAc_NmE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAc_NmE.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Runs the same validation and save as the Save button.
                Call BtnSave_Click(sender, e)
        End Select
    End Sub

    Private Sub txtAc_NmE_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAc_NmE.TextChanged

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub txt_H1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_H1.TextChanged

    End Sub

    ''' <summary>
    ''' Save writes chk_id, not the checkbox state, so this handler is what turns the box into 1 or
    ''' 0.
    ''' </summary>
    Private Sub chk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk.CheckedChanged
        If chk.Checked = True Then
            ' For a new entry chk_id stays empty until the box is toggled, and an empty value is saved as is.
            chk_id.Text = 1
        Else
            chk_id.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' Index 0 gives 0, and any other index gives 1, including -1 when nothing is selected; Save
    ''' stores txtType_id.
    ''' </summary>
    Private Sub cmb_type_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_type.SelectedIndexChanged
        If cmb_type.SelectedIndex = 0 Then
            txtType_id.Text = 0
        Else
            txtType_id.Text = 1
        End If
    End Sub

    ''' <summary>
    ''' Same mapping for txtrem_id: index 0 gives 0, anything else gives 1.
    ''' </summary>
    Private Sub cmb_rem_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_rem.SelectedIndexChanged
        If cmb_rem.SelectedIndex = 0 Then
            txtrem_id.Text = 0
        Else
            txtrem_id.Text = 1
        End If
    End Sub

    ''' <summary>
    ''' The Lao and English type combos mirror each other. Because the event fires only on a change,
    ''' the echo back does not loop. The saved account type comes from the dot test in
    ''' BtnSave_Click, not from these combos.
    ''' </summary>
    Private Sub cmb_acc_type_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_acc_type.SelectedIndexChanged
        If cmb_acc_type.SelectedIndex = 0 Then
            cmb_acc_type_E.SelectedIndex = 0
        Else
            cmb_acc_type_E.SelectedIndex = 1
        End If
    End Sub

    Private Sub cmb_acc_type_E_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_acc_type_E.SelectedIndexChanged
        If cmb_acc_type_E.SelectedIndex = 0 Then
            cmb_acc_type.SelectedIndex = 0
        Else
            cmb_acc_type.SelectedIndex = 1
        End If
    End Sub

    ''' <summary>
    ''' Fills txt_Depart_id, which Save stores in office_id and in the history action text.
    ''' </summary>
    Private Sub Cmb_Depart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Depart.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        Dim A As String
        Dim S As String
        A = Trim(Cmb_Depart.Text)
        ' Office text is "off_id" padded to 11 characters, a space, then the name, so the first 11
        ' characters trimmed leave the id. The lookup is by id, and when no office matches,
        ' txt_Depart_id keeps its previous value.
        S = "Select * From AP_Office Where off_id=N'" & Apostrophe(Trim(Strings.Left(A, 11))) & "'   "
        Call LoadRs(S, rs)
        If rs.RecordCount > 0 Then
            txt_Depart_id.Text = Trim(rs.Fields("off_id").Value)
        End If
    End Sub
End Class
