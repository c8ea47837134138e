Public Class HS
    Private Sub HS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Laden makes Mods and Flan in the game's data folder under the user's roaming application data.
        My.Settings.AppData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\.minecraft"
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Laden.Show()
    End Sub
End Class
