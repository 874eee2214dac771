Namespace My
    ' Startup: Raised when the application starts, before the startup form is created.
    Partial Friend Class MyApplication

        ''' <summary>
        ''' The program's log file in the user's application-data folder; Help > Go 2 log file opens it.
        ''' </summary>
        Friend ReadOnly Property LogFile As String = IO.Path.Combine(System.Windows.Forms.Application.UserAppDataPath, "ValnoVia.log")

        ''' <summary>
        ''' From the start on, every Console message of the program goes to the log file.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Console.SetOut(New IO.StreamWriter(LogFile, True) With {.AutoFlush = True})
            Console.WriteLine(Now.ToString("s") & " " & Info.ProductName & " " & VersionX(True) & " started")
        End Sub
    End Class
End Namespace
