Imports System.Threading
Imports System.Collections.Generic

''' <summary>
''' Runs test steps on one UI thread, as the program runs on its own, and answers the program's
''' message boxes: each box that opens is recorded in Shown and closed with the button Answer
''' names (Yes by default).
''' </summary>
Public NotInheritable Class Ui
    Private Shared host As Control
    Private Shared stopping As Boolean
    Public Shared Answer As String = "Yes"
    Public Shared ReadOnly Shown As New List(Of String)

    Private Shared Sub Start()
        If host IsNot Nothing Then Return
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                host = New Control()
                                host.CreateControl()
                                Dim h = host.Handle
                                Dim tm As New System.Windows.Forms.Timer With {.Interval = 100}
                                AddHandler tm.Tick, AddressOf AnswerBoxes
                                tm.Start()
                                ready.Set()
                                ' A loop of its own, so the program's Application.Exit (leaving the main
                                ' window) does not end this thread.
                                Do Until stopping
                                    Application.DoEvents()
                                    Thread.Sleep(5)
                                Loop
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ' The loop ends before the test domain unloads: a thread aborted while it paints leaves the
        ' unload waiting on the display.
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub()
                                                            stopping = True
                                                            t.Join(5000)
                                                        End Sub
        ready.WaitOne()
    End Sub

    Public Shared Sub Run(ByVal action As Action)
        Start()
        Dim err As Exception = Nothing
        host.Invoke(New MethodInvoker(Sub()
                                          Try
                                              ' Invoke brings the caller's culture along; the windows run under the program's.
                                              DRAVOTRA.Start.UseDayFirstDates()
                                              action()
                                          Catch ex As Exception
                                              err = ex
                                          End Try
                                      End Sub))
        If err IsNot Nothing Then Throw New Exception(err.ToString(), err)
    End Sub

    Private Shared Sub AnswerBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms
            If f.GetType().Name = "MessageBoxForm" Then
                Shown.Add(BoxText(f))
                For Each c As Control In f.Controls
                    If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = Answer Then
                        CType(c, Button).PerformClick()
                        Return
                    End If
                Next
                f.Close()
                Return
            End If
        Next
    End Sub

    Private Shared Function BoxText(ByVal f As Form) As String
        Dim fld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(fld Is Nothing, f.Text, CStr(fld.GetValue(f)))
    End Function
End Class

''' <summary>The steps the test classes share: signing in, rows, forms, grids, dialogs and previews.</summary>
Public Module Steps
    Public Sub SignIn(ByVal user As String, ByVal password As String)
        Dim login = DRAVOTRA.My.MyProject.Forms.FrmLogin
        login.Show()
        login.txtUserID.Text = user
        login.txtPassword.Text = password
        login.BtnOK.PerformClick()
    End Sub

    ''' <summary>Closes the main window if a test left it open, so the next sign-in loads it anew.</summary>
    Public Sub CloseMain()
        For Each f As Form In Application.OpenForms
            If f.Name = "FrmAP_Main" Then
                f.Close()
                Exit For
            End If
        Next
    End Sub

    Public Function Q(ByVal sql As String, ByVal ParamArray values() As String) As ADODB.Recordset
        Return DRAVOTRA.MDConnection.Query(sql, values)
    End Function

    Public Function Scalar(ByVal sql As String, ByVal ParamArray values() As String) As Object
        Return Q(sql, values).Fields(0).Value
    End Function

    ''' <summary>A user of office 01 who may write, and edit where edit is "1", but not delete.</summary>
    Public Sub AddUser(ByVal id As String, ByVal name As String, ByVal password As String, ByVal edit As String)
        Q("DELETE FROM AP_Users WHERE Usr_id = ?", id)
        Q("INSERT INTO AP_Users (Usr_id, Usr_nm, Usr_pwd, Usr_status, Permiss, Off_id, Depart_id, Company, Section, Usr_write, Usr_edit, Usr_delete) VALUES (?, ?, ?, 'User', 'User', '01', '1', '01', '', 1, ?, 0)", id, name, password, edit)
    End Sub

    ''' <summary>Opens a form inside the main window as its menu does.</summary>
    Public Function Open(Of T As Form)(ByVal f As T) As T
        f.MdiParent = DRAVOTRA.My.MyProject.Forms.FrmAP_Main
        f.WindowState = FormWindowState.Maximized
        f.Show()
        Return f
    End Function

    ''' <summary>A new instance of the program's form of that name.</summary>
    Public Function NewForm(ByVal name As String) As Form
        Return Activator.CreateInstance(GetType(DRAVOTRA.FrmLogin).Assembly.GetType("DRAVOTRA." & name))
    End Function

    ''' <summary>A control of a form reached by name, for the forms the tests take by name.</summary>
    Public Function C(ByVal f As Form, ByVal name As String) As Object
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Clicks (or double-clicks) the grid row whose column col reads text.</summary>
    Public Sub ClickRow(ByVal g As AxVSFlex8U.AxVSFlexGrid, ByVal col As Integer, ByVal text As String, Optional ByVal twice As Boolean = False)
        For r As Integer = 1 To g.Rows - 1
            If g.TextMatrix(r, col) = text Then
                g.Row = r
                Raise(g.Controls(0), If(twice, "OnDoubleClick", "OnClick"), EventArgs.Empty)
                Return
            End If
        Next
        Throw New Exception(text & " is not in the list")
    End Sub

    ''' <summary>Moves a grid's current cell and clicks (or double-clicks) it, as the user does.</summary>
    Public Sub ClickCell(ByVal grid As Control, ByVal row As Integer, ByVal col As Integer, Optional ByVal twice As Boolean = False)
        Dim g = CType(grid.Controls(0), DataGridView)
        g.CurrentCell = g.Rows(row).Cells(col)
        Raise(g, If(twice, "OnDoubleClick", "OnClick"), EventArgs.Empty)
    End Sub

    ''' <summary>A grid column's cells, each followed by ";".</summary>
    Public Function Column(ByVal g As AxVSFlex8U.AxVSFlexGrid, ByVal col As Integer) As String
        Dim s As String = ""
        For r As Integer = 1 To g.Rows - 1
            s &= g.TextMatrix(r, col) & ";"
        Next
        Return s
    End Function

    ''' <summary>Calls a control's protected On... method, as a user's key or mouse does.</summary>
    Public Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        c.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub

    ''' <summary>A key as the keyboard gives it in a box: KeyDown, and KeyPress for Enter.</summary>
    Public Sub Key(ByVal c As Control, ByVal k As Keys)
        Raise(c, "OnKeyDown", New KeyEventArgs(k))
        If k = Keys.Enter Then Raise(c, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
    End Sub

    ''' <summary>
    ''' Runs opens, and the step in the dialog of type T it opens as soon as it shows; the dialog is
    ''' closed if the step left it open, and disposed, as Mono fails to finalize a dialog that still
    ''' has its owner. A failed step fails the caller. Returns whether the dialog opened.
    ''' </summary>
    Public Function InDialog(Of T As Form)(ByVal opens As Action, ByVal stepIn As Action(Of T)) As Boolean
        Dim seen As Form = Nothing, err As Exception = Nothing
        Dim tm As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                               Dim f As Form = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                               If f Is Nothing OrElse Not f.Visible Then Return
                               tm.Stop()
                               seen = f
                               Try
                                   stepIn(CType(f, T))
                               Catch ex As Exception
                                   err = ex
                               Finally
                                   If f.Visible Then f.Close()
                               End Try
                           End Sub
        tm.Start()
        opens()
        tm.Dispose()
        If seen IsNot Nothing Then seen.Dispose()
        If err IsNot Nothing Then Throw New Exception(err.ToString(), err)
        Return seen IsNot Nothing
    End Function

    ''' <summary>Clicks the button and, in the account list it opens, finds code and double-clicks it.</summary>
    Public Sub PickAccount(ByVal opens As Button, ByVal code As String)
        InDialog(Of DRAVOTRA.Frm_Acccode_items)(AddressOf opens.PerformClick, Sub(d)
                                                                              d.txtSearch.Text = code
                                                                              ClickCell(d.Fg, 1, 1, True)
                                                                          End Sub)
    End Sub

    Public Sub ClosePreviews()
        For Each p In Application.OpenForms.OfType(Of DRAVOTRA.FrmPreview)().ToList()
            p.Close()
        Next
    End Sub

    ''' <summary>The viewer of the newest preview window, Nothing when none is open.</summary>
    Public Function Preview() As CrystalDecisions.Windows.Forms.CrystalReportViewer
        Dim p = Application.OpenForms.OfType(Of DRAVOTRA.FrmPreview)().LastOrDefault()
        Return If(p Is Nothing, Nothing, p.ReportViewer)
    End Function

    ''' <summary>The report the newest preview window shows, Nothing when none is open.</summary>
    Public Function Previewed() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim v = Preview()
        Return If(v Is Nothing, Nothing, CType(v.ReportSource, CrystalDecisions.CrystalReports.Engine.ReportDocument))
    End Function

    ''' <summary>The report period a form's from and to pickers hold, as "dd/MM/yyyy - dd/MM/yyyy".</summary>
    Public Function Period(ByVal f As Form) As String
        Return Format(C(f, "dpFromDate").Value, "dd/MM/yyyy") & " - " & Format(C(f, "dpToDate").Value, "dd/MM/yyyy")
    End Function

    ''' <summary>Takes the year option and picks the fiscal year 2045 in the second year picker.</summary>
    Public Sub PickFiscalYear(ByVal f As Form)
        C(f, "OptYear").Checked = True
        C(f, "DT_year2").Value = #9/30/2045#
    End Sub

    ''' <summary>
    ''' Leaves the sub-department filter on while the department box is off, then ticks it for
    ''' department 2, which has no sub-departments.
    ''' </summary>
    Public Sub TickDepartmentWithoutSubDepartments(ByVal f As Form)
        Q("DELETE FROM Depart WHERE Depart_id = 2")
        Q("INSERT INTO Depart (Depart_id, Depart_nm) VALUES (2, 'ພະແນກ 2')")
        C(f, "chk_department").Checked = True
        C(f, "CheckBox3").Checked = False
        C(f, "chk_department").Checked = False
        C(f, "CheckBox3").Checked = True
        C(f, "Cmb_Depart").SelectedItem = "ພະແນກ 2"
        C(f, "chk_department").Checked = True
    End Sub

    ''' <summary>
    ''' With the sub-department filter on, picks department 1, whose first sub-department the
    ''' form then takes, and then department 2, which has none.
    ''' </summary>
    Public Sub SwitchToDepartmentWithoutSubDepartments(ByVal f As Form)
        C(f, "chk_department").Checked = True
        C(f, "Cmb_Depart").SelectedItem = "ພະແນກບັນຊີ"
        C(f, "Cmb_Depart").SelectedItem = "ພະແນກ 2"
    End Sub

    ''' <summary>Sub-departments S1 and S2, both under department 1.</summary>
    Public Sub AddSubDepartments()
        Q("DELETE FROM Depart_sub WHERE Depart_sub_ID IN ('S1', 'S2')")
        Q("INSERT INTO Depart_sub (Depart_id, Depart_sub_nm, Depart_sub_ID) VALUES ('1', 'ໜ່ວຍ S1', 'S1'), ('1', 'ໜ່ວຍ S2', 'S2')")
    End Sub

    ''' <summary>Donors D1 and D2, for the donor list of a form opened after.</summary>
    Public Sub AddDonors()
        Q("DELETE FROM AP_Donnor WHERE Don_ID IN ('D1', 'D2')")
        Q("INSERT INTO AP_Donnor (Don_ID, Don_Sym, Don_Nm_L) VALUES ('D1', 'D1', 'ທຶນ D1'), ('D2', 'D2', 'ທຶນ D2')")
    End Sub

    ''' <summary>
    ''' Gives the journal lines to donor D1 and a copy of sub-department S1's lines to donor D2,
    ''' then, with the sub-department filter off, picks donor D1 and after it sub-department S1,
    ''' the first of department 1.
    ''' </summary>
    Public Sub PickDonorThenSubDepartment(ByVal f As Form)
        Q("UPDATE gen_jn SET don_id = 'D1'")
        Q("INSERT INTO gen_jn (ac_code, date_work, com_id, amt_dr, amt_cr, Depart_sub_id, don_id) SELECT ac_code, date_work, com_id, amt_dr, amt_cr, Depart_sub_id, 'D2' FROM gen_jn WHERE Depart_sub_id = 'S1'")
        C(f, "Cmb_donner").SelectedItem = "D1"
        C(f, "Cmb_Depart").SelectedItem = "ພະແນກບັນຊີ"
        C(f, "chk_department").Checked = True
    End Sub
End Module
