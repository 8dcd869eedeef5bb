' Builds the form through the designer's setup, creates two ADODB recordsets with each instance,
' and on disposal releases the designer's component container before the base form.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.Drawing.Printing

Partial Public Class FrmAP_Main
    Inherits System.Windows.Forms.Form

    Dim rsProj As ADODB.Recordset = New ADODB.Recordset
    Dim rs As ADODB.Recordset = New ADODB.Recordset

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Being in Finally, the base form is still disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

End Class
