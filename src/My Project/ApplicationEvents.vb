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
            ' Another running copy of the program writes to the same log, so the file stays shared.
            Console.SetOut(New IO.StreamWriter(New IO.FileStream(LogFile, IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.ReadWrite)) With {.AutoFlush = True})
            Console.WriteLine(Now.ToString("s") & " " & Info.ProductName & " " & VersionX(True) & " started")
        End Sub
    End Class
End Namespace
