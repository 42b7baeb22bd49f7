''' <summary>
''' Splash form that sets its icon from the application resources when it loads.
''' </summary>
Public NotInheritable Class SplashScreen1

    Private Sub SplashScreen1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.Sistema_Fuente
    End Sub

End Class
