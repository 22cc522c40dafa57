''' <summary>
''' About dialog: the name and version of the program.
''' </summary>
Friend Class FenVersion

    Private Sub FenVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LblVersion.Text = My.Application.Info.AssemblyName & " " & My.Application.Info.Version.ToString
    End Sub

End Class
