' Holds the controls and shared fields of a form whose logic sits in another part of the class,
' including text boxes, an account-code entry with add and delete buttons, a combo box, ADODB
' recordsets, SQL strings and a date range. The constructor builds the controls, and disposal
' releases the component container before the base form.
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Data.Odbc
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_Financial_Table1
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
    ''' Public, so code outside the form can read this recordset, which exists from construction
    ''' onward.
    ''' </summary>
    Public RSC As ADODB.Recordset = New ADODB.RecordsetClass
    Dim itemfgacc As Boolean
    Dim rs As ADODB.Recordset = New ADODB.Recordset
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa As String
    Dim sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    ''' <summary>
    ''' Both dates hold Date.MinValue until assigned.
    ''' </summary>
    Dim MdStartDate As Date
    Dim MdToDate As Date

    ''' <summary>
    ''' InitializeComponent must run first so that every WithEvents control exists before any
    ''' handler uses it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only when disposing is True and the container was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
