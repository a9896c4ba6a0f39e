Imports System.IO
Imports System.Threading
Imports System.Threading.Tasks
Imports CalsaRia.ABCanon7

''' <summary>
''' Jobs 11 to 18: the class ABCanon7 for any caller, over the stand-in cameras 350D and 5D.
''' </summary>
Public Class ABCanon7Tests

    ''' <summary>
    ''' Both constants are used as keys for the camera indexer and the settings arrays.
    ''' </summary>
    Private Const Shutter As eImgSetting = eImgSetting.ABC_IMGSETTING_SHUTTER_SPEED, Iso As eImgSetting = eImgSetting.ABC_IMGSETTING_ISO

    Public Sub New()
        ' Every test starts from the two cameras, 350D first, so index 0 and FirstAvailable reach
        ' the 350D and index 1 reaches the 5D.
        ABCStub_Reset("350D,5D")
    End Sub

    <Fact>
    Public Sub Cameras_AreListed_AndConnectedEachWay()
        ' Memory is sampled around GetConnectedCameras to check that listing leaves DbgUsedMemory
        ' unchanged.
        Dim Memory As Integer = DbgUsedMemory()
        Dim Cameras() As sCameraData = GetConnectedCameras()
        Assert.Equal(Memory, DbgUsedMemory())
        Assert.Equal({Serial350D, Serial5D}, Cameras.Select(Function(Camera) Camera.SerialNumber))
        Assert.Equal(New eCameraType() {eCameraType.ABCTYPE_350D, eCameraType.ABCTYPE_5D}, Cameras.Select(Function(Camera) Camera.CameraType).ToArray())
        Assert.Equal("Canon EOS 5D", Cameras(1).CameraName)

        Using First As New ABCanon7(eConnectMode.FirstAvailable, 0)
            Assert.Equal(Serial350D, First.SerialNumber)
            ' While First holds the 350D, the list reports it as in use; once the Using blocks end
            ' it reads OK again.
            Assert.Equal(eCameraStatus.ABC_STS_INUSE, GetConnectedCameras()(0).Status)
            Using ByIndex As New ABCanon7(eConnectMode.ByIndex, 1)
                Assert.Equal(Serial5D, ByIndex.SerialNumber)
            End Using
            Using BySerial As New ABCanon7(eConnectMode.BySerialNumber, Serial5D)
                Assert.Equal(Serial5D, BySerial.SerialNumber)
            End Using
        End Using
        ' With a type filter, FirstAvailable picks the 5D even though the 350D is free.
        Using Filtered As New ABCanon7(eConnectMode.FirstAvailable, eCameraType.ABCTYPE_5D, 0)
            Assert.Equal(Serial5D, Filtered.SerialNumber)
            ' Two explicit Dispose calls plus the one from End Using must not throw.
            Filtered.Dispose()
            Filtered.Dispose()
        End Using
        Assert.Equal(eCameraStatus.ABC_STS_OK, GetConnectedCameras()(0).Status)
        ' An unknown serial makes the constructor throw a plain Exception whose message is the
        ' error code as a number.
        Assert.Equal("-7", Assert.Throws(Of Exception)(Function() New ABCanon7(eConnectMode.BySerialNumber, 1234)).Message)

        ABCStub_Reset("")
        ' With no cameras, GetConnectedCameras gives Nothing rather than an empty array.
        Assert.Null(GetConnectedCameras())
    End Sub

    <Fact>
    Public Sub CameraFacts_AreRead()
        Assert.Equal("7.02.15", ABCanon7.Version)
        Using Camera As New ABCanon7(eConnectMode.ByIndex, 1)
            Assert.Equal(eCameraType.ABCTYPE_5D, Camera.CameraType)
            Assert.Equal("Canon EOS 5D", Camera.CameraName)
            Assert.Equal("Owner 2", Camera.OwnerName)
            ' FWVersion is four bytes, which About joins with dots.
            Assert.Equal(New Byte() {1, 0, 5, 0}, Camera.FWVersion)
            Assert.Equal(CInt(eBatteryStatus.ABC_BATTERY_NORMAL), Camera.BatteryStatus)
        End Using
    End Sub

    <Fact>
    Public Sub ImageSettings_AreReadSetAndListed()
        Using Camera As New ABCanon7(eConnectMode.FirstAvailable, 0)
            ' The default indexer reads one setting; its raw code &H78 is the one ShotParamToText
            ' renders as 1/250.
            Assert.Equal(&H78, CInt(Camera(Shutter)))
            ' The indexer setter takes an eErrors value, so the ISO code is cast to it; reading
            ' back gives &H58, which renders as 400.
            Camera(Iso) = CType(eSPISO.ABC_ISO_400, eErrors)
            Assert.Equal(&H58, CInt(Camera(Iso)))
            Dim Steps As New List(Of Integer)
            ' Each step applies a set type to the shutter and records where it lands: First gives
            ' &H10, Last &H98, SetToValue &H70, Change 2 moves two list entries on to &H75,
            ' PreviousValue gives &H73 and NextValue goes back to &H75.
            For Each [Step] In {(eSetType.First, 0), (eSetType.Last, 0), (eSetType.SetToValue, &H70), (eSetType.Change, 2), (eSetType.PreviousValue, 0), (eSetType.NextValue, 0)}
                Assert.Equal(eErrors.ABC_RETVAL_OK, Camera.SetImgSetting(Shutter, [Step].Item1, [Step].Item2))
                Steps.Add(CInt(Camera(Shutter)))
            Next
            Assert.Equal({&H10, &H98, &H70, &H75, &H73, &H75}, Steps)
            ' AllImgSettings is indexed by eImgSetting and reflects the last value set.
            Assert.Equal(&H75UI, Camera.AllImgSettings(Shutter))
            ' WritableParams holds one flag per setting, and the first setting is read-only.
            Assert.Equal({False, True, True, True}, Camera.WritableParams.Take(4))
            Assert.False(Camera.IsParamWritable(eImgSetting.ABC_IMGSETTING_COLOR_TEMPERATURE))
            ' Colour temperature becomes writable only once white balance is set to the Kelvin
            ' mode.
            Camera.SetImgSetting(eImgSetting.ABC_IMGSETTING_WHITE_BALANCE, eSetType.SetToValue, eSPWhiteBalance.ABC_WB_K)
            Assert.True(Camera.IsParamWritable(eImgSetting.ABC_IMGSETTING_COLOR_TEMPERATURE))
            ' The ISO list holds five codes in steps of &H8, with &H58 among them.
            Assert.Equal({&H48UI, &H50UI, &H58UI, &H60UI, &H68UI}, Camera.ShotParamValueList(Iso))
            Assert.Equal({"1/250", "0.5", "5.6", "400"}, {ShotParamToText(Shutter, &H78), ShotParamToText(Shutter, &H40), ShotParamToText(eImgSetting.ABC_IMGSETTING_APERTURE, &H30), ShotParamToText(Iso, &H58)})
        End Using
    End Sub

    <Fact>
    Public Sub Errors_LandInCameraError_AndRaiseErrorWhenItChanges()
        Using Camera As New ABCanon7(eConnectMode.FirstAvailable, 0)
            Dim Raised As Integer
            ' Raised counts how many times Error fires.
            AddHandler Camera.Error, Sub(Sender) Raised += 1
            ' The return value and CameraError both carry the code; repeating the same failure
            ' does not fire Error again, which is why Raised is 1 after two failing calls.
            Assert.Equal(eErrors.ABC_RETVAL_INVALID_PARM, Camera.SetImgSetting(Iso, eSetType.SetToValue, 12345))
            Camera.SetImgSetting(Iso, eSetType.SetToValue, 12345)
            Assert.Equal(eErrors.ABC_RETVAL_INVALID_PARM, Camera.CameraError)
            Assert.Equal(1, Raised)
            ' A success turns CameraError back to OK, and that change fires Error a second time.
            Camera.SetImgSetting(Iso, eSetType.First, 0)
            Assert.Equal(eErrors.ABC_RETVAL_OK, Camera.CameraError)
            Assert.Equal(2, Raised)

            ' After ABCStub_Fail is given a count of 1 and TIMEOUT, the indexer returns the error
            ' code instead of a setting value, and CameraError records it.
            ABCStub_Fail(HandleOf(Camera), 1, eErrors.ABC_RETVAL_TIMEOUT)
            Assert.Equal(eErrors.ABC_RETVAL_TIMEOUT, Camera(Iso))
            Assert.Equal(eErrors.ABC_RETVAL_TIMEOUT, Camera.CameraError)
            ' An out-of-range setting number makes the indexer throw, with the error's name as the
            ' message.
            Assert.Equal("ABC_RETVAL_INVALID_PARM", Assert.Throws(Of Exception)(Function() Camera(CType(99, eImgSetting))).Message)
        End Using
    End Sub

    <Fact>
    Public Sub Async_BusyIsRetried()
        Using Camera As New ABCanon7(eConnectMode.FirstAvailable, 0)
            Dim None As CancellationToken = CancellationToken.None
            ' One entry per async overload; the three NextValue calls move ISO from &H48 through
            ' &H50 and &H58 to &H60, which the three whole-array calls then read at the ISO index.
            Dim Calls As New List(Of Func(Of Object)) From {
                Function() Camera.GetImgSettingAsync(Iso).Result,
                Function() Camera.GetImgSettingAsync(Iso, None).Result,
                Function() Camera.GetImgSettingTaskAsync(Iso, None).Result,
                Function() Camera.SetImgSettingAsync(Iso, eSetType.NextValue, 0).Result,
                Function() Camera.SetImgSettingAsync(Iso, eSetType.NextValue, 0, None).Result,
                Function() Camera.SetImgSettingTaskAsync(Iso, eSetType.NextValue, 0, None).Result,
                Function() Camera.GetAllImgSettingsAsync().Result(Iso),
                Function() Camera.GetAllImgSettingsAsync(None).Result(Iso),
                Function() Camera.GetAllImgSettingsTaskAsync(None).Result(Iso)}
            Dim Results As New List(Of Integer)
            For Each [Call] In Calls
                ' BUSY is armed with a count of 3 before each call; getting a real value back
                ' shows that the overload kept retrying past it.
                ABCStub_Fail(HandleOf(Camera), 3, eErrors.ABC_RETVAL_BUSY)
                Results.Add(CInt([Call]()))
            Next
            ' The single gets give &H48 and the sets give 0, whether or not the overload takes a
            ' token.
            Assert.Equal({&H48, &H48, &H48, 0, 0, 0, &H60, &H60, &H60}, Results)
            ' The value list is sized from the first call, so it holds the five ISO codes.
            Assert.Equal(5, Camera.GetShotParamValueListAsync(Iso, None).Result.Length)
        End Using
    End Sub

    <Fact>
    Public Sub Async_CancellationWorksAsEachCommentSays()
        Using Camera As New ABCanon7(eConnectMode.FirstAvailable, 0)
            Dim Handle As IntPtr = HandleOf(Camera)
            Dim Starts As New List(Of Func(Of CancellationToken, Task)) From {
                Function(Token) Camera.GetImgSettingAsync(Iso, Token),
                Function(Token) Camera.SetImgSettingAsync(Iso, eSetType.NextValue, 0, Token),
                Function(Token) Camera.GetImgSettingTaskAsync(Iso, Token),
                Function(Token) Camera.SetImgSettingTaskAsync(Iso, eSetType.NextValue, 0, Token),
                Function(Token) Camera.GetAllImgSettingsAsync(Token),
                Function(Token) Camera.GetAllImgSettingsTaskAsync(Token),
                Function(Token) Camera.GetShotParamValueListAsync(Iso, Token)}
            ' A token cancelled before the start cancels the task itself.
            For Each Start In Starts
                ' With a token already cancelled, StartNew skips the function, so each overload's
                ' task ends Canceled; Wait throws, and that exception is swallowed.
                Dim Running As Task = Start(New CancellationToken(True))
                Try
                    Running.Wait()
                Catch
                End Try
                Assert.True(Running.IsCanceled)
            Next

            ' Cancelled while the camera is busy: the two first check the token only before the
            ' first attempt and go on until the camera answers; the others stop.
            Dim Outcomes As New List(Of String)
            ' Only the six retrying overloads are run here.
            For Each Start In Starts.Take(6)
                ' A count of -1 keeps the camera answering BUSY until ABCStub_Fail is called with
                ' 0 below.
                ABCStub_Fail(Handle, -1, eErrors.ABC_RETVAL_BUSY)
                Using Source As New CancellationTokenSource()
                    Dim Running As Task = Start(Source.Token)
                    ' The sleeps let the task start looping before the cancel and react after it.
                    Thread.Sleep(100)
                    Source.Cancel()
                    Thread.Sleep(100)
                    ' Finished is read before the camera is released, so it shows which overloads
                    ' stopped on the cancel alone.
                    Dim Finished As Boolean = Running.IsCompleted
                    ABCStub_Fail(Handle, 0, 0)
                    ' Result is read through reflection because Running is typed as Task; for a
                    ' task still looping, this blocks until the released camera answers.
                    Dim Value As Object = Running.GetType().GetProperty("Result").GetValue(Running)
                    ' Each outcome is the finished flag plus the value: the eErrors code as an
                    ' integer, Nothing, or "values" for an array.
                    Outcomes.Add(Finished & " " & If(Value Is Nothing, "Nothing", If(TypeOf Value Is eErrors, CInt(Value).ToString(), "values")))
                End Using
            Next
            ' The two iExecAsync-based overloads finish only after release, with a get of 72
            ' (&H48) and a set of 0; the two that check the token on every attempt return
            ' ABC_RETVAL_CANCELLED, and both whole-array ones return Nothing.
            Assert.Equal({"False 72", "False 0", "True -99", "True -99", "True Nothing", "True Nothing"}, Outcomes)
        End Using
    End Sub

    <Fact>
    Public Sub ShootAsync_ReturnsOnceDownloaded_ASecondCallThrows_RefusalsGiveTheReason()
        Using Camera As New ABCanon7(eConnectMode.FirstAvailable, 0)
            Dim Folder As String = NewFolder()
            ' SetSaveFilename takes a path prefix and a digit count; three digits give A_001.
            Assert.True(Camera.SetSaveFilename(Folder & "\A_", 3))
            Camera.SetDownloadMode(eDownloadMode.SaveToFile)
            ' The first shot is left running so that a second ShootAsync overlaps it.
            Dim Shot As Task(Of eErrors) = Camera.ShootAsync()
            ' An overlapping shot throws InvalidOperationException from the awaited task instead
            ' of queuing behind the first.
            Assert.Throws(Of InvalidOperationException)(Sub() Camera.ShootAsync().GetAwaiter().GetResult())
            ' The shot's task completes only once the file is saved, so the file check right after
            ' needs no wait.
            Assert.Equal(eErrors.ABC_RETVAL_OK, Shot.Result)
            Assert.True(File.Exists(Path.Combine(Folder, "A_001.JPG")))
            ' Once the first shot has finished, a new one is accepted.
            Assert.Equal(eErrors.ABC_RETVAL_OK, Camera.ShootAsync().Result)

            Assert.Equal(eShootingDeniedReason.ALLOWED, Camera.IsShootAllowed)
            ' Self-timer drive mode makes IsShootAllowed give that reason, and Shoot then returns
            ' DENIED and records it in CameraError.
            Camera.SetImgSetting(eImgSetting.ABC_IMGSETTING_DRIVE_MODE, eSetType.SetToValue, eSPDriveMode.ABC_DRIVEMODE_SELF_TIMER)
            Assert.Equal(eShootingDeniedReason.SELF_TIMER, Camera.IsShootAllowed)
            Assert.Equal(eErrors.ABC_RETVAL_DENIED, Camera.Shoot())
            Assert.Equal(eErrors.ABC_RETVAL_DENIED, Camera.CameraError)
            ' A BULB mode dial gives its own reason.
            ABCStub_SetModeDial(HandleOf(Camera), eSPModeDial.ABC_DIALMODE_BULB)
            Assert.Equal(eShootingDeniedReason.BULB, Camera.IsShootAllowed)
        End Using
    End Sub

    <Fact>
    Public Sub Saving_FollowsTheNameOverrideModeTargetAndCounter()
        Using Camera As New ABCanon7(eConnectMode.FirstAvailable, 0)
            Dim Folder As String = NewFolder()
            Dim Saved = Function() Directory.GetFiles(Folder).Select(AddressOf Path.GetFileName).OrderBy(Function(Name) Name).ToArray()
            ' SetSaveFilename returns False when the folder does not exist.
            Assert.False(Camera.SetSaveFilename(Folder & "\missing\B_", 2))
            Assert.True(Camera.SetSaveFilename(Folder & "\B_", 2))
            Camera.SetDownloadMode(eDownloadMode.SaveToFile)
            ' From counter 7, the first shot writes B_07 and moves the counter to 8; the override
            ' shot writes special.JPG yet still uses up 8; the next writes B_09 and leaves 10, so
            ' the override lasts for one shot.
            Camera.ImageCounter = 7
            Camera.ShootAsync().Wait()
            Assert.True(Camera.SetOverrideFilename(Folder & "\special"))
            Camera.ShootAsync().Wait()
            Camera.ShootAsync().Wait()
            Assert.Equal({"B_07.JPG", "B_09.JPG", "special.JPG"}, Saved())
            Assert.Equal(10UI, Camera.ImageCounter)

            ' With Discard and SaveToBoth the shot adds no file to the folder but takes 3600 KB of
            ' card space.
            Camera.SetDownloadMode(eDownloadMode.Discard)
            Dim Free As UInteger = Camera.CFFreeKbytes
            Assert.Equal(eErrors.ABC_RETVAL_OK, Camera.SaveTo(eSaveTarget.SaveToBoth))
            Camera.ShootAsync().Wait()
            Assert.Equal(3, Saved().Length)
            Assert.Equal(Free - 3600UI, Camera.CFFreeKbytes)

            ' Target 3 and download mode 9 are out of range: SaveTo returns INVALID_PARM and sets
            ' CameraError, while SetDownloadMode throws.
            Assert.Equal(eErrors.ABC_RETVAL_INVALID_PARM, Camera.SaveTo(CType(3, eSaveTarget)))
            Assert.Equal(eErrors.ABC_RETVAL_INVALID_PARM, Camera.CameraError)
            Assert.Throws(Of Exception)(Sub() Camera.SetDownloadMode(CType(9, eDownloadMode)))
        End Using
    End Sub

    <Fact>
    Public Sub StorageAndOptions_AreRead()
        Using Camera As New ABCanon7(eConnectMode.FirstAvailable, 0)
            ' Card sizes are in KB.
            Assert.Equal({1000000UI, 1000000UI}, {Camera.CFTotalKbytes, Camera.CFFreeKbytes})
            Assert.Equal({277, 277}, {Camera.RemainingShots, Camera.PQImageCount})
            ' CustomFunction returns 0 both for a real value and for an invalid function number;
            ' only CameraError tells the two apart.
            Assert.Equal(0, Camera.CustomFunction(eCustomFunction.ABC_CF_MIRROR_LOCKUP))
            Assert.Equal(eErrors.ABC_RETVAL_OK, Camera.CameraError)
            Assert.Equal(0, Camera.CustomFunction(CType(5, eCustomFunction)))
            Assert.Equal(eErrors.ABC_RETVAL_INVALID_PARM, Camera.CameraError)
            ' Options are flags, and assigning replaces the whole set rather than adding to it.
            Assert.Equal(eOptions.BUSYPOLL Or eOptions.PCT2, Camera.Options)
            Camera.Options = eOptions.BULB_IN_LIST
            Assert.Equal(eOptions.BULB_IN_LIST, Camera.Options)
            ' With BULB_IN_LIST, the shutter value list starts with the BULB code.
            Assert.Equal(CUInt(eSPShutterSpeed3.ABC_SHUTTERSPEED3_BULB), Camera.ShotParamValueList(Shutter)(0))
        End Using
    End Sub

    <Fact>
    Public Sub Events_ReachTheHandlers_HandledGoesBackToTheLibrary()
        Using Camera As New ABCanon7(eConnectMode.FirstAvailable, 0)
            Dim Folder As String = NewFolder()
            Camera.SetSaveFilename(Folder & "\E_", 1)
            Camera.SetDownloadMode(eDownloadMode.SaveToFile)
            Dim Texts As New List(Of String)
            Dim Handle As Boolean = True
            ' The handler gets the event ByRef, and what it writes into Handled is read back
            ' through ABCStub_LastHandled; Texts is locked because the handler may run off the
            ' test thread.
            AddHandler Camera.CameraEvent, Sub(Sender As ABCanon7, ByRef Evt As sEvent)
                                               SyncLock Texts
                                                   Texts.Add(Evt.EventID.ToString() & "=" & GetTextForEvent(Evt))
                                               End SyncLock
                                               Evt.Handled = Handle
                                           End Sub
            Assert.Equal(eErrors.ABC_RETVAL_OK, Camera.Shoot())
            Dim Limit As Date = Date.Now.AddSeconds(10)
            ' Polls for up to ten seconds until both BUSY and DOWNLOAD_COMPLETED have been seen;
            ' the extra 100 ms gives later events time to arrive.
            Do Until Texts.Contains("ABC_EVENT_BUSY=") AndAlso Texts.Contains("ABC_EVENT_DOWNLOAD_COMPLETED=") OrElse Date.Now > Limit
                Thread.Sleep(10)
            Loop
            Thread.Sleep(100)
            ' JPG_SAVED carries the saved path, E_1.JPG from the one-digit prefix.
            Assert.Contains("ABC_EVENT_JPG_SAVED=" & Path.Combine(Folder, "E_1.JPG"), Texts)
            Assert.Contains("ABC_EVENT_SHOT_COMPLETED=", Texts)
            Assert.Equal(1, ABCStub_LastHandled(HandleOf(Camera)))

            ' With Handle False, a battery change fires its event and the library then sees
            ' Handled as 0.
            Handle = False
            ABCStub_SetBattery(HandleOf(Camera), eBatteryStatus.ABC_BATTERY_WEAK)
            Thread.Sleep(300)
            Assert.Equal("ABC_EVENT_BATTERY_STATUS_CHANGED=", Texts.Last())
            Assert.Equal(0, ABCStub_LastHandled(HandleOf(Camera)))
        End Using
    End Sub

End Class
