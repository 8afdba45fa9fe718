''' <summary>
''' Layout and image come from the designer part. This part adds no behaviour.
''' </summary>
Public NotInheritable Class SplashScreen1

    Private Sub SplashScreen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If My.Application.Info.Title <> "" Then

        End If
    End Sub

End Class
