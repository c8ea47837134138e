' Downloads up to twelve mod jar files from the address in My.Settings.Server into the Mods and
' Flan folders under My.Settings.AppData while this form is open. Loading the form makes sure both
' folders exist and then starts every transfer at once, each on its own WebClient. Four of those
' transfers start only when a checkbox on HS is ticked. Each client's progress event drives the
' one shared progress bar and status label, and each completion event removes the file of a failed
' transfer. The form closes and reports the two counters when w12 finishes.
Imports System.Net


Imports System.ComponentModel


Public Class Laden
    ''' <summary>
    ''' One WebClient per file because a WebClient runs only one asynchronous operation at a time;
    ''' separate instances let all twelve transfers run side by side, and WithEvents ties each one
    ''' to its own pair of handlers below.
    ''' </summary>
    Private WithEvents w1 As New WebClient
    Private WithEvents w2 As New WebClient
    Private WithEvents w3 As New WebClient
    Private WithEvents w4 As New WebClient
    Private WithEvents w5 As New WebClient
    Private WithEvents w6 As New WebClient
    Private WithEvents w7 As New WebClient
    Private WithEvents w8 As New WebClient
    Private WithEvents w9 As New WebClient
    Private WithEvents w10 As New WebClient
    Private WithEvents w11 As New WebClient
    Private WithEvents w12 As New WebClient
    ''' <summary>
    ''' Erfolgreich counts downloads whose start did not throw and Fehlgeschlagen those whose start
    ''' threw; both change only in Laden_Load, so the summary shown by the w12 completion handler
    ''' reports start results.
    ''' </summary>
    Dim Erfolgreich As Integer
    Dim Fehlgeschlagen As Integer
    Private Sub Laden_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Zeroed on each load, so the counts cover only the downloads started by this load.
        Erfolgreich = 0
        Fehlgeschlagen = 0

        ' Both target folders are created before any download starts, so every transfer has a
        ' directory to write into.
        If My.Computer.FileSystem.DirectoryExists(My.Settings.AppData & "\Mods") = False Then
            MkDir(My.Settings.AppData & "\Mods")
        End If
        If My.Computer.FileSystem.DirectoryExists(My.Settings.AppData & "\Flan") = False Then
            MkDir(My.Settings.AppData & "\Flan")
        End If

        ' Only the downloads on w1, w2, w6 and w7 depend on checkboxes of HS, with w2 and w6 both
        ' on CheckBox2; the other eight always start. With all three boxes unchecked and no start
        ' errors the counters end at 8 and 0, and with all ticked at 12 and 0.
        If HS.CheckBox7.Checked = True Then

            Try


                ' If the server setting joined with the file name is not an absolute URI, New Uri
                ' throws below, the catch counts a failure, and this transfer is never started.
                Dim url As String = My.Settings.Server & "BetterPvP_1.11.4_Forge_1.7.10.jar"
                Dim destination As String = My.Settings.AppData & "\Mods\BetterPvP_1.11.4_Forge_1.7.10.jar"

                w1.DownloadFileAsync(New Uri(url), destination, destination)
                ' Runs as soon as the download starts. An error during the transfer itself arrives
                ' later in e.Error of the completed event and never reaches either counter; the
                ' destination, passed on as the user state, tells that event which file to remove.
                Erfolgreich = Erfolgreich + 1
            Catch ex As Exception
                Fehlgeschlagen = Fehlgeschlagen + 1
                ' Every failure overwrites Label2, so only the last error message stays visible,
                ' and a progress event from a running transfer can replace it soon after.
                Label2.Text = "Fehler beim Installieren!! FEhler: '" & ex.Message & "'"
            End Try
        End If

        If HS.CheckBox2.Checked = True Then
            Try


                Dim url As String = My.Settings.Server & "CodeChickenCore-1.7.10-1.0.7.47-universal.jar"
                Dim destination As String = My.Settings.AppData & "\Mods\CodeChickenCore-1.7.10-1.0.7.47-universal.jar"

                w2.DownloadFileAsync(New Uri(url), destination, destination)
                Erfolgreich = Erfolgreich + 1
            Catch ex As Exception
                Fehlgeschlagen = Fehlgeschlagen + 1
                Label2.Text = "Fehler beim Installieren!! FEhler: '" & ex.Message & "'"
            End Try
        End If
        Try


            Dim url As String = My.Settings.Server & "CyanosLootableBodies-1.7.10-backport_1.3.7.jar"
            Dim destination As String = My.Settings.AppData & "\Mods\CyanosLootableBodies-1.7.10-backport_1.3.7.jar"

            w3.DownloadFileAsync(New Uri(url), destination, destination)
            Erfolgreich = Erfolgreich + 1
        Catch ex As Exception
            Fehlgeschlagen = Fehlgeschlagen + 1
            Label2.Text = "Fehler beim Installieren!! FEhler: '" & ex.Message & "'"
        End Try

        Try


            Dim url As String = My.Settings.Server & "Flans Mod-1.7.10-4.10.0.jar"
            Dim destination As String = My.Settings.AppData & "\Mods\Flans Mod-1.7.10-4.10.0.jar"

            w4.DownloadFileAsync(New Uri(url), destination, destination)
            Erfolgreich = Erfolgreich + 1
        Catch ex As Exception
            Fehlgeschlagen = Fehlgeschlagen + 1
            Label2.Text = "Fehler beim Installieren!! FEhler: '" & ex.Message & "'"
        End Try

        Try


            Dim url As String = My.Settings.Server & "Modern Warfare-Content Pack-1.7.10-4.10.0.jar"
            ' Content packs go to the Flan folder instead of Mods; the same holds for the
            ' downloads on w8 and w9.
            Dim destination As String = My.Settings.AppData & "\Flan\Modern Warfare-Content Pack-1.7.10-4.10.0.jar"

            w5.DownloadFileAsync(New Uri(url), destination, destination)
            Erfolgreich = Erfolgreich + 1
        Catch ex As Exception
            Fehlgeschlagen = Fehlgeschlagen + 1
            Label2.Text = "Fehler beim Installieren!! FEhler: '" & ex.Message & "'"
        End Try
        If HS.CheckBox2.Checked = True Then
            Try

                Dim url As String = My.Settings.Server & "NotEnoughItems-1.7.10-1.0.5.120-universal.jar"
                Dim destination As String = My.Settings.AppData & "\Mods\NotEnoughItems-1.7.10-1.0.5.120-universal.jar"

                w6.DownloadFileAsync(New Uri(url), destination, destination)
                Erfolgreich = Erfolgreich + 1
            Catch ex As Exception
                Fehlgeschlagen = Fehlgeschlagen + 1
                Label2.Text = "Fehler beim Installieren!! FEhler: '" & ex.Message & "'"
            End Try
        End If
        If HS.CheckBox4.Checked = True Then
            Try

                Dim url As String = My.Settings.Server & "OptiFine_1.7.10_HD_U_D6.jar"
                Dim destination As String = My.Settings.AppData & "\Mods\OptiFine_1.7.10_HD_U_D6.jar"

                w7.DownloadFileAsync(New Uri(url), destination, destination)
                Erfolgreich = Erfolgreich + 1
            Catch ex As Exception
                Fehlgeschlagen = Fehlgeschlagen + 1
                Label2.Text = "Fehler beim Installieren!! FEhler: '" & ex.Message & "'"
            End Try
        End If
        Try


            Dim url As String = My.Settings.Server & "Simple Parts-Content Pack-1.7.10-4.10.0.jar"
            Dim destination As String = My.Settings.AppData & "\Flan\Simple Parts-Content Pack-1.7.10-4.10.0.jar"

            w8.DownloadFileAsync(New Uri(url), destination, destination)
            Erfolgreich = Erfolgreich + 1
        Catch ex As Exception
            Fehlgeschlagen = Fehlgeschlagen + 1
            Label2.Text = "Fehler beim Installieren!! FEhler: '" & ex.Message & "'"
        End Try

        Try


            Dim url As String = My.Settings.Server & "WW2-Content Pack-1.7.10-4.10.0.jar"
            Dim destination As String = My.Settings.AppData & "\Flan\WW2-Content Pack-1.7.10-4.10.0.jar"

            w9.DownloadFileAsync(New Uri(url), destination, destination)
            Erfolgreich = Erfolgreich + 1
        Catch ex As Exception
            Fehlgeschlagen = Fehlgeschlagen + 1
            Label2.Text = "Fehler beim Installieren!! FEhler: '" & ex.Message & "'"
        End Try

        Try


            Dim url As String = My.Settings.Server & "appliedenergistics2-rv2-stable-10.jar"
            Dim destination As String = My.Settings.AppData & "\Mods\appliedenergistics2-rv2-stable-10.jar"

            w10.DownloadFileAsync(New Uri(url), destination, destination)
            Erfolgreich = Erfolgreich + 1
        Catch ex As Exception
            Fehlgeschlagen = Fehlgeschlagen + 1
            Label2.Text = "Fehler beim Installieren!! FEhler: '" & ex.Message & "'"
        End Try

        Try


            Dim url As String = My.Settings.Server & "backpack-2.0.1-1.7.x.jar"
            Dim destination As String = My.Settings.AppData & "\Mods\backpack-2.0.1-1.7.x.jar"

            w11.DownloadFileAsync(New Uri(url), destination, destination)
            Erfolgreich = Erfolgreich + 1
        Catch ex As Exception
            Fehlgeschlagen = Fehlgeschlagen + 1
            Label2.Text = "Fehler beim Installieren!! FEhler: '" & ex.Message & "'"
        End Try

        Try


            Dim url As String = My.Settings.Server & "EnchantingPlus-1.7.10-3.0.2-d.jar"
            Dim destination As String = My.Settings.AppData & "\Mods\EnchantingPlus-1.7.10-3.0.2-d.jar"

            ' Started last; its completion handler is the one that closes the form and shows the
            ' summary.
            w12.DownloadFileAsync(New Uri(url), destination, destination)
            Erfolgreich = Erfolgreich + 1
        Catch ex As Exception
            Fehlgeschlagen = Fehlgeschlagen + 1
            Label2.Text = "Fehler beim Installieren!! FEhler: '" & ex.Message & "'"
        End Try
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' A transfer that failed leaves an empty or broken file behind, which the game would load as a
    ''' mod: remove it and show the error like the ones raised when a download is started.
    ''' </summary>
    Private Sub RemoveFailedDownload(e As AsyncCompletedEventArgs)
        ' A successful transfer leaves Error as Nothing and keeps its file. The user state is the
        ' destination string that Laden_Load passed as the third argument of DownloadFileAsync, so
        ' the path deleted is the file that this client was writing.
        If e.Error Is Nothing Then Return
        IO.File.Delete(e.UserState)
        Label2.Text = "Fehler beim Installieren!! FEhler: '" & e.Error.Message & "'"
    End Sub

    ''' <summary>
    ''' WebClient raises these events on the UI thread that started the download, so the handlers
    ''' can set controls directly. Each completion resets the shared bar to 0 even while other
    ''' clients are still transferring, and their next progress event sets it again.
    ''' </summary>
    Private Sub w1_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles w1.DownloadFileCompleted

        RemoveFailedDownload(e)
        ProgressBar1.Value = 0
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' All twelve progress handlers write the same ProgressBar1 and Label2, so with transfers
    ''' running together both show whichever client reported last. For example, 40 from w3 followed
    ''' by 90 from w9 leaves the bar at 90 and the label naming the WW2 pack.
    ''' </summary>
    Private Sub w1_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles w1.DownloadProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        Label2.Text = "Installiere Better PVP Mod "
        ' Refresh repaints the form at once rather than waiting for the next paint message, so the
        ' bar and label update during the transfer.
        Me.Refresh()
    End Sub
    Private Sub w2_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles w2.DownloadFileCompleted

        RemoveFailedDownload(e)
        ProgressBar1.Value = 0
        Me.Refresh()
    End Sub
    Private Sub w2_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles w2.DownloadProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        Label2.Text = "Installiere Code Chicken Core Mod "
        Me.Refresh()
    End Sub

    Private Sub w3_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles w3.DownloadFileCompleted
        RemoveFailedDownload(e)
        ProgressBar1.Value = 0
        Me.Refresh()
    End Sub
    Private Sub w3_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles w3.DownloadProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        Label2.Text = "Installiere CyanosLootableBodies-1.7.10-backport_1.3.7.jar "
        Me.Refresh()
    End Sub
    Private Sub w4_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles w4.DownloadFileCompleted
        RemoveFailedDownload(e)
        ProgressBar1.Value = 0
        Me.Refresh()
    End Sub
    Private Sub w4_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles w4.DownloadProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        Label2.Text = "Installiere Flans Mod-1.7.10-4.10.0.jar"
        Me.Refresh()
    End Sub
    Private Sub w5_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles w5.DownloadFileCompleted
        RemoveFailedDownload(e)
        ProgressBar1.Value = 0
        Me.Refresh()
    End Sub
    Private Sub w5_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles w5.DownloadProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        Label2.Text = "Installiere Modern Warfare-Content Pack-1.7.10-4.10.0.jar"
        Me.Refresh()
    End Sub
    Private Sub w6_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles w6.DownloadFileCompleted
        RemoveFailedDownload(e)
        ProgressBar1.Value = 0
        Me.Refresh()
    End Sub
    Private Sub w6_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles w6.DownloadProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        Label2.Text = "Installiere NotEnoughItems-1.7.10-1.0.5.120-universal.jar"
        Me.Refresh()
    End Sub
    Private Sub w7_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles w7.DownloadFileCompleted
        RemoveFailedDownload(e)
        ProgressBar1.Value = 0
        Me.Refresh()
    End Sub
    Private Sub w7_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles w7.DownloadProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        Label2.Text = "Installiere OptiFine_1.7.10_HD_U_D6.jar"
        Me.Refresh()
    End Sub
    Private Sub w8_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles w8.DownloadFileCompleted
        RemoveFailedDownload(e)
        ProgressBar1.Value = 0
        Me.Refresh()
    End Sub
    Private Sub w8_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles w8.DownloadProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        Label2.Text = "Installiere Simple Parts-Content Pack-1.7.10-4.10.0.jar"
        Me.Refresh()
    End Sub
    Private Sub w9_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles w9.DownloadFileCompleted
        RemoveFailedDownload(e)
        ProgressBar1.Value = 0
        Me.Refresh()
    End Sub
    Private Sub w9_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles w9.DownloadProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        Label2.Text = "Installiere WW2-Content Pack-1.7.10-4.10.0.jar"
        Me.Refresh()
    End Sub
    Private Sub w10_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles w10.DownloadFileCompleted
        RemoveFailedDownload(e)
        ProgressBar1.Value = 0
        Me.Refresh()
    End Sub
    Private Sub w10_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles w10.DownloadProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        Label2.Text = "Installiere appliedenergistics2-rv2-stable-10.jar"
        Me.Refresh()
    End Sub
    Private Sub w11_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles w11.DownloadFileCompleted
        RemoveFailedDownload(e)
        ProgressBar1.Value = 0
        Me.Refresh()
    End Sub
    Private Sub w11_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles w11.DownloadProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        Label2.Text = "Installiere backpack-2.0.1-1.7.x.jar"
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Unlike the other eleven completion handlers, this one closes the form and reports the
    ''' counters instead of only refreshing.
    ''' </summary>
    Private Sub w12_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles w12.DownloadFileCompleted
        RemoveFailedDownload(e)
        ProgressBar1.Value = 0
        ' Close runs before MsgBox, so the summary box appears after the form is gone. The numbers
        ' come from Laden_Load: with CheckBox4 unticked and one start failure, eleven downloads
        ' are attempted, and the box reports 10 installed and 1 failed.
        Me.Close()
        MsgBox("Mods wurden installiert! Es konnten " & Erfolgreich & " Mods installiert werden und " & Fehlgeschlagen & " sind fehlgeschlagen!")
    End Sub
    Private Sub w12_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles w12.DownloadProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        Label2.Text = "Installiere EnchantingPlus-1.7.10-3.0.2-d.jar"
        Me.Refresh()
    End Sub
End Class
