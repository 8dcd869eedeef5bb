' Clears two shared AllUser codes when the office id is "00", then runs one of three loaders
' chosen by the currency radio buttons.
Imports System
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports System.Windows.Forms
Imports System.Math
Imports ADODB
Partial Public Class FrmRpt_posted_ledgers_Form2
    Inherits System.Windows.Forms.Form

#Region "Load & code"
    Private Sub Load_data()
        ' This reset runs before the dispatch below, so the codes are already cleared when the
        ' chosen loader is called.
        If AllUser.Off_Id = "00" Then
            AllUser.S_code = ""
            AllUser.Open_code = ""
        Else
        End If

        ' Rdo_kip is tested first and takes precedence; Load_all runs only when neither Rdo_kip
        ' nor Rdo_USD is checked.
        If Rdo_kip.Checked = True Then
            LAK()
        ElseIf Rdo_USD.Checked = True Then
            USD()
        Else
            Load_all()
        End If
    End Sub
#End Region
End Class
