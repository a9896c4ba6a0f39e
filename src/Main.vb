' Controls a camera from the PC through ABCanon7. It shows the camera's image settings as labels
' and pictures, lets the user select one setting and step through its values with four arrow
' buttons, and takes pictures either singly or as a timed sequence. Camera events are marshalled
' to the UI thread and update shared flags (busy, shutter open, disconnected, ignore clicks).
' UpdateShootingStatus, EnableDisableChangeButtons and the panel paint read those flags to decide
' what is enabled and framed. The selection is held as an eImgSetting value or one of two negative
' markers, and ControlArray and EnabledControls are indexed by that same value. Per-camera folder,
' prefix, BULB permission and timer values come from RegistryConfig and are written back with
' Save.
Imports System.IO
Imports System.Threading
Imports CalsaRia.ABCanon7

Public Class Main

    Public Const RegistrySectionBase As String = "ABCanon7"

    'Colors used for logo (#424242) and labels (#C2CEB8) are
    'taken from the picture (#CED8C6) on logo, notice that the most
    'used color is #C2CEB8 and use it on the form and also on the
    'status bar.
    'The only thing I don't understand is that the visual studio color
    'seems to be different from the windows color (taken them in Gimp)

    ' toolstrip color (204,220,200)  
    ' Raise Button Background Color (105,105,105)
    ' White selection Color (255,255,255)
    ' White selection frame color (171,173,179)

    Dim EnabledControls() As Boolean     'Enabled (changeable) controls
    ''' <summary>
    ''' Parallel to EnabledControls: position N holds the control that shows setting N of
    ''' eImgSetting, or Nothing where no control exists, so the panel paint can find the control to
    ''' frame from the selected index.
    ''' </summary>
    Dim ControlArray() As Control
    ''' <summary>
    ''' Per-camera settings, created in LoadRegistryConfig from the serial number; it must exist
    ''' before iShootButtonImageIndex or Shoot run, since both read its timer fields.
    ''' </summary>
    Dim RegConfig As RegistryConfig
    ''' <summary>
    ''' Result of handing the destination folder and prefix to the camera; while False the Shoot
    ''' button stays disabled and a warning is shown.
    ''' </summary>
    Dim SaveDataValid As Boolean

    ''' <summary>
    ''' Index of the framed item: an eImgSetting value (0 or more), cSELIDX_SAVETO for the
    ''' save-target picture, or cSELIDX_NONE. Write it through SelectedControlIdx so the panel and
    ''' arrow buttons follow.
    ''' </summary>
    Dim gSelectedControlIdx As Integer = cSELIDX_NONE
    ''' <summary>
    ''' cSELIDX_NONE must stay clear of cSELIDX_SAVETO and of every eImgSetting value, which are 0
    ''' or more.
    ''' </summary>
    Const cSELIDX_NONE = -99, cSELIDX_SAVETO = -1

    ''' <summary>
    ''' The two save targets offered; CurrentSaveTo converts between this and eSaveTarget by numeric
    ''' value.
    ''' </summary>
    Private Enum eMySaveTo
        PCOnly = 0
        PCandCF = 1
    End Enum
    Dim gCurrentSaveTo As eMySaveTo
    ''' <summary>
    ''' True while a capture is pending; the arrow and single-shot click handlers and the
    ''' pressed-image handlers do nothing while it is set.
    ''' </summary>
    Dim gIgnoreButtonClicks As Boolean
    Dim gInTimerShooting As Boolean
    ''' <summary>
    ''' Cancelled to stop a running timed sequence or the timer start delay.
    ''' </summary>
    Dim gCancellationTS As New System.Threading.CancellationTokenSource

    ''' <summary>
    ''' Flips on each TmrTimerAnimation tick so the Shoot button alternates between two images
    ''' during a timed run.
    ''' </summary>
    Dim gTimerAnimationPhase As Boolean
    ''' <summary>
    ''' True from an accepted Shoot until the image is saved, fails to save, AF fails or the camera
    ''' disconnects; it disables Shoot, the arrow buttons and the selection frame.
    ''' </summary>
    Dim gShutterOpen As Boolean
    ''' <summary>
    ''' Follows the camera's busy event: a nonzero EventSize sets it, zero clears it.
    ''' </summary>
    Dim gIsBusy As Boolean
    ''' <summary>
    ''' Set on disconnection and on low battery; while True, Shoot and the arrow buttons stay
    ''' disabled.
    ''' </summary>
    Dim gCameraDisconnected As Boolean
    ''' <summary>
    ''' Message shown in the status area; Nothing means none, and then UpdateShootingStatus shows
    ''' its own warning instead.
    ''' </summary>
    Dim gNotificationMsg As String = Nothing

    ''' <summary>
    ''' WithEvents lets CameraEvent and Error be handled through Handles clauses; created in
    ''' Main_Load and disposed when the form closes.
    ''' </summary>
    Private WithEvents Camera As ABCanon7

    ''' <summary>
    ''' Connects to a camera, then loads per-camera settings and fills the display. The camera must
    ''' be created first, because the configuration key, the save target and the display all read
    ''' it. Finding no camera, a cancelled choice or a failed constructor closes the form before any
    ''' of that runs.
    ''' </summary>
    Private Sub Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim CameraIndex As UInteger
        Dim ConnectMode As eConnectMode

        ' Order follows the numeric eImgSetting values, since the array is indexed by them;
        ' Nothing fills positions that have no control on the form.
        ControlArray = New Control() {PBModeDial,
                                      LblShutterSpeed,
                                      LblAperture,
                                      LblISO,
                                      Nothing,
                                      PBMetering,
                                      Nothing,
                                      PBWhiteBalance,
                                      PBPictureQuality,
                                      Nothing,
                                      Nothing,
                                      PBDriveMode,
                                      Nothing,
                                      LblColorTemp}

        ' Button_Click puts back the normal image after a click; it runs alongside the per-button
        ' Handles clauses that perform the change.
        AddHandler BtnFirst.Click, AddressOf Button_Click
        AddHandler BtnLeft.Click, AddressOf Button_Click
        AddHandler BtnRight.Click, AddressOf Button_Click
        AddHandler BtnLast.Click, AddressOf Button_Click

        ' A command line such as "/sn=12345" (prefix in any case) connects by that number;
        ' something must follow the prefix. If the rest does not parse, TryParse leaves
        ' CameraIndex at 0.
        If Command().Length > 4 AndAlso Command.Substring(0, 4).ToLower = "/sn=" Then
            UInteger.TryParse(Command.Substring(4), CameraIndex)
            ConnectMode = eConnectMode.BySerialNumber
        Else
            Dim Cameras = GetConnectedCameras() 'available devices

            ' GetConnectedCameras gives Nothing when no supported camera is present.
            If IsNothing(Cameras) Then
                Show()
                MsgBox("No supported cameras found!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, Nothing)
                Me.Close()
                Exit Sub
            Else
                ' A single camera connects as first available; with more, the selection dialog
                ' picks one and its index is used.
                If Cameras.Length = 1 Then
                    ConnectMode = eConnectMode.FirstAvailable
                Else
                    CameraSelection.ShowSelection(Cameras)
                    If CameraSelection.DialogResult <> Windows.Forms.DialogResult.OK Then Me.Close() : Exit Sub
                    ConnectMode = eConnectMode.ByIndex
                    CameraIndex = CameraSelection.SelectedIndex
                End If
            End If
        End If

        Try
            ' Any exception from the constructor is reported as no camera found.
            Camera = New ABCanon7(ConnectMode, CameraIndex)
        Catch ex As Exception
            MsgBox("Camera not found!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, Nothing)
            Me.Close()
            Exit Sub
        End Try

        'Set Camera options
        Camera.Options = eOptions.HANDLE_THREAD_BUSY Or eOptions.BUSYPOLL Or eOptions.PCT2

        'Camera owner
        TSLOwner.Text = Camera.OwnerName

        'Destination Folder, Prefix file name and DigitNumber for sequential number suffix
        '(if any) are not permanent but stored in registry
        LoadRegistryConfig()

        'No need to specifically set parameters, they are set on form, we need only to set where images
        'are stored (PC or PC+CF)
        CurrentSaveTo = eMySaveTo.PCOnly

        ' Battery, settings and button states are filled once here; later changes arrive through
        ' camera events.
        UpdateBattery(Camera.BatteryStatus)
        UpdateParameters()
        UpdateAllButtonsStatus()

    End Sub

    Private Sub Main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Disconnecting unregisters the camera's callback, so no event reaches the closed window.
        If Not IsNothing(Camera) Then Camera.Dispose()
    End Sub

    ''' <summary>
    ''' Letter keys select a setting just as a click on it would. +, -, Home and End press the
    ''' matching arrow button only when it is enabled, so the keyboard obeys the same limits as the
    ''' mouse.
    ''' </summary>
    Private Sub Main_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        Dim TargetControl As Control = Nothing

        Select Case e.KeyCode
            Case Keys.S : TargetControl = LblShutterSpeed
            Case Keys.A : TargetControl = LblAperture
            Case Keys.W : TargetControl = PBWhiteBalance
            Case Keys.C : TargetControl = LblColorTemp
            Case Keys.I : TargetControl = LblISO
            Case Keys.M : TargetControl = PBMetering
            Case Keys.Q : TargetControl = PBPictureQuality

            Case Keys.Add, Keys.Oemplus : TargetControl = BtnRight
            Case Keys.Subtract, Keys.OemMinus : TargetControl = BtnLeft
            Case Keys.Home : TargetControl = BtnFirst
            Case Keys.End : TargetControl = BtnLast

        End Select

        If Not IsNothing(TargetControl) Then
            If TypeOf (TargetControl) Is Button Then
                Dim TargetButton As Button = CType(TargetControl, Button)
                If TargetButton.Enabled Then TargetButton.PerformClick()
            Else
                ' The control is passed as sender because ModifiableItems_Click reads the setting
                ' index from its Tag.
                ModifiableItems_Click(TargetControl, New EventArgs)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Every write repaints the panel so the black frame moves, and recomputes which arrow buttons
    ''' apply to the new selection.
    ''' </summary>
    Private Property SelectedControlIdx As Integer
        Get
            Return gSelectedControlIdx
        End Get
        Set(Value As Integer)
            gSelectedControlIdx = Value
            DisplayPanel.Invalidate()               'force display panel paint event to run
            EnableDisableChangeButtons()
        End Set
    End Property

    Private Property InTimerShooting As Boolean
        Get
            Return gInTimerShooting
        End Get
        Set(Value As Boolean)
            ' Stored before the image is chosen because iShootButtonImageIndex reads
            ' InTimerShooting; the animation timer runs only during a timed run.
            gInTimerShooting = Value
            BtnShoot.ImageIndex = iShootButtonImageIndex(False)
            TmrTimerAnimation.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Each tick flips the phase and redraws the Shoot button, giving the blinking timer image.
    ''' </summary>
    Private Sub TmrTimerAnimation_Tick(sender As Object, e As EventArgs) Handles TmrTimerAnimation.Tick
        gTimerAnimationPhase = Not gTimerAnimationPhase
        BtnShoot.ImageIndex = iShootButtonImageIndex(False)
    End Sub

    Private Delegate Sub DlgInvokeCameraEvent(ByRef CameraEvent As sEvent)

    ''' <summary>
    ''' Invoke runs InvokeCameraEvent on the form's UI thread and blocks until it returns, so the
    ''' handler can touch controls.
    ''' </summary>
    Private Sub Camera_CameraEvent(Camera As ABCanon7, ByRef CameraEvent As ABCanon7.sEvent) Handles Camera.CameraEvent
        Invoke(New DlgInvokeCameraEvent(AddressOf InvokeCameraEvent), New Object() {CameraEvent})
    End Sub

    ''' <summary>
    ''' Updates the shared flags and display for one camera event. Each end of a capture (saved,
    ''' save failed, AF failed) clears gIgnoreButtonClicks and gShutterOpen, resets TSLPB and
    ''' refreshes every button. A new end-of-capture case needs the same steps, or the buttons stay
    ''' locked.
    ''' </summary>
    Private Sub InvokeCameraEvent(ByRef CameraEvent As sEvent)

        CameraEvent.Handled = True

        Select Case CameraEvent.EventID

            ' A settings change can alter which values are writable and whether shooting is
            ' allowed, so both the display and the shooting status are refreshed.
            Case eEventID.ABC_EVENT_SETTINGS_CHANGED   'parameter changed so update it 
                UpdateParameters()
                UpdateShootingStatus()

            Case eEventID.ABC_EVENT_BATTERY_STATUS_CHANGED
                ' For this event EventSize carries the new battery status.
                UpdateBattery(CameraEvent.EventSize)
                ' A status of ABC_BATTERY_LOW or less is treated as low battery. The camera is then
                ' marked disconnected, which turns off shooting and the change buttons.
                If CameraEvent.EventSize <= eBatteryStatus.ABC_BATTERY_LOW Then
                    ShowNotification("Low Battery!", False)
                    gCameraDisconnected = True
                    UpdateAllButtonsStatus()
                End If

            ' A capture is finishing; clicks are ignored until the saved or failed event clears
            ' the flag.
            Case eEventID.ABC_EVENT_JPG_READY, eEventID.ABC_EVENT_CR2_READY
                'ignore button clicks until the image has been downloaded
                gIgnoreButtonClicks = True
                CameraEvent.Handled = True

            Case eEventID.ABC_EVENT_JPG_SAVED, eEventID.ABC_EVENT_CR2_SAVED
                ' The full path of the saved file comes from the event; the notification shows
                ' only its file name.
                Dim FullFilename As String = ABCanon7.GetTextForEvent(CameraEvent)
                ShowNotification("Image saved: " & Path.GetFileName(FullFilename), True)

                Dim SelectedView As RegistryConfig.eViewImageMode = RegConfig.ViewImageMode
                ' With the "not in Timer mode" choice no viewer is opened during a timed sequence, so
                ' a new window does not appear for every frame.
                If SelectedView = RegistryConfig.eViewImageMode.DefaultImageViewerNotInTimer AndAlso InTimerShooting Then
                    SelectedView = RegistryConfig.eViewImageMode.DoNotShow
                End If

                ' Any other view mode opens nothing. With JPEGOnly set, only the JPG event opens
                ' the viewer, so a CR2 save opens no window.
                Select Case SelectedView
                    Case RegistryConfig.eViewImageMode.DefaultImageViewer, RegistryConfig.eViewImageMode.DefaultImageViewerNotInTimer
                        If Not RegConfig.JPEGOnly Or CameraEvent.EventID = eEventID.ABC_EVENT_JPG_SAVED Then
                            'regConfig.ViewImage already default image viewer
                            Try
                                ' Opens the file with its associated program; a launch failure is
                                ' ignored so the steps below still end the capture.
                                System.Diagnostics.Process.Start(FullFilename)
                            Catch
                            End Try
                        End If
                End Select
                ' Capture over: clicks are accepted again, the shutter flag and TSLPB are cleared
                ' and all buttons are recomputed.
                gIgnoreButtonClicks = False
                gShutterOpen = False
                TSLPB.Value = 0
                UpdateAllButtonsStatus()

            Case eEventID.ABC_EVENT_JPG_SAVE_FAILED, eEventID.ABC_EVENT_CR2_SAVE_FAILED
                ShowNotification("Image save failed", True)
                gIgnoreButtonClicks = False
                TSLPB.Value = 0
                gShutterOpen = False
                UpdateAllButtonsStatus()

            Case eEventID.ABC_EVENT_AF_FAILED
                ShowNotification("AF failed", True)
                gIgnoreButtonClicks = False
                TSLPB.Value = 0
                gShutterOpen = False
                UpdateAllButtonsStatus()

            Case eEventID.ABC_EVENT_DOWNLOADING
                If CameraEvent.EventSize <> 100 Then
                    TSLPB.Value = CameraEvent.EventSize + 1
                End If

                TSLPB.Value = CameraEvent.EventSize

            ' UpdateAllButtonsStatus then disables Shoot and the arrow buttons, since both check
            ' gCameraDisconnected.
            Case eEventID.ABC_EVENT_CAMERA_DISCONNECTED
                gCameraDisconnected = True
                ShowNotification("Camera disconnected", False)
                gShutterOpen = False
                UpdateAllButtonsStatus()

            Case eEventID.ABC_EVENT_BUSY
                ' EventSize is tested as a Boolean, so any nonzero value means busy. When busy
                ' ends, UpdateParameters also refreshes the remaining-shot count.
                If CameraEvent.EventSize Then
                    '1 means cammera is busy
                    gIsBusy = True
                    UpdateShootingStatus()
                Else
                    gIsBusy = False
                    UpdateAllButtonsStatus()    'and update all, also available shots
                    UpdateParameters()
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Builds the per-camera configuration and applies it to the camera, the BULB menu item and the
    ''' timer display. It runs at load and again after the destination dialog, so every step here
    ''' must give the same result when repeated.
    ''' </summary>
    Private Sub LoadRegistryConfig()
        Dim ImageCount As UInteger

        'DeviceDescription keeps the settings of each camera apart
        Dim DeviceDescription As String = "ABCanon7\" & Camera.SerialNumber.ToString

        ' With serial number 12345 the key is "ABCanon7\12345".
        RegConfig = New RegistryConfig(DeviceDescription)
        ' CreateDirectory does nothing when the folder already exists.
        Directory.CreateDirectory(RegConfig.DestinationFolder) 'Create destination path if does not exists

        ' The camera builds file names from folder, prefix and digit count; its answer is kept in
        ' SaveDataValid, which gates shooting.
        SaveDataValid = Camera.SetSaveFilename(RegConfig.DestinationFolder & "\" & RegConfig.ImagePrefix, RegConfig.NumberOfDigits)

        ImageCount = Camera.ImageCounter

        'Set to save 
        Camera.SetDownloadMode(eDownloadMode.SaveToFile)

        ' Only this camera type offers the BULB menu item. For it, a stored AllowBULB is reapplied
        ' by running the menu handler, which sets the BULB_IN_LIST option. Other types get the
        ' item unchecked and disabled.
        If Camera.CameraType = eCameraType.ABCTYPE_350D Then
            If RegConfig.AllowBULB Then
                MIAllowBulbSelection.Checked = True
                'Tag has all info, no need for eventArgs, so using sender and e as nothing
                MIAllowBulbSelection_Click(Nothing, Nothing)
            End If
        Else
            MIAllowBulbSelection.Checked = False
            MIAllowBulbSelection.Enabled = False
        End If

        ' The timer label and the Shoot image follow the stored TimerEnabled flag.
        LblTimer.Visible = RegConfig.TimerEnabled
        BtnShoot.ImageIndex = iShootButtonImageIndex(False)

    End Sub

    ''' <summary>
    ''' Typed as eSaveTarget for callers but stored as eMySaveTo. Setting it tells the camera where
    ''' to save and picks the picture. For PC+CF, image 1 shows while the camera reports free CF
    ''' space, and image 2 when it reports 0.
    ''' </summary>
    Private Property CurrentSaveTo As eSaveTarget
        Get
            Return gCurrentSaveTo
        End Get

        Set(Value As eSaveTarget)

            gCurrentSaveTo = CType(Value, eMySaveTo)
            Select Case gCurrentSaveTo
                Case eMySaveTo.PCOnly
                    PBSaveTo.Image = ILSaveTo.Images(0)
                    Camera.SaveTo(eSaveTarget.SaveToPC)
                Case eMySaveTo.PCandCF
                    If Camera.CFFreeKbytes > 0 Then
                        PBSaveTo.Image = ILSaveTo.Images(1)
                    Else
                        PBSaveTo.Image = ILSaveTo.Images(2)
                    End If
                    Camera.SaveTo(eSaveTarget.SaveToBoth)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Clears the selection when SP is the selected setting but has become read-only, so the arrow
    ''' buttons never act on a value the camera no longer accepts.
    ''' </summary>
    Private Sub DeselectIfNotEnabled(SP As eImgSetting)
        If Not EnabledControls(SP) And SelectedControlIdx = SP Then SelectedControlIdx = cSELIDX_NONE
    End Sub
    ''' <summary>
    ''' Reads all setting values and writable flags from the camera and redraws each label and
    ''' picture. Each picture comes from mapping the value to an image-list index, and -1 for an
    ''' unknown value clears it. After each setting, DeselectIfNotEnabled drops a selection that
    ''' became read-only, so EnabledControls must be refreshed before those calls.
    ''' </summary>
    Private Sub UpdateParameters()
        Dim ParamValue As UInteger()
        Dim ImageIndex As Integer
        Dim MustShowShutterSpeed As Boolean

        If Camera.CameraError <> eErrors.ABC_RETVAL_OK Then Exit Sub 'if After a disconnection('can occur on frmClosing event) Camera is not connected
        ParamValue = Camera.AllImgSettings 'Current value for parameters

        ' Replaced on every refresh; ModifiableItems_Click, the panel paint and
        ' DeselectIfNotEnabled all index it by eImgSetting.
        EnabledControls = Camera.WritableParams
        ' Cleared only for the BULB dial position, which hides the shutter speed label at the end.
        MustShowShutterSpeed = True

        'Mode Dial
        Select Case ParamValue(eImgSetting.ABC_IMGSETTING_MODE_DIAL) 'Mode dial has no writable parameter
            Case eSPModeDial.ABC_DIALMODE_AUTO : ImageIndex = 0 '<-- AUTO
            Case eSPModeDial.ABC_DIALMODE_PROGRAM : ImageIndex = 1 '<-- P
            Case eSPModeDial.ABC_DIALMODE_Tv : ImageIndex = 2 '<-- Tv
            Case eSPModeDial.ABC_DIALMODE_Av : ImageIndex = 3 '<-- Av
            Case eSPModeDial.ABC_DIALMODE_MANUAL : ImageIndex = 4 '<-- M
            Case eSPModeDial.ABC_DIALMODE_A_DEP : ImageIndex = 5 '<-- A-DEP
            Case eSPModeDial.ABC_DIALMODE_PORTRAIT : ImageIndex = 6 '<-- Portrait
            Case eSPModeDial.ABC_DIALMODE_LANDSCAPE : ImageIndex = 7 '<-- Landscape
            Case eSPModeDial.ABC_DIALMODE_CLOSEUP : ImageIndex = 8 '<-- Closeup
            Case eSPModeDial.ABC_DIALMODE_SPORTS : ImageIndex = 9 '<-- Sports
            Case eSPModeDial.ABC_DIALMODE_NIGHT_PORTRAIT : ImageIndex = 10 '<-- NightPortrait
            Case eSPModeDial.ABC_DIALMODE_NO_FLASH : ImageIndex = 11 '<-- NoFlash
            Case eSPModeDial.ABC_DIALMODE_BULB : ImageIndex = 12 : MustShowShutterSpeed = False '<-- Bulb
            Case Else : ImageIndex = -1
        End Select

        If ImageIndex = -1 Then
            PBModeDial.Image = Nothing
        Else
            PBModeDial.Image = ILModeDial.Images(ImageIndex)
        End If

        'White Balance
        'Images are half gray, so I use them only if they cannot be modified (NOT EnabledControls)
        'othewise I use the ones with black background'
        Select Case ParamValue(eImgSetting.ABC_IMGSETTING_WHITE_BALANCE)
            Case eSPWhiteBalance.ABC_WB_AUTO : ImageIndex = 0 '<-- Automatic
            Case eSPWhiteBalance.ABC_WB_DAY_LIGHT : ImageIndex = 1 '<-- DayLight
            Case eSPWhiteBalance.ABC_WB_CLOUDY : ImageIndex = 2 '<-- Cloudy
            Case eSPWhiteBalance.ABC_WB_TUNGSTEN : ImageIndex = 3 '<-- Tungsten
            Case eSPWhiteBalance.ABC_WB_FLUORESCENT : ImageIndex = 4 '<-- Fluorescent
            Case eSPWhiteBalance.ABC_WB_FLASH : ImageIndex = 5 '<-- Flash
            Case eSPWhiteBalance.ABC_WB_CUSTOM : ImageIndex = 6 '<-- Custom
            Case eSPWhiteBalance.ABC_WB_SHADE : ImageIndex = 7 '<-- Shade
            Case eSPWhiteBalance.ABC_WB_K : ImageIndex = 8 '<-- ColorTemperature
            Case Else : ImageIndex = -1
        End Select

        If ImageIndex = -1 Then
            PBWhiteBalance.Image = Nothing
        Else
            ' The list holds nine normal images followed by nine gray ones in the same order;
            ' Cloudy is 2, or 11 when white balance is read-only.
            If Not EnabledControls(eImgSetting.ABC_IMGSETTING_WHITE_BALANCE) Then ImageIndex += 9 'take gray images
            PBWhiteBalance.Image = ILWhiteBalance.Images(ImageIndex)
        End If
        DeselectIfNotEnabled(eImgSetting.ABC_IMGSETTING_WHITE_BALANCE)

        'Color Temperature
        If ParamValue(eImgSetting.ABC_IMGSETTING_WHITE_BALANCE) <> eSPWhiteBalance.ABC_WB_K Then
            ' The label shows a value only when white balance is in the K mode.
            LblColorTemp.Text = ""
        Else
            LblColorTemp.Text = ParamValue(eImgSetting.ABC_IMGSETTING_COLOR_TEMPERATURE).ToString
        End If

        DeselectIfNotEnabled(eImgSetting.ABC_IMGSETTING_COLOR_TEMPERATURE)

        'Metering
        Select Case ParamValue(eImgSetting.ABC_IMGSETTING_METERING)
            Case eSPMetering.ABC_METERING_EVALUATIVE : ImageIndex = 0 '<-- Evaluative
            Case eSPMetering.ABC_METERING_PARTIAL : ImageIndex = 1 '<-- Partial
            Case eSPMetering.ABC_METERING_CENTER_WEIGHTED : ImageIndex = 2 '<-- CenterWeighted
            Case eSPMetering.ABC_METERING_SPOT : ImageIndex = 3 '<-- Spot
            Case Else : ImageIndex = -1
        End Select

        If ImageIndex = -1 Then
            PBMetering.Image = Nothing
        Else
            ' Same layout with four images: Spot is 3 normally and 7 when read-only.
            If Not EnabledControls(eImgSetting.ABC_IMGSETTING_METERING) Then ImageIndex += 4 'take gray images
            PBMetering.Image = ILMetering.Images(ImageIndex)
        End If

        DeselectIfNotEnabled(eImgSetting.ABC_IMGSETTING_METERING)

        'Picture Quality
        Select Case ParamValue(eImgSetting.ABC_IMGSETTING_PICTURE_QUALITY)
            Case eSPPictureQuality.ABC_PICTUREQUALITY_L_FINE : ImageIndex = 0 '<-- L Fine
            Case eSPPictureQuality.ABC_PICTUREQUALITY_L_NORMAL : ImageIndex = 1 '<-- L Normal
            Case eSPPictureQuality.ABC_PICTUREQUALITY_M_FINE : ImageIndex = 2 '<-- M Fine
            Case eSPPictureQuality.ABC_PICTUREQUALITY_M_NORMAL : ImageIndex = 3 '<-- M Normal
            Case eSPPictureQuality.ABC_PICTUREQUALITY_S_FINE : ImageIndex = 4 '<-- S Fine
            Case eSPPictureQuality.ABC_PICTUREQUALITY_S_NORMAL : ImageIndex = 5 '<-- S Normal
            Case eSPPictureQuality.ABC_PICTUREQUALITY_RAW_L_FINE : ImageIndex = 6 '<-- RAW + L Fine
            Case eSPPictureQuality.ABC_PICTUREQUALITY_RAW_L_NORMAL : ImageIndex = 7 '<-- RAW + L Normal
            Case eSPPictureQuality.ABC_PICTUREQUALITY_RAW_M_FINE : ImageIndex = 8 '<-- RAW + M Fine
            Case eSPPictureQuality.ABC_PICTUREQUALITY_RAW_M_NORMAL : ImageIndex = 9 '<-- RAW + M Normal
            Case eSPPictureQuality.ABC_PICTUREQUALITY_RAW_S_FINE : ImageIndex = 10 '<-- RAW + S Fine
            Case eSPPictureQuality.ABC_PICTUREQUALITY_RAW_S_NORMAL : ImageIndex = 11 '<-- RAW + S Normal
            Case eSPPictureQuality.ABC_PICTUREQUALITY_RAW : ImageIndex = 12 '<-- RAW
            Case Else : ImageIndex = -1
        End Select

        If ImageIndex = -1 Then
            PBPictureQuality.Image = Nothing
        Else
            'NO GRAY IMAGES
            PBPictureQuality.Image = ILPictureQuality.Images(ImageIndex)
        End If

        DeselectIfNotEnabled(eImgSetting.ABC_IMGSETTING_PICTURE_QUALITY)

        'Remove leading 1/
        Dim PropertyVal As String

        'Values in form are static, label and picture box are superimposed and equivalent
        'I leave seen only controls with changeable parameter (write may fail with no
        'particular side effects...). 'Take into account that in Bulb mode both values can be 
        'changed before mode change, but being not MustShowShutterSpeed they are not shown
        If EnabledControls(eImgSetting.ABC_IMGSETTING_SHUTTER_SPEED) Then
            PropertyVal = ShotParamToText(eImgSetting.ABC_IMGSETTING_SHUTTER_SPEED, ParamValue(eImgSetting.ABC_IMGSETTING_SHUTTER_SPEED))
            ' "1/125" shows as "125"; any other text is kept as returned.
            If PropertyVal.Substring(0, 2) = "1/" Then PropertyVal = PropertyVal.Substring(2)
        Else
            PropertyVal = ""
        End If
        LblShutterSpeed.Text = PropertyVal
        DeselectIfNotEnabled(eImgSetting.ABC_IMGSETTING_SHUTTER_SPEED)

        If EnabledControls(eImgSetting.ABC_IMGSETTING_APERTURE) Then
            PropertyVal = "F/" & ShotParamToText(eImgSetting.ABC_IMGSETTING_APERTURE, ParamValue(eImgSetting.ABC_IMGSETTING_APERTURE))
        Else
            PropertyVal = ""
        End If
        LblAperture.Text = PropertyVal
        DeselectIfNotEnabled(eImgSetting.ABC_IMGSETTING_APERTURE)

        If EnabledControls(eImgSetting.ABC_IMGSETTING_ISO) Then
            PropertyVal = ShotParamToText(eImgSetting.ABC_IMGSETTING_ISO, ParamValue(eImgSetting.ABC_IMGSETTING_ISO))
        Else
            ' A read-only ISO shows as "Auto" instead of a value.
            PropertyVal = "Auto"
        End If
        LblISO.Text = PropertyVal
        DeselectIfNotEnabled(eImgSetting.ABC_IMGSETTING_ISO)

        'Drive
        Select Case ParamValue(eImgSetting.ABC_IMGSETTING_DRIVE_MODE)
            Case eSPDriveMode.ABC_DRIVEMODE_SINGLE : ImageIndex = 0 '<-- Single Shot
            Case eSPDriveMode.ABC_DRIVEMODE_CONTINUOUS : ImageIndex = 1 '<-- Continuous Shooting
            Case eSPDriveMode.ABC_DRIVEMODE_SELF_TIMER : ImageIndex = 2 '<-- Timer 
            Case Else : ImageIndex = -1
        End Select

        If ImageIndex = -1 Then
            PBDriveMode.Image = Nothing
        Else
            PBDriveMode.Image = ILDriveMode.Images(ImageIndex)
        End If
        DeselectIfNotEnabled(eImgSetting.ABC_IMGSETTING_DRIVE_MODE)

        Dim rs As Integer

        rs = Camera.RemainingShots
        ' At most three digits are shown: 1250 remaining shots display as 999.
        If rs > 999 Then rs = 999
        LblAvailableShot.Text = rs.ToString

        ' Recomputes the arrow buttons against the fresh values; reaching the last value, for
        ' instance, disables Right and Last.
        EnableDisableChangeButtons()

        'Visibility
        LblShutterSpeed.Visible = MustShowShutterSpeed
        LblAperture.Visible = True
        LblAvailableShot.Visible = True
        LblISO.Visible = True
        LblColorTemp.Visible = True

    End Sub
    ''' <summary>
    ''' LB, LOW and WEAK share image 1, NORMAL uses image 0, and any other status clears the
    ''' picture.
    ''' </summary>
    Private Sub UpdateBattery(BattSts As eBatteryStatus)

        Dim ImageIndex As Integer

        Select Case BattSts
            Case eBatteryStatus.ABC_BATTERY_NORMAL : ImageIndex = 0
            Case eBatteryStatus.ABC_BATTERY_LB, eBatteryStatus.ABC_BATTERY_LOW, eBatteryStatus.ABC_BATTERY_WEAK : ImageIndex = 1
            Case Else : ImageIndex = -1
        End Select

        If ImageIndex = -1 Then
            PBBattery.Image = Nothing
        Else
            PBBattery.Image = ILBattery.Images(ImageIndex)
        End If

    End Sub


    ''' <summary>
    ''' Last error seen by UpdateShootingStatus. The panel is repainted only when it changes, since
    ''' the selection frame is hidden while any error is present.
    ''' </summary>
    Dim LastCameraError As eErrors
    ''' <summary>
    ''' Decides the status text and whether Shoot is enabled. The warning is the first that applies
    ''' in this order: camera error, busy, invalid destination, camera refusing to shoot. A
    ''' notification takes precedence in the text, but only the warning and the state flags decide
    ''' the Shoot button.
    ''' </summary>
    Private Sub UpdateShootingStatus()

        Dim Warninglabel As String = ""

        Select Case Camera.CameraError
            Case eErrors.ABC_RETVAL_OK : Warninglabel = ""
            ' BUSY gets no text here; the gIsBusy check below supplies it.
            Case eErrors.ABC_RETVAL_BUSY : Warninglabel = ""  'already handled
            Case Else : Warninglabel = "Camera error " & Camera.CameraError.ToString
        End Select
        If LastCameraError <> Camera.CameraError Then DisplayPanel.Invalidate() : LastCameraError = Camera.CameraError

        If Warninglabel.Length = 0 And gIsBusy Then Warninglabel = "Camera is BUSY!"
        If Warninglabel.Length = 0 And Not SaveDataValid Then Warninglabel = "Destionation folder/filename is not valid"

        ' Shoot-denied reasons are checked only while connected; a reason not listed leaves the
        ' warning empty.
        If Warninglabel.Length = 0 And Not gCameraDisconnected Then
            Select Case Camera.IsShootAllowed
                Case eShootingDeniedReason.BULB : Warninglabel = "BULB Mode is set"
                Case eShootingDeniedReason.MIRROR_LOCK : Warninglabel = "Mirror Lock is enabled"
                Case eShootingDeniedReason.SELF_TIMER : Warninglabel = "Self-timer is active"
            End Select
        End If

        If Not IsNothing(gNotificationMsg) Then
            PBLabel.Text = gNotificationMsg
            PBWarning.Visible = True
            PBLabel.Visible = True
        ElseIf Warninglabel.Length > 0 Then
            PBLabel.Text = Warninglabel
            PBWarning.Visible = True
            PBLabel.Visible = True
        Else
            PBWarning.Visible = False
            PBLabel.Visible = False
        End If

        ' Shoot is enabled only when no warning applies, the shutter is closed, and the camera is
        ' connected and not busy.
        If Warninglabel.Length = 0 And Not gShutterOpen And Not gCameraDisconnected And Not gIsBusy Then
            BtnShoot.Enabled = True
        Else
            BtnShoot.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Full refresh: status text and Shoot, selection frame, arrow buttons.
    ''' </summary>
    Private Sub UpdateAllButtonsStatus()
        UpdateShootingStatus()
        DisplayPanel.Invalidate()
        EnableDisableChangeButtons()
    End Sub

    ''' <summary>
    ''' With StartTimer True the message clears on the next TmrNotification tick. With False it
    ''' stays until a later timed notification replaces it and that one's tick clears it.
    ''' </summary>
    Private Sub ShowNotification(Notification As String, StartTimer As Boolean)
        gNotificationMsg = Notification
        TmrNotification.Enabled = StartTimer
        UpdateShootingStatus()
    End Sub
    ''' <summary>
    ''' Clears the message and stops the timer, so each timed message lasts one interval; any
    ''' warning that applies then shows in its place.
    ''' </summary>
    Private Sub TmrNotification_Tick(sender As Object, e As EventArgs) Handles TmrNotification.Tick
        gNotificationMsg = Nothing
        UpdateShootingStatus()
        TmrNotification.Enabled = False
    End Sub

    ''' <summary>
    ''' Draws a black rectangle on the panel around the selected control. Nothing is drawn while the
    ''' shutter is open, while the camera is busy or reports an error, or while the selected setting
    ''' is read-only.
    ''' </summary>
    Private Sub DisplayPanel_Paint(sender As Object, e As PaintEventArgs) Handles DisplayPanel.Paint

        Dim SelectedIndex As Integer = SelectedControlIdx
        ' Camera is checked for Nothing because the panel can paint before it is created.
        If gShutterOpen Or gIsBusy Or (Not IsNothing(Camera) AndAlso Camera.CameraError <> eErrors.ABC_RETVAL_OK) Then SelectedIndex = cSELIDX_NONE

        Dim TargetControl As Control

        Select Case SelectedIndex
            ' A setting index is framed only if it is writable. ControlArray supplies its control,
            ' which is Nothing for settings without one.
            Case Is >= 0 : If Not EnabledControls(SelectedIndex) Then TargetControl = Nothing Else TargetControl = ControlArray(SelectedIndex)
            Case cSELIDX_SAVETO : TargetControl = PBSaveTo
            Case Else : TargetControl = Nothing
        End Select

        If IsNothing(TargetControl) Then Exit Sub

        Dim SelectionRectangle As Rectangle = New Rectangle(TargetControl.Location, TargetControl.Size)
        ' Grows by 4 pixels on each side: a 40x20 control at (10,10) gives a 48x28 rectangle at
        ' (6,6).
        SelectionRectangle.Inflate(4, 4)
        e.Graphics.FillRectangle(Brushes.Black, SelectionRectangle)

    End Sub

    ''' <summary>
    ''' Sets the four arrow buttons for the current selection. Shutter open, busy, a camera error or
    ''' disconnection force the all-disabled case whatever is selected.
    ''' </summary>
    Private Sub EnableDisableChangeButtons()

        Dim SelectedIndex As Integer = SelectedControlIdx
        If gShutterOpen Or gIsBusy Or Camera.CameraError <> eErrors.ABC_RETVAL_OK Or gCameraDisconnected Then SelectedIndex = cSELIDX_NONE

        Select Case SelectedIndex

            Case cSELIDX_NONE
                BtnFirst.Enabled = False
                BtnLeft.Enabled = False
                BtnRight.Enabled = False
                BtnLast.Enabled = False
            ' The save target has two states, so one direction applies at a time: Left returns
            ' from PC+CF to PC, and Right moves from PC to PC+CF.
            Case cSELIDX_SAVETO
                BtnFirst.Enabled = False
                BtnLeft.Enabled = CurrentSaveTo = eMySaveTo.PCandCF
                BtnRight.Enabled = CurrentSaveTo = eMySaveTo.PCOnly
                BtnLast.Enabled = False
            ' Picture quality is stepped with previous/next, so Left and Right are always enabled
            ' and First and Last never are.
            Case eImgSetting.ABC_IMGSETTING_PICTURE_QUALITY
                BtnFirst.Enabled = False
                BtnLeft.Enabled = True
                BtnRight.Enabled = True
                BtnLast.Enabled = False

            Case Else

                'SEELCTED (and enabled), START, the only opportunity to enable a control
                Dim ValueList = Camera.ShotParamValueList(SelectedIndex)
                ' With a value list, First and Left are off at the first value and Right and Last
                ' at the last; for the list {a,b,c} with c current, only First and Left are
                ' enabled. Without a list all four are enabled.
                If Not IsNothing(ValueList) Then
                    Dim CurrVal As UInteger = Camera(SelectedIndex)
                    'only for ABC_IMGSETTING_SHUTTER_SPEED and bulb disabled
                    If SelectedIndex = eImgSetting.ABC_IMGSETTING_SHUTTER_SPEED And CurrVal = eSPShutterSpeed3.ABC_SHUTTERSPEED3_BULB And Not MIAllowBulbSelection.Checked Then
                        ' From BULB with BULB not allowed, only moves to the right are offered,
                        ' matching the jump made in iChangeParameter.
                        BtnFirst.Enabled = False : BtnLeft.Enabled = False : BtnRight.Enabled = True : BtnLast.Enabled = True
                    Else
                        If ValueList(0) = CurrVal Then BtnFirst.Enabled = False : BtnLeft.Enabled = False Else BtnFirst.Enabled = True : BtnLeft.Enabled = True
                        If ValueList(ValueList.Length - 1) = CurrVal Then BtnRight.Enabled = False : BtnLast.Enabled = False Else BtnRight.Enabled = True : BtnLast.Enabled = True
                    End If
                Else
                    BtnFirst.Enabled = True : BtnLeft.Enabled = True : BtnRight.Enabled = True : BtnLast.Enabled = True
                End If
        End Select

    End Sub

    'Extent is required (in defining AND processing) to avoid warning about assigning an handler 
    'With Different signature, this signature implies also that this sub can process different controls
    Private Sub ModifiableItems_Click(sender As Object, e As EventArgs) _
    Handles LblShutterSpeed.Click, LblAperture.Click, LblISO.Click,
            PBMetering.Click, PBPictureQuality.Click, PBWhiteBalance.Click, PBDriveMode.Click,
            LblColorTemp.Click, PBModeDial.Click

        ' The control's Tag holds its eImgSetting value; a click on a read-only setting leaves the
        ' selection unchanged.
        Dim TargetIndex As eImgSetting = CType(sender.tag, eImgSetting)
        If EnabledControls(TargetIndex) Then SelectedControlIdx = TargetIndex

    End Sub

    ''' <summary>
    ''' The save-target picture uses its own negative marker, so it needs neither a Tag nor an
    ''' EnabledControls entry.
    ''' </summary>
    Private Sub PBSaveTo_Click(sender As Object, e As EventArgs) Handles PBSaveTo.Click
        SelectedControlIdx = cSELIDX_SAVETO
    End Sub

    ''' <summary>
    ''' Gives each round button a circular region described by its Tag, "Diameter[,Ls,Ts,Ds]". The
    ''' circle is inset from the left and top by half the spare width: a 50-pixel-wide button with
    ''' Diameter 40 gets Inset 5. With four fields and an image index above 1, a second circle of
    ''' size Ds is added, offset from the centre by half of Ls and Ts.
    ''' </summary>
    Private Sub Button_Paint(sender As Object, e As PaintEventArgs) Handles BtnFirst.Paint, BtnShoot.Paint, BtnRight.Paint, BtnLeft.Paint, BtnLast.Paint

        Dim gp As New Drawing2D.GraphicsPath

        Dim paramStrings As String = sender.tag
        Dim pp() As String = paramStrings.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)

        Dim Diameter As Integer = CType(pp(0), Integer)
        Dim Inset As Integer = CType((sender.width - Diameter) / 2, Integer)

        If pp.Count > 3 And CType(sender, Button).ImageIndex > 1 Then
            Dim Ls As Integer = CType(pp(1), Integer)
            Dim Ts As Integer = CType(pp(2), Integer)
            Dim Ds As Integer = CType(pp(3), Integer)
            Dim Sx As Integer = CType(Inset + Diameter / 2 + Ls / 2, Integer)
            Dim Sy As Integer = CType(Inset + Diameter / 2 + Ts / 2, Integer)

            ' Winding fill keeps the overlap of the two circles inside the region; the default
            ' alternate mode would cut it out.
            gp.FillMode = Drawing2D.FillMode.Winding
            gp.AddEllipse(Sx, Sy, Ds, Ds)

        End If

        gp.AddEllipse(Inset, Inset, Diameter, Diameter)
        Dim NewRegion As New Region(gp)
        gp.Dispose()
        ' Setting the region repaints the button, so it is replaced only when the shape changes.
        If IsNothing(sender.Region) OrElse Not NewRegion.Equals(CType(sender.Region, Region), e.Graphics) Then
            Dim OldRegion As Region = sender.Region
            sender.Region = NewRegion
            If Not IsNothing(OldRegion) Then OldRegion.Dispose()
        Else
            NewRegion.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Image 0 is used without the timer and image 2 when the timer is set but idle. During a timed
    ''' run it is 2 or 4, depending on the animation phase. Pressed adds 1 for the pressed twin: a
    ''' timed run in phase False, pressed, gives 5.
    ''' </summary>
    Private Function iShootButtonImageIndex(Pressed As Boolean) As Integer

        Dim ImageIndex As Integer

        If Not RegConfig.TimerEnabled Then
            ImageIndex = 0
        ElseIf InTimerShooting Then
            If gTimerAnimationPhase Then
                ImageIndex = 2
            Else
                ImageIndex = 4
            End If
        Else
            ImageIndex = 2
        End If

        If Pressed Then Return ImageIndex + 1 Else Return ImageIndex

    End Function

    ''' <summary>
    ''' Shows the pressed image on Enter or Space before the click fires.
    ''' </summary>
    Private Sub BtnShoot_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles BtnShoot.PreviewKeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Space And Not gIgnoreButtonClicks Then
            sender.ImageIndex = iShootButtonImageIndex(True)
        End If
    End Sub

    Private Sub BtnShoot_MouseDown(sender As Object, e As MouseEventArgs) Handles BtnShoot.MouseDown
        If Not gIgnoreButtonClicks Then
            sender.ImageIndex = iShootButtonImageIndex(True)
        End If
    End Sub


    ''' <summary>
    ''' The arrow buttons use image 1 for pressed; Button_Click sets 0 back after the click.
    ''' </summary>
    Private Sub Button_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles BtnFirst.PreviewKeyDown, BtnLast.PreviewKeyDown, BtnLeft.PreviewKeyDown, BtnRight.PreviewKeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Space And Not gIgnoreButtonClicks Then sender.ImageIndex = 1 '1 --> pressed image
    End Sub

    Private Sub Button_MouseDown(sender As Object, e As MouseEventArgs) Handles BtnFirst.MouseDown, BtnLast.MouseDown, BtnLeft.MouseDown, BtnRight.MouseDown
        If Not gIgnoreButtonClicks Then sender.ImageIndex = 1 '1 --> pressed image
    End Sub

    Private Sub Button_Click(sender As Object, e As EventArgs)
        sender.ImageIndex = 0 '0 -- > original image
    End Sub

    ''' <summary>
    ''' Applies one arrow-button action to the selected item and refreshes. ChangeValue is -1 or 1
    ''' for Left and Right, and 0 for First and Last. Values are read back from the camera
    ''' afterwards, so the display shows what the camera kept, not what was requested.
    ''' </summary>
    Private Sub iChangeParameter(ChangeType As eSetType, ChangeValue As Integer)

        Me.UseWaitCursor = True
        Me.Cursor = Cursors.WaitCursor

        Select Case SelectedControlIdx

            ' A value of -1 (Left) selects PC only. Any other value, including the 0 sent by First
            ' and Last, selects PC+CF.
            Case cSELIDX_SAVETO
                If ChangeValue = -1 Then
                    CurrentSaveTo = eMySaveTo.PCOnly
                Else
                    CurrentSaveTo = eMySaveTo.PCandCF
                End If
                EnableDisableChangeButtons()
            ' No selection: nothing to change.
            Case cSELIDX_NONE
            Case eImgSetting.ABC_IMGSETTING_PICTURE_QUALITY
                If ChangeValue = -1 Then
                    ' ChangeType is ignored here: -1 steps to the previous value and anything else
                    ' to the next.
                    Camera.SetImgSetting(SelectedControlIdx, eSetType.PreviousValue, 0)
                Else
                    Camera.SetImgSetting(SelectedControlIdx, eSetType.NextValue, 0)
                End If
                UpdateParameters()
                EnableDisableChangeButtons()
            Case Else
                'Only if bulb option is DISABLED and currentBULB is the value on the left, skip to 1/8 (since change type is eSetType.Change
                'with a positive parameter, JUST change operation must be considered 
                If SelectedControlIdx = eImgSetting.ABC_IMGSETTING_SHUTTER_SPEED AndAlso Not MIAllowBulbSelection.Checked AndAlso ChangeType = eSetType.Change AndAlso ChangeValue = 1 AndAlso Camera(eImgSetting.ABC_IMGSETTING_SHUTTER_SPEED) = eSPShutterSpeed3.ABC_SHUTTERSPEED3_BULB Then
                    ChangeType = eSetType.First
                    ChangeValue = 0
                End If

                ' For example, Right on an ordinary list setting sends Change with 1.
                Camera.SetImgSetting(SelectedControlIdx, ChangeType, ChangeValue)
                UpdateParameters()
                EnableDisableChangeButtons()
        End Select

        Me.UseWaitCursor = False
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Each arrow click handler does nothing while a capture is pending, and otherwise maps its
    ''' button to a set type and value for iChangeParameter.
    ''' </summary>
    Private Sub BtnBegin_Click(sender As Object, e As EventArgs) Handles BtnFirst.Click
        If Not gIgnoreButtonClicks Then iChangeParameter(eSetType.First, 0)
    End Sub

    Private Sub BtnLeft_Click(sender As Object, e As EventArgs) Handles BtnLeft.Click
        If Not gIgnoreButtonClicks Then iChangeParameter(eSetType.Change, -1)
    End Sub

    Private Sub BtnRight_Click(sender As Object, e As EventArgs) Handles BtnRight.Click
        If Not gIgnoreButtonClicks Then iChangeParameter(eSetType.Change, 1)
    End Sub

    Private Sub BtnEnd_Click(sender As Object, e As EventArgs) Handles BtnLast.Click
        If Not gIgnoreButtonClicks Then iChangeParameter(eSetType.Last, 0)
    End Sub

    Private Sub DestinationFolderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DestinationFolderToolStripMenuItem.Click
        ' The dialog edits RegConfig; on OK the configuration is reloaded.
        Dim sConfig As SaveToSelection = New SaveToSelection
        sConfig.SaveToSelection_Load(Me, RegConfig)
        ' Reloading applies the new folder and prefix to the camera and recomputes SaveDataValid,
        ' which the warning and the Shoot button then follow.
        If sConfig.DialogResult = DialogResult.OK Then LoadRegistryConfig() : UpdateAllButtonsStatus()
    End Sub

    'If Bulb option is not enabled bulb is like being disabled and you cannot set to BULB but you can change parameters, 
    'if previous value is bulb, it makes never sense to change parameter after bulb.
    ' 1/8<-BULB <-- Tv, NO BULB --> 1/8 --> Tv
    Private Sub MIAllowBulbSelection_Click(sender As Object, e As EventArgs) Handles MIAllowBulbSelection.Click
        If MIAllowBulbSelection.Checked Then
            ' BULB_IN_LIST is toggled as a single bit, so the option bits set at load are kept.
            Camera.Options = Camera.Options Or eOptions.BULB_IN_LIST
            RegConfig.AllowBULB = True
        Else
            Camera.Options = Camera.Options And Not (eOptions.BULB_IN_LIST)
            RegConfig.AllowBULB = False
        End If
        ' Saved at once. The arrow buttons are recomputed because BULB changes which shutter-speed
        ' moves are allowed.
        RegConfig.Save()
        EnableDisableChangeButtons()
    End Sub

    Private Sub BtnShoot_Click(sender As Object, e As EventArgs) Handles BtnShoot.Click
        Shoot()
    End Sub

    ''' <summary>
    ''' Takes a single shot or runs a timed sequence. With the timer on, a press during a run
    ''' cancels it; otherwise it waits TimerDelay seconds, then shoots with TimerInterval seconds
    ''' between shots. Without the timer it takes one picture and locks the buttons until the camera
    ''' reports the save.
    ''' </summary>
    Private Async Sub Shoot()
        If RegConfig.TimerEnabled Then
            If InTimerShooting Then
                Try
                    gCancellationTS.Cancel()
                Catch ex As Exception
                End Try
                Return
            End If

            InTimerShooting = True
            Dim ImageNumber As Integer = 1
            Dim LastIndex As Integer
            Dim StepValue As Integer
            ' TimerCount 0 means no limit: with Step 0 the counter stays at 0, below LastIndex 1,
            ' so the loop repeats until cancelled. Otherwise indexes run from 0 to N-1, giving 3
            ' shots for TimerCount 3.
            If RegConfig.TimerCount = 0 Then
                StepValue = 0
                LastIndex = 1
            Else
                StepValue = 1
                LastIndex = RegConfig.TimerCount - 1
            End If

            If RegConfig.TimerDelay <> 0 Then
                ShowNotification("Starting delay...", False)
                Try
                    Await Task.Delay(RegConfig.TimerDelay * 1000, gCancellationTS.Token)
                Catch ex As TaskCanceledException
                    ' With LastIndex -1 a counting loop makes no pass; in any case the
                    ' cancellation check at the top of the loop ends it.
                    LastIndex = -1
                End Try
            End If

            For Index As Integer = 0 To LastIndex Step StepValue
                ' ImageNumber rises only on a successful shot, so after a failure the same number
                ' is shown again.
                ShowNotification(String.Format("Shooting image #{0}", ImageNumber), True)
                If gCancellationTS.IsCancellationRequested Then Exit For

                Dim DelayTask As Task = Nothing
                ' The interval delay starts before the shot, so shots begin every TimerInterval
                ' seconds when a shot is quicker. With interval 5 and a 2-second shot, the wait
                ' after it is about 3 seconds. No delay follows the last shot.
                If Index < LastIndex Then
                    DelayTask = Task.Delay(RegConfig.TimerInterval * 1000, gCancellationTS.Token)
                End If

                Dim Result As ABCanon7.eErrors = Await Camera.ShootAsync()
                If Result = ABCanon7.eErrors.ABC_RETVAL_OK Then
                    ImageNumber += 1
                End If

                If Index < LastIndex Then
                    Try
                        ' A cancel ends the wait early; the check at the next pass then leaves the
                        ' loop.
                        Await DelayTask
                    Catch ex As TaskCanceledException
                    End Try
                End If
            Next

            If gCancellationTS.IsCancellationRequested Then
                ShowNotification("Timer shooting cancelled!", True)
            Else
                ShowNotification("Timer shooting done!", True)
            End If
            ' A cancelled source stays cancelled, so a fresh one is needed for the next run.
            gCancellationTS = New CancellationTokenSource()
            InTimerShooting = False
        Else
            If Not gIgnoreButtonClicks Then
                Camera.Shoot()
                ' The buttons lock only if the camera accepted the shot. The saved, save-failed,
                ' AF-failed or disconnect event unlocks them.
                If Camera.CameraError = ABCanon7.eErrors.ABC_RETVAL_OK Then
                    gIgnoreButtonClicks = True
                    gShutterOpen = True
                End If
                UpdateAllButtonsStatus()
            End If
        End If
        ' Puts back the unpressed Shoot image for the current timer state.
        BtnShoot.ImageIndex = iShootButtonImageIndex(False)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        About.ShowAbout(Me, Camera)
    End Sub

    Private Sub Camera_Error(Camera As ABCanon7) Handles Camera.Error
        ' Error can be raised on another thread; the handler then calls itself again on the UI
        ' thread before touching controls.
        If Me.InvokeRequired Then
            Me.Invoke(Sub() Camera_Error(Camera))
        Else
            UpdateShootingStatus()
        End If
    End Sub

    Private Sub BtnTimerSettings_Click(sender As Object, e As EventArgs) Handles BtnTimerSettings.Click

        ' Kept so a timer switched off during a running sequence can be detected after the dialog.
        Dim WasEnabled As Boolean = RegConfig.TimerEnabled

        ' The dialog edits RegConfig's timer fields. On OK they are saved, and the Shoot image and
        ' timer label follow the new state.
        If TimerSettings.ShowSettingsDialog(Me, RegConfig.TimerDelay, RegConfig.TimerInterval, RegConfig.TimerCount, RegConfig.TimerEnabled) = Windows.Forms.DialogResult.OK Then
            RegConfig.Save()
            BtnShoot.ImageIndex = iShootButtonImageIndex(False)
            LblTimer.Visible = RegConfig.TimerEnabled

            If WasEnabled And Not RegConfig.TimerEnabled And InTimerShooting Then
                Try
                    ' Cancelling stops the pending Task.Delay in Shoot. Any exception from Cancel is
                    ' ignored.
                    gCancellationTS.Cancel()
                Catch ex As Exception

                End Try
            End If
        End If

    End Sub
End Class
