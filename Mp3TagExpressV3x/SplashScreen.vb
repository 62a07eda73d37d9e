Partial Public NotInheritable Class SplashScreen
    Private Sub SplashScreen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'If split-out resources ever need moving to the application thread context (i.e., with My.Resources or such), do that here

        ' Set the title of the form.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ApplicationTitle.Text = "MP3 Tag Express"
        End If

        ' Initialize all of the text displayed on the "Version" tab.
        Version.Text = "Version 3.4   "
        Copyright.Text = "(C) " + Now.Year.ToString + "     " + vbNewLine + "Sam Ridley"


    End Sub

End Class
