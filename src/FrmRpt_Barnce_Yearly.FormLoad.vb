' Sets up a yearly report form: on load it applies language text, fills the donor combo and an
' office checklist grid, and restores saved header and signature text for the current office.
' Picking a donor sets the SQL filter fragments shr_cuntry and Shr_Donnor, and Office_code holds
' an office filter built from Off_Id. The All/By radio pair ticks or clears every grid row. Grid
' clicks keep only the checkbox column editable. UPDATE_Edit_Header writes the header text boxes
' back to the Header row with ID 20 for the office.
Partial Public Class FrmRpt_Barnce_Yearly
    Inherits System.Windows.Forms.Form

    Private Sub FrmRpt_Barnce_Yearly_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call MultiLangauge.Loadlang()
        Call MultiLangauge.SetControlText(Me)
        Call MultiLangauge.ChgChildForm()
        Rdo_kip.Checked = True
        Rdo_barance_after.Checked = True
        ' The fixed first entry is added before the donor names, so index 0 always means no donor
        ' filter in Cmb_donner_SelectedIndexChanged.
        Cmb_donner.Items.Clear()
        Cmb_donner.Items.Add("ທັງໝົດ")
        Load_cmb("select Don_nm_L from AP_Donnor   ", "Don_nm_L", Cmb_donner)
        ' Selecting index 0 raises SelectedIndexChanged, which clears both donor filter fragments.
        If Cmb_donner.Items.Count > 0 Then Cmb_donner.SelectedIndex = 0
        Call Load_Header()
        shr_cuntry = ""
        ' The year label is also set directly because ValueChanged is not raised when the assigned
        ' value equals the current one.
        DT_Yearly.Value = MWorkSetting
        txtNo_id.Text = "ປະຈຳປີ " & Format(DT_Yearly.Value, "yyyy")
        Rdo_barance_normal.Checked = True
        ' The grid is filled before rdo_All_Cus is checked so that its change handler ticks the
        ' rows just loaded.
        Load_Main_CUS()
        rdo_All_Cus.Checked = True
    End Sub
    Private Sub Load_Main_CUS()
        ' Example with Off_Id "00": all two-character office ids except "00" are listed.
        If Off_Id = "00" Then
            Office_code = "  and  len(AP_Office.off_id)=2 and  AP_Office.off_id <>'" & Off_Id & "'  "
        ElseIf Len(Off_Id) = 6 Or Len(Off_Id) = 8 Or Len(Off_Id) = 10 Then
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Off_Id & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id & "'       "
        Else
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & Off_Id & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & Off_Id & "'  and  AP_Office.off_id <>'" & Off_Id & "'   and  len(AP_Office.off_id)='" & Len(Off_Id) + 2 & "'  "
        End If


        rs = New ADODB.Recordset
        With Me.FG1
            ' Column 0 is a checkbox, and each row holds the flag, the office id and the office
            ' name.
            .set_ColDataType(0, VSFlex8U.DataTypeSettings.flexDTBoolean)
            .FormatString = "    |<              |<                          "
            ' The grid is cleared to zero rows so AddItem appends only offices. When none are
            ' found, it is left with one blank row.
            .Rows = 0
        End With
        With rs
            LoadRs("SELECT   *  FROM   AP_Office where 1=1  " & Office_code & "  ORDER BY off_id", rs)
            If .RecordCount > 0 Then
                Do While Not .EOF
                    Me.FG1.AddItem("0" & vbTab & .Fields("off_id").Value.ToString & vbTab & _
                   .Fields("off_nm").Value.ToString)
                    .MoveNext()
                Loop
            Else
                Me.FG1.Rows = 1
            End If
        End With
    End Sub
    Private Sub Load_Header()
        With rs
            ' The saved header for this report is keyed by ID '20' plus the current office.
            LoadRs("SELECT Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill FROM Header WHERE ID='20'  and  off_id=N'" & Trim(Off_Id) & "'   ", rs)
            If .RecordCount > 0 Then
                txtheader1.Text = .Fields("Header_name").Value.ToString
                txtSig1.Text = .Fields("Signatur_1").Value.ToString
                txtSig2.Text = .Fields("Signatur_2").Value.ToString
                txtSig3.Text = .Fields("Signatur_3").Value.ToString
                txtSig4.Text = .Fields("Signatur_4").Value.ToString
                txtplace.Text = .Fields("Locate_Bill").Value.ToString
                .MoveNext()
            Else
                Call Sig_office()
                txtSig1.Text = Sig1
                txtSig2.Text = Sig2
                txtSig3.Text = Sig3
                txtSig4.Text = Sig4
                txtplace.Text = place
            End If
        End With
    End Sub
    Private Sub UPDATE_Edit_Header()
        ' This is an upsert: the row is inserted the first time and updated afterwards, both keyed
        ' on ID '20' and the office. Bill_no stores the year label from txtNo_id.
        Call LoadRs("SELECT ID FROM Header WHERE   ID='20'  and  off_id=N'" & Trim(Off_Id) & "'    ", rs)
        With rs
            If .RecordCount = 0 Then
                Conn.Execute("INSERT INTO Header (  off_id,ID,Header_name,Bill_no,Signatur_1,Signatur_2,Signatur_3,Signatur_4,Locate_Bill)  VALUES(N'" & Apostrophe(Off_Id) & "', N'" & Apostrophe(20) & "', N'" & Apostrophe(txtheader1.Text.Trim) & "', N'" & Apostrophe(txtNo_id.Text.Trim) & "', N'" & Apostrophe(txtSig1.Text.Trim) & "', N'" & Apostrophe(txtSig2.Text.Trim) & "', N'" & Apostrophe(txtSig3.Text.Trim) & "', N'" & Apostrophe(txtSig4.Text.Trim) & "', N'" & Replace(txtplace.Text, "'", "''") & "')")
            Else
                Conn.Execute("UPDATE Header SET  Header_name=N'" & Replace(txtheader1.Text, "'", "''") & "',  Bill_no=N'" & Replace(txtNo_id.Text, "'", "''") & "',  Signatur_1=N'" & Replace(txtSig1.Text, "'", "''") & "',  Signatur_2=N'" & Replace(txtSig2.Text, "'", "''") & "',  Signatur_3=N'" & Replace(txtSig3.Text, "'", "''") & "',  Signatur_4=N'" & Replace(txtSig4.Text, "'", "''") & "',  Locate_Bill=N'" & Replace(txtplace.Text, "'", "''") & "'  WHERE    ID='20'  and  off_id=N'" & Trim(Off_Id) & "'    ")
            End If
        End With
     
    End Sub

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        Call LoadRs("Select * From AP_Donnor Where Don_nm_L=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then txtdonner_ID.Text = Trim(rs.Fields("Don_ID").Value)
        rs.Close()
        ' Index 0 clears both filters. Any other donor yields two fragments with the same Don_ID:
        ' one qualified with the AP_Donnor table name and one unqualified.
        If Cmb_donner.SelectedIndex = 0 Then
            shr_cuntry = ""
            Shr_Donnor = ""
        Else
            shr_cuntry = " AND AP_Donnor.Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "
            Shr_Donnor = " AND Don_ID = N'" & Replace(txtdonner_ID.Text, "'", "''") & "' "

        End If
    End Sub

    Private Sub Rdo_barance_after_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rdo_barance_after.CheckedChanged

    End Sub

    Private Sub Rdo_barance_Befor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rdo_barance_Befor.CheckedChanged

    End Sub

    Private Sub Rdo_barance_in_pay_after_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rdo_barance_in_pay_after.CheckedChanged

    End Sub

    Private Sub Rdo_barance_in_pay_Befor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rdo_barance_in_pay_Befor.CheckedChanged

    End Sub

    Private Sub Rdo_barance_income_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rdo_barance_income.CheckedChanged

    End Sub

    Private Sub DT_Yearly_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_Yearly.ValueChanged
        ' Keeps the year label in step with the chosen date. Only the year part is shown.
        txtNo_id.Text = "ປະຈຳປີ " & Format(DT_Yearly.Value, "yyyy")
    End Sub

    Private Sub Rdo_barance_Edit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rdo_barance_Edit.CheckedChanged

    End Sub

    Private Sub chk_121_129_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_121_129.CheckedChanged

    End Sub

    Private Sub rdo_All_Cus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdo_All_Cus.CheckedChanged
        Dim R As Integer
        ' Checking "all" ticks every row and disables Panel4. Otherwise every row is unticked, and
        ' Panel4 is enabled for picking offices one by one.
        If rdo_All_Cus.Checked = True Then
            For R = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(R, 0, 1)
            Next
            Panel4.Enabled = False
        Else
            For R = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(R, 0, 0)
            Next

            Panel4.Enabled = True
        End If
    End Sub

    Private Sub rdo_By_Cus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdo_By_Cus.CheckedChanged
        Dim R As Integer
        ' This reads rdo_All_Cus, not its own radio button, so whichever button of the pair raises
        ' the event, the grid follows the state of the "all" option.
        If rdo_All_Cus.Checked = True Then
            For R = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(R, 0, 1)
            Next
            Panel4.Enabled = False
        Else
            For R = 0 To FG1.Rows - 1
                FG1.set_TextMatrix(R, 0, 0)
            Next

            Panel4.Enabled = True
        End If
    End Sub

    Private Sub FG1_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG1.ClickEvent
        ' Only the checkbox column can be edited, so users can toggle offices while the id and
        ' name stay read-only.
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

    Private Sub FG1_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG1.SelChange
        ' The same rule is repeated on selection change, so moving between cells with the keyboard
        ' also updates editability.
        If FG1.Col = 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDKbdMouse
        ElseIf FG1.Col <> 0 Then
            FG1.Editable = VSFlex8U.EditableSettings.flexEDNone
        End If
    End Sub

End Class
