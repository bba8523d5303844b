Public NotInheritable Class SplashScreenEstar

    ''' <summary>
    ''' Shown by My.Application while the main form loads (at least MinimumSplashScreenDisplayTime).
    ''' </summary>
    Private Sub SplashScreenEstar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An empty assembly title falls back to the assembly name without its extension.
        If My.Application.Info.Title <> "" Then
            Me.ApplicationTitle.Text = My.Application.Info.Title
        Else
            Me.ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Version.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
    End Sub

End Class
