' Sets up a form built around a VSFlexGrid plus header text boxes, combo boxes and signature
' fields. Its Load handler first runs the shared text-setup routines (Loadlang, SetControlText,
' ChgChildForm) and disables two buttons for the Visitor user. It then defines the grid columns,
' calls RateSetting, and branches on the shared EditActive flag. In edit mode it loads an existing
' record and locks its key fields; otherwise it prepares a new, auto-numbered record. Button6 only
' closes the form.
Partial Public Class Frm_Acc_Gen
    Inherits System.Windows.Forms.Form

    Friend WithEvents FG As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents txt_dt As System.Windows.Forms.DateTimePicker
    Friend WithEvents CMBBK_ID As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_Referno As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txtdonnor_id As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txt_Component_id As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents txtdonnor_nm As System.Windows.Forms.TextBox
    Friend WithEvents txt_Component_nm As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Hder_no As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtplace As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtSig1 As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtSig2 As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtSig3 As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtSig4 As System.Windows.Forms.TextBox
    Friend WithEvents txtUSD_Rate As System.Windows.Forms.TextBox
    Friend WithEvents txtAmount_USD As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Chk_Print As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Preview As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb_Component As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txt_Component_id2 As System.Windows.Forms.TextBox

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    Private Sub Frm_Acc_Gen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Txt_Referno.Focus()
        Call Loadlang()
        Call SetControlText(Me)
        ChgChildForm()
        ' The comparison is an exact, case-sensitive string match, so only a user named exactly
        ' "Visitor" loses Button5 and Button9.
        If MD_STUSER = "Visitor" Then
            Button5.Enabled = False
            Button9.Enabled = False
        End If

        ' In a VSFlexGrid FormatString, each "|" starts a column and a leading ^, < or > sets
        ' centre, left or right alignment. The first entry is the fixed column, which makes
        ' fifteen columns in total, indexed 0 to 14.
        FG.FormatString = "^ລ/ດ|<ເລກບັນຊີໜີ້         |<ເລກບັນຊີມີ         |ຊື່ບັນຊີພາສາລາວ                                |>ຈໍານວນເງິນຈົດໜີ້       |>ຈໍານວນເງິນຈົດມີ      |<ກິດຈະກຳ|<ປະເພດລາຍຈ່າຍ|^ສະກຸນເງິນ|^ອັດຕາແລກປ່ຽນ |>ມູນຄ່າເປັນກີບ ໜີ້   |>ມູນຄ່າເປັນກີບ ມີ   |>ມູນຄ່າເປັນ(USD) ໜີ້   |>ມູນຄ່າເປັນ(USD) ມີ  |>ເອກກະສານອ້າງອິງ"

        ' Both branches enable Button4, so it ends up enabled whatever Off_Id holds.
        If Off_Id = "00" Then
            Button4.Enabled = True
        Else
            Button4.Enabled = True

        End If

        Call RateSetting()

        ' The edit branch calls LoadCMB before Loaddata, and the new-record branch calls it after
        ' Addnew and AutoNumber.
        If EditActive = True Then
            Call LoadCMB()
            Call Loaddata()
            ' The book combo, component combo and second component id stay fixed while an existing
            ' record is edited.
            CMBBK_ID.Enabled = False
            Cmb_Component.Enabled = False
            txt_Component_id2.ReadOnly = True

        Else
            ' An empty MWorkSetting falls back to today's date. Any other value goes through
            ' CDate, which throws if the text is not a valid date.
            If MWorkSetting = "" Then
                txt_dt.Value = System.DateTime.Today
            Else
                txt_dt.Value = CDate(MWorkSetting)

            End If

            Call Addnew()
            Call AutoNumber()
            ' Edit_Pro is reset to 0 for a new record.
            Edit_Pro = 0
            Call LoadCMB()

            ' "GL" is assigned after LoadCMB has filled the lists.
            CMBBK_ID.Text = "GL"

        End If

        ' Indices count from zero, including the fixed column, so these hide the seventh and
        ' eighth headed columns defined above.
        FG.set_ColHidden(6, True)
        FG.set_ColHidden(7, True)
    End Sub

End Class
