Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' The candidate comes from the command line: SimulationExam.exe "name" id [muser]
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            gstrcname = e.CommandLine(0)
            gintcid = e.CommandLine(1)
            gblnmuser = e.CommandLine.Contains("muser")
        End Sub
    End Class
End Namespace
