' Declares a Windows form's controls and the private state its other members share: ADO
' recordsets, SQL text fields and a pair of dates, with Crystal Reports and OleDb namespaces
' imported for use by that code. The controls cover filter choices such as account ranges, several
' date pickers, currency and language radio buttons, and combo boxes paired with ID text boxes.
' The constructor initializes the components, and Dispose releases the component container before
' the base form cleans up.
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports ADODB  'ADO Connactive
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_posted_ledgers_Form2_Original
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents fields are Nothing until an instance is assigned; assigning one attaches any
    ''' Handles-clause handlers to it and detaches them from the previous instance.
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
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents txtac_nm As System.Windows.Forms.TextBox
    Friend WithEvents Chk_Discript As System.Windows.Forms.CheckBox
    Friend WithEvents BtnSearch As System.Windows.Forms.Button

    ''' <summary>
    ''' RSC is Public and created as the form is constructed, so outside code can read it; it stays
    ''' non-Nothing unless something reassigns it.
    ''' </summary>
    Public RSC As New ADODB.Recordset
    Dim itemfgacc As Boolean
    ''' <summary>
    ''' This private recordset is also created with each form instance, so the form's methods can
    ''' use it without creating it first.
    ''' </summary>
    Dim rs As New ADODB.Recordset
    ''' <summary>
    ''' Sql, Sql2 and SQL_Query_sub_Cus start as empty strings, while SQLQUERY, sa and sakhone start
    ''' as Nothing, so calling a member such as Length on those three throws until they are
    ''' assigned.
    ''' </summary>
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa As String
    Dim sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    ''' <summary>
    ''' ch_cmb starts at zero for every new form instance.
    ''' </summary>
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    ''' <summary>
    ''' Both dates hold Date's default value until code assigns them, so any range built from them
    ''' before that is meaningless.
    ''' </summary>
    Dim MdStartDate As Date
    Dim MdToDate As Date

    ''' <summary>
    ''' The constructor must call InitializeComponent before the controls are used, or every
    ''' WithEvents field above stays Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' disposing is False on the finalizer path, where other managed objects must not be
            ' touched, and components stays Nothing when no component was ever added to the
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base form releases its window handle and child controls here, after the
            ' components have been disposed.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
