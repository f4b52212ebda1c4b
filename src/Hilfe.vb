Public Class Hilfe

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Clears the stored exiftool path; the button text shows it is gone.
        My.Settings.exiftool = ""
        Button1.Text = "Pfad löschen :"
        Me.Refresh()
    End Sub


    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        Button1.Text = "Pfad löschen : " & My.Settings.exiftool
    End Sub
End Class
