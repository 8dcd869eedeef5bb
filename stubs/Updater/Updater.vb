' Stand-in for the program's updater (Update File.exe), which the main window's update item starts
' after it has logged the update and asked the program to close. No update source exists here:
' it says so and leaves the program's files as they are.
Public Module Updater
    Sub Main()
        Console.WriteLine("Update File: no update is available; the program in " & AppDomain.CurrentDomain.BaseDirectory & " is unchanged.")
    End Sub
End Module
