' Holds a Windows form's state: ADODB recordsets, SQL query strings, a combo counter, a start and
' end date, and its text boxes, check box, radio buttons and add/delete buttons. The constructor
' builds the controls through InitializeComponent, and Dispose frees the designer's component
' container before the base form.
Imports ADODB
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO.File
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports VSFlex8U
Imports System.Net.Mail

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_BLS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' RSC is public so code outside the form can reach it; both recordsets are created with the
    ''' form but not opened here.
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
    Private MdStartDate As Date
    Private MdToDate As Date

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the components throws.
        Try
            ' Components are freed only on an explicit dispose, and the Nothing check covers a
            ' form without designer components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents txtT4 As System.Windows.Forms.TextBox
    Friend WithEvents txtT3 As System.Windows.Forms.TextBox
    Friend WithEvents txtT2 As System.Windows.Forms.TextBox
    Friend WithEvents txtT1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents BtnDel As System.Windows.Forms.Button
    Friend WithEvents txtac_code_P As System.Windows.Forms.TextBox
    Friend WithEvents txtac_code As System.Windows.Forms.TextBox

End Class
