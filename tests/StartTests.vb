Imports System.Diagnostics
Imports System.IO
Imports System.Reflection

''' <summary>
''' Job 1: starting the program and connecting to a camera.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub OneCamera_ConnectsAndAppliesItsSettings()
        OnUi(Sub()
                 ' The folder sits one level inside a new temporary folder and does not exist yet,
                 ' so the check below shows that connecting creates it.
                 Dim Folder As String = Path.Combine(NewFolder(), "new")
                 ' The prefix and digit count set here give the expected file name START_01.JPG.
                 KeepSettings(Serial350D, Sub(Config)
                                              Config.DestinationFolder = Folder
                                              Config.ImagePrefix = "START_"
                                              Config.NumberOfDigits = 2
                                          End Sub)
                 Dim Window As Main = OpenMain()
                 Assert.Equal("Owner 1", Window.TSLOwner.Text)
                 Assert.True(Directory.Exists(Folder))
                 Assert.Equal("250", Window.LblShutterSpeed.Text)
                 Assert.True(Window.BtnShoot.Enabled)
                 ' The save target is PC only: the card keeps its space after a shot.
                 Dim FreeBefore As UInteger = CameraOf(Window).CFFreeKbytes
                 ShootAndWait(Window)
                 Assert.Equal("Image saved: START_01.JPG", Window.PBLabel.Text)
                 Assert.True(File.Exists(Path.Combine(Folder, "START_01.JPG")))
                 Assert.Equal(FreeBefore, CameraOf(Window).CFFreeKbytes)
             End Sub)
    End Sub

    <Fact>
    Public Sub NoCamera_SaysSoAndCloses()
        OnUi(Sub()
                 ' The message hook is set up before OpenMain because the box can come up while
                 ' OpenMain pumps. The box's own modal loop must find the timer already running.
                 Dim Message As Func(Of String) = NextMessage()
                 ' An empty camera list leaves the library with no camera at all.
                 Dim Window As Main = OpenMain("")
                 WaitFor(Function() Window.IsDisposed OrElse Not Window.Visible)
                 Assert.Equal("No supported cameras found!", Message())
             End Sub)
    End Sub

    <Fact>
    Public Sub SeveralCameras_TheChosenOneConnects_CancelCloses()
        OnUi(Sub()
                 KeepSettings(Serial5D)
                 Dim Listed As String() = Nothing
                 ' The handler runs from the dialog's modal loop. Index 1 is the second entry
                 ' listed, the 5D.
                 WhenShown(Of CameraSelection)(Sub(Dialog)
                                                   Listed = Dialog.LBCameras.Items.Cast(Of String).ToArray()
                                                   Dialog.LBCameras.SelectedIndex = 1
                                                   Dialog.BtnOK.PerformClick()
                                               End Sub)
                 Dim Window As Main = OpenMain("350D,5D")
                 Assert.Equal({"Canon EOS 350D (S/N 35000001)", "Canon EOS 5D (S/N 50000002)"}, Listed)
                 Assert.Equal(Serial5D, CameraOf(Window).SerialNumber)
                 Assert.Equal("Owner 2", Window.TSLOwner.Text)
                 ' For the 5D the BULB menu item is disabled.
                 Assert.False(Window.MIAllowBulbSelection.Enabled)
                 Pump(0.5)
                 Window.Close()

                 ' Cancelling the choice closes the main window without connecting, so CameraOf
                 ' gives Nothing.
                 WhenShown(Of CameraSelection)(Sub(Dialog) Dialog.BtnCancel.PerformClick())
                 Window = OpenMain("350D,5D")
                 WaitFor(Function() Window.IsDisposed OrElse Not Window.Visible)
                 Assert.Null(CameraOf(Window))
             End Sub)
    End Sub

    ''' <summary>
    ''' /sn= connects by serial number: the chosen camera's folder is made. An unknown serial
    ''' connects none ("Camera not found!" waits on the screen).
    ''' </summary>
    <Fact>
    Public Sub SerialNumberArgument_ConnectsThatCameraOnly()
        ' The program is started as a separate process through mono, since /sn= is a command-line
        ' argument. Each camera gets its own folder, so the folder that appears shows which camera
        ' connected.
        Dim Folder350D As String = Path.Combine(NewFolder(), "350D")
        Dim Folder5D As String = Path.Combine(NewFolder(), "5D")
        KeepSettings(Serial350D, Sub(Config) Config.DestinationFolder = Folder350D)
        KeepSettings(Serial5D, Sub(Config) Config.DestinationFolder = Folder5D)
        Dim Program As String = Path.Combine(Path.GetDirectoryName(GetType(Main).Assembly.Location), "CalsaRia.exe")
        Dim Start = Function(Argument As String)
                        Dim Info As New ProcessStartInfo("mono", """" & Program & """ " & Argument) With {.UseShellExecute = False}
                        ' The child gets its camera list from this environment variable, the same
                        ' list OpenMain passes to ABCStub_Reset in-process.
                        Info.EnvironmentVariables("ABCANON7_CAMERAS") = "350D,5D"
                        Return Process.Start(Info)
                    End Function

        Using Running As Process = Start("/sn=" & Serial5D)
            ' This polls for up to 30 seconds. The process is killed either way, and the asserts
            ' after the Using decide the result.
            Dim Limit As Date = Date.Now.AddSeconds(30)
            Do Until Directory.Exists(Folder5D) OrElse Date.Now > Limit
                Threading.Thread.Sleep(100)
            Loop
            Running.Kill()
        End Using
        Assert.True(Directory.Exists(Folder5D))
        Assert.False(Directory.Exists(Folder350D))

        ' The 5D folder is removed so that the second run would show it if it made the folder
        ' again.
        Directory.Delete(Folder5D)
        Using Running As Process = Start("/sn=12345")
            ' After six seconds the process must still be running: an unknown serial leaves it
            ' waiting, not exited.
            Threading.Thread.Sleep(6000)
            Assert.False(Running.HasExited)
            Running.Kill()
        End Using
        Assert.False(Directory.Exists(Folder5D) OrElse Directory.Exists(Folder350D))
    End Sub

End Class
