''' <summary>
''' The install job as the program joins it: HS's default instance, its boxes and button, Laden
''' through its default instance, and the downloads from the stand-in that stubs/serve.sh serves.
''' </summary>
Public Class LadenTests
    ''' <summary>
    ''' Each test writes AppData and Server into this shared default settings instance before
    ''' clicking, so the values from one test stay until the next test overwrites them.
    ''' </summary>
    Private Shared ReadOnly Settings As MinecraftREAL.My.MySettings = MinecraftREAL.My.MySettings.Default

    <Fact>
    Public Sub InstallsTheChosenFilesFromTheServer()
        Dim appData As String = NewFolder()
        Dim chosen As String() = {
            "Mods/BetterPvP_1.11.4_Forge_1.7.10.jar", "Mods/CodeChickenCore-1.7.10-1.0.7.47-universal.jar",
            "Mods/CyanosLootableBodies-1.7.10-backport_1.3.7.jar", "Mods/Flans Mod-1.7.10-4.10.0.jar",
            "Mods/NotEnoughItems-1.7.10-1.0.5.120-universal.jar", "Mods/appliedenergistics2-rv2-stable-10.jar",
            "Mods/backpack-2.0.1-1.7.x.jar", "Mods/EnchantingPlus-1.7.10-3.0.2-d.jar",
            "Flan/Modern Warfare-Content Pack-1.7.10-4.10.0.jar", "Flan/Simple Parts-Content Pack-1.7.10-4.10.0.jar",
            "Flan/WW2-Content Pack-1.7.10-4.10.0.jar"}
        ' Drops the Mods/ or Flan/ folder and reads the same file name from stubs/files relative
        ' to the working directory. For example, "Flan/WW2-Content Pack-1.7.10-4.10.0.jar" is read
        ' from stubs/files/WW2-Content Pack-1.7.10-4.10.0.jar.
        Dim standIn As Func(Of String, Byte()) = Function(name) File.ReadAllBytes(Path.Combine("stubs", "files", Path.GetFileName(name)))
        ' A file counts only once it exists and matches byte for byte, so a file that is still
        ' partly written does not count yet.
        Dim arrived As Func(Of String, Boolean) = Function(name) File.Exists(Path.Combine(appData, name)) AndAlso
            File.ReadAllBytes(Path.Combine(appData, name)).SequenceEqual(standIn(name))

        OnUiThread(Sub()
                       Dim hs As HS = MinecraftREAL.My.MyProject.Forms.HS
                       hs.Show()
                       ' Show raises Load, and HS_Load overwrites AppData with the roaming
                       ' .minecraft path, so the temp folder must be set after Show and before the
                       ' click.
                       Settings.AppData = appData
                       Settings.Server = "http://127.0.0.1:8765/"
                       ' The assertions below expect these box states to yield exactly the chosen
                       ' list and no OptiFine jar.
                       hs.CheckBox2.Checked = True
                       hs.CheckBox4.Checked = False
                       hs.CheckBox7.Checked = True
                       hs.Button1.PerformClick()
                       Dim laden As Laden = MinecraftREAL.My.MyProject.Forms.Laden
                       Assert.True(laden.Visible)
                       ' PumpUntil returns false after its 30-second deadline, and the assertion
                       ' then fails with this message.
                       Assert.True(PumpUntil(Function() laden.IsDisposed), "Laden did not close")
                       ' Only w12's completion closes Laden; the other clients may still be writing.
                       PumpUntil(Function() chosen.All(arrived))
                       hs.Close()
                   End Sub)

        ' These checks run on the test thread once OnUiThread has returned. Assert.Equal compares
        ' the two byte arrays by content.
        For Each name As String In chosen
            Assert.Equal(standIn(name), File.ReadAllBytes(Path.Combine(appData, name)))
        Next
        Assert.False(File.Exists(Path.Combine(appData, "Mods", "OptiFine_1.7.10_HD_U_D6.jar")))
    End Sub

    <Fact>
    Public Sub ServerThatIsNoAddressFailsEveryDownload()
        Dim appData As String = NewFolder()
        Dim label As String = Nothing

        OnUiThread(Sub()
                       Dim hs As HS = MinecraftREAL.My.MyProject.Forms.HS
                       hs.Show()
                       Settings.AppData = appData
                       Settings.Server = "keine Adresse/"
                       hs.Button1.PerformClick()
                       Dim laden As Laden = MinecraftREAL.My.MyProject.Forms.Laden
                       ' The condition is never met, so this only pumps messages for one second,
                       ' and the result is ignored.
                       PumpUntil(Function() False, 1)
                       label = laden.Label2.Text
                       laden.Close()
                       hs.Close()
                   End Sub)

        Assert.StartsWith("Fehler beim Installieren!! FEhler: '", label)
        Assert.True(Directory.Exists(Path.Combine(appData, "Mods")))
        Assert.True(Directory.Exists(Path.Combine(appData, "Flan")))
        Assert.Empty(Directory.GetFiles(appData, "*", SearchOption.AllDirectories))
    End Sub

    <Fact>
    Public Sub DownloadThatFailsLeavesNoBrokenFile()
        Dim appData As String = NewFolder()
        Dim noneLeft As Func(Of Boolean) = Function() Directory.GetFiles(appData, "*", SearchOption.AllDirectories).Length = 0

        OnUiThread(Sub()
                       Dim hs As HS = MinecraftREAL.My.MyProject.Forms.HS
                       hs.Show()
                       Settings.AppData = appData
                       ' The stand-in answers 404 for every file under a folder it doesn't have.
                       Settings.Server = "http://127.0.0.1:8765/fehlt/"
                       hs.Button1.PerformClick()
                       Dim laden As Laden = MinecraftREAL.My.MyProject.Forms.Laden
                       PumpUntil(Function() laden.IsDisposed AndAlso noneLeft())
                       hs.Close()
                   End Sub)

        Assert.Empty(Directory.GetFiles(appData, "*", SearchOption.AllDirectories))
    End Sub

    Private Shared Function NewFolder() As String
        ' A random name gives each test its own empty folder.
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    ''' <summary>
    ''' Runs the body on the tests' one UI thread. Mono's WindowsFormsSynchronizationContext posts to
    ''' the thread that first made one, so every test's forms live on that same thread.
    ''' </summary>
    Private Shared Sub OnUiThread(body As Action)
        Dim failure As Exception = Nothing
        Using done As New Threading.ManualResetEventSlim()
            ' The job sets done in every case, even when the body throws; otherwise done.Wait
            ' would block forever.
            UiWork.Add(Sub()
                           Try
                               body()
                           Catch ex As Exception
                               failure = ex
                           End Try
                           done.Set()
                       End Sub)
            done.Wait()
        End Using
        ' The exception is rethrown on the test thread with its original stack trace, so xUnit
        ' reports the real failure.
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>
    ''' A shared field is initialised once per type, so all tests share one UI thread and one queue.
    ''' </summary>
    Private Shared ReadOnly UiWork As Collections.Concurrent.BlockingCollection(Of Action) = StartUiThread()

    Private Shared Function StartUiThread() As Collections.Concurrent.BlockingCollection(Of Action)
        Dim work As New Collections.Concurrent.BlockingCollection(Of Action)
        Dim ui As New Threading.Thread(Sub()
                                           ' As Application.Run would, so that Laden's downloads report back on this thread.
                                           Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                           ' The closing tally is a modal message box: close it once it shows.
                                           Dim closer As New Timer With {.Interval = 100}
                                           ' The WinForms Timer ticks on the UI thread, both
                                           ' inside a modal box's message loop and during
                                           ' DoEvents.
                                           AddHandler closer.Tick, Sub()
                                                                       ' ToList takes a snapshot because closing a form
                                                                       ' changes OpenForms while it is being enumerated.
                                                                       For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) Not TypeOf f Is HS AndAlso Not TypeOf f Is Laden).ToList()
                                                                           box.Close()
                                                                       Next
                                                                   End Sub
                                           closer.Start()
                                           ' This blocks until a job arrives. The collection is
                                           ' never completed, so the loop runs for the life of the
                                           ' process, and IsBackground lets the process exit
                                           ' anyway.
                                           For Each job As Action In work.GetConsumingEnumerable()
                                               job()
                                           Next
                                       End Sub) With {.IsBackground = True}
        ' The thread is set to STA before Start, as Windows Forms expects.
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        Return work
    End Function

    Private Shared Function PumpUntil(done As Func(Of Boolean), Optional seconds As Integer = 30) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        While Not done() AndAlso Date.Now < deadline
            ' DoEvents runs the timer ticks and the callbacks posted to this thread while the test
            ' waits on it.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        ' done is checked once more, so a condition met right at the deadline still counts as
        ' success.
        Return done()
    End Function
End Class
