''' <summary>
''' Sealed form class whose only shown member is an empty routine.
''' </summary>
Public NotInheritable Class FrmSplashScreen

    Private Sub FrmSplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


End Class
