' Designer-generated half of a Windows Forms form that declares report filter controls and working
' state. The controls are check boxes, combo boxes, text boxes, date pickers, panels and radio
' button groups. The state is ADODB recordsets, SQL text strings and a date range, all for the
' code that builds and runs queries. The constructor only builds the control tree. Dispose
' releases the designer's component container before handing off to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_Barnce
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets any part of this partial class bind handlers with Handles clauses.
    ''' These fields hold Nothing until InitializeComponent creates and assigns the controls.
    ''' </summary>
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
    Friend WithEvents DT6month2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DT_date2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DT_date1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents OptMonth_to_month As System.Windows.Forms.RadioButton
    Friend WithEvents Hyy As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents M2 As System.Windows.Forms.ComboBox
    Friend WithEvents M1 As System.Windows.Forms.ComboBox
    Friend WithEvents L5 As System.Windows.Forms.TextBox
    Friend WithEvents Lb As System.Windows.Forms.TextBox
    Friend WithEvents txtP As System.Windows.Forms.TextBox
    Friend WithEvents txtCurr As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents RDO_For_Book As System.Windows.Forms.RadioButton
    Friend WithEvents RDO_By_ac As System.Windows.Forms.RadioButton
    Friend WithEvents RDONormal As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Rdo_LAO_EN As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_EN As System.Windows.Forms.RadioButton
    Friend WithEvents Rdo_LAO As System.Windows.Forms.RadioButton
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents cmbstatus As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Public, unlike the other recordsets, so code outside the form can reach it. As New creates
    ''' the recordset when the form is constructed, so it is never Nothing, but it is not open.
    ''' </summary>
    Public RSC As New ADODB.Recordset
    Dim itemfgacc As Boolean
    Dim rs As New ADODB.Recordset
    ''' <summary>
    ''' Sql, SQL_Query_sub_Cus and Sql2 start as empty strings. SQLQUERY, sa and sakhone on the next
    ''' line start as Nothing.
    ''' </summary>
    Dim Sql As String = ""
    Dim SQLQUERY, sa, sakhone As String
    Dim SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    ''' <summary>
    ''' Both dates start at Date.MinValue (1/1/0001) until something assigns them.
    ''' </summary>
    Dim MdStartDate, MdToDate As Date

    ''' <summary>
    ''' InitializeComponent must run before any control field is touched, or those accesses throw
    ''' NullReferenceException.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' disposing is False when called from the finalizer, and then managed objects are left
            ' alone. components is Nothing if the designer never created the container, hence the
            ' check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally, so the base form still releases its window handle even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
