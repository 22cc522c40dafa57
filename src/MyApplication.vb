Namespace My
    ''' <summary>
    ''' Start of the program through the application framework: FenPrincipal is the main form.
    ''' </summary>
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            MainForm = Global.DorsaNia.FenPrincipal
        End Sub
    End Class
End Namespace
