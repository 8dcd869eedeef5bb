' Declares part of a Windows Forms form: designer-managed controls, ADODB recordset fields, SQL
' text fields and a start/end date pair. The constructor builds the controls, and the Dispose
' override releases the component container before base disposal.
Imports CrystalDecisions.[Shared]
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports ADODB

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_Income_by_Cat
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents txtT4 As System.Windows.Forms.TextBox
    Friend WithEvents txtT3 As System.Windows.Forms.TextBox
    Friend WithEvents txtT2 As System.Windows.Forms.TextBox
    Friend WithEvents txtT1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtac_code_P As System.Windows.Forms.TextBox
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents txtac_code As System.Windows.Forms.TextBox
    Friend WithEvents BtnDel As System.Windows.Forms.Button

    ''' <summary>
    ''' Public, so code outside the form can reach this recordset; it is created when the form is
    ''' constructed.
    ''' </summary>
    Public RSC As New Recordset
    Dim itemfgacc As Boolean
    Dim rs As New Recordset
    ''' <summary>
    ''' Sql, SQL_Query_sub_Cus and Sql2 start as empty strings, while SQLQUERY, sa and sakhone start
    ''' as Nothing.
    ''' </summary>
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa As String
    Dim sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    ''' <summary>
    ''' Both dates hold the default Date value until assigned.
    ''' </summary>
    Dim MdStartDate As Date
    Dim MdToDate As Date

    ''' <summary>
    ''' The WithEvents controls stay Nothing until InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on explicit disposal, not from the finalizer
            ' path.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally, so base disposal still runs if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
