''' <summary>
''' The list of payments (AP_Payment) between two dates, opened from the main window's payment
''' list menu. New opens Frm_Payment blank; Edit (or a double click) opens it on the chosen
''' payment through AllUser.SaleID; Delete removes the chosen payment.
''' </summary>
Public Class Frm_InList_PAYMENT
    Inherits Frm_InList_InRe

    Public Sub New()
        Table = "AP_Payment"
        Name = "Frm_InList_PAYMENT"
        Text = "ລາຍການຂໍ້ມູນລາຍຈ່າຍ"
    End Sub

    Protected Overrides Function Entry() As Form
        Return Frm_Payment
    End Function
End Class
