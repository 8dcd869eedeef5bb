' Holds part of a Windows form class: a constructor that builds the controls, disposal of the
' component container, and fields for the form's text boxes, button and date pickers plus ADODB
' recordsets, SQL strings and two dates shared by the class's methods.
Imports excel = Microsoft.Office.Interop.Excel
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.OleDb
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_Table_money
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first, because every WithEvents control field stays Nothing
    ''' until it creates them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is still disposed if disposing the container
        ' throws.
        Try
            ' On the finalizer path disposing is False, so managed components are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txty3 As System.Windows.Forms.TextBox
    Friend WithEvents txty0 As System.Windows.Forms.TextBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents txtyear As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents DD2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DD1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents txty4 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' RSC is Public, so code outside the form can reach this same recordset instance.
    ''' </summary>
    Public RSC As ADODB.Recordset = New ADODB.Recordset
    Private itemfgacc As Boolean
    Dim rs As ADODB.Recordset = New ADODB.Recordset
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Private sa As String
    Private sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    ''' <summary>
    ''' Both dates hold Date.MinValue until they are assigned.
    ''' </summary>
    Dim MdStartDate As Date
    Dim MdToDate As Date

End Class
