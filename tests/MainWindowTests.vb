Imports System.Drawing
Imports System.IO
Imports CalsaRia.ABCanon7

''' <summary>
''' Jobs 2 to 5 and 10: the main window over the stand-in camera.
''' </summary>
Public Class MainWindowTests

    ''' <summary>
    ''' Reads the pixel at (2, 2) of the box's image, which must be a Bitmap. The tests use its red
    ''' channel, 0 before and 128 after the dial turns to AUTO, to tell the white balance picture's
    ''' normal look from its read-only look.
    ''' </summary>
    Private Shared Function PixelOf(ByVal Box As PictureBox) As Color
        Return CType(Box.Image, Bitmap).GetPixel(2, 2)
    End Function

    <Fact>
    Public Sub Settings_AreShown_AndRefreshedWhenTheCameraChangesThem()
        ' Each test runs inside OnUi on the shared window thread. It first clears what was kept
        ' for the 350D, so values left by an earlier test cannot change the labels asserted below.
        OnUi(Sub()
                 KeepSettings(Serial350D)
                 Dim Window As Main = OpenMain()
                 ' The expected values follow the array's order: shutter, aperture, ISO, colour
                 ' temperature and remaining shots. The colour temperature stays empty here and is
                 ' filled only in the Kelvin test below.
                 Assert.Equal({"250", "F/5.6", "100", "", "277"}, {Window.LblShutterSpeed.Text, Window.LblAperture.Text, Window.LblISO.Text, Window.LblColorTemp.Text, Window.LblAvailableShot.Text})
                 Assert.Equal({13, 18, 8, 13, 3, 3, 2, 2, 2, 2, 2, 6}, {Window.ILModeDial, Window.ILWhiteBalance, Window.ILMetering, Window.ILPictureQuality, Window.ILSaveTo, Window.ILDriveMode, Window.ILBattery, Window.ILBtnBegin, Window.ILBtnLeft, Window.ILBtnRight, Window.ILBtnEnd, Window.ILBtnShoot}.Select(Function(List) List.Images.Count))
                 Assert.NotNull(Window.BtnTimerSettings.Image)
                 Assert.NotNull(Window.PBModeDial.Image)
                 Assert.NotNull(Window.PBMetering.Image)
                 Assert.NotNull(Window.PBPictureQuality.Image)
                 Assert.NotNull(Window.PBDriveMode.Image)
                 Assert.NotNull(Window.PBBattery.Image)
                 Assert.Equal(0, PixelOf(Window.PBWhiteBalance).R)

                 ' The dial turned to AUTO: ISO and white balance become read-only.
                 ABCStub_SetModeDial(HandleOf(CameraOf(Window)), ABCanon7.eSPModeDial.ABC_DIALMODE_AUTO)
                 ' The dial change reaches the window as a camera event that is handled through
                 ' the message loop, so the test waits for the label instead of reading it at
                 ' once.
                 WaitFor(Function() Window.LblISO.Text = "Auto")
                 Assert.Equal(128, PixelOf(Window.PBWhiteBalance).R)
                 ' In AUTO the shutter speed label is left empty instead of still showing 250.
                 Assert.Equal("", Window.LblShutterSpeed.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub ColourTemperature_ShownForKelvin_AndRemainingShotsCappedAt999()
        OnUi(Sub()
                 KeepSettings(Serial350D)
                 Dim Window As Main = OpenMain()
                 ' The key picks a setting and End moves it to its last value, which fills the
                 ' colour temperature label with 5200.
                 Press(Window, Keys.W)
                 Press(Window, Keys.End)
                 Assert.Equal("5200", Window.LblColorTemp.Text)
                 ' Small pictures: 1428 fit on the card.
                 Press(Window, Keys.Q)
                 ' Five Right clicks after Q step the quality down to the size the comment above
                 ' names.
                 For Times As Integer = 1 To 5
                     Window.BtnRight.PerformClick()
                 Next
                 Assert.Equal(1428, CameraOf(Window).RemainingShots)
                 ' The label caps the count at three digits, so the camera's 1428 is shown as 999.
                 Assert.Equal("999", Window.LblAvailableShot.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub Setting_ChangesWithButtonsAndKeys_AndTheButtonsFollowItsPlace()
        OnUi(Sub()
                 KeepSettings(Serial350D)
                 Dim Window As Main = OpenMain()
                 ' One Right step from 250 gives 320, and OemMinus then steps back the way Left
                 ' would.
                 Press(Window, Keys.S)
                 Window.BtnRight.PerformClick()
                 Assert.Equal("320", Window.LblShutterSpeed.Text)
                 Press(Window, Keys.OemMinus)
                 Assert.Equal("250", Window.LblShutterSpeed.Text)
                 Press(Window, Keys.Home)
                 Assert.Equal("30""", Window.LblShutterSpeed.Text)
                 ' At the first value First and Left turn off. At the last value, checked after
                 ' End below, Right and Last turn off.
                 Assert.Equal({False, False, True, True}, {Window.BtnFirst.Enabled, Window.BtnLeft.Enabled, Window.BtnRight.Enabled, Window.BtnLast.Enabled})
                 Press(Window, Keys.End)
                 Assert.Equal("4000", Window.LblShutterSpeed.Text)
                 Assert.Equal({True, True, False, False}, {Window.BtnFirst.Enabled, Window.BtnLeft.Enabled, Window.BtnRight.Enabled, Window.BtnLast.Enabled})
                 Press(Window, Keys.A)
                 ' Add steps forward like Right, taking the aperture from F/5.6 to F/6.3.
                 Press(Window, Keys.Add)
                 Assert.Equal("F/6.3", Window.LblAperture.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub PictureQuality_MovesByPreviousAndNext_ReadOnlyCannotBeSelected()
        OnUi(Sub()
                 KeepSettings(Serial350D)
                 Dim Window As Main = OpenMain()
                 Dim Camera As ABCanon7 = CameraOf(Window)
                 ABCStub_SetModeDial(HandleOf(Camera), ABCanon7.eSPModeDial.ABC_DIALMODE_PORTRAIT)
                 WaitFor(Function() Window.LblISO.Text = "Auto")
                 Press(Window, Keys.I)
                 Assert.False(Window.BtnLeft.Enabled Or Window.BtnRight.Enabled)

                 Click(Window.PBPictureQuality)
                 ' Picture quality moves only by previous and next: First and Last stay off while
                 ' Left and Right are on.
                 Assert.Equal({False, True, True, False}, {Window.BtnFirst.Enabled, Window.BtnLeft.Enabled, Window.BtnRight.Enabled, Window.BtnLast.Enabled})
                 Window.BtnRight.PerformClick()
                 ' The value is read back from the camera through its indexer, not from the
                 ' window, so this proves the click reached the camera.
                 Assert.Equal(CInt(eSPPictureQuality.ABC_PICTUREQUALITY_L_NORMAL), CInt(Camera(eImgSetting.ABC_IMGSETTING_PICTURE_QUALITY)))
                 Window.BtnLeft.PerformClick()
                 Assert.Equal(CInt(eSPPictureQuality.ABC_PICTUREQUALITY_L_FINE), CInt(Camera(eImgSetting.ABC_IMGSETTING_PICTURE_QUALITY)))
                 ' The camera's ISO still holds ISO_100 even though the label shows Auto.
                 Assert.Equal(CInt(eSPISO.ABC_ISO_100), CInt(Camera(eImgSetting.ABC_IMGSETTING_ISO)))
             End Sub)
    End Sub

    ''' <summary>
    ''' Job 8 and the BULB skip of job 3: BULB is in the camera's list only while allowed, the
    ''' choice is kept for the camera, and Right from BULB goes to the first timed speed.
    ''' </summary>
    <Fact>
    Public Sub Bulb_IsSkippedUnlessAllowed_AndTheChoiceIsKept()
        OnUi(Sub()
                 KeepSettings(Serial350D)
                 Dim Window As Main = OpenMain()
                 Press(Window, Keys.S)
                 Press(Window, Keys.Home)
                 Assert.Equal("30""", Window.LblShutterSpeed.Text)
                 ' Without BULB the list starts at 30", so Left is already off there.
                 Assert.False(Window.BtnLeft.Enabled)

                 ' Ticking the menu item puts BULB before 30" in the list, which turns Left on.
                 Window.MIAllowBulbSelection.PerformClick()
                 Assert.True(Window.BtnLeft.Enabled)
                 Window.BtnLeft.PerformClick()
                 Assert.Equal("BULB", Window.LblShutterSpeed.Text)
                 ' A fresh RegistryConfig for the serial reads back what the window stored.
                 Assert.True(New RegistryConfig("ABCanon7\" & Serial350D).AllowBULB)
                 Pump(0.5)
                 Window.Close()

                 ' The reopened window restores the choice: the menu item is checked and the
                 ' camera's Options carry BULB_IN_LIST.
                 Window = OpenMain()
                 Dim Camera As ABCanon7 = CameraOf(Window)
                 Assert.True(Window.MIAllowBulbSelection.Checked)
                 Assert.Equal(eOptions.BULB_IN_LIST, Camera.Options And eOptions.BULB_IN_LIST)
                 ' BULB is made the camera's current speed directly and is then disallowed while
                 ' it is still current.
                 Camera(eImgSetting.ABC_IMGSETTING_SHUTTER_SPEED) = CType(eSPShutterSpeed3.ABC_SHUTTERSPEED3_BULB, eErrors)
                 Window.MIAllowBulbSelection.PerformClick()
                 Assert.Equal(0, CInt(Camera.Options And eOptions.BULB_IN_LIST))
                 Press(Window, Keys.S)
                 ' From BULB, First and Left are off while Right and Last are on, and Right goes
                 ' to 30", the first timed speed.
                 Assert.Equal({False, False, True, True}, {Window.BtnFirst.Enabled, Window.BtnLeft.Enabled, Window.BtnRight.Enabled, Window.BtnLast.Enabled})
                 Window.BtnRight.PerformClick()
                 Assert.Equal("30""", Window.LblShutterSpeed.Text)
                 Assert.False(New RegistryConfig("ABCanon7\" & Serial350D).AllowBULB)
             End Sub)
    End Sub

    <Fact>
    Public Sub SaveTarget_SwitchesBetweenPcOnlyAndPcPlusCard()
        OnUi(Sub()
                 KeepSettings(Serial350D)
                 Dim Window As Main = OpenMain()
                 Dim Camera As ABCanon7 = CameraOf(Window)
                 ' Free card space is read once, before any shot, and both shots below are
                 ' measured against it.
                 Dim Free As UInteger = Camera.CFFreeKbytes
                 Click(Window.PBSaveTo)
                 ' PC only is the first of the two save targets (Left off) and PC plus card is the
                 ' second (Right off).
                 Assert.Equal({False, True}, {Window.BtnLeft.Enabled, Window.BtnRight.Enabled})
                 Window.BtnRight.PerformClick()
                 Assert.Equal({True, False}, {Window.BtnLeft.Enabled, Window.BtnRight.Enabled})
                 ShootAndWait(Window)
                 ' Saving to the card as well takes 3600 KB off its free space for this shot.
                 Assert.Equal(Free - 3600UI, Camera.CFFreeKbytes)

                 Click(Window.PBSaveTo)
                 Window.BtnLeft.PerformClick()
                 Assert.Equal({False, True}, {Window.BtnLeft.Enabled, Window.BtnRight.Enabled})
                 ShootAndWait(Window)
                 ' Back on PC only, the second shot leaves the free space where the first shot
                 ' left it.
                 Assert.Equal(Free - 3600UI, Camera.CFFreeKbytes)
             End Sub)
    End Sub

    <Fact>
    Public Sub Shoot_DownloadsThePictureIntoTheFolder_ControlsWaitMeanwhile()
        OnUi(Sub()
                 ' KeepSettings hands back the config, whose fresh DestinationFolder is where the
                 ' picture must land.
                 Dim Folder As String = KeepSettings(Serial350D).DestinationFolder
                 Dim Window As Main = OpenMain()
                 Press(Window, Keys.S)
                 Window.BtnShoot.PerformClick()
                 ' These checks run straight after the click with no pumping, so Shoot and the
                 ' arrow buttons turn off as soon as shooting starts.
                 Assert.False(Window.BtnShoot.Enabled)
                 Assert.False(Window.BtnRight.Enabled)
                 ' The status bar progress rises above 0 during the download and is back at 0 by
                 ' the time the saved message shows.
                 WaitFor(Function() Window.TSLPB.Value > 0)
                 WaitFor(Function() Window.PBLabel.Text = "Image saved: IMG_0001.JPG")
                 Assert.Equal(0, Window.TSLPB.Value)
                 WaitFor(Function() Window.BtnShoot.Enabled)
                 Assert.True(File.Exists(Path.Combine(Folder, "IMG_0001.JPG")))
                 ' The arrow buttons come back together with Shoot once the shot is over.
                 Assert.True(Window.BtnRight.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub Shoot_AFailedSaveOrAutofocusIsReported()
        OnUi(Sub()
                 Dim Folder As String = KeepSettings(Serial350D).DestinationFolder
                 Dim Window As Main = OpenMain()
                 ' The destination folder is removed after the window has opened, so the save
                 ' fails. ShootAndWait still expects Shoot to come back on.
                 Directory.Delete(Folder)
                 ShootAndWait(Window, "Image save failed")
                 ABCStub_FailAutofocus(HandleOf(CameraOf(Window)))
                 ShootAndWait(Window, "AF failed")
             End Sub)
    End Sub

    ''' <summary>
    ''' Job 10, and the refresh at the end of busy of job 2.
    ''' </summary>
    <Fact>
    Public Sub CameraEvents_ShowWarningsAndTurnControlsOff()
        OnUi(Sub()
                 KeepSettings(Serial350D)
                 Dim Window As Main = OpenMain()
                 Dim Handle As IntPtr = HandleOf(CameraOf(Window))
                 ' Warning reads the status text only while the label is visible, so a hidden
                 ' label counts as no warning.
                 Dim Warning = Function() If(Window.PBLabel.Visible, Window.PBLabel.Text, "")

                 ' From here the camera reports BUSY. The ABCStub_Fail call with a count of 0
                 ' further down ends this.
                 ABCStub_Fail(Handle, -1, eErrors.ABC_RETVAL_BUSY)
                 WaitFor(Function() Warning() = "Camera is BUSY!")
                 Assert.False(Window.BtnShoot.Enabled)
                 ' A setting selected while busy gets its arrow buttons once busy ends.
                 Press(Window, Keys.A)
                 Assert.False(Window.BtnLeft.Enabled Or Window.BtnRight.Enabled)
                 ' A dial turned to BULB during busy does not reach the view yet: the shutter
                 ' label is still shown after pumping.
                 ABCStub_SetModeDial(Handle, ABCanon7.eSPModeDial.ABC_DIALMODE_BULB)
                 Pump(0.3)
                 Assert.True(Window.LblShutterSpeed.Visible)
                 ' When busy ends, the window refreshes. It shows the BULB warning, gives the
                 ' selected aperture its arrows, hides the shutter label and keeps Shoot off.
                 ABCStub_Fail(Handle, 0, 0)
                 WaitFor(Function() Warning() = "BULB Mode is set")
                 Assert.True(Window.BtnLeft.Enabled And Window.BtnRight.Enabled)
                 Assert.False(Window.LblShutterSpeed.Visible)
                 Assert.False(Window.BtnShoot.Enabled)
                 ' Leaving BULB for manual turns Shoot back on.
                 ABCStub_SetModeDial(Handle, ABCanon7.eSPModeDial.ABC_DIALMODE_MANUAL)
                 WaitFor(Function() Window.BtnShoot.Enabled)

                 ' A weak battery raises no warning, so Shoot stays on.
                 ABCStub_SetBattery(Handle, eBatteryStatus.ABC_BATTERY_WEAK)
                 Pump(0.3)
                 Assert.True(Window.BtnShoot.Enabled)

                 Press(Window, Keys.S)
                 ' With a count of 1, the camera call made by the next Left click returns TIMEOUT.
                 ' The error is shown at once with no waiting, and Shoot and Right go off.
                 ABCStub_Fail(Handle, 1, eErrors.ABC_RETVAL_TIMEOUT)
                 Window.BtnLeft.PerformClick()
                 Assert.Equal("Camera error ABC_RETVAL_TIMEOUT", Warning())
                 Assert.False(Window.BtnShoot.Enabled Or Window.BtnRight.Enabled)

                 ' A low battery shows its own warning and keeps the controls off.
                 ABCStub_SetBattery(Handle, eBatteryStatus.ABC_BATTERY_LOW)
                 WaitFor(Function() Warning() = "Low Battery!")
                 Assert.False(Window.BtnShoot.Enabled Or Window.BtnRight.Enabled)

                 ' The cable pulled from a camera that shows no warning.
                 Pump(0.3)
                 Window.Close()
                 ' OpenMain resets the camera library, so the new window starts with no failure
                 ' and no warning, and Shoot is on before the cable is pulled.
                 Window = OpenMain()
                 Assert.True(Window.BtnShoot.Enabled)
                 ABCStub_Unplug(HandleOf(CameraOf(Window)))
                 WaitFor(Function() Warning() = "Camera disconnected")
                 Assert.False(Window.BtnShoot.Enabled)
             End Sub)
    End Sub

End Class
