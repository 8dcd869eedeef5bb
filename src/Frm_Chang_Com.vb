''' <summary>
''' Moves an accounting voucher to another office and gives it a new number there. On load it reads
''' the voucher's book and work date, and lists the voucher's current office and the offices the
''' user's office may target. Choosing a target office fills its id and calls AutoNumber, which
''' builds the new voucher number from the book, the year, the office and a running sequence.
''' Button2 then rewrites the voucher number and office id across AP_ACC_Gen, AP_ACC_Gen_Item and
''' gen_jn in one transaction.
''' </summary>
Public Class Frm_Chang_Com
    Dim rs As New ADODB.Recordset
    ' Book of the voucher being moved; AutoNumber numbers it in that book.
    Dim BBK_ID As String = ""
    Private Sub Frm_Chang_Com_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim SQL As String
        Dim RSC1 As New ADODB.Recordset

        ' SaleID is the voucher to move. Book and date_work are read before the combos are filled,
        ' because selecting a target office runs AutoNumber, which needs both BBK_ID and txt_dt.
        txtcertify.Text = SaleID
        SQL = "select *  from AP_ACC_Gen   where 1=1 and  certify= '" & SqlQuote(SaleID) & "'      order by certify "
        Call LoadRs(SQL, RSC1)
        If RSC1.RecordCount > 0 Then
            ' If no voucher matches, BBK_ID stays empty and the date picker keeps its value.
            BBK_ID = RSC1.Fields("Book").Value.ToString
            txt_dt.Value = RSC1.Fields("date_work").Value.ToString
        End If

        ' Builds the office filter for the target list. Office "00" gets ids of length 6, 8 or 10
        ' other than its own. Any other office gets ids whose first Len(Off_Id) characters equal
        ' Off_Id, since the >= and <= bounds are the same value. Lengths other than 6, 8 and 10
        ' also need ids longer than 4.
        If Off_Id = "00" Then
            Office_code = "  and  len(AP_Office.off_id)=6 or  len(AP_Office.off_id)=8  or len(AP_Office.off_id)=10 and  AP_Office.off_id <>'" & SqlQuote(Off_Id) & "'  "
        ElseIf Len(Off_Id) = 6 Or Len(Off_Id) = 8 Or Len(Off_Id) = 10 Then
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & SqlQuote(Off_Id) & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & SqlQuote(Off_Id) & "'       "
        Else
            Office_code = "  and  left(AP_Office.off_id,'" & Len(Off_Id) & "')>='" & SqlQuote(Off_Id) & "' and  left(AP_Office.off_id,'" & Len(Off_Id) & "')<='" & SqlQuote(Off_Id) & "'    and  len(AP_Office.off_id)>4       "
        End If


        SQL = "select off_id,off_nm from AP_Office  where 1=1 and  off_id='" & SqlQuote(Trim(Com_pany)) & "'      order by off_id "
        Call LoadRs(SQL, RSC1)
        If RSC1.RecordCount > 0 Then
            Cmb_Component.Items.Clear()
            Do While Not RSC1.EOF
                ' Pads the id to 11 characters, then adds a space and the name. For example, id
                ' "123456" gets five spaces and one more, so the name starts at column 13.
                Cmb_Component.Items.Add(Trim(RSC1.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(RSC1.Fields("off_id").Value.ToString))) & " " & Trim(RSC1.Fields("off_nm").Value.ToString))
                RSC1.MoveNext()
            Loop
            ' Moving from -1 to 0 raises SelectedIndexChanged, which fills txt_Component_id.
            Cmb_Component.SelectedIndex = 0
        End If

        SQL = "select off_id,off_nm from AP_Office  where 1=1  " & Office_code & "      order by off_id "
        Call LoadRs(SQL, RSC1)
        If RSC1.RecordCount > 0 Then
            Cmb_Component_New.Items.Clear()
            Do While Not RSC1.EOF
                Cmb_Component_New.Items.Add(Trim(RSC1.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(RSC1.Fields("off_id").Value.ToString))) & " " & Trim(RSC1.Fields("off_nm").Value.ToString))
                RSC1.MoveNext()
            Loop
            ' Same as above for the target list; the event also calls AutoNumber, so the new
            ' number is ready at load.
            Cmb_Component_New.SelectedIndex = 0
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim SQL As String
        ' All six updates commit together. On any error they roll back and the exception is
        ' rethrown, so the message below shows only after a commit.
        Conn.BeginTrans()
        Try
        SQL = " update AP_ACC_Gen set  certify =N'" & SqlQuote(Trim(txtcertify_New.Text)) & "'  where    certify = N'" & SqlQuote(Trim(txtcertify.Text)) & "' "
        Conn.Execute(SQL)

        SQL = " update AP_ACC_Gen_Item set  certify =N'" & SqlQuote(Trim(txtcertify_New.Text)) & "'  where  certify = N'" & SqlQuote(Trim(txtcertify.Text)) & "' "
        Conn.Execute(SQL)

        SQL = " update gen_jn set  certify =N'" & SqlQuote(Trim(txtcertify_New.Text)) & "'  where  certify = N'" & SqlQuote(Trim(txtcertify.Text)) & "' "
        Conn.Execute(SQL)

        ' The office updates find rows by the new voucher number, so they must run after the three
        ' renames above. Run earlier, they would match no rows.
        SQL = " update AP_ACC_Gen set  com_id =N'" & SqlQuote(Trim(txt_Component_id_New.Text)) & "'  where com_id=N'" & SqlQuote(Trim(txt_Component_id.Text)) & "'  and  certify = N'" & SqlQuote(Trim(txtcertify_New.Text)) & "' "
        Conn.Execute(SQL)

        SQL = " update AP_ACC_Gen_Item set  com_id =N'" & SqlQuote(Trim(txt_Component_id_New.Text)) & "'  where com_id=N'" & SqlQuote(Trim(txt_Component_id.Text)) & "'  and certify = N'" & SqlQuote(Trim(txtcertify_New.Text)) & "' "
        Conn.Execute(SQL)

        SQL = " update gen_jn set  com_id =N'" & SqlQuote(Trim(txt_Component_id_New.Text)) & "'  where com_id=N'" & SqlQuote(Trim(txt_Component_id.Text)) & "'  and certify = N'" & SqlQuote(Trim(txtcertify_New.Text)) & "' "
        Conn.Execute(SQL)
        Conn.CommitTrans()
        Catch ex As Exception
            Conn.RollbackTrans()
            Throw
        End Try

        MsgBox("ປ່ຽນລະຫັດສຳເລັດ")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Cmb_Component_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Component.SelectedIndexChanged
        Dim ReceiveID As String = Trim(Cmb_Component.Text)
        ' The first 11 characters hold the id and its padding, so Trim leaves the id and the
        ' office is found by its id.
        Dim varSQL As String = "Select * From AP_Office Where off_id=N'" & SqlQuote(Trim(Strings.Left(ReceiveID, 11))) & "'   "
        Call LoadRs(varSQL, RSC)
        If RSC.RecordCount > 0 Then
            txt_Component_id.Text = Trim(RSC.Fields("off_id").Value)
        End If
    End Sub

    Private Sub Cmb_Component_New_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Component_New.SelectedIndexChanged
        Dim ReceiveID As String = Trim(Cmb_Component_New.Text)
        Dim varSQL As String = "Select * From AP_Office Where off_id=N'" & SqlQuote(Trim(Strings.Left(ReceiveID, 11))) & "'   "
        Call LoadRs(varSQL, RSC)
        If RSC.RecordCount > 0 Then
            txt_Component_id_New.Text = Trim(RSC.Fields("off_id").Value)
            Call AutoNumber()
        End If
    End Sub

    Private Sub txt_Component_id_New_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Component_id_New.KeyPress
        ' Chr(13) is Enter. The id must exist and be longer than 5 characters. The list entry is
        ' rebuilt in the same padded form used when the combos are filled.
        If e.KeyChar = Chr(13) Then
            Dim SQL As String
            Dim RSC1 As New ADODB.Recordset
            SQL = "SELECT *  FROM AP_Office WHERE off_id='" & SqlQuote(Trim(txt_Component_id_New.Text)) & "'  and  len(AP_Office.off_id)>5 "
            Call LoadRs(SQL, RSC1)
            If RSC1.RecordCount > 0 Then
                Cmb_Component_New.Text = Trim(RSC1.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(RSC1.Fields("off_id").Value.ToString))) & " " & Trim(RSC1.Fields("off_nm").Value.ToString)
            Else
                txt_Component_id_New.Focus()
            End If
        End If

    End Sub
    Private Sub txt_Component_id_New_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Component_id_New.LostFocus
        ' Len counts the untrimmed text, so any entry under six characters is rejected before the
        ' database lookup.
        If Len(txt_Component_id_New.Text) < 6 Then
            MsgBox("Invalid office ID")
            txt_Component_id_New.Focus()

        Else
            Dim SQL As String
            Dim RSC1 As New ADODB.Recordset
            SQL = "SELECT *  FROM AP_Office WHERE off_id='" & SqlQuote(Trim(txt_Component_id_New.Text)) & "'  and  len(AP_Office.off_id)>5 "
            Call LoadRs(SQL, RSC1)
            If RSC1.RecordCount > 0 Then
                Cmb_Component_New.Text = Trim(RSC1.Fields("off_id").Value.ToString) & Space(11 - Len(Trim(RSC1.Fields("off_id").Value.ToString))) & " " & Trim(RSC1.Fields("off_nm").Value.ToString)
            Else
                MsgBox("Invalid office ID")
                txt_Component_id_New.Focus()

            End If
        End If
    End Sub

    Private Sub txt_Component_id_New_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Component_id_New.TextChanged

    End Sub
    ''' <summary>
    ''' Finds the highest six-character tail of voucher numbers that share the year of txt_dt, the
    ''' book BBK_ID and the first six characters of the target office. The tails are zero-padded, so
    ''' text order matches number order.
    ''' </summary>
    Private Sub AutoNumber()
        Dim rs As New ADODB.Recordset
        Dim Year_work As String
        Dim SQL As String
        SQL = "SELECT top 1 right(certify,6) As Bill_no from AP_ACC_Gen WHERE 1=1 and year(date_work)='" & Year(txt_dt.Value) & "' and Book=N'" & SqlQuote(Trim(BBK_ID)) & "' and LEFT(Com_id,6)=N'" & SqlQuote(Strings.Left(txt_Component_id_New.Text, 6)) & "'  Order by right(certify,6)    DESC"
        LoadRs(SQL, rs)
        If rs.RecordCount <> 0 Then
            ' If the highest tail is "000041", then 41 + 1 is formatted as "000042". With no match
            ' the count starts at "000001".
            txtcertify_New.Text = Format(CDbl(rs.Fields("Bill_no").Value) + 1, "000000")
        Else
            txtcertify_New.Text = Format(1, "000000")
        End If
        Year_work = Year(txt_dt.Value)
        ' The result is book-year-office-sequence. For example, book "B1" and office "123456" give
        ' "B1-", then the year, then "-123456-000042".
        txtcertify_New.Text = Trim(BBK_ID) & "-" & Year_work & "-" & Strings.Left(txt_Component_id_New.Text, 6) & "-" & txtcertify_New.Text
    End Sub

    ''' <summary>
    ''' Doubles each single quote so a value stays inside its quoted SQL literal. For example, "a'b"
    ''' becomes "a''b".
    ''' </summary>
    Private Function SqlQuote(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

End Class
