Imports System.Threading
Imports System.Collections.Generic

''' <summary>
''' Runs test steps on one UI thread, as the program runs on its own, and answers the program's
''' message boxes: each box that opens is recorded in Shown and closed with the button Answer
''' names (Yes by default).
''' </summary>
Public NotInheritable Class Ui
    Private Shared host As Control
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
                                Do
                                    Application.DoEvents()
                                    Thread.Sleep(5)
                                Loop
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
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
