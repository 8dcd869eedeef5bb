Partial Class FrmRpt_Barnce
    Inherits System.Windows.Forms.Form

    Friend WithEvents Rdo_kip As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
End Class
