Partial Public Class FrmRpt_posted_ledgers_Curr
    Inherits System.Windows.Forms.Form

    Private Sub Load_data()
        ' Head office codes are cleared before any loader below runs.
        If AllUser.Off_Id = "00" Then
            AllUser.S_code = ""
            AllUser.Open_code = ""
        Else
        End If

        ' Kip is checked first; with neither currency button checked, all currencies are loaded.
        If Rdo_kip.Checked = True Then
            LAK()
        ElseIf Rdo_USD.Checked = True Then
            USD()
        Else
            Load_all()
        End If
    End Sub

End Class
