Option Explicit On
Imports Microsoft.Office.Interop
Imports ADODB
Imports System.Drawing.Printing
Partial Public Class FrmRpt_posted_ledgers_Form2
    Inherits System.Windows.Forms.Form

    Private Sub LoadHalfYear()
        ' When the start month is not before the end month, the heading names only the start
        ' month, but the date range below still runs to the end of M2's month.
        If M1.SelectedIndex < M2.SelectedIndex Then

            ' SelectedIndex is zero-based, so adding one gives the month number (January is 1).
            Dim imonthm1 As Double = M1.SelectedIndex + 1
            Dim imonthm2 As Double = M2.SelectedIndex + 1
            ' The "01/month/year" string is read by the current culture, so the date only comes
            ' out right where the day is read first.
            MdStartDate = Format(CDate("01/" & imonthm1 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & imonthm2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            ' Moving to the first of the next month and stepping back one day gives the month's
            ' last day, e.g. 01-02-2024 becomes 01-03-2024 and then 29-02-2024.
            Dim dCheckdate1 As Date = DateAdd("M", 1, MdToDate)
            Dim dCheckdate As Date = DateAdd("d", -1, dCheckdate1)
            MdToDate = Format(dCheckdate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " & M1.Text & " ຫາ " & M2.Text & "/" & Hyy.Text
        Else

            Dim imonthm1 As Double = M1.SelectedIndex + 1
            Dim imonthm2 As Double = M2.SelectedIndex + 1
            MdStartDate = Format(CDate("01/" & imonthm1 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            MdToDate = Format(CDate("01/" & imonthm2 & "/" & Year(Hyy.Value)), "dd-MM-yyyy")
            Dim dCheckdate1 As Date = DateAdd("M", 1, MdToDate)
            Dim dCheckdate As Date = DateAdd("d", -1, dCheckdate1)
            MdToDate = Format(dCheckdate, "dd-MM-yyyy")
            Lb.Text = "ປະຈຳເດືອນ " + M1.Text + "/" + Hyy.Text
        End If
        dpFromDate.Value = MdStartDate
        dpToDate.Value = MdToDate
        L5.Text = MdStartDate & " => " & MdToDate
        txtNo_id.Text = Lb.Text
    End Sub

End Class
