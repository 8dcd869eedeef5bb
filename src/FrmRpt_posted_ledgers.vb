' Declares a Windows Forms window. Its constructor builds the controls through
' InitializeComponent, and its Dispose releases the designer component container before the base
' form. WithEvents references cover text boxes, combo boxes, check boxes, radio buttons grouped in
' panels, and date pickers. Form-level fields hold two ADODB recordsets, several SQL text buffers,
' a combo flag and a date pair as state the form's methods share. The Imports bring ADO, Crystal
' Reports, file system and Excel interop types into scope.
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Office.Interop.Excel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_posted_ledgers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The constructor calls InitializeComponent first, so the control fields below are assigned
    ''' before any other code in the form can reach them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the component container throws,
        ' so the form's own window resources are still released.
        Try
            ' disposing is False on the finalizer path, where managed objects must not be touched.
            ' components stays Nothing when the designer created no non-visual components, which
            ' the IsNot check guards against.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, handlers declared with Handles on these fields receive the controls'
    ''' events. Assigning a new control to a field moves those handlers to the new control.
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
    ''' RSC is Public, so code outside the form can read or replace it, while rs is private. Both
    ''' are created with the form, so they are not Nothing at first, but they stay closed until
    ''' opened.
    ''' </summary>
    Public RSC As Recordset = New Recordset
    Dim itemfgacc As Boolean
    Dim rs As Recordset = New Recordset
    ''' <summary>
    ''' Sql starts as an empty string, while SQLQUERY, sa and sakhone start as Nothing. VB's &amp;
    ''' and = "" treat Nothing like an empty string, but calling a String method such as Trim on a
    ''' Nothing field throws.
    ''' </summary>
    Dim Sql As String = ""
    Dim SQLQUERY As String
    Dim sa As String
    Dim sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0 'help on event combobox
    Dim Sql2 As String = ""
    ''' <summary>
    ''' Both dates hold DateTime.MinValue until code assigns them.
    ''' </summary>
    Dim MdStartDate As DateTime
    Dim MdToDate As DateTime
End Class
