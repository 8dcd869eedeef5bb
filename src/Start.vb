''' <summary>
''' The program starts at the sign-in window; signing in opens FrmAP_Main, whose closing ends the
''' application.
''' </summary>
Module Start
    Sub Main()
        UseDayFirstDates()
        Application.EnableVisualStyles()
        Application.Run(FrmLogin)
    End Sub

    ''' <summary>
    ''' The forms write dates day first and read them back ("dd/MM/yyyy", "1/" &amp; month &amp; "/" &amp;
    ''' year) and numbers with a "." decimal point, as the machines the program was written on were
    ''' set up; the thread that runs the windows takes that culture.
    ''' </summary>
    Sub UseDayFirstDates()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
    End Sub
End Module
