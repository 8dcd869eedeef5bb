''' <summary>
''' The program starts at the sign-in window; signing in opens FrmAP_Main, whose closing ends the
''' application.
''' </summary>
Module Start
    Sub Main()
        ' The forms write and read dates as day/month/year text and amounts with a decimal point,
        ' as the machines the program was written for do, whatever this machine's settings.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Application.EnableVisualStyles()
        Application.Run(FrmLogin)
    End Sub
End Module
