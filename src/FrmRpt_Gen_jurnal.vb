' Declares the Windows Forms fields for a report form: ADODB recordsets, query strings, a date
' range and a combo flag, plus three language radio buttons, a book text box and a combo box.
Imports ADODB

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_Gen_jurnal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public, unlike the other recordset fields, so any code holding a reference to the form can
    ''' read or replace it.
    ''' </summary>
    Public RSC As New ADODB.Recordset
    Dim itemfgacc As Boolean
    Private rs As New Recordset
    Private Sql As String = ""
    Private SQLQUERY As String
    Dim sa As String
    Dim sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    ''' <summary>
    ''' Both dates hold Date's default value until code assigns them.
    ''' </summary>
    Dim MdStartDate, MdToDate As Date

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on explicit disposal, and only if the container was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Rdo_LAO As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_LAO_EN As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_EN As System.Windows.Forms.RadioButton
    Friend WithEvents txtbook As System.Windows.Forms.TextBox
    Friend WithEvents cmbBook As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label

End Class
