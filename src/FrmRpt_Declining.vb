' Part of a Windows form class that holds text boxes, a combo box, a label and add/delete buttons,
' plus ADODB recordsets, SQL strings and a date range for the rest of the class.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Font
Imports System.Data.OleDb
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_Declining
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Only an explicit Dispose call disposes the component container, and only when one
            ' exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtT4 As System.Windows.Forms.TextBox
    Friend WithEvents txtT3 As System.Windows.Forms.TextBox
    Friend WithEvents txtT2 As System.Windows.Forms.TextBox
    Friend WithEvents txtT1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtac_code_P As System.Windows.Forms.TextBox
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents txtac_code As System.Windows.Forms.TextBox
    Friend WithEvents BtnDel As System.Windows.Forms.Button

    ''' <summary>
    ''' New gives each recordset when the form is created, so it is never Nothing at first. Being
    ''' Public, other code can reach this one.
    ''' </summary>
    Public RSC As New ADODB.Recordset
    Dim itemfgacc As Boolean

    Dim rs As New ADODB.Recordset

    Dim Sql As String = ""
    Dim SQLQUERY As String

    Dim sa As String
    Dim sakhone As String
    Dim SQL_Query_sub_Cus As String = ""

    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    Dim MdStartDate As Date
    Dim MdToDate As Date

    ''' <summary>
    ''' The constructor only calls InitializeComponent, so the other fields start from their
    ''' initializers.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
