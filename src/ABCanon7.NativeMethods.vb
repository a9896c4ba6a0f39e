Imports System.Runtime.InteropServices


Partial Public Class ABCanon7

#Region "Declarations"
    ''' <summary>
    ''' Declare uses ANSI marshalling by default and names the library literally, so this name must
    ''' match the DLL constant.
    ''' </summary>
    Private Declare Sub ABCanonGetVersion Lib "ABCanon7.dll" (ByRef VersionH As UInt32, ByRef VersionL As UInt32, ByRef Build As UInt32)

    ''' <summary>
    ''' ITPtr receives a library-owned array, which must be released with ABCanonReleaseCameraList.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Function ABCanonBuildCameraList(ByRef ITPtr As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' Takes the pointer filled in by ABCanonBuildCameraList by value, so the caller's IntPtr still
    ''' holds the old address after the list is released.
    ''' </summary>
    Private Declare Sub ABCanonReleaseCameraList Lib "ABCanon7.dll" (ByVal ITPtr As IntPtr)

    ''' <summary>
    ''' CameraHandle is written through ByRef, and that handle is the first argument of every
    ''' per-camera call below, up to ABCanonDisconnectFromCamera.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Function ABCanonConnectToCamera(ByVal ConnectMode As eConnectMode, ByVal Filter As UInt32, ByVal Param As UInt32, ByRef CameraHandle As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' The delegate is marshalled as a function pointer, and the caller keeps it alive in a field.
    ''' Dispose passes Nothing to unregister it.
    ''' </summary>
    Private Declare Function ABCanonRegisterNotificationCB Lib "ABCanon7.dll" (ByVal CameraHandle As IntPtr, ByVal FuncPtr As ABC_NOTIFICATION_CB) As Integer
    ''' <summary>
    ''' Takes the handle by value, so the caller's IntPtr still holds the old handle after
    ''' disconnecting.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Sub ABCanonDisconnectFromCamera(ByVal CameraHandle As IntPtr)
    End Sub

    ''' <summary>
    ''' Reserved is passed through unchanged, and the result comes back as a plain Integer.
    ''' </summary>
    Private Declare Function ABCDebugMemoryUsed Lib "ABCanon7.dll" (ByVal Reserved As Integer) As Integer

    ''' <summary>
    ''' The serial number is returned directly as a UInt32 rather than through a ByRef argument.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Function ABCanonGetSerialNumber(ByVal CameraHandle As IntPtr) As UInt32
    End Function

    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Function ABCanonGetCameraType(ByVal CameraHandle As IntPtr) As UInt32
    End Function

    ''' <summary>
    ''' Returns a raw pointer instead of a String, so the marshaller neither converts nor frees the
    ''' native text, and it has to be read with a Marshal.PtrToString method.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Function ABCanonGetCameraName(ByVal CameraHandle As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Marshalled the same way as ABCanonGetCameraName, returning a raw pointer to native text.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Function ABCanonGetOwnerName(ByVal CameraHandle As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' The Byte array is blittable, so it is pinned and passed as a pointer to its first element;
    ''' native writes land in the caller's array, but no length is passed with it.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Function ABCanonGetFWVersion(ByVal CameraHandle As IntPtr, ByVal FWVersion As Byte()) As Integer
    End Function

    ''' <summary>
    ''' Returns either the setting value or a negative error code in the same Integer.
    ''' </summary>
    Private Declare Function ABCanonGetImgSetting Lib "ABCanon7.dll" (ByVal CameraHandle As IntPtr, ByVal ImgSetting As eImgSetting) As Integer
    ''' <summary>
    ''' Unlike ABCanonGetImgSetting, the setting is typed UInt32 here, so an eImgSetting must be
    ''' converted before the call; no CharSet is given since no strings cross.
    ''' </summary>
    <DllImport(DLL)> _
    Private Shared Function ABCanonSetImgSetting(ByVal CameraHandle As IntPtr, ByVal ImgSetting As UInt32, ByVal SetType As eSetType, ByVal Value As Integer) As Integer
    End Function

    ''' <summary>
    ''' The UInt32 array is pinned and filled in place, and SettingsArraySize is the only bound
    ''' passed with it.
    ''' </summary>
    <DllImport(DLL)> _
    Private Shared Function ABCanonGetAllSettings(ByVal CameraHandle As IntPtr, ByVal SettingsArray() As UInt32, ByVal SettingsArraySize As UInt32) As Integer
    End Function
    ''' <summary>
    ''' Same shape as ABCanonGetAllSettings, filling a caller-sized UInt32 array.
    ''' </summary>
    <DllImport(DLL)> _
    Private Shared Function ABCanonGetWritableSettings(ByVal CameraHandle As IntPtr, ByVal SettingsArray() As UInt32, ByVal SettingsArraySize As UInt32) As Integer
    End Function
    ''' <summary>
    ''' Takes the setting as UInt32, like ABCanonSetImgSetting, and reports through its Integer
    ''' return.
    ''' </summary>
    <DllImport(DLL)> _
    Private Shared Function ABCanonCheckImgSettingWritable(ByVal CameraHandle As IntPtr, ByVal ImgSetting As UInt32) As Integer
    End Function

    ''' <summary>
    ''' ShotParam picks which setting's list fills ListArray, and ListArraySize is passed alongside
    ''' as its bound.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Function ABCanonGetList(ByVal CameraHandle As IntPtr, ByVal ShotParam As eImgSetting, ByVal ListArray() As UInt32, ByVal ListArraySize As UInt32) As Integer
    End Function

    ''' <summary>
    ''' Needs no camera handle, since the text depends only on the setting and the value; the
    ''' pointer result is read like ABCanonGetCameraName's.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Function ABCanonImgSettingValueToText(ByVal ImgSetting As eImgSetting, ByVal Value As UInt32) As IntPtr
    End Function
#End Region

#Region "Camera Status and events"
    ''' <summary>
    ''' The status comes back directly as an Integer rather than through a ByRef argument.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Function ABCanonGetBatteryStatus(ByVal CameraHandle As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Takes the event pointer by value, so the caller's IntPtr is not cleared by the release.
    ''' </summary>
    Private Declare Sub ABCanonReleaseEvent Lib "ABCanon7.dll" (ByVal pEvent As IntPtr)
#End Region

#Region "Image capture"
    ''' <summary>
    ''' The counter is passed by value here, while ABCanonGetImageCounter receives it through a
    ''' ByRef UInt32.
    ''' </summary>
    Private Declare Function ABCanonSetImageCounter Lib "ABCanon7.dll" (ByVal CameraHandle As IntPtr, ByVal Counter As UInt32) As Integer
    Private Declare Function ABCanonGetImageCounter Lib "ABCanon7.dll" (ByVal CameraHandle As IntPtr, ByRef pCounter As UInt32) As Integer
    ''' <summary>
    ''' The W functions use Unicode, so file names are passed as UTF-16.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Unicode)> _
    Private Shared Function ABCanonSetSaveFilenameW(ByVal CameraHandle As IntPtr, ByVal FileName As String, ByVal DigitsCount As Integer) As Integer
    End Function
    ''' <summary>
    ''' Marshalled as UTF-16 like ABCanonSetSaveFilenameW, with the String copied into a native
    ''' buffer only for the call.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Unicode)> _
    Private Shared Function ABCanonSetSaveOverrideW(ByVal CameraHandle As IntPtr, ByVal FileName As String) As Integer
    End Function
    ''' <summary>
    ''' The eDownloadMode argument is passed as its underlying integer value.
    ''' </summary>
    Private Declare Function ABCanonSetDownloadMode Lib "ABCanon7.dll" (ByVal CameraHandle As IntPtr, ByVal DownloadMode As eDownloadMode) As Integer

    ''' <summary>
    ''' SaveTarget is a plain Integer rather than an enum.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Function ABCanonSetSaveTarget(ByVal CameraHandle As IntPtr, ByVal SaveTarget As Integer) As Integer
    End Function

    ''' <summary>
    ''' Reason receives an eShootingDeniedReason value as an Integer.
    ''' </summary>
    Private Declare Function ABCanonIsShootingAllowed Lib "ABCanon7.dll" (ByVal CameraHandle As IntPtr, ByRef Reason As Integer) As Integer
    ''' <summary>
    ''' Takes only the handle, with any failure coming back in the Integer result.
    ''' </summary>
    Private Declare Function ABCanonShoot Lib "ABCanon7.dll" (ByVal CameraHandle As IntPtr) As Integer
#End Region

#Region "Advanced settings"
    Private Declare Function ABCanonSetOptions Lib "ABCanon7.dll" (ByVal CameraHandle As IntPtr, ByVal Options As eOptions) As Integer
    ''' <summary>
    ''' Options is passed ByRef, so the native side writes the eOptions value through a pointer to
    ''' the caller's variable.
    ''' </summary>
    Private Declare Function ABCanonGetOptions Lib "ABCanon7.dll" (ByVal CameraHandle As IntPtr, ByRef Options As eOptions) As Integer

    ''' <summary>
    ''' The count is returned directly in the Integer result.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Function ABCanonGetRemainingShots(ByVal CameraHandle As IntPtr) As Integer
    End Function
#End Region

#Region "CF and custom functions"

    ''' <summary>
    ''' TotalKB and FreeKB are both written through ByRef UInt32 arguments, while the Integer return
    ''' is separate from them.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Function ABCanonGetCFStatus(ByVal CameraHandle As IntPtr, ByRef TotalKB As UInt32, ByRef FreeKB As UInt32) As Integer
    End Function

    ''' <summary>
    ''' CustomOption is passed as its enum value, and the setting comes back in the Integer result.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Function ABCanonGetCustomFunction(ByVal CameraHandle As IntPtr, ByVal CustomOption As eCustomFunction) As Integer
    End Function

    ''' <summary>
    ''' PictureQuality selects the quality, and the count for it comes back as an Integer.
    ''' </summary>
    <DllImport(DLL, CharSet:=CharSet.Ansi)> _
    Private Shared Function ABCanonGetPQImageCount(ByVal CameraHandle As IntPtr, ByVal PictureQuality As eSPPictureQuality) As Integer
    End Function
#End Region

End Class
