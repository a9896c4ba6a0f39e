' Wraps a native camera library. The constructor connects and stores a handle, and each member
' passes that handle to a native call and translates the integer result, where a negative value is
' an error. Many members record the result in CameraError, whose setter raises Error only when the
' value changes, while a few codes throw instead. NotificationFunction is registered as the native
' callback: it completes the ShootAsync wait on a download-completed event, releases queued
' completions when a BUSY event of size 0 arrives, and then forwards every event through
' CameraEvent. Dispose unregisters the callback before disconnecting.
Imports System.Runtime.InteropServices
Imports System.Threading.Tasks

Partial Public Class ABCanon7
    Implements IDisposable

    Private Const DLL As String = "ABCanon7.dll"

#Region "Custom events"
    ''' <summary>
    ''' The event is passed ByRef, so a handler can set Handled, and NotificationFunction reads that
    ''' flag back to choose its return value.
    ''' </summary>
    Public Event CameraEvent(ByVal Camera As ABCanon7, ByRef CameraEvent As sEvent)
    ''' <summary>
    ''' Raised from the CameraError setter only when the stored code changes, including a change
    ''' back to ABC_RETVAL_OK, so repeated identical errors raise it once.
    ''' </summary>
    Public Event [Error](ByVal Camera As ABCanon7)
#End Region

#Region "Private variables"
    ''' <summary>
    ''' Zero means no connection; Dispose tests it and resets it.
    ''' </summary>
    Private CameraHandle As IntPtr = 0
    Private Disposed As Boolean
    ''' <summary>
    ''' Reused by AllImgSettings and the async whole-list getters, with its length kept equal to the
    ''' eImgSetting member count.
    ''' </summary>
    Private gShotParms() As UInt32
    Private gWritableParms() As Boolean
    ' Async IO
    Private gTCSs As New List(Of TaskCompletionSource(Of Object))
    ''' <summary>
    ''' Not Nothing while a ShootAsync call is waiting, which is how ShootAsync refuses a second
    ''' concurrent shot.
    ''' </summary>
    Private gShootTCS As TaskCompletionSource(Of Object)
    ' Property variables
    Private gError As eErrors

#Region "Unmanaged variables"
    ''' <summary>
    ''' The delegate is held in a field so it lives as long as this object while native code keeps
    ''' the function pointer; a delegate created inline for the call could be garbage-collected.
    ''' </summary>
    Private MyNotificationFunc As ABC_NOTIFICATION_CB = AddressOf NotificationFunction
#End Region

#End Region

#Region "Properties"

#Region "Custom properties"
    ''' <summary>
    ''' Last command execution error. This is automatically set to ABC_RETVAL_OK whenever a command is successfully completed. If set to anything different than ABC_RETVAL_OK when raising [Error event]
    ''' </summary>
    Public Property CameraError() As eErrors
        Get
            Return gError
        End Get
        Private Set(ByVal value As eErrors)
            ' gError starts as 0 (ABC_RETVAL_OK), so setting OK on a fresh object raises nothing.
            If value <> gError Then
                gError = value
                RaiseEvent [Error](Me)
            End If
        End Set
    End Property
#End Region

