' Partial form code whose button runs CloseFrom and then closes the form, and whose ADD_Header
' simply delegates to UPDATE_Edit_Header.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports Excel = Microsoft.Office.Interop.Excel


Partial Public Class FrmRpt_Barnce_Yearly
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' CloseFrom runs first, while the form is still open.
        Call CloseFrom()
        Me.Close()
    End Sub

    Private Sub ADD_Header()

        Call UPDATE_Edit_Header()

    End Sub

End Class
