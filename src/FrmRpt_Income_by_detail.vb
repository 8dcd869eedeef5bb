' Declares part of a Windows Forms form: its check box, text box, combo box, radio button, panel
' and button controls, plus form-level ADODB recordsets, SQL text buffers and two dates that the
' form's other code shares. The constructor builds the controls before anything else can use them,
' and Dispose releases the designer's container before the base form is torn down.
Imports ADODB
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine

Imports Excel = Microsoft.Office.Interop.Excel ' ເພີ່ມ reference/ Excel(ຂອງ window) ໃນ /Projects/add reference /com/ Microsoft Excel Library

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRpt_Income_by_detail
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents txtT1 As System.Windows.Forms.TextBox
    Friend WithEvents txtT2 As System.Windows.Forms.TextBox
    Friend WithEvents txtT3 As System.Windows.Forms.TextBox
    Friend WithEvents txtT4 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents txtac_code_P As System.Windows.Forms.TextBox
    Friend WithEvents txtac_code As System.Windows.Forms.TextBox
    Friend WithEvents BtnDel As System.Windows.Forms.Button

    ''' <summary>
    ''' Created with each form instance and Public, so other code can read this recordset through
    ''' the form.
    ''' </summary>
    Public RSC As New ADODB.Recordset
    Dim itemfgacc As Boolean
    Dim rs As New Recordset
    ''' <summary>
    ''' Only Sql and SQL_Query_sub_Cus start as empty strings; SQLQUERY, sa and sakhone stay Nothing
    ''' until assigned.
    ''' </summary>
    Dim Sql As String = "", SQLQUERY, sa, sakhone As String, SQL_Query_sub_Cus As String = ""
    Dim ch_cmb As Integer = 0
    Dim Sql2 As String = ""
    Dim MdStartDate, MdToDate As Date

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container can be Nothing, so it is checked before it is disposed.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sitting in Finally, the base form is still disposed even if releasing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
