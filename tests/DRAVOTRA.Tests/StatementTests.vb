Imports DRAVOTRA

''' <summary>Balance sheets, income statements and cash flows.</summary>
Public Class StatementTests
    ''' <summary>
    ''' Offices 0106 (branch) with units 010601 and 010602, and 0107 with unit 010701. The
    ''' administrator (office 01) sees the branches in the form's office list.
    ''' </summary>
    Private Shared Function Open(Of T As Form)(ByVal f As T) As T
        Exec("DELETE FROM AP_Office WHERE off_id LIKE '0106%' OR off_id LIKE '0107%'")
        Exec("INSERT INTO AP_Office (off_id, off_nm) VALUES ('0106', 'ສາຂາ 6'), ('010601', 'ໜ່ວຍ 1'), ('010602', 'ໜ່ວຍ 2'), ('0107', 'ສາຂາ 7'), ('010701', 'ໜ່ວຍ 3')")
        StartTests.SignIn("admin", "admin")
        AllUser.Lang = False
        f.MdiParent = DRAVOTRA.My.MyProject.Forms.FrmAP_Main
        f.WindowState = FormWindowState.Maximized
        f.Show()
        Return f
    End Function

    Private Shared Sub Exec(ByVal sql As String, ByVal ParamArray values() As String)
        MDConnection.Query(sql, values)
    End Sub

    Private Shared Function Scalar(ByVal sql As String, ByVal ParamArray values() As String) As Object
        Return MDConnection.Query(sql, values).Fields(0).Value
    End Function

    ''' <summary>Moves a grid's current cell and clicks it, as the user does.</summary>
    Private Shared Sub Pick(ByVal grid As Control, ByVal row As Integer, ByVal col As Integer)
        Dim g = CType(grid.Controls(0), DataGridView)
        g.CurrentCell = g.Rows(row).Cells(col)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {EventArgs.Empty})
    End Sub

    ''' <summary>Chooses "by office" and ticks the office of the office list (FG1) whose id is given.</summary>
    Private Shared Sub Tick(ByVal f As Form, ByVal offId As String)
        CType(f.Controls.Find("rdo_By_Cus", True)(0), RadioButton).Checked = True
        Dim fg1 As Object = f.Controls.Find("FG1", True)(0)
        For i As Integer = 0 To fg1.Rows - 1
            If fg1.TextMatrix(i, 1) = offId Then fg1.TextMatrix(i, 0) = "1"
        Next
    End Sub

    ''' <summary>
    ''' Journal lines on the given day: cash 1191 against capital 4191 at units 010601 (1000)
    ''' and 010602 (500), and 9999 at unit 010701, which the report is not run for.
    ''' </summary>
    Private Shared Sub Journal(ByVal day As Date)
        Exec("DELETE FROM gen_jn WHERE ac_code IN ('1191', '4191')")
        Exec("DELETE FROM Acc_code WHERE ac_code IN ('1191', '4191')")
        Exec("INSERT INTO Acc_code (ac_code, Name_L, Name_E) VALUES ('1191', 'ເງິນສົດ', 'Cash'), ('4191', 'ທຶນ', 'Capital')")
        Dim d = Format(day, "yyyy-MM-dd")
        Exec("INSERT INTO gen_jn (ac_code, date_work, com_id, amt_dr, amt_cr) VALUES " &
             "('1191', ?, '010601', 1000, 0), ('4191', ?, '010601', 0, 1000), ('1191', ?, '010602', 500, 0), ('4191', ?, '010602', 0, 500), ('1191', ?, '010701', 9999, 0)", d, d, d, d, d)
    End Sub

    Private Shared Function Preview() As CrystalDecisions.Windows.Forms.CrystalReportViewer
        Return Application.OpenForms.OfType(Of FrmPreview)().Last().ReportViewer
    End Function

    <Fact>
    Public Sub BalanceSheetTotalsTheLinesAccountsForTheTickedOffices()
        Ui.Run(Sub()
                   Dim f = Open(New FrmRpt_BLS)
                   Journal(f.dpFromDate.Value.AddDays(35))
                   ' Lines 01 (assets) and 02 (capital), then 1191 (debit) under 01 and 4191 (credit) under 02.
                   f.BtnEdit.PerformClick()
                   f.FG_AC_Book.Rows = 1
                   f.Button4.PerformClick() : f.Button4.PerformClick()
                   For Each c In {New String() {"1", "01", "1", "ຊັບສິນ", "Assets"}, New String() {"2", "02", "2", "ທຶນ", "Capital"}}
                       For j = 1 To 4 : f.FG_AC_Book.TextMatrix(CInt(c(0)), j) = c(j) : Next
                   Next
                   f.BtnSave.PerformClick()
                   For Each line In {New String() {"1", "1191", "DR"}, New String() {"2", "4191", "CR"}}
                       Pick(f.FG_AC_Book, CInt(line(0)), 1)
                       Pick(f.FG_AC, 1, 4)
                       f.FG_AC.TextMatrix(1, 2) = line(1)
                       f.cmb_chek.SelectedIndex = f.cmb_chek.FindStringExact(line(2))
                       f.cmb_list.SelectedIndex = 1 : f.cmb_list.SelectedIndex = 0
                       f.Button6.PerformClick()
                   Next
                   Assert.Equal("CR", Scalar("SELECT chk FROM BLS_Item WHERE SF_id = '02' AND AC_code = '4191'"))
                   Tick(f, "0106")
                   f.txtheader1.Text = "ໃບສະຫຼຸບຊັບສົມບັດ"
                   Ui.Shown.Clear()
                   f.Button3.PerformClick()
                   Assert.Equal(1500D, CDec(Scalar("SELECT amt FROM RPT_BLS WHERE SF_id = '01'")))
                   Assert.Equal(1500D, CDec(Scalar("SELECT amt FROM RPT_BLS WHERE SF_id = '02'")))
                   Assert.Equal("ໃບສະຫຼຸບຊັບສົມບັດ", Scalar("SELECT Header_name FROM Header WHERE ID = '18' AND off_id = '01'"))
                   Dim v = Preview()
                   Assert.Contains("CrystalReport_BLS", v.Text)
                   Assert.Contains("Text24: ໃບສະຫຼຸບຊັບສົມບັດ", v.Text)
                   Assert.Equal(2, v.Grid.Rows.Count)
               End Sub)
    End Sub
End Class
