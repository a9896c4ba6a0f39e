Imports System.IO

''' <summary>
''' Jobs 6, 7 and 9: the timer, the destination folder and the About dialogs, from the main window.
''' </summary>
Public Class DialogTests

    ''' <summary>
    ''' Arranges for the next TimerSettings dialog to be filled and confirmed with OK, then opens it
    ''' from the main window; the interval is always set to 1 second.
    ''' </summary>
    Private Shared Sub SetTimer(ByVal Window As Main, ByVal Delay As Integer, ByVal Count As Integer, ByVal UseTimer As Boolean)
        WhenShown(Of TimerSettings)(Sub(Dialog)
                                        Dialog.DelayTime.Value = Delay
                                        Dialog.IntervalTime.Value = 1
                                        Dialog.NUDCount.Value = Count
                                        Dialog.CkUseTimer.Checked = UseTimer
                                        Dialog.BtnOK.PerformClick()
                                    End Sub)
        ' WhenShown has to be set up before this click, because the click shows the dialog
        ' modally.
        Window.BtnTimerSettings.PerformClick()
    End Sub

    <Fact>
    Public Sub Timer_KeptForTheCamera_ShootsTheSeries()
        OnUi(Sub()
                 Dim Folder As String = KeepSettings(Serial350D).DestinationFolder
                 Dim Window As Main = OpenMain()
                 SetTimer(Window, 1, 2, True)
                 Dim Kept As New RegistryConfig("ABCanon7\" & Serial350D)
                 ' OK in the dialog writes the timer values to the camera's key right away.
                 Assert.Equal({1, 1, 2}, {Kept.TimerDelay, Kept.TimerInterval, Kept.TimerCount})
                 Assert.True(Kept.TimerEnabled)
                 Assert.True(Window.LblTimer.Visible)
                 ' The shoot button shows image 2 with the timer on, image 4 while a series runs,
                 ' then 2 again; with the timer off it shows image 0.
                 Assert.Equal(2, Window.BtnShoot.ImageIndex)

                 ' A 1-second delay and interval give two shots, IMG_0001 and IMG_0002, from the
                 ' default prefix and four digits.
                 Window.BtnShoot.PerformClick()
                 Assert.Equal("Starting delay...", Window.PBLabel.Text)
                 WaitFor(Function() Window.BtnShoot.ImageIndex = 4)
                 WaitFor(Function() Window.PBLabel.Text = "Shooting image #2")
                 WaitFor(Function() Window.PBLabel.Text = "Timer shooting done!")
                 Assert.Equal({"IMG_0001.JPG", "IMG_0002.JPG"}, Directory.GetFiles(Folder).Select(AddressOf Path.GetFileName).OrderBy(Function(Name) Name).ToArray())
                 Assert.Equal(2, Window.BtnShoot.ImageIndex)
             End Sub)
    End Sub

    <Fact>
    Public Sub Timer_EndlessSeries_CancelledBySecondPressOrSwitchingOff()
        OnUi(Sub()
                 KeepSettings(Serial350D, Sub(Config)
                                              Config.TimerEnabled = True
                                              ' A count of 0 gives a series with no end, so it
                                              ' runs until it is stopped.
                                              Config.TimerCount = 0
                                          End Sub)
                 Dim Window As Main = OpenMain()
                 Window.BtnShoot.PerformClick()
                 WaitFor(Function() Window.PBLabel.Text = "Shooting image #3")
                 ' The second press is made only once the button is enabled again.
                 WaitFor(Function() Window.BtnShoot.Enabled)
                 Window.BtnShoot.PerformClick()
                 WaitFor(Function() Window.PBLabel.Text = "Timer shooting cancelled!")

                 Window.BtnShoot.PerformClick()
                 WaitFor(Function() Window.PBLabel.Text = "Shooting image #2")
                 ' Switching the timer off in the dialog also stops a running series, and the
                 ' button goes back to image 0.
                 SetTimer(Window, 0, 0, False)
                 WaitFor(Function() Window.PBLabel.Text = "Timer shooting cancelled!")
                 Assert.Equal(0, Window.BtnShoot.ImageIndex)
             End Sub)
    End Sub

    <Fact>
    Public Sub DestinationFolder_OkKeepsAndAppliesIt_CancelChangesNothing_RefusedDisablesShoot()
        OnUi(Sub()
                 KeepSettings(Serial350D)
                 Dim Folder As String = NewFolder()
                 Dim Window As Main = OpenMain()
                 WhenShown(Of SaveToSelection)(Sub(Dialog)
                                                   ' A prefix that points into a missing subfolder is
                                                   ' refused: the status label shows the message and
                                                   ' Shoot is disabled.
                                                   Dialog.TxtFilePrefix.Text = "missing\x"
                                                   Dialog.BtnOK.PerformClick()
                                               End Sub)
                 Window.DestinationFolderToolStripMenuItem.PerformClick()
                 Assert.Equal("Destionation folder/filename is not valid", Window.PBLabel.Text)
                 Assert.False(Window.BtnShoot.Enabled)

                 WhenShown(Of SaveToSelection)(Sub(Dialog)
                                                   Dialog.TxtDestinationFolder.Text = Folder
                                                   Dialog.TxtFilePrefix.Text = "DLG_"
                                                   Dialog.NUDDigits.Value = 2
                                                   ' The second view option is saved as
                                                   ' DefaultImageViewerNotInTimer.
                                                   Dialog.RBView2.Checked = True
                                                   Dialog.CkDefaultViewJPGOnly.Checked = True
                                                   Dialog.BtnOK.PerformClick()
                                               End Sub)
                 Window.DestinationFolderToolStripMenuItem.PerformClick()
                 Dim Kept As New RegistryConfig("ABCanon7\" & Serial350D)
                 Assert.Equal({Folder, "DLG_", "2"}, {Kept.DestinationFolder, Kept.ImagePrefix, CStr(Kept.NumberOfDigits)})
                 Assert.Equal(RegistryConfig.eViewImageMode.DefaultImageViewerNotInTimer, Kept.ViewImageMode)
                 Assert.True(Kept.JPEGOnly)
                 ' The new prefix and two digits apply to the next shot, giving DLG_01.JPG.
                 ShootAndWait(Window)
                 Assert.True(File.Exists(Path.Combine(Folder, "DLG_01.JPG")))

                 Dim Shown As String = Nothing
                 ' The dialog is filled from the kept settings; Cancel leaves the key as it was,
                 ' even though the prefix was edited.
                 WhenShown(Of SaveToSelection)(Sub(Dialog)
                                                   Shown = Dialog.TxtFilePrefix.Text & " " & Dialog.RBView2.Checked & " " & Dialog.CkDefaultViewJPGOnly.Checked
                                                   Dialog.TxtFilePrefix.Text = "NOT_"
                                                   Dialog.BtnCancel.PerformClick()
                                               End Sub)
                 Window.DestinationFolderToolStripMenuItem.PerformClick()
                 Assert.Equal({"DLG_ True True", "DLG_"}, {Shown, New RegistryConfig("ABCanon7\" & Serial350D).ImagePrefix})
             End Sub)
    End Sub

    <Fact>
    Public Sub About_ShowsTheCamera_OkCloses()
        OnUi(Sub()
                 KeepSettings(Serial350D)
                 Dim Window As Main = OpenMain()
                 Dim Shown As String = Nothing
                 Dim Dialog As About = Nothing
                 ' Dialog is kept so that afterwards the test can check that OK closed it.
                 WhenShown(Of About)(Sub(Opened)
                                         Dialog = Opened
                                         Shown = Opened.LblProgram.Text & vbLf & Opened.LblCamera.Text
                                         Opened.BtnOK.PerformClick()
                                     End Sub)
                 Window.AboutToolStripMenuItem.PerformClick()
                 ' The labels hold the program title, the library version, the camera name and
                 ' serial, the dotted firmware and the owner.
                 Assert.Contains("CalsaRia", Shown)
                 Assert.Contains("ABCanon7 library 7.02.15", Shown)
                 Assert.Contains("Canon EOS 350D, S/N 35000001", Shown)
                 Assert.Contains("Firmware 1.0.3.0", Shown)
                 Assert.Contains("Owner: Owner 1", Shown)
                 Assert.False(Dialog.Visible)
             End Sub)
    End Sub

End Class
