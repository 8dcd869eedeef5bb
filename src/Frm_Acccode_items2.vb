''' <summary>
''' The account picker the report forms open: the same list and hand-back as Frm_Acccode_items
''' (AllUser.Acc_Code and Acc_NmL, empty when nothing was picked).
''' </summary>
Public Class Frm_Acccode_items2
    Inherits Frm_Acccode_items
End Class
