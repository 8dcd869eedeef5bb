' Declares a Windows Forms window's controls, ADODB recordsets, SQL text fields and a pair of date
' fields. The constructor builds the layout through InitializeComponent, and Dispose releases the
' designer's component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_water_volume
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtQty_Waste As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label

    ''' <summary>
    ''' This is public and created with the form, so outside code can read or replace it. Each form
    ''' instance gets its own recordset.
    ''' </summary>
    Public RSC As New ADODB.Recordset

    Private itemfgacc As Boolean

    Private rs As New ADODB.Recordset
    Private Sql As String = ""

    Private SQLQUERY As String
    Private sa As String
    Private sakhone As String
    Private SQL_Query_sub_Cus As String = ""

    Private ch_cmb As Integer = 0
    Private Sql2 As String = ""
    '************start date to date and month to month
    Private MdStartDate As Date
    ''' <summary>
    ''' Until assigned, both dates hold Date.MinValue.
    ''' </summary>
    Private MdToDate As Date

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the components throws.
        Try
            ' When disposing is False (the finalizer path), the container is left alone and only
            ' the base cleanup runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
