' Designer-generated part of a Windows Forms form that holds a status combo box, year text boxes,
' a check box and two date pickers, along with ADODB recordsets, SQL strings and date fields
' declared alongside them.
Imports Microsoft.Office.Interop
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports ADODB

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_In_come_Core_in
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base form's disposal run even if disposing the component container
        ' throws.
        Try
            ' Skips the container when it was never created, and on the finalizer path where
            ' disposing is False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Cmb_Status As System.Windows.Forms.ComboBox
    Friend WithEvents txty0 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents txty4 As System.Windows.Forms.TextBox
    Friend WithEvents txtyear As System.Windows.Forms.TextBox
    Friend WithEvents DD2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DD1 As System.Windows.Forms.DateTimePicker

    ''' <summary>
    ''' Public and created at construction, so outside code can reach this recordset.
    ''' </summary>
    Public RSC As New ADODB.Recordset
    Dim itemfgacc As Boolean
    Dim rs As New ADODB.Recordset
    Private Sql As String = ""
    Private SQLQUERY As String
    Private sa As String
    Private sakhone As String
    Private SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0
    Private Sql2 As String = ""
    ''' <summary>
    ''' Both dates hold DateTime.MinValue until assigned.
    ''' </summary>
    Dim MdStartDate As DateTime
    Dim MdToDate As DateTime
End Class
