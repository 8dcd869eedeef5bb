''' <summary>
''' The unit (office) picker of the vouchers. It lists the offices of AP_Office whose id has more
''' than five characters (the units a voucher is booked to), searched from the text box. A double
''' click hands the unit back through AllUser.Cat_id (id) and AllUser.Cat_nm (name); closing
''' without a pick leaves Cat_id empty. The donors' change-id button is hidden here.
''' </summary>
Public Class Frm_Of_component_Item
    Inherits Frm_Donnor_item

    Public Sub New()
        Head = "ລ/ດ|<ລະຫັດ       |<ຊື່ໜ່ວຍງານ                              "
        Text = "ໜ່ວຍງານ"
        Button1.Visible = False
    End Sub

    Protected Overrides Function Rows(ByVal s As String) As ADODB.Recordset
        Return MDConnection.Query("SELECT off_id, off_nm FROM AP_Office WHERE len(off_id) > 5 AND (off_id LIKE ? OR off_nm LIKE ?) ORDER BY off_id", s & "%", "%" & s & "%")
    End Function

    Protected Overrides Sub HandBack(ByVal id As String, ByVal name As String)
        AllUser.Cat_id = id : AllUser.Cat_nm = name
    End Sub
End Class
