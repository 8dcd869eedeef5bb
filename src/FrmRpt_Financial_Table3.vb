' Declares a Windows form's text box, combo box, label and button controls, along with ADODB
' recordsets, query strings and a date range held as form state, and releases the form's component
' container when the form is disposed.
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_Financial_Table3
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtT4 As System.Windows.Forms.TextBox
    Friend WithEvents txtT3 As System.Windows.Forms.TextBox
    Friend WithEvents txtT2 As System.Windows.Forms.TextBox
    Friend WithEvents txtT1 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtac_code_P As System.Windows.Forms.TextBox
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents txtac_code As System.Windows.Forms.TextBox
    Friend WithEvents BtnDel As System.Windows.Forms.Button

    ''' <summary>
    ''' RSC is public, so other code can read or replace this recordset; it and rs are created with
    ''' the form but not opened.
    ''' </summary>
    Public RSC As New ADODB.Recordset
    Dim itemfgacc As Boolean
    Dim rs As New ADODB.Recordset
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa As String
    Dim sakhone As String
    Private SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0

    Private Sql2 As String = ""
    ''' <summary>
    ''' Both dates hold Date's default value until assigned.
    ''' </summary>
    Private MdStartDate As Date
    Private MdToDate As Date

    ''' <summary>
    ''' InitializeComponent runs first so the WithEvents controls exist before anything touches
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The components check is skipped when finalizing, and avoids a null reference when no
            ' container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even if disposing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
