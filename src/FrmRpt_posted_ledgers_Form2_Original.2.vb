Partial Public Class FrmRpt_posted_ledgers_Form2_Original
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CloseFrom is called before Me.Close, so its work runs while the form and its controls are
    ''' still open and readable. A form shown modelessly is disposed by Close, and its controls
    ''' should not be used afterwards.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call CloseFrom()
        Me.Close()

    End Sub

    ''' <summary>
    ''' ADD_Header does no work of its own. Adding a header runs the same routine as editing one, so
    ''' any change to header handling made in UPDATE_Edit_Header applies to both paths.
    ''' </summary>
    Private Sub ADD_Header()

        Call UPDATE_Edit_Header()

    End Sub

End Class
