''' <summary>
''' The currency adjustment window the main menu opens ("ປັບປຸງບັນຊີເງິນຕາ"). The program holds no
''' code of its own for it: the window has only what its caller uses (a child of the main window).
''' </summary>
Public Class Frm_Acc_Adjust_Curr
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Font = New System.Drawing.Font("Saysettha OT", 9.75!)
        Me.Name = "Frm_Acc_Adjust_Curr"
        Me.Text = "ປັບປຸງບັນຊີເງິນຕາ"
    End Sub
End Class
