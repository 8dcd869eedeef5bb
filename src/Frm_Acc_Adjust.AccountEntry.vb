' Builds an adjustment entry in the FG grid, one account per row, with debit and credit amounts in
' both the entered amount and its _Lak counterpart. LoadCMB fills the book and office lists. After
' each cell edit, FG_AfterEdit checks the typed account, activity or category code against its
' table. For an account code it calls load_Ac (column 1, debit) or load_Ac2 (column 2, credit) to
' fill that row's amounts. The form passes the edited row, column and looked-up values to these
' methods through shared AllUser fields, so each call relies on those fields being set first.
Partial Public Class Frm_Acc_Adjust
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Per-column totals of grid columns 4 and 5, recomputed by amt() just before load_Ac and
    ''' load_Ac2 use them.
    ''' </summary>
    Private amt1, amt2 As Double
    ''' <summary>
    ''' Set to True on any key press in the grid.
    ''' </summary>
    Private CHK_FG As Boolean

    Friend WithEvents FG As AxVSFlex8U.AxVSFlexGrid
    Friend WithEvents txtSumTotalAmountCr As System.Windows.Forms.TextBox
    Friend WithEvents txtSumAmountDr As System.Windows.Forms.TextBox
    Friend WithEvents txtSumAmountCr As System.Windows.Forms.TextBox
    Friend WithEvents txtSumTotalAmountDr As System.Windows.Forms.TextBox
    Friend WithEvents txtRate As System.Windows.Forms.TextBox
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    Friend WithEvents CMBBK_ID As System.Windows.Forms.ComboBox
    Friend WithEvents txtAmount_Lak As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Selects the first entry of each list whenever the list is not empty.
    ''' </summary>
    Private Sub LoadCMB()
        CMBBK_ID.Items.Clear()
        Call load_Cmb(" SELECT bookid  FROM books  ORDER BY bookid ", "bookid", CMBBK_ID)
        If CMBBK_ID.Items.Count > 0 Then
            CMBBK_ID.SelectedIndex = 0
        End If

        Dim strSQL As String
        ' The office filter is kept in AllUser.Office_code and appended after "where 1=1" below,
        ' so each branch must begin with "and". An Off_Id of "00" takes offices whose id is 6, 8
        ' or 10 characters long. Other lengths limit the list to ids whose leading characters
        ' equal the user's Off_Id, by checking both >= and <= against the same value.
        If AllUser.Off_Id = "00" Then
            AllUser.Office_code = "  and  len(AP_Office.off_id)=6 or  len(AP_Office.off_id)=8  or len(AP_Office.off_id)=10 and  AP_Office.off_id <>'" & Replace(AllUser.Off_Id, "'", "''") & "'  "
        ElseIf Len(AllUser.Off_Id) = 6 Or Len(AllUser.Off_Id) = 8 Or Len(AllUser.Off_Id) = 10 Then
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & Replace(AllUser.Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & Replace(AllUser.Off_Id, "'", "''") & "'       "
        Else
            ' Ids of any length other than 6, 8 or 10 get the same prefix match, plus a rule that
            ' the office id is longer than 4 characters.
            AllUser.Office_code = "  and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')>='" & Replace(AllUser.Off_Id, "'", "''") & "' and  left(AP_Office.off_id,'" & Len(AllUser.Off_Id) & "')<='" & Replace(AllUser.Off_Id, "'", "''") & "'    and  len(AP_Office.off_id)>4       "
        End If

        'Cmb_Component
        Dim RsofComponent As New ADODB.Recordset
        strSQL = "select off_id,off_nm from AP_Office  where 1=1  " & AllUser.Office_code & "      order by off_id "
        Call LoadRs(strSQL, RsofComponent)
        If RsofComponent.RecordCount > 0 Then
            Cmb_Component.Items.Clear()
            Do While Not RsofComponent.EOF
                ' Pads off_id to 11 characters before the name so names line up. For example,
                ' "0101" gets 7 padding spaces plus one separator, so the name starts at character
                ' 13.
                Cmb_Component.Items.Add(Trim(RsofComponent.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(RsofComponent.Fields("off_id").Value.ToString))) & " " & Trim(RsofComponent.Fields("off_nm").Value.ToString))
                RsofComponent.MoveNext()
            Loop
            Cmb_Component.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Clears the shared account fields first, so a lookup result from an earlier edit cannot carry
    ''' over.
    ''' </summary>
    Private Sub FG_AfterEdit(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_AfterEditEvent) Handles FG.AfterEdit
        AllUser.AccId = ""
        AllUser.AccName = ""
        ' When the last row already has an account name, this edit only adds a fresh empty row and
        ' skips every lookup below.
        If FG.TextMatrix(FG.Rows - 1, 3) <> "" Then
            FG.Rows = FG.Rows + 1
        Else
            If FG.Col = 1 Then
                ' load_Ac and load_Ac2 read the row and column from these strings, not from FG.Row
                ' and FG.Col.
                AllUser.R = CStr(FG.Row)
                AllUser.L = CStr(FG.Col)
                If FG.TextMatrix(FG.Row, 1) <> "" Then
                    AllUser.AccId = FG.TextMatrix(FG.Row, 1)
                    LoadText()
                    FG.TextMatrix(FG.Row, 3) = AllUser.AccName
                    Call load_Ac()
                    ' LoadText leaves AccName empty when the code is not in Acc_Code. The code is
                    ' then cleared and the picker opens, with the typed code passed through MD_KH.
                    If FG.TextMatrix(FG.Row, 3) = "" Then
                        FG.TextMatrix(FG.Row, 1) = ""
                        AllUser.MD_FROM = Me.Name
                        If AllUser.AccId <> "" Then AllUser.MD_KH = AllUser.AccId
                        Frm_Acccode_items.ShowDialog()
                        ' The code picked there fills the row as a typed one does.
                        If AllUser.MD_ACCODE <> "" Then load_Ac()
                    End If
                End If
            End If

            If FG.Col = 2 Then
                AllUser.R = CStr(FG.Row)
                AllUser.L = CStr(FG.Col)
                If FG.TextMatrix(FG.Row, 2) <> "" Then
                    AllUser.AccId = FG.TextMatrix(FG.Row, 2)
                    LoadText()
                    FG.TextMatrix(FG.Row, 3) = AllUser.AccName
                    ' The column was just set to "2", so this goes to load_Ac2 and the amount is
                    ' filed as a credit.
                    If AllUser.L = "1" Then
                        Call load_Ac()
                    Else
                        Call load_Ac2()
                    End If

                    If FG.TextMatrix(FG.Row, 3) = "" Then
                        FG.TextMatrix(FG.Row, 2) = ""
                        AllUser.MD_FROM = Me.Name
                        If AllUser.AccId <> "" Then AllUser.MD_KH = AllUser.AccId
                        Frm_Acccode_items.ShowDialog()
                        If AllUser.MD_ACCODE <> "" Then load_Ac2()
                    End If

                End If
            End If

            ' Runs after every edit that reaches this point, before the activity and category
            ' checks.
            Load_Calculate()

            'Activity
            If FG.Col = 6 Then
                Dim Rsoffs As ADODB.Recordset
                If FG.TextMatrix(FG.Row, 6) <> "" Then
                    ' The id is reset before the query, so a code with no match writes an empty
                    ' cell back. A match rewrites the cell with the trimmed stored id. If several
                    ' rows match, the last one wins.
                    AllUser.Cat_id = ""
                    Call LoadRs("SELECT * FROM AP_Activity WHERE Act_id = N'" & Replace(FG.TextMatrix(FG.Row, 6), "'", "''") & "'", AllUser.RSC)
                    Rsoffs = AllUser.RSC
                    If Rsoffs.RecordCount > 0 Then
                        Do While Not Rsoffs.EOF
                            AllUser.Cat_id = Trim(Rsoffs.Fields("Act_id").Value)
                            Rsoffs.MoveNext()
                        Loop
                    Else

                    End If
                    Rsoffs = Nothing
                    FG.TextMatrix(FG.Row, 6) = AllUser.Cat_id
                End If
            End If
            'Category
            If FG.Col = 7 Then
                Dim Rsoffs As ADODB.Recordset
                If FG.TextMatrix(FG.Row, 7) <> "" Then
                    ' Works the same way as the activity check, against AP_List_of_Category.
                    AllUser.Cat_id = ""
                    Call LoadRs("SELECT * FROM AP_List_of_Category WHERE cat_id = N'" & Replace(FG.TextMatrix(FG.Row, 7), "'", "''") & "'", AllUser.RSC)
                    Rsoffs = AllUser.RSC
                    If Rsoffs.RecordCount > 0 Then
                        Do While Not Rsoffs.EOF
                            AllUser.Cat_id = Trim(Rsoffs.Fields("cat_id").Value)
                            Rsoffs.MoveNext()
                        Loop
                    Else

                    End If
                    Rsoffs = Nothing
                    FG.TextMatrix(FG.Row, 7) = AllUser.Cat_id
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the saved row as a debit when the saved column is "1", and as a credit otherwise. The
    ''' debit is then reduced by the column-4 total, unless the row already had a debit. For
    ''' example, with txtAmount 1,000.00 and column 4 summing to 600.00, the row gets 400.00.
    ''' </summary>
    Private Sub load_Ac()
        If AllUser.L = "1" Then
            If AllUser.R = "1" Then
                AllUser.MD_AMTDR = Format(CDbl(txtAmount.Text), "#,##0.00")
                AllUser.MD_AMTCR = 0

                AllUser.MD_AMTDR_LAK = Format(CDbl(txtAmount_Lak.Text), "#,##0.00")
                AllUser.MD_AMTCR_LAK = 0
            Else
                AllUser.MD_AMTDR = Format(CDbl(txtAmount.Text), "#,##0.00")
                AllUser.MD_AMTCR = 0

                AllUser.MD_AMTDR_LAK = Format(CDbl(txtAmount_Lak.Text), "#,##0.00")
                AllUser.MD_AMTCR_LAK = 0
            End If
        Else
            If AllUser.R = "1" Then
                AllUser.MD_AMTCR = Format(CDbl(txtAmount.Text), "#,##0.00")
                AllUser.MD_AMTDR = 0

                AllUser.MD_AMTCR_LAK = Format(CDbl(txtAmount_Lak.Text), "#,##0.00")
                AllUser.MD_AMTDR_LAK = 0
            Else
                ' Credit equal to the difference between the two summary totals. For example, Dr
                ' 1,500.00 and Cr 500.00 give 1,000.00.
                AllUser.MD_AMTCR = (CDbl(txtSumAmountDr.Text) - CDbl(txtSumAmountCr.Text))
                AllUser.MD_AMTDR = 0
                AllUser.MD_AMTCR_LAK = Format(CDbl(CDbl(txtSumTotalAmountDr.Text) - CDbl(txtSumTotalAmountCr.Text)), "#,##0.00")
                AllUser.MD_AMTDR_LAK = 0
            End If
        End If

        ' Stored amounts are kept positive. The debit or credit column alone decides the side.
        If AllUser.MD_AMTDR < 0 Then AllUser.MD_AMTDR = AllUser.MD_AMTDR * -1
        If AllUser.MD_AMTCR < 0 Then AllUser.MD_AMTCR = AllUser.MD_AMTCR * -1

        amt()
        If AllUser.MD_AMTDR <> amt1 Then AllUser.MD_AMTDR = AllUser.MD_AMTDR - amt1
        ' A non-zero debit already in the row is kept instead of the computed one.
        If FG.TextMatrix(CInt(AllUser.R), 4) <> 0 Then AllUser.MD_AMTDR = FG.TextMatrix(CInt(AllUser.R), 4)
        FG.TextMatrix(CInt(AllUser.R), CInt(AllUser.L)) = FG.TextMatrix(FG.Row, 1)
        FG.TextMatrix(CInt(AllUser.R), 4) = FG.TextMatrix(FG.Row, 3)
        FG.TextMatrix(CInt(AllUser.R), 4) = Format(AllUser.MD_AMTDR, "#,##0.00")
        FG.TextMatrix(CInt(AllUser.R), 5) = Format(AllUser.MD_AMTCR, "#,##0.00")
        FG.TextMatrix(CInt(AllUser.R), 8) = AllUser.MD_Curr
        ' Every filled row takes the current rate from txtRate.
        FG.TextMatrix(CInt(AllUser.R), 9) = Format(CDbl(txtRate.Text), "#,##0.00")
        FG.TextMatrix(CInt(AllUser.R), 10) = Format(AllUser.MD_AMTDR_LAK, "#,##0.00")
        FG.TextMatrix(CInt(AllUser.R), 11) = Format(AllUser.MD_AMTCR_LAK, "#,##0.00")

        ' Keeps one empty row at the bottom for the next entry.
        If FG.TextMatrix(FG.Rows - 1, 3) <> "" Then FG.Rows = FG.Rows + 1
    End Sub
    ''' <summary>
    ''' Mirrors load_Ac for the credit side, subtracting the column-5 total from the credit amount.
    ''' </summary>
    Private Sub load_Ac2()
        If AllUser.L = "1" Then
            If AllUser.R = "1" Then
                AllUser.MD_AMTDR = Format(CDbl(txtAmount.Text), "#,##0.00")
                AllUser.MD_AMTCR = 0

                AllUser.MD_AMTDR_LAK = Format(CDbl(txtAmount_Lak.Text), "#,##0.00")
                AllUser.MD_AMTCR_LAK = 0
            Else
                ' The balancing debit may be negative, for example Cr 800.00 minus Dr 300.00 gives
                ' -500.00. The sign is removed just below, giving 500.00.
                AllUser.MD_AMTDR = (CDbl(txtSumAmountDr.Text) - CDbl(txtSumAmountCr.Text))
                AllUser.MD_AMTCR = 0
                AllUser.MD_AMTDR_LAK = Format(CDbl(CDbl(txtSumTotalAmountDr.Text) - CDbl(txtSumTotalAmountCr.Text)), "#,##0.00")
                AllUser.MD_AMTCR_LAK = 0
            End If
        Else
            If AllUser.R = "1" Then
                AllUser.MD_AMTCR = Format(CDbl(txtAmount.Text), "#,##0.00")
                AllUser.MD_AMTDR = 0

                AllUser.MD_AMTCR_LAK = Format(CDbl(txtAmount_Lak.Text), "#,##0.00")
                AllUser.MD_AMTDR_LAK = 0
            Else

                AllUser.MD_AMTCR = Format(CDbl(txtAmount.Text), "#,##0.00")
                AllUser.MD_AMTDR = 0

                AllUser.MD_AMTCR_LAK = Format(CDbl(txtAmount_Lak.Text), "#,##0.00")
                AllUser.MD_AMTDR_LAK = 0
            End If
        End If

        If AllUser.MD_AMTDR < 0 Then AllUser.MD_AMTDR = AllUser.MD_AMTDR * -1
        If AllUser.MD_AMTCR < 0 Then AllUser.MD_AMTCR = AllUser.MD_AMTCR * -1

        amt()
        ' For example, an amount of 1,000.00 with column 5 summing to 250.00 leaves a credit of
        ' 750.00.
        If AllUser.MD_AMTCR <> amt2 Then AllUser.MD_AMTCR = AllUser.MD_AMTCR - amt2
        ' A non-zero credit already in the row is kept.
        If FG.TextMatrix(CInt(AllUser.R), 5) <> 0 Then AllUser.MD_AMTCR = FG.TextMatrix(CInt(AllUser.R), 5)
        FG.TextMatrix(CInt(AllUser.R), CInt(AllUser.L)) = FG.TextMatrix(FG.Row, 2)
        FG.TextMatrix(CInt(AllUser.R), 4) = FG.TextMatrix(FG.Row, 3)
        FG.TextMatrix(CInt(AllUser.R), 4) = Format(AllUser.MD_AMTDR, "#,##0.00")
        FG.TextMatrix(CInt(AllUser.R), 5) = Format(AllUser.MD_AMTCR, "#,##0.00")
        FG.TextMatrix(CInt(AllUser.R), 8) = AllUser.MD_Curr
        FG.TextMatrix(CInt(AllUser.R), 9) = Format(CDbl(txtRate.Text), "#,##0.00")
        FG.TextMatrix(CInt(AllUser.R), 10) = Format(AllUser.MD_AMTDR_LAK, "#,##0.00")
        FG.TextMatrix(CInt(AllUser.R), 11) = Format(AllUser.MD_AMTCR_LAK, "#,##0.00")
        If FG.TextMatrix(FG.Rows - 1, 3) <> "" Then FG.Rows = FG.Rows + 1
    End Sub
    ''' <summary>
    ''' Reports a miss by leaving AccName empty, and callers test for that. On a match, AccId is
    ''' replaced by the trimmed code as stored.
    ''' </summary>
    Public Sub LoadText()
        AllUser.AccName = ""
        Dim rsC As ADODB.Recordset
        Call LoadRs("SELECT * FROM Acc_Code WHERE AC_CODE = N'" & Replace(AllUser.AccId, "'", "''") & "'", AllUser.RSC)
        rsC = AllUser.RSC
        Do While Not rsC.EOF
            AllUser.AccId = Trim(rsC.Fields("AC_CODE").Value)
            AllUser.AccName = Trim(rsC.Fields("Name_L").Value)
            rsC.MoveNext()
        Loop
        rsC = Nothing
    End Sub
    Private Sub FG_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FG.DblClick
        ' The last row is the empty entry row and cannot be removed.
        If FG.Row = FG.Rows - 1 Then
            Exit Sub
        End If

        ' Only one of the two code columns is normally filled, so joining them shows whichever
        ' code the row holds.
        AllUser.AccCD = FG.TextMatrix(FG.Row, 1) & FG.TextMatrix(FG.Row, 2)

        ' Asks the user to confirm deleting the shown code. The row is removed, and Calculate is
        ' called, only on Yes.
        If MessageBox.Show("ທ່ານຕ້ອງການລືບລາຍການ'" & AllUser.AccCD & "' ນີ້ ແທ້ ຫຼື ບໍ່ ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            FG.RemoveItem()
            Calculate()
        End If
    End Sub
    ''' <summary>
    ''' Sums every row from 1 to the last, including the row being edited, and skips row 0.
    ''' </summary>
    Private Sub amt()
        amt1 = 0
        amt2 = 0
        Dim i As Integer
        For i = 1 To FG.Rows - 1
            amt1 = amt1 + CDbl(FG.TextMatrix(i, 4))
            amt2 = amt2 + CDbl(FG.TextMatrix(i, 5))
        Next
    End Sub

    Private Sub FG_KeyDownEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_KeyDownEvent) Handles FG.KeyDownEvent
        CHK_FG = True
    End Sub
End Class