#Region "Low level properties"
    Public Shared ReadOnly Property Version() As String
        Get
            Dim buildnum, RevNum, VerNum As UInt32
            ABCanonGetVersion(VerNum, RevNum, buildnum)
            ' For example, version 1, revision 5 and build 27 produce "1.05.27", because the
            ' revision is padded to two digits and the other parts are not.
            Return VerNum.ToString & "." & RevNum.ToString("00") & "." & CStr(buildnum)
        End Get
    End Property

    Public ReadOnly Property SerialNumber() As UInt32
        Get
            Return ABCanonGetSerialNumber(CameraHandle)
        End Get
    End Property

    Public ReadOnly Property CameraType() As eCameraType
        Get
            Return ABCanonGetCameraType(CameraHandle)
        End Get
    End Property

    Public ReadOnly Property CameraName() As String
        Get
            Dim Ptr As IntPtr
            Ptr = ABCanonGetCameraName(CameraHandle)
            ' A null pointer gives Nothing; otherwise the ANSI text is copied into a managed
            ' string, and the native memory is not released here.
            If Ptr = 0 Then Return Nothing
            Return Marshal.PtrToStringAnsi(Ptr)
        End Get
    End Property

    Public ReadOnly Property OwnerName() As String
        Get
            Dim Ptr As IntPtr
            Ptr = ABCanonGetOwnerName(CameraHandle)
            If Ptr = 0 Then Return Nothing
            Return Marshal.PtrToStringAnsi(Ptr)
        End Get
    End Property

    Public ReadOnly Property FWVersion() As Byte()
        Get
            ' A four-byte buffer is filled by the native call, and its result code is not checked.
            Dim Arr(3) As Byte
            ABCanonGetFWVersion(CameraHandle, Arr)
            Return Arr
        End Get
    End Property

    ''' <summary>
    ''' As the Default property, it allows camera(eImgSetting.X). The getter returns the raw native
    ''' result typed as eErrors, so a non-negative value is the setting itself.
    ''' </summary>
    Default Public Property ImgSetting(ByVal ShotParamIdx As eImgSetting) As eErrors
        Get
            Dim ans As eErrors
            ans = ABCanonGetImgSetting(CameraHandle, ShotParamIdx)
            Select Case ans
                ' These three codes throw with the enum name as the message; every other negative
                ' code is only recorded in CameraError.
                Case eErrors.ABC_RETVAL_INVALID_PARM, eErrors.ABC_RETVAL_SEM_ERROR, eErrors.ABC_RETVAL_INVALID_HANDLE
                    Throw New Exception(ans.ToString)
                Case Else
                    If IsError(ans) Then
                        CameraError = ans
                    Else
                        CameraError = eErrors.ABC_RETVAL_OK
                    End If
                    Return ans
            End Select
        End Get
        Set(ByVal Value As eErrors)
            Dim ans As eErrors
            ' The setter always requests SetToValue, so Value is the raw code, such as an eSPISO
            ' member cast to eErrors.
            ans = ABCanonSetImgSetting(CameraHandle, ShotParamIdx, eSetType.SetToValue, Value)
            If IsError(ans) Then
                CameraError = ans
            Else
                CameraError = eErrors.ABC_RETVAL_OK
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns gShotParms itself. For a non-throwing error it still returns the buffer with
    ''' whatever contents it holds.
    ''' </summary>
    Public ReadOnly Property AllImgSettings() As UInt32()
        Get
            Dim ans As eErrors
            Dim l As Integer = System.Enum.GetNames(GetType(eImgSetting)).Length
            If IsNothing(gShotParms) OrElse gShotParms.Length <> l Then
                ReDim gShotParms(l - 1)
            End If
            ans = ABCanonGetAllSettings(CameraHandle, gShotParms, l)
            Select Case ans
                Case eErrors.ABC_RETVAL_INVALID_PARM, eErrors.ABC_RETVAL_SEM_ERROR, eErrors.ABC_RETVAL_INVALID_HANDLE
                    Throw New Exception(ans.ToString)
                Case Else
                    If IsError(ans) Then
                        CameraError = ans
                    Else
                        CameraError = eErrors.ABC_RETVAL_OK
                    End If
                    Return gShotParms
            End Select

        End Get
    End Property
#End Region

#Region "Custom functions"
    Public ReadOnly Property WritableParams As Boolean()
        Get
            Dim ans As eErrors
            Dim l As Integer = System.Enum.GetNames(GetType(eImgSetting)).Length
            ' PrmArr is a fresh zeroed array, so any entry the native call leaves untouched reads
            ' as False.
            Dim PrmArr(l - 1) As UInt32
            If IsNothing(gWritableParms) OrElse gWritableParms.Length <> l Then
                ReDim gWritableParms(l - 1)
            End If
            ans = ABCanonGetWritableSettings(CameraHandle, PrmArr, l)
            Select Case ans
                Case eErrors.ABC_RETVAL_INVALID_PARM, eErrors.ABC_RETVAL_SEM_ERROR, eErrors.ABC_RETVAL_INVALID_HANDLE
                    Throw New Exception(ans.ToString)
                Case Else
                    If IsError(ans) Then
                        CameraError = ans
                    Else
                        CameraError = eErrors.ABC_RETVAL_OK
                    End If
                    For ContaParam As Integer = 0 To l - 1
                        ' Any non-zero flag counts as writable. The result is the shared
                        ' gWritableParms array, which the next read overwrites.
                        gWritableParms(ContaParam) = (PrmArr(ContaParam) <> 0)
                    Next
                    Return gWritableParms
            End Select
        End Get
    End Property
#End Region

#End Region

#Region "Methods"

