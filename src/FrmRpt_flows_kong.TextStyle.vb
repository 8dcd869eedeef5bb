''' <summary>
''' The text style step the load of this form calls: its text boxes take the form's (Lao) font.
''' </summary>
Partial Public Class FrmRpt_flows_kong
    Inherits System.Windows.Forms.Form

    Private Sub TxtStyle()
        TxtStyle(Me)
    End Sub

    Private Sub TxtStyle(ByVal parent As Control)
        For Each c As Control In parent.Controls
            If TypeOf c Is TextBox Then c.Font = Me.Font
            TxtStyle(c)
        Next
    End Sub
End Class
