''' <summary>
''' What a list hands to Frm_Budget before opening it for editing, beside AllUser.Acc_Code (the
''' account) and AllUser.SaleID_PO (the unit): Acc1, the year of the plan ("yyyy").
''' </summary>
Module MDOffice
    Public Acc1 As String = ""
End Module