#Region "Utilities"
    Public Shared Function DbgUsedMemory() As Integer
        Return ABCDebugMemoryUsed(0)
    End Function

    ''' <summary>
    ''' Only negative numbers are errors, so counts and setting values of 0 or more pass: -2 (BUSY)
    ''' gives True, and 5 gives False.
    ''' </summary>
    Public Shared Function IsError(ByVal a As Integer) As Boolean
        If a < 0 Then Return True
        Return False
    End Function

#End Region

    Public Shared Function GetConnectedCameras() As sCameraData()
        Dim ans As Integer
        Dim CData As IntPtr
        ans = ABCanonBuildCameraList(CData)
        ' Both an error and zero cameras give Nothing rather than an empty array.
        If IsError(ans) Or ans = 0 Then Return Nothing
        Dim Cameras(ans - 1) As sCameraData
        For CameraIdx As Integer = 0 To Cameras.Length - 1
            ' Each entry is copied out at CData plus its index times the marshalled structure
            ' size; for example, entry 2 starts at CData + 2*SizeOf. Every copy must happen before
            ' the list is released on the next line.
            Cameras(CameraIdx) = CType(Marshal.PtrToStructure(CData + CameraIdx * Marshal.SizeOf(GetType(sCameraData)), GetType(sCameraData)), sCameraData)
        Next
        ABCanonReleaseCameraList(CData)
        Return Cameras
    End Function

    Public Sub New(ByVal ConnectMode As eConnectMode, ByVal Param As UInt32)
        ' Uses ABCTYPE_ALL, which shares the value 0 with ABCTYPE_UNKNOWN.
        Me.New(ConnectMode, eCameraType.ABCTYPE_ALL, Param)
    End Sub

    Public Sub New(ByVal ConnectMode As eConnectMode, ByVal Filter As eCameraType, ByVal Param As UInt32)
        Dim ans As Integer
        ' ans is an Integer here, so the exception message is the number, such as "-12", not the
        ' enum name.
        ans = ABCanonConnectToCamera(ConnectMode, Filter, Param, CameraHandle)
        If IsError(ans) Then
            Throw New Exception(ans.ToString)
        End If
        ' Set notification function
        ABCanonRegisterNotificationCB(CameraHandle, MyNotificationFunc)
        ' Replaces the whole option set with BUSYPOLL Or PCT2, which is 96.
        ABCanonSetOptions(CameraHandle, eOptions.BUSYPOLL Or eOptions.PCT2)
        ' Because gError is already OK, this raises no Error event.
        CameraError = eErrors.ABC_RETVAL_OK
    End Sub

#Region "Camera control"

#Region "ImgSettings"
    Public Function SetImgSetting(ByVal ImgSetting As eImgSetting, ByVal SetType As eSetType, ByVal Value As Integer) As eErrors
        Dim ans As eErrors
        ans = ABCanonSetImgSetting(CameraHandle, ImgSetting, SetType, Value)
        If IsError(ans) Then
            CameraError = ans
        Else
            CameraError = eErrors.ABC_RETVAL_OK
        End If
        Return ans
    End Function

    Public ReadOnly Property ShotParamValueList(ByVal ShotParam As eImgSetting) As UInt32()
        Get
            Dim Size1, Size2 As Integer
            Dim Arr() As UInt32
            Do
                ' Same two-call sizing as GetShotParamValueListAsync, repeated until both counts
                ' agree, but without a token.
                Size1 = ABCanonGetList(CameraHandle, ShotParam, Nothing, 0)

                If IsError(Size1) Then Return Nothing


                ' A count of 0 yields an empty array.
                ReDim Arr(Size1 - 1)

                Size2 = ABCanonGetList(CameraHandle, ShotParam, Arr, Size1)
                If IsError(Size2) Then Return Nothing
            Loop While Size1 <> Size2
            Return Arr
        End Get
    End Property

    Public Function IsParamWritable(ByVal ImgSetting As eImgSetting) As Boolean
        Dim ans As eErrors
        ans = ABCanonCheckImgSettingWritable(CameraHandle, ImgSetting)
        ' Only ABC_RETVAL_OK means writable; any other code, positive or negative, gives False.
        If ans = eErrors.ABC_RETVAL_OK Then Return True
        Return False
    End Function

    Public Shared Function ShotParamToText(ByVal ShotParam As eImgSetting, ByVal Value As UInt32) As String
        Dim Ptr As IntPtr
        ' This is shared and passes no handle, so it works without a connection.
        Ptr = ABCanonImgSettingValueToText(ShotParam, Value)
        If Ptr = 0 Then Return Nothing
        Return Marshal.PtrToStringAnsi(Ptr)
    End Function
