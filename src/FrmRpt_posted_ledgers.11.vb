Partial Public Class FrmRpt_posted_ledgers
    Inherits System.Windows.Forms.Form

    Private Sub Cmb_donner_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_donner.SelectedIndexChanged
        Dim rs As New ADODB.Recordset
        ' Quotes are doubled so that a donor name containing an apostrophe stays inside the SQL
        ' literal. The N prefix keeps Lao names as Unicode.
        LoadRs("Select * From AP_Donnor Where Don_nm_l=N'" & Replace(Trim(Cmb_donner.Text), "'", "''") & "'   ", rs)
        If rs.RecordCount > 0 Then
            Me.txtdonner_ID.Text = Trim(rs.Fields("Don_ID").Value)
        End If
        ' Index 0 clears the donor filter, so the report covers every donor.
        If Me.Cmb_donner.SelectedIndex = 0 Then
            Shr_cuntry = ""
        Else
            Shr_cuntry2 = " AND RPT_Bank_Book.Don_ID = N'" & Replace(Me.txtdonner_ID.Text, "'", "''") & "' "
            Shr_cuntry = " AND RPT_Ledgers.Don_ID = N'" & Replace(Me.txtdonner_ID.Text, "'", "''") & "' "
        End If

    End Sub

    Private Sub Rdo_by_Ac_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo_by_Ac.CheckedChanged
        ' Clears the category filter so the by-account report is not narrowed by an earlier
        ' category choice.
        If Rdo_by_Ac.Checked Then
            cmb_Cat.Text = ""
            txt_Cat_id.Text = ""
            Shr_Cat = ""
        End If
    End Sub

    Private Sub OptMonth_to_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMonth_to_month.CheckedChanged
        Enable_Search_Data()
        Hyy.Value = MWorkSetting
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
    End Sub

    Private Sub M1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.SelectedIndexChanged
        ' Raising M2 keeps the range from running backwards. Setting SelectedIndex raises M2's
        ' handler, which recalculates again.
        If M2.SelectedIndex < M1.SelectedIndex Then M2.SelectedIndex = M1.SelectedIndex
        LoadHalfYear()
    End Sub

    Private Sub M2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.SelectedIndexChanged
        ' Lowers M1 for the same reason, and raises M1's handler in turn.
        If M2.SelectedIndex < M1.SelectedIndex Then M1.SelectedIndex = M2.SelectedIndex
        LoadHalfYear()
    End Sub

    Private Sub Hyy_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hyy.ValueChanged
    End Sub

    ''' <summary>
    ''' Index 0 of M1 and M2 is month 1. The end date is the first of M2's month plus one month
    ''' minus one day, so M2 = 2 gives the last day of month 2 (28 or 29).
    ''' </summary>
    Private Sub LoadHalfYear()
        Dim MM1 As Double
        Dim MM2 As Double
        Dim Md As Date
        Dim Md2 As Date
        If M1.SelectedIndex < M2.SelectedIndex Then
            MM1 = M1.SelectedIndex + 1
            MM2 = M2.SelectedIndex + 1

            MdStartDate = Format(CDate("01" & "/" & CStr(MM1) & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & CStr(MM2) & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            Md2 = DateAdd("M", 1, MdToDate)

            Md = DateAdd("d", -1, Md2)

            MdToDate = Format(Md, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text

        Else
            MM1 = M1.SelectedIndex + 1
            MM2 = M2.SelectedIndex + 1

            MdStartDate = Format(CDate("01" & "/" & CStr(MM1) & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01" & "/" & CStr(MM2) & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            Md2 = DateAdd("M", 1, MdToDate)

            Md = DateAdd("d", -1, Md2)

            MdToDate = Format(Md, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text

        End If

        Me.dpFromDate.Value = MdStartDate
        Me.dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate

        txtNo_id.Text = Lb.Text
    End Sub

End Class
