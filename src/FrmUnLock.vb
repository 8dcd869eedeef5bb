''' <summary>
''' Opened by the general journal list (Frm_Acc_Gen_List): unlocks the chosen voucher (AllUser.SaleID)
''' by setting my_lock to 0 on its journal lines, as FrmLock sets it to 1.
''' </summary>
Public Class FrmUnLock
    Inherits FrmLock

    Public Sub New()
        Button1.Text = "ປົດລັອກ"
        Text = "ປົດລັອກໃບຢັ້ງຢືນ"
        LockValue = 0
        Done = "ປົດລັອກສຳເລັດ"
    End Sub
End Class