#End Region

#Region "Status"
    Public Function BatteryStatus() As Integer
        Return ABCanonGetBatteryStatus(CameraHandle)
    End Function

#End Region

#Region "Events"
    Private Function NotificationFunction(ByVal CameraHandle As IntPtr, ByRef ABCEventInternal As sEventInternal) As Integer
        Dim CamEvent As sEvent

        Select Case ABCEventInternal.EventID
            Case eEventID.ABC_EVENT_DOWNLOAD_COMPLETED
                ' SetResult throws if the source is already complete, for example on a second
                ' download-completed event, and the empty Catch absorbs that.
                If gShootTCS IsNot Nothing Then
                    Try
                        gShootTCS.SetResult(Nothing)
                    Catch ex As Exception

                    End Try
                End If

            Case eEventID.ABC_EVENT_BUSY
                ' A BUSY event with size 0 clears a stored BUSY error while leaving any other
                ' error in place.
                If ABCEventInternal.EventSize = 0 Then
                    If CameraError = eErrors.ABC_RETVAL_BUSY Then
                        CameraError = eErrors.ABC_RETVAL_OK
                    End If

                    Dim tcs As TaskCompletionSource(Of Object)
                    ' Each pass removes the first entry under the lock and completes it outside
                    ' the lock, so continuations that run synchronously from SetResult do not run
                    ' while gTCSs is locked. The loop ends when the list is empty.
                    Do
                        SyncLock gTCSs
                            If gTCSs.Count > 0 Then
                                tcs = gTCSs(0)
                                gTCSs.Remove(tcs)
                            Else
                                tcs = Nothing
                            End If
                        End SyncLock
                        If tcs IsNot Nothing Then
                            Try
                                tcs.SetResult(Nothing)
                            Catch
                            End Try
                        End If

                    Loop While tcs IsNot Nothing

                End If
            Case Else

        End Select
        ' Retransmit event
        CamEvent.EventID = ABCEventInternal.EventID
        CamEvent.EventSize = ABCEventInternal.EventSize
        CamEvent.EventPtr = ABCEventInternal.EventPtr
        CamEvent.Handled = False
        RaiseEvent CameraEvent(Me, CamEvent)
        ' Returns 1 to the native caller when a handler set Handled, and 0 otherwise.
        If CamEvent.Handled Then
            Return 1
        Else
            Return 0
        End If
    End Function

    Public Shared Function GetTextForEvent(ByVal Evt As sEvent) As String
        Select Case Evt.EventID
            Case eEventID.ABC_EVENT_JPG_SAVED, eEventID.ABC_EVENT_CR2_SAVED
                ' Only the two saved events are read, as UTF-16 text; every other event gives
                ' Nothing.
                Return Marshal.PtrToStringUni(Evt.EventPtr)
        End Select
        Return Nothing
    End Function

#End Region

