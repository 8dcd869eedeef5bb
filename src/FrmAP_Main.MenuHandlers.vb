Partial Public Class FrmAP_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Switches to Lao: this form first, then each listed form's own Lao routine. The routine names
    ''' differ from form to form and are called as each form defines them.
    ''' </summary>
    Private Sub tlslang_lao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlslang_lao.Click
        ' Unlike LaoToolStripMenuItem_Click further down, this handler neither sets Lang nor moves
        ' the Lao and English check marks, so those keep whatever values the last use of that pair
        ' left.
        Call LangLao()

        ' Each name here is a default form instance. Referencing one builds the form if it does
        ' not exist yet, without showing it, so these calls also run on forms the user has never
        ' opened.
        Call FrmOffice.LngLao()
        Call FrmStaff.LangLao()
        Call FrmSectors.LangLao()
        Call FrmSuppliers.LangLao()
        Call FrmUser.LangLao()

    End Sub

    ''' <summary>
    ''' English counterpart of the Lao handler. FrmUser is given LoadLang here rather than a method
    ''' named like the others.
    ''' </summary>
    Private Sub tlslang_en_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlslang_en.Click

        ' The same five forms are switched in the same order as in the Lao handler, so a form
        ' added to one list needs adding to the other.
        Call LangEng()

        ' The English routines have different names from their Lao partners, Lngs beside LngLao
        ' and Langs beside LangLao, so a rename on either side has to be matched in both handlers.
        Call FrmOffice.Lngs()
        Call FrmStaff.Langs()
        Call FrmSectors.Langs()
        Call FrmSuppliers.Langs()
        Call FrmUser.LoadLang()
    End Sub

    ''' <summary>
    ''' Only one menu item is wired here, unlike the other ShowDialog openers below, which each
    ''' answer two or three items.
    ''' </summary>
    Private Sub ToolStripMenuItem72_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem72.Click
        ' ShowDialog blocks until the printer dialog closes.
        FrmSet_as_default_printer.ShowDialog()
    End Sub

    ''' <summary>
    ''' Both wired items start a new calculator process on every click. Nothing keeps a handle to
    ''' it, so repeated clicks open several calculators.
    ''' </summary>
    Private Sub ToolStripMenuItem47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem47.Click, ToolStripMenuItem73.Click
        ' Shell starts the calculator and returns at once without waiting for it. It throws if
        ' calc.exe cannot be found.
        Shell("calc.exe", vbNormalFocus)
    End Sub

    ''' <summary>
    ''' Two menu items share this handler. It stores the chosen picture path in TblImage row
    ''' '00001', then reads that row back to set this window's background.
    ''' </summary>
    Private Sub ToolStripMenuItem48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem48.Click, ToolStripMenuItem74.Click
        ' The dialog result is not checked. A cancel leaves FileName as it was, so the test below
        ' decides whether anything happens.
        OpenFileDialog1.ShowDialog()
        ' SafeFileName holds only the name and extension. The full path that the update and the
        ' image load use comes from FileName on the next line.
        StrFilename = OpenFileDialog1.SafeFileName
        ' Example: pick C:\a.jpg, then reopen the dialog and cancel. FileName still holds
        ' C:\a.jpg, so the test passes and the same row is written and reloaded again.
        StrFIlePath = OpenFileDialog1.FileName
        ' An empty name or the literal text "OpenFileDialog1" counts as no file chosen, and the
        ' empty branch skips the update. Or evaluates both sides, which is harmless for two string
        ' compares.
        If StrFIlePath = "" Or StrFIlePath = "OpenFileDialog1" Then
        Else
            ' Single quotes in the path are doubled so a name like it's.jpg stays inside the SQL
            ' string literal. The row with BackID '00001' must already exist: UPDATE adds no row,
            ' and the reload then finds nothing to show.
            Conn.Execute("UPDATE TblImage SET FileAddress ='" & Replace(StrFIlePath, "'", "''") & "' , FileNmae='" & Replace(StrFIlePath, "'", "''") & "'  WHERE BackID='00001' ")
            ' The image is taken from the stored row rather than straight from the dialog, so what
            ' appears is what the table now holds.
            LoadRs("select * from TblImage where BackID='00001'", rs)
            ' ADO can report RecordCount as -1 when the cursor cannot count. That still passes
            ' this test, and the EOF loop remains the guard.
            If rs.RecordCount <> 0 Then

                ' If several rows share the BackID, each is loaded in turn and the last one stays
                ' as the background.
                Do While rs.EOF = False
                    ' Image.FromFile keeps the file open while the image is in use. It throws if
                    ' the file is missing or is not a format GDI+ can read.
                    Me.BackgroundImage = Image.FromFile(rs.Fields("FileAddress").Value.ToString())
                    ' Stretch scales the picture to the client area without keeping its aspect
                    ' ratio.
                    Me.BackgroundImageLayout = ImageLayout.Stretch
                    ' Without this step the loop would never reach EOF.
                    rs.MoveNext()
                Loop
            End If
        End If
    End Sub

    ''' <summary>
    ''' Two items open the same FrmData_server dialog modally, and this window stays blocked until
    ''' it closes.
    ''' </summary>
    Private Sub ToolStripMenuItem53_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem53.Click, ToolStripMenuItem80.Click
        FrmData_server.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same modal pattern for FrmAbount_Program, again shared by two menu items.
    ''' </summary>
    Private Sub ToolStripMenuItem54_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem54.Click, ToolStripMenuItem81.Click
        FrmAbount_Program.ShowDialog()
    End Sub

    ''' <summary>
    ''' ToolStripMenuItem5 and tlsRate both open Rate_setting modally through this one handler.
    ''' </summary>
    Private Sub ToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click, tlsRate.Click
        ' ShowDialog blocks, so the panel is hidden only after the rate dialog closes.
        Rate_setting.ShowDialog()
        Panel2.Visible = False
    End Sub

    ''' <summary>
    ''' This is the child-opening pattern used throughout: hide Panel2, reset shared flags, make
    ''' this form the MDI parent, maximize, then Show. MdiParent is set before Show so the child
    ''' first appears inside this window.
    ''' </summary>
    Private Sub ລາຍການພາກສວນToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsSec.Click
        ' Panel2 is hidden before each child opens. Nothing in these handlers makes it visible
        ' again, so once hidden it stays hidden.
        Panel2.Visible = False
        ' Apimage is a shared flag. Some openers clear it and others leave it alone, so the value
        ' a child sees depends on which route opened it.
        Apimage = False
        ' Assigning MdiParent relies on Load having set IsMdiContainer to True. On a form that is
        ' not an MDI container, this assignment throws.
        FrmSectors.MdiParent = Me

        ' Maximizing before Show makes the child appear maximized at once instead of resizing
        ' after it is visible.
        FrmSectors.WindowState = FormWindowState.Maximized

        ' If the user closed FrmSectors earlier, its default instance was disposed. The reference
        ' above then builds a fresh one, so the form reopens with new state rather than its old
        ' contents.
        FrmSectors.Show()

    End Sub

    ''' <summary>
    ''' tlsSup and tlsCus are both wired here, so both menu items open the same FrmSuppliers
    ''' instance.
    ''' </summary>
    Private Sub ລາຍການຜສະໜອງToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlsSup.Click, tlsCus.Click
        Panel2.Visible = False
        Apimage = False
        FrmSuppliers.MdiParent = Me

        FrmSuppliers.WindowState = FormWindowState.Maximized


        ' Show on a child that is already open does not reload it, so its Load code runs only on
        ' the first Show of each instance.
        FrmSuppliers.Show()
    End Sub

    ''' <summary>
    ''' The shared flags are assigned before Show. The child's Load runs during its first Show, and
    ''' any Load code that reads them would otherwise see the old values.
    ''' </summary>
    Private Sub ToolStripMenuItem12_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem12.Click, tlsUser.Click
        ' Load limits both wired items to the exact user status "Admin": for everyone else it
        ' disables ToolStripMenuItem12 and hides tlsUser.
        Panel2.Visible = False
        ' Load sets EditActive True before it opens the notices form. This reset means FrmUser is
        ' shown with EditActive False, whichever form set it last.
        EditActive = False
        Apimage = False
        FrmUser.MdiParent = Me

        FrmUser.WindowState = FormWindowState.Maximized

        FrmUser.Show()
    End Sub

    Private Sub ລາຍການກອນການກວດນບToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

    End Sub

    Private Sub ລາຍງານການຂາຍປະຈໍາວນຕາມມນຄາບນToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    ''' <summary>
    ''' Four buttons and menu items all end here. Every exit route therefore passes through
    ''' FormClosing's Yes/No question and, on Yes, through FormClosed's history record and
    ''' Application.Exit.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click, ToolStripMenuItem18.Click, tlsExit.Click, ອອກຈາກໂປຣແກຣມToolStripMenuItem.Click
        ' Closing the MDI parent also closes every child open inside it.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Load can disable Button8 when this user's Ap_Section_Item rows hold the matching menu name
    ''' with Ints 0. The body matches the ສາລະບານບນຊ handler, which opens FrmAcc_Code the same way.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Panel2.Visible = False
        EditActive = False

        FrmAcc_Code.MdiParent = Me
        FrmAcc_Code.WindowState = FormWindowState.Maximized
        FrmAcc_Code.Show()
    End Sub

    ''' <summary>
    ''' Opens the same list form as the ລາຍການຜໃຫທນ menu handler; the two bodies match and should
    ''' change together.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        ' Unlike Button8, this opener neither hides Panel2 nor resets EditActive, so both keep
        ' their current values when the list appears. load_hiden_Bt can also disable Button9 for a
        ' user.
        Frm_Acc_Gen_List.MdiParent = Me
        Frm_Acc_Gen_List.WindowState = FormWindowState.Maximized
        ' ShowIcon False removes the icon from the child's title bar. Openers that skip this line
        ' leave the designer's icon setting in place.
        Frm_Acc_Gen_List.ShowIcon = False
        Frm_Acc_Gen_List.Show()
    End Sub


    ''' <summary>
    ''' This opener changes no shared flags and leaves Panel2 as it is before showing
    ''' Frm_InList_InRe.
    ''' </summary>
    Private Sub ລາຍການຂມນລາຍຮບToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການຂມນລາຍຮບToolStripMenuItem.Click

        Frm_InList_InRe.MdiParent = Me
        Frm_InList_InRe.WindowState = FormWindowState.Maximized
        Frm_InList_InRe.ShowIcon = False
        Frm_InList_InRe.Show()
    End Sub

    ''' <summary>
    ''' Same steps as the previous handler, applied to Frm_InList_PAYMENT.
    ''' </summary>
    Private Sub ລາຍການຂມນລາຍຈາຍToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການຂມນລາຍຈາຍToolStripMenuItem.Click

        Frm_InList_PAYMENT.MdiParent = Me
        Frm_InList_PAYMENT.WindowState = FormWindowState.Maximized
        Frm_InList_PAYMENT.ShowIcon = False
        Frm_InList_PAYMENT.Show()
    End Sub

    ''' <summary>
    ''' Frm_UnitS opens without resetting flags or hiding Panel2, and keeps its own icon setting.
    ''' </summary>
    Private Sub ລາຍການໜວຍງານToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການໜວຍງານToolStripMenuItem.Click

        Frm_UnitS.MdiParent = Me
        Frm_UnitS.WindowState = FormWindowState.Maximized

        Frm_UnitS.Show()
    End Sub

    Private Sub ລາຍການທະນາຄານToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການທະນາຄານToolStripMenuItem.Click
        ' Edit_Quotation is reset to 0 along with EditActive before the bank list opens.
        Edit_Quotation = 0
        EditActive = False
        Frm_BANK.MdiParent = Me
        Frm_BANK.WindowState = FormWindowState.Maximized

        Frm_BANK.Show()
    End Sub

    ''' <summary>
    ''' Frm_Bank_Account opens with no flag resets, so it sees whatever EditActive and
    ''' Edit_Quotation values the bank list or another form left.
    ''' </summary>
    Private Sub ລາຍການບນຊເງນຝາກToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການບນຊເງນຝາກToolStripMenuItem.Click
        Frm_Bank_Account.MdiParent = Me
        Frm_Bank_Account.WindowState = FormWindowState.Maximized

        Frm_Bank_Account.Show()
    End Sub

    Private Sub ລາຍການລງບນຊທວໄປToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub ລາຍການຜສະໜອງToolStripMenuItem1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel2.Visible = False
        Apimage = False
        FrmSuppliers.MdiParent = Me

        FrmSuppliers.WindowState = FormWindowState.Maximized


        FrmSuppliers.Show()
    End Sub

    Private Sub ລາຍການຮບນຳມນToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ລາຍການບນຊງບປະມານToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ແຜນລາຍຈາຍເງນສດToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ລາຍງານງບປະມານToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ລາຍງານງບປະມານToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ລາຍງານລາຍຈາຍລາຍຮບງບປະມານToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ລາຍການຮບອປະໂພກToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ລາຍການຮບເຄອງອປະໂພກເຂາສາງToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ລາຍການຈາຍອປະໂພກToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ລາຍການຈາຍເຄອງອປະໂພກອອກສາງToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ລາຍການຮບບລໂພກToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ລາຍງານບນຊToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub ລາຍການຜສະໜອງToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel2.Visible = False
        Apimage = False
        FrmSuppliers.MdiParent = Me
        FrmSuppliers.WindowState = FormWindowState.Maximized
        FrmSuppliers.Show()
    End Sub

    Private Sub ລາຍຊກມກອງຫກToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ລາຍການຜສະໜອງອປະໂພກToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel2.Visible = False
        Apimage = False
        FrmSuppliers.MdiParent = Me
        FrmSuppliers.WindowState = FormWindowState.Maximized
        FrmSuppliers.Show()
    End Sub

    Private Sub UsesOfProjectActivityAndSourceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub ລາຍການໂຄງການToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' Load does the Lao setup at startup as well. It sets AllUser.Lang to False, checks this item,
    ''' and runs LoadLng and then Loadlang, SetControlText(Me) and ChgChildForm through
    ''' MultiLangauge.
    ''' </summary>
    Private Sub LaoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LaoToolStripMenuItem.Click
        ' False selects Lao and True selects English, as this pair of handlers sets it. The flag
        ' is changed first so Loadlang, SetControlText and ChgChildForm all run after the new
        ' value is in place.
        Lang = False
        Call Loadlang()
        ' SetControlText is passed this form explicitly, and ChgChildForm, which takes no
        ' argument, follows it, so this form is relabelled before the children.
        Call SetControlText(Me)
        Call ChgChildForm()
        ' The check marks are updated last, after all text has been switched.
        LaoToolStripMenuItem.Checked = True
        ' Both Checked values are set explicitly, so exactly one language item ends up checked
        ' after either handler runs.
        EToolStripMenuItem.Checked = False

    End Sub

    Private Sub EToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EToolStripMenuItem.Click
        ' Mirror of the Lao handler; keep the two in the same order.
        Lang = True
        ' With Lang now True, the same three calls run in the same order as in the Lao handler.
        Call Loadlang()
        Call SetControlText(Me)
        Call ChgChildForm()
        LaoToolStripMenuItem.Checked = False
        EToolStripMenuItem.Checked = True
    End Sub


    Private Sub MenuStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub

    ''' <summary>
    ''' Standard child opener: Panel2 is hidden and EditActive cleared before FrmRpt_Gen_jurnal is
    ''' parented, maximized and shown.
    ''' </summary>
    Private Sub ລາຍການລງບນຊທວໄປToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການລງບນຊທວໄປToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False

        FrmRpt_Gen_jurnal.MdiParent = Me
        FrmRpt_Gen_jurnal.WindowState = FormWindowState.Maximized
        FrmRpt_Gen_jurnal.Show()
    End Sub

    Private Sub ລາຍງານແຫງທນແລະການນຳໃຊທນToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ລາຍງານກຽວກບແຫງທນToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' FormClosed builds its history record from FrmLogin's text boxes, so after a switch the exit
    ''' entry uses whatever those boxes then hold. This handler does not rerun Load, so the status
    ''' bar and Admin-only items keep their earlier state unless other code refreshes them.
    ''' </summary>
    Private Sub ປຽນຜໃຊToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ປຽນຜໃຊToolStripMenuItem.Click
        ' Show is non-modal, so the login form opens while this window stays open and usable.
        FrmLogin.Show()
    End Sub

    ''' <summary>
    ''' Frm_Acc_Gen clears EditActive but leaves Panel2 visible, unlike the neighbouring openers.
    ''' </summary>
    Private Sub ລາຍການຂມນໝວດບນຊToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການຂມນໝວດບນຊToolStripMenuItem.Click
        EditActive = False

        Frm_Acc_Gen.MdiParent = Me
        Frm_Acc_Gen.WindowState = FormWindowState.Maximized
        Frm_Acc_Gen.ShowIcon = False
        Frm_Acc_Gen.Show()
    End Sub

    ''' <summary>
    ''' ລາຍການບນຊງບປະມານ..._Click_1 also opens Frm_Acc_Adjust, but it clears Edit_Pro and shows
    ''' before maximizing. This route leaves Edit_Pro unchanged.
    ''' </summary>
    Private Sub ລາຍການຂມນສາລະບານບນຊToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການຂມນສາລະບານບນຊToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False

        Frm_Acc_Adjust.MdiParent = Me
        Frm_Acc_Adjust.WindowState = FormWindowState.Maximized
        Frm_Acc_Adjust.Show()
    End Sub

    ''' <summary>
    ''' Frm_Acc_Adjust_List follows the standard order: flags first, then MdiParent, then maximize,
    ''' then Show.
    ''' </summary>
    Private Sub ລາຍການຂມນປມບນຊທະນາຄານToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການຂມນປມບນຊທະນາຄານToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False
        Frm_Acc_Adjust_List.MdiParent = Me
        Frm_Acc_Adjust_List.WindowState = FormWindowState.Maximized

        Frm_Acc_Adjust_List.Show()
    End Sub

    Private Sub ລາຍການຜໃຫທນToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການຜໃຫທນToolStripMenuItem.Click

        Frm_Acc_Gen_List.MdiParent = Me
        Frm_Acc_Gen_List.WindowState = FormWindowState.Maximized
        Frm_Acc_Gen_List.ShowIcon = False
        Frm_Acc_Gen_List.Show()
    End Sub

    ''' <summary>
    ''' FrmRpt_posted_ledgers_Form2 hides Panel2 but keeps EditActive, and it also removes the
    ''' title-bar icon.
    ''' </summary>
    Private Sub ລາຍການປບປງToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການປບປງToolStripMenuItem.Click
        Panel2.Visible = False

        FrmRpt_posted_ledgers_Form2.MdiParent = Me
        FrmRpt_posted_ledgers_Form2.WindowState = FormWindowState.Maximized
        FrmRpt_posted_ledgers_Form2.ShowIcon = False
        FrmRpt_posted_ledgers_Form2.Show()
    End Sub

    ''' <summary>
    ''' ລາຍການຍອກຍກ... and tlsOpenBalance share this handler, so both open the same Frm_Book
    ''' instance with EditActive False.
    ''' </summary>
    Private Sub ລາຍການຍອກຍກປະຈໍາເດອນToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການຍອກຍກປະຈໍາເດອນToolStripMenuItem.Click, tlsOpenBalance.Click
        Panel2.Visible = False

        EditActive = False
        Frm_Book.MdiParent = Me
        Frm_Book.WindowState = FormWindowState.Maximized
        Frm_Book.Show()
    End Sub

    Private Sub ToolStripSeparator36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSeparator36.Click

    End Sub

    ''' <summary>
    ''' FrmRpt_posted_ledgers_Curr opens like the Form2 report opener above: Panel2 hidden, icon
    ''' off, EditActive untouched.
    ''' </summary>
    Private Sub ລາຍການປບປງເງນຕາToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການປບປງເງນຕາToolStripMenuItem.Click
        Panel2.Visible = False

        FrmRpt_posted_ledgers_Curr.MdiParent = Me
        FrmRpt_posted_ledgers_Curr.WindowState = FormWindowState.Maximized
        FrmRpt_posted_ledgers_Curr.ShowIcon = False
        FrmRpt_posted_ledgers_Curr.Show()
    End Sub

    Private Sub ໃບດນດຽງລາຍຮບລາຍຈາຍToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ໃບລາຍງານຜນໄດຮບToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ໃບລາຍງານຜນໄດຮບຕາມເນອໃນToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ໃບລາຍງານກະແສການເງນToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The report openers in this stretch clear EditActive right after hiding Panel2, so each
    ''' report opens with that flag False.
    ''' </summary>
    Private Sub ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem1.Click
        Panel2.Visible = False
        EditActive = False
        FrmRpt_flows_kong.MdiParent = Me
        FrmRpt_flows_kong.WindowState = FormWindowState.Maximized
        FrmRpt_flows_kong.Show()
    End Sub

    Private Sub ໃບລາຍງານຜນໄດຮບຕາມເນອໃນToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບລາຍງານຜນໄດຮບຕາມເນອໃນToolStripMenuItem1.Click
        Panel2.Visible = False
        EditActive = False

        FrmRpt_Income_by_detail.MdiParent = Me
        FrmRpt_Income_by_detail.WindowState = FormWindowState.Maximized
        FrmRpt_Income_by_detail.Show()
    End Sub

    Private Sub ໃບລາຍງານຜນໄດຮບຕາມຄອດວຽກToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບລາຍງານຜນໄດຮບຕາມຄອດວຽກToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False

        FrmRpt_Income_by_Cat.MdiParent = Me
        FrmRpt_Income_by_Cat.WindowState = FormWindowState.Maximized
        FrmRpt_Income_by_Cat.Show()
    End Sub

    Private Sub ໃບລາຍງານກະແສເງນສດທາງອອມToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບລາຍງານກະແສເງນສດທາງອອມToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False
        FrmRpt_flows_aom.MdiParent = Me
        FrmRpt_flows_aom.WindowState = FormWindowState.Maximized
        FrmRpt_flows_aom.Show()
    End Sub

    Private Sub ໃບສະຫບຊບສມບດToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບສະຫບຊບສມບດToolStripMenuItem1.Click
        Panel2.Visible = False
        EditActive = False
        FrmRpt_BLS.MdiParent = Me
        FrmRpt_BLS.WindowState = FormWindowState.Maximized
        FrmRpt_BLS.Show()
    End Sub

    Private Sub ໃບສະຫລບເຄອນໄຫວທລະກດToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບສະຫລບເຄອນໄຫວທລະກດToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False

        FrmRpt_business.MdiParent = Me
        FrmRpt_business.WindowState = FormWindowState.Maximized
        FrmRpt_business.Show()
    End Sub

    ''' <summary>
    ''' Here Show comes before maximizing. The child's Load runs while it is still at normal size,
    ''' and the window then resizes. Edit_Pro is reset to 0 before either step.
    ''' </summary>
    Private Sub ລາຍການບນຊງບປະມານToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການບນຊງບປະມານToolStripMenuItem.Click
        EditActive = False
        Edit_Pro = 0

        Frm_Acc_Adjust.MdiParent = Me
        Frm_Acc_Adjust.Show()
        Frm_Acc_Adjust.WindowState = FormWindowState.Maximized

    End Sub

    ''' <summary>
    ''' Frm_Opening_List uses the standard sequence of hide, reset, parent, maximize and show.
    ''' </summary>
    Private Sub ລາຍການປບປງງບປະມານToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການປບປງງບປະມານToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False

        Frm_Opening_List.MdiParent = Me
        Frm_Opening_List.WindowState = FormWindowState.Maximized

        Frm_Opening_List.Show()
    End Sub

    Private Sub ໃບສະຫບຊບສມບດຊບສນToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບສະຫບຊບສມບດຊບສນToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False
        FrmRpt_BLS_liability.MdiParent = Me
        FrmRpt_BLS_liability.WindowState = FormWindowState.Maximized
        FrmRpt_BLS_liability.Show()
    End Sub

    ''' <summary>
    ''' Button10, ToolStripMenuItem4 and tlsdate share this handler, so all three open the same
    ''' working-date dialog.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click, ToolStripMenuItem4.Click, tlsdate.Click
        ' Modal: the working-date dialog must close before this window responds again.
        Set_date_working.ShowDialog()
    End Sub

    Private Sub tlssystem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlssystem.Click

    End Sub

    Private Sub ປມບນຊໃຫຍແຍກປະເພດແບບ2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        FrmRpt_posted_ledgers_Form2.MdiParent = Me
        FrmRpt_posted_ledgers_Form2.WindowState = FormWindowState.Maximized
        FrmRpt_posted_ledgers_Form2.ShowIcon = False
        FrmRpt_posted_ledgers_Form2.Show()

    End Sub

    Private Sub ແຍກປະເພດToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        FrmRpt_posted_ledgers_Curr.MdiParent = Me
        FrmRpt_posted_ledgers_Curr.WindowState = FormWindowState.Maximized
        FrmRpt_posted_ledgers_Curr.ShowIcon = False
        FrmRpt_posted_ledgers_Curr.Show()

    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' Not made an MDI child, so this form opens as its own top-level window. Button7 does the
        ' same.
        Frm_Group_accode.Show()
    End Sub

    ''' <summary>
    ''' Button7 opens the same Frm_Group_accode default instance as Button11. If that form is
    ''' already visible, Show creates no second window.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Frm_Group_accode.Show()
    End Sub

    Private Sub ToolStripSeparator75_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' FrmRpt_posted_ledgers opens with no change to Panel2 or EditActive; only the icon is
    ''' removed.
    ''' </summary>
    Private Sub ປມບນຊປະຈາວນທວໄປToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ປມບນຊປະຈາວນທວໄປToolStripMenuItem.Click


        FrmRpt_posted_ledgers.MdiParent = Me
        FrmRpt_posted_ledgers.WindowState = FormWindowState.Maximized
        FrmRpt_posted_ledgers.ShowIcon = False
        FrmRpt_posted_ledgers.Show()


    End Sub

    ''' <summary>
    ''' The menu item and tlsCloseMonth share this modal opener.
    ''' </summary>
    Private Sub ປດບນຊປະຈໍາເດອນToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ປດບນຊປະຈໍາເດອນToolStripMenuItem.Click, tlsCloseMonth.Click
        ' Frm_Close_Acct opens modal, so this window waits until it closes.
        Frm_Close_Acct.ShowDialog()
    End Sub

    Private Sub ຂມນກຽວຂອງToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ຂມນກຽວຂອງToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' This body is the same as Button8_Click, and the two should change together.
    ''' </summary>
    Private Sub ສາລະບານບນຊToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ສາລະບານບນຊToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False

        FrmAcc_Code.MdiParent = Me
        FrmAcc_Code.WindowState = FormWindowState.Maximized
        FrmAcc_Code.Show()
    End Sub

    Private Sub ໃບດນດຽງປະຈຳປToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບດນດຽງປະຈຳປToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False
        FrmRpt_Barnce_Yearly.MdiParent = Me
        FrmRpt_Barnce_Yearly.WindowState = FormWindowState.Maximized
        FrmRpt_Barnce_Yearly.Show()
    End Sub

    ''' <summary>
    ''' Unlike FrmRpt_Barnce_Yearly above, this opener keeps EditActive as it is and hides the icon.
    ''' </summary>
    Private Sub ໃບດນດຽງປະຈຳວນToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບດນດຽງປະຈຳວນToolStripMenuItem.Click
        Panel2.Visible = False
        FrmRpt_Barnce.MdiParent = Me
        FrmRpt_Barnce.WindowState = FormWindowState.Maximized
        FrmRpt_Barnce.ShowIcon = False
        FrmRpt_Barnce.Show()
    End Sub

    ''' <summary>
    ''' This opener and the next two clear Apimage rather than EditActive, so EditActive keeps its
    ''' last value when these tables open.
    ''' </summary>
    Private Sub ຕາຕະລາງຄາເສອມມນຄແລະເງນແຮToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ຕາຕະລາງຄາເສອມມນຄແລະເງນແຮToolStripMenuItem.Click
        Panel2.Visible = False
        Apimage = False
        Frm_Declining_Porvision.MdiParent = Me
        Frm_Declining_Porvision.WindowState = FormWindowState.Maximized
        Frm_Declining_Porvision.Show()
    End Sub

    Private Sub ຕາຕະລາງກຳນດເວລາໜຕອງຮບແລະToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ຕາຕະລາງກຳນດເວລາໜຕອງຮບແລະToolStripMenuItem.Click
        Panel2.Visible = False
        Apimage = False
        Frm_Acount_payable_Receivable.MdiParent = Me
        Frm_Acount_payable_Receivable.WindowState = FormWindowState.Maximized
        Frm_Acount_payable_Receivable.Show()
    End Sub

    Private Sub ໃບດນດຽງປະຈຳເດອນ10ຫອງToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບດນດຽງປະຈຳເດອນ10ຫອງToolStripMenuItem.Click
        Panel2.Visible = False
        Apimage = False
        FrmRpt_Barnce_10Col.MdiParent = Me
        FrmRpt_Barnce_10Col.WindowState = FormWindowState.Maximized
        FrmRpt_Barnce_10Col.Show()
    End Sub

    ''' <summary>
    ''' From this opener to the end of the file, every handler hides Panel2 and clears EditActive
    ''' before parenting, maximizing and showing its form.
    ''' </summary>
    Private Sub ລາຍການລງບນຊທວໄປToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຍການລງບນຊທວໄປToolStripMenuItem1.Click
        Panel2.Visible = False
        EditActive = False
        Frm_General_Jurnal_List.MdiParent = Me
        Frm_General_Jurnal_List.WindowState = FormWindowState.Maximized
        Frm_General_Jurnal_List.Show()
    End Sub

    ''' <summary>
    ''' Frm_Monthly_water opens through the standard sequence described above.
    ''' </summary>
    Private Sub ບນທກລາຍການບລມາດນຳToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ບນທກລາຍການບລມາດນຳToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False
        Frm_Monthly_water.MdiParent = Me
        Frm_Monthly_water.WindowState = FormWindowState.Maximized
        Frm_Monthly_water.Show()
    End Sub

    Private Sub ໃບດນດຽງບນຊToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບດນດຽງບນຊToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False
        FrmRpt_Barnce2.MdiParent = Me
        FrmRpt_Barnce2.WindowState = FormWindowState.Maximized
        FrmRpt_Barnce2.Show()
    End Sub

    Private Sub ໃບລາຍງານຜນໄດຮບຕາມແຜນການToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບລາຍງານຜນໄດຮບຕາມແຜນການToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False
        FrmRpt_In_come_budget.MdiParent = Me
        FrmRpt_In_come_budget.WindowState = FormWindowState.Maximized
        FrmRpt_In_come_budget.Show()
    End Sub

    Private Sub ໃບລາຍງານຜນໄດຮບໃນທລະກດToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບລາຍງານຜນໄດຮບໃນທລະກດToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False
        FrmRpt_In_come_Core_in.MdiParent = Me
        FrmRpt_In_come_Core_in.WindowState = FormWindowState.Maximized
        FrmRpt_In_come_Core_in.Show()
    End Sub

    Private Sub ໃບລາຍງານຜນໄດຮບນອກທລະກດToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບລາຍງານຜນໄດຮບນອກທລະກດToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False
        FrmRpt_In_come_Core_Out.MdiParent = Me
        FrmRpt_In_come_Core_Out.WindowState = FormWindowState.Maximized
        FrmRpt_In_come_Core_Out.Show()
    End Sub

    Private Sub ຕາຕະລາງຕວຊວດທາງດານການເງນKPIToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ຕາຕະລາງຕວຊວດທາງດານການເງນKPIToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False
        FrmRpt_Table_money.MdiParent = Me
        FrmRpt_Table_money.WindowState = FormWindowState.Maximized
        FrmRpt_Table_money.Show()
    End Sub

    Private Sub ຕາຕະລາງCVMToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ຕາຕະລາງCVMToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False
        FrmRpt_CVM.MdiParent = Me
        FrmRpt_CVM.WindowState = FormWindowState.Maximized
        FrmRpt_CVM.Show()
    End Sub

    ''' <summary>
    ''' FrmRpt_water_volume here and FrmRpt_water_install in the next handler open in exactly the
    ''' same way.
    ''' </summary>
    Private Sub ລາຄາສຳເລດຮບນຳToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຄາສຳເລດຮບນຳToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False
        FrmRpt_water_volume.MdiParent = Me
        FrmRpt_water_volume.WindowState = FormWindowState.Maximized
        FrmRpt_water_volume.Show()
    End Sub

    Private Sub ລາຄາສຳເລດຮບຕດຕງToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ລາຄາສຳເລດຮບຕດຕງToolStripMenuItem.Click
        Panel2.Visible = False
        EditActive = False
        FrmRpt_water_install.MdiParent = Me
        FrmRpt_water_install.WindowState = FormWindowState.Maximized
        FrmRpt_water_install.Show()
    End Sub

    ''' <summary>
    ''' FrmRpt_Statement_of_cash_flows1 is reached only through ...ToolStripMenuItem2 and uses the
    ''' same standard steps.
    ''' </summary>
    Private Sub ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ໃບລາຍງານກະແສເງນສດທາງກງToolStripMenuItem2.Click
        Panel2.Visible = False
        EditActive = False
        FrmRpt_Statement_of_cash_flows1.MdiParent = Me
        FrmRpt_Statement_of_cash_flows1.WindowState = FormWindowState.Maximized
        FrmRpt_Statement_of_cash_flows1.Show()
    End Sub

End Class
