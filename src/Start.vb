''' <summary>
''' The program starts at the sign-in window; signing in opens FrmAP_Main, whose closing ends the
''' application.
''' </summary>
Module Start
    Sub Main()
        Application.EnableVisualStyles()
        Application.Run(FrmLogin)
    End Sub
End Module