#Region "Image capture"
    Public Property ImageCounter() As UInt32
        Get
            Dim Value As UInt32
            ' The native result code is ignored, and Value is returned as it stands after the
            ' call.
            ABCanonGetImageCounter(CameraHandle, Value)
            Return Value
        End Get
        Set(ByVal Value As UInt32)
            ABCanonSetImageCounter(CameraHandle, Value)
        End Set
    End Property


    Public Function SetSaveFilename(ByVal Filename As String, ByVal DigitsCount As Integer) As Boolean
        Dim ans As Integer
        ans = ABCanonSetSaveFilenameW(CameraHandle, Filename, DigitsCount)
        ' Only 0 counts as success; any other code gives False.
        If ans = 0 Then Return True
        Return False
    End Function

    Public Function SetOverrideFilename(ByVal Filename As String) As Boolean
        Dim ans As Integer
        ans = ABCanonSetSaveOverrideW(CameraHandle, Filename)
        If ans = 0 Then Return True
        Return False
    End Function

    Public Sub SetDownloadMode(ByVal DownloadMode As eDownloadMode)
        Dim ans As eErrors
        ans = ABCanonSetDownloadMode(CameraHandle, DownloadMode)

        ' Here ans is an eErrors, so the message is the enum name.
        If IsError(ans) Then Throw New Exception(ans.ToString)
    End Sub

    Public Function SaveTo(ByVal SaveTarget As eSaveTarget) As eErrors
        Dim ans As eErrors
        ans = ABCanonSetSaveTarget(CameraHandle, SaveTarget)
        If IsError(ans) Then
            CameraError = ans
        Else
            CameraError = eErrors.ABC_RETVAL_OK
        End If
        Return ans
    End Function

    Public ReadOnly Property IsShootAllowed() As eShootingDeniedReason
        Get
            Dim reason As eShootingDeniedReason
            Dim ans As eErrors
            ans = ABCanonIsShootingAllowed(CameraHandle, reason)
            Select Case ans
                ' DENIED still returns the reason, since the reason explains the denial; any other
                ' code throws.
                Case eErrors.ABC_RETVAL_OK, eErrors.ABC_RETVAL_DENIED
                    Return reason
                Case Else
                    Throw New Exception(ans.ToString)
            End Select
        End Get
    End Property

    Public Function Shoot() As eErrors
        Dim ans As eErrors
        ans = ABCanonShoot(CameraHandle)
        If IsError(ans) Then
            CameraError = ans
        Else
            CameraError = eErrors.ABC_RETVAL_OK
        End If
        Return ans
    End Function

    Public Async Function ShootAsync() As Task(Of eErrors)
        If Me.gShootTCS IsNot Nothing Then
            Throw New InvalidOperationException("Shooting already in progress")
        End If
        ' Created before ABCanonShoot, so a download-completed event that arrives during the call
        ' already finds it.
        Me.gShootTCS = New TaskCompletionSource(Of Object)()
        Dim Result As eErrors = ABCanonShoot(Me.CameraHandle)
        If IsError(Result) Then
            Me.CameraError = Result
        Else
            Me.CameraError = eErrors.ABC_RETVAL_OK
            ' Completes only when NotificationFunction receives ABC_EVENT_DOWNLOAD_COMPLETED, and
            ' there is no timeout.
            Await Me.gShootTCS.Task
        End If
        ' Cleared on both paths, which allows the next ShootAsync call.
        Me.gShootTCS = Nothing
        Return Result
    End Function

#End Region

#Region "Advanced settings"
    Public Property Options() As eOptions
        Get
            Dim ans As eOptions
            ABCanonGetOptions(CameraHandle, ans)
            Return ans
        End Get
        Set(ByVal Value As eOptions)
            ' Replaces every flag, including those set by the constructor, so adding one means
            ' reading Options and combining it with Or.
            ABCanonSetOptions(CameraHandle, Value)
        End Set
    End Property

    Public Function RemainingShots() As Integer
        Return ABCanonGetRemainingShots(CameraHandle)
    End Function
#End Region

#Region "CF and custom functions"

    Public ReadOnly Property CFFreeKbytes() As UInt32
        Get
            Dim ans As Integer
            Dim kb As UInt32

            Dim kbT As UInt32
            ' A single native call reports both total and free space, but each property makes its
            ' own call. An error returns 0, the same as a full or empty card.
            ans = ABCanonGetCFStatus(CameraHandle, kbT, kb)
            If IsError(ans) Then Return 0
            Return kb
        End Get
    End Property

    Public ReadOnly Property CFTotalKbytes() As UInt32
        Get
            Dim ans As Integer
            Dim kb As UInt32

            Dim kbT As UInt32
            ans = ABCanonGetCFStatus(CameraHandle, kbT, kb)
            If IsError(ans) Then Return 0
            Return kbT
        End Get
    End Property

    Public ReadOnly Property CustomFunction(ByVal Idx As eCustomFunction) As Integer
        Get
            Dim ans As Integer
            ans = ABCanonGetCustomFunction(CameraHandle, Idx)
            If IsError(ans) Then
                CameraError = ans
                ' An error reads as 0, so callers must check CameraError to tell it apart from a
                ' real 0.
                ans = 0
            Else
                CameraError = eErrors.ABC_RETVAL_OK
            End If
            Return ans
        End Get
    End Property

    Public ReadOnly Property PQImageCount() As Integer
        Get
            Dim ans As Integer
            ' Passes -1 unchanged, and an error returns 0.
            ans = ABCanonGetPQImageCount(CameraHandle, -1)
            If IsError(ans) Then Return 0
            Return ans
        End Get
    End Property
#End Region

#End Region

#Region "Disposal"
    Public Sub Dispose() Implements IDisposable.Dispose
        If CameraHandle <> 0 Then


            ' The callback is cleared before the disconnect, and the handle is zeroed afterward so
            ' a second Dispose does nothing.
            ABCanonRegisterNotificationCB(CameraHandle, Nothing)
            ' Disconnect
            ABCanonDisconnectFromCamera(CameraHandle)
            CameraHandle = 0
        End If
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

End Class
