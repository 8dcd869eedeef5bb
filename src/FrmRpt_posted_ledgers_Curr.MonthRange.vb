' Turns the two month selectors and the year picker into a period running from the first day of
' the first month to the last day of the second month. The period is kept as dd-MM-yyyy text and
' then fills the date pickers, range label and title box.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.OleDb
Imports ADODB

Partial Public Class FrmRpt_posted_ledgers_Curr
    Inherits System.Windows.Forms.Form

    Private Sub LoadHalfYear()
        Dim dd As Double
        Dim fd As Double
        Dim date11 As Date
        Dim XD2 As Date

        ' Both branches compute the same dates. Only the title differs: when the months are equal
        ' or reversed, it names just the first month.
        If M1.SelectedIndex < M2.SelectedIndex Then
            dd = M1.SelectedIndex + 1
            fd = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & dd & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & fd & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            ' The last day of the month is found by moving to the first of the next month and
            ' stepping back one day, so February 2024 ends on the 29th.
            date11 = DateAdd("M", 1, MdToDate)
            XD2 = DateAdd("d", -1, date11)
            MdToDate = Format(XD2, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else
            dd = M1.SelectedIndex + 1
            fd = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & dd & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & fd & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            date11 = DateAdd("M", 1, MdToDate)
            XD2 = DateAdd("d", -1, date11)
            MdToDate = Format(XD2, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & "/" & Hyy.Text
        End If

        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text

    End Sub

End Class
