' Declares the designer-generated half of a Windows Form whose controls offer choices of date
' ranges, months, an account range, currency, language and category filters. It also holds
' form-level state that any method of this partial class can share: two ADODB recordsets, several
' SQL text buffers, a flag, a counter and a start/end date pair. Construction runs
' InitializeComponent to build the controls. Dispose releases the designer's component container
' before the base form tears itself down.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports System
Imports System.Data.OleDb
Imports ADODB
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRpt_posted_ledgers_Form2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form's cleanup still runs even if disposing the
        ' component container throws.
        Try
            ' Managed components are released only on an explicit Dispose call (disposing = True),
            ' and only if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base class frees the window handle and child controls, so it runs last, after
            ' this form's own resources are gone.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class attach to these controls through Handles clauses; each
    ''' field stays Nothing until InitializeComponent assigns it.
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
    Friend WithEvents Chk_Discript As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Public, so code outside the form can read the same recordset instance; it is created once
    ''' per form instance.
    ''' </summary>
    Public RSC As New ADODB.Recordset

    ''' <summary>
    ''' Starts as False until some method sets it.
    ''' </summary>
    Dim itemfgacc As Boolean

    ''' <summary>
    ''' Created eagerly with the form, so methods can open it without a Nothing check, but it must
    ''' be closed before being reopened.
    ''' </summary>
    Dim rs As New ADODB.Recordset
    ''' <summary>
    ''' Sql, Sql2 and SQL_Query_sub_Cus start empty, while SQLQUERY, sa and sakhone start as
    ''' Nothing; VB's = comparison treats Nothing and "" alike, but calling string methods on a
    ''' Nothing value throws.
    ''' </summary>
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa As String
    Dim sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    ''' <summary>
    ''' Integer field that starts at 0.
    ''' </summary>
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""

    ''' <summary>
    ''' Both dates default to Date.MinValue (1 January 0001) until assigned, so reading them before
    ''' any assignment yields that value rather than an error.
    ''' </summary>
    Dim MdStartDate As Date
    Dim MdToDate As Date

    ''' <summary>
    ''' InitializeComponent must run before any control field is used; otherwise those fields are
    ''' still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
