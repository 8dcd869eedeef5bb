' Declares the controls and state fields of a Windows Forms form that gathers report choices: date
' pickers, account range boxes, currency, department, category and language options. Its
' constructor builds the controls through InitializeComponent, and Dispose releases the component
' container before the base form cleans up. The form also keeps two ADODB recordsets and several
' query strings for its own use.
Imports ADODB

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_posted_ledgers_Curr
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container for non-visual components. It can stay Nothing, so Dispose checks it before use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is declared WithEvents so handler methods can attach with Handles clauses.
    ''' Being Friend, any code in the same assembly can read or change it.
    ''' </summary>
    Friend WithEvents txtST_id As System.Windows.Forms.TextBox
    Friend WithEvents txtST_nm As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents txtHouang_id As System.Windows.Forms.TextBox
    Friend WithEvents Cmb_Depart As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb_Depart_sub As System.Windows.Forms.ComboBox
    Friend WithEvents txtdepart_ID As System.Windows.Forms.TextBox
    Friend WithEvents txt_Depart_sub_id As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents chk_department As System.Windows.Forms.CheckBox
    Friend WithEvents cmb_Houang As System.Windows.Forms.ComboBox
    Friend WithEvents DT_year2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DT_year1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Rdo_acc_all As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_acc_one As System.Windows.Forms.RadioButton
    Friend WithEvents txtacc_to As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtacc_from As System.Windows.Forms.TextBox
    Friend WithEvents DT_date1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DT_date2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Rdo_USD As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_kip As System.Windows.Forms.RadioButton
    Friend WithEvents DT6month2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DT6month As System.Windows.Forms.DateTimePicker
    Friend WithEvents Rdo_All_cur As System.Windows.Forms.RadioButton
    Friend WithEvents Cmb_donner As System.Windows.Forms.ComboBox
    Friend WithEvents txtdonner_ID As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Rdo_by_Cat As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_by_Ac As System.Windows.Forms.RadioButton
    Friend WithEvents cmb_Cat As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txt_Cat_id As System.Windows.Forms.TextBox
    Friend WithEvents Chk_ac_new As System.Windows.Forms.CheckBox
    Friend WithEvents L5 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Lb As System.Windows.Forms.TextBox
    Friend WithEvents M2 As System.Windows.Forms.ComboBox
    Friend WithEvents M1 As System.Windows.Forms.ComboBox
    Friend WithEvents Hyy As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents OptMonth_to_month As System.Windows.Forms.RadioButton
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Rdo_LAO_EN As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_EN As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_LAO As System.Windows.Forms.RadioButton
    Friend WithEvents Chk_Discript As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Public, so code outside the form can reach this recordset. Like rs, it is created as soon as
    ''' the form instance is, before InitializeComponent runs, because VB runs field initializers
    ''' ahead of the constructor body.
    ''' </summary>
    Public RSC As New ADODB.Recordset
    Private itemfgacc As Boolean
    Private rs As New ADODB.Recordset
    ''' <summary>
    ''' Sql, SQL_Query_sub_Cus and Sql2 start as empty strings, so appending to them never meets
    ''' Nothing. SQLQUERY, sa and sakhone have no initializer and start as Nothing.
    ''' </summary>
    Private Sql As String = ""
    Private SQLQUERY As String
    Private sa As String
    Private sakhone As String
    Private SQL_Query_sub_Cus As String = ""
    ''' <summary>
    ''' Starts at 0 for each new form instance.
    ''' </summary>
    Private ch_cmb As Integer = 0
    Private Sql2 As String = ""
    ''' <summary>
    ''' Until assigned, both dates hold the Date default of 1 January 0001.
    ''' </summary>
    Private MdStartDate As Date
    Private MdToDate As Date

    ''' <summary>
    ''' Field initializers run first, then InitializeComponent builds and wires the controls
    ''' declared above.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The debugger steps over this method instead of stopping inside it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if components.Dispose throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone and only the base form's cleanup runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
