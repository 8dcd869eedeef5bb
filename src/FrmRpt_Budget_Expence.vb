' Declares a Windows Forms window holding text boxes, a combo box, a label and two buttons, along
' with ADODB recordsets, query strings and a pair of dates kept as fields. The constructor builds
' the controls through InitializeComponent, and Dispose releases the component container before
' the base form.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_Budget_Expence
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Only managed disposal (disposing True) touches the container, and the Nothing check
            ' covers a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this sits in Finally, the base form is still disposed even if the
            ' container's Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Being Public, this recordset is reachable from outside the form, and it is created as soon
    ''' as the form is constructed.
    ''' </summary>
    Public RSC As New ADODB.Recordset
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
    ''' Both dates hold DateTime's default value until they are assigned.
    ''' </summary>
    Dim MdStartDate As DateTime
    Dim MdToDate As DateTime

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
