' Partial Windows Forms form class that declares its controls and the form-level state its
' handlers share: ADODB recordsets, SQL text buffers, an integer flag and a start/end date pair.
' The constructor calls InitializeComponent so the controls exist before any handler uses them,
' and Dispose releases the component container before the base form cleans up.
Imports ADODB
Imports System.Globalization.DateTimeFormatInfo
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_Statement_of_cash_flows1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so methods with Handles clauses stay wired to each control; assigning a
    ''' new instance to one of these fields moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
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
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Cmb_donner As System.Windows.Forms.ComboBox
    Friend WithEvents txtdonner_ID As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Rdo_USD As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_kip As System.Windows.Forms.RadioButton
    Friend WithEvents DT6month2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DT_date2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DT_date1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnEdit As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents txtSF_id As System.Windows.Forms.TextBox
    Friend WithEvents BtnSearch As System.Windows.Forms.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents chk_USD As System.Windows.Forms.RadioButton
    Friend WithEvents chk_kip As System.Windows.Forms.RadioButton
    Friend WithEvents cmb_chek As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_list As System.Windows.Forms.ComboBox
    Friend WithEvents L5 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Lb As System.Windows.Forms.TextBox
    Friend WithEvents M2 As System.Windows.Forms.ComboBox
    Friend WithEvents M1 As System.Windows.Forms.ComboBox
    Friend WithEvents Hyy As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents OptMonth_to_month As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' As New creates each recordset once, when the form is constructed, so these fields are not
    ''' Nothing at first and the same object is reused unless reassigned; RSC is Public, so other
    ''' code can reach it through the form instance.
    ''' </summary>
    Public RSC As New ADODB.Recordset
    Dim itemfgacc As Boolean
    Dim rs As New ADODB.Recordset
    ''' <summary>
    ''' Sql, SQL_Query_sub_Cus and Sql2 start as empty strings, while SQLQUERY, sa and sakhone start
    ''' as Nothing; VB treats Nothing as empty both in concatenation and in an equals comparison
    ''' with "".
    ''' </summary>
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa As String
    Dim sakhone As String

    Dim SQL_Query_sub_Cus As String = ""

    ''' <summary>
    ''' An instance field, so it starts at 0 on every new form and its value never carries over from
    ''' an earlier opening of the form.
    ''' </summary>
    Dim ch_cmb As Integer = 0

    Dim Sql2 As String = ""

    ''' <summary>
    ''' Until assigned, both dates hold the default Date value, midnight on 1 January of year 1.
    ''' </summary>
    Dim MdStartDate As Date
    Dim MdToDate As Date

    ''' <summary>
    ''' InitializeComponent must run first; until it does, every WithEvents control field is
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the container throws, so
        ' the base form's resources are still released.
        Try
            ' disposing is False when the call comes from the finalizer, where other managed
            ' objects must not be touched; components can be Nothing, so the check avoids a
            ' NullReferenceException.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
