' Declares the designer-side part of a report form: its labels, a checkbox and the form's state
' for queries (ADODB recordsets, SQL text strings, a combo counter, a date range), builds the
' controls through InitializeComponent, and disposes the component container.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports VB = Microsoft.VisualBasic
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_CVM
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Created with each form instance and public, unlike the private recordset below.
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
    ''' <summary>
    ''' Start and end of the date range; both hold Date's default minimum value until assigned.
    ''' </summary>
    Private MdStartDate As Date
    Private MdToDate As Date

    ''' <summary>
    ''' InitializeComponent runs first so the WithEvents controls exist before other code uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally ensures base Form disposal runs even if disposing components throws; components
        ' is checked because it may never be assigned.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
