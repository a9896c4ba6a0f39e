' Runs the blocking native image-setting calls on thread-pool tasks through Task.Factory.StartNew,
' so callers can await them. Each single-setting getter and setter comes in three forms: one
' without a token, one through iExecAsync, which tests the token once before the first attempt,
' and a TaskAsync form that tests it before every attempt. Every form repeats the native call
' while it returns ABC_RETVAL_BUSY and hands back the first other code. Unlike the synchronous
' members, none of these methods update CameraError. The whole-list getters share the gShotParms
' buffer with the AllImgSettings property.
Imports System.Threading

Partial Public Class ABCanon7

#Region "NEW ASYNC STUFF"

#Region "IMAGE SETTINGS"
    ''' <summary>
    ''' Passing ct to StartNew means a token cancelled before the task starts faults the await with
    ''' an OperationCanceledException instead of returning ABC_RETVAL_CANCELLED. The check inside
    ''' covers cancellation between scheduling and start. After the first attempt the loop does not
    ''' consult the token again.
    ''' </summary>
    Private Async Function iExecAsync(ByVal ct As CancellationToken, ByVal Op As Func(Of eErrors)) As Task(Of eErrors)
        Return Await Task(Of eErrors).Factory.StartNew(
            Function()
                If ct.IsCancellationRequested Then Return eErrors.ABC_RETVAL_CANCELLED
                Dim ans As eErrors
                Do
                    ' Op is the caller's lambda, and it is invoked again at once for every BUSY
                    ' result.
                    ans = Op()
                    If ans <> eErrors.ABC_RETVAL_BUSY Then Return ans
                Loop While True
                Return eErrors.ABC_RETVAL_CANCELLED
            End Function, ct)
    End Function


#Region "GET ONE PARAMETER"
    ''' <summary>
    ''' Without a token, the task ends only when ABCanonGetImgSetting returns something other than
    ''' BUSY. A non-negative result is the setting value, as with the ImgSetting property; a
    ''' negative one is an error code.
    ''' </summary>
    Public Async Function GetImgSettingAsync(ByVal ImgSetting As eImgSetting) As Task(Of eErrors)
        Return Await Task(Of eErrors).Factory.StartNew(
            Function()
                Dim ans As eErrors
                Do
                    ans = ABCanonGetImgSetting(CameraHandle, ImgSetting)
                    If ans <> eErrors.ABC_RETVAL_BUSY Then Return ans
                Loop While True
                Return eErrors.ABC_RETVAL_CANCELLED
            End Function)
    End Function

    ''' <summary>
    ''' Delegates the retry loop to iExecAsync, so cancellation is observed only before the first
    ''' attempt.
    ''' </summary>
    Public Async Function GetImgSettingAsync(ByVal ImgSetting As eImgSetting, ByVal ct As CancellationToken) As Task(Of eErrors)
        Return Await iExecAsync(ct,
            Function()
                Return ABCanonGetImgSetting(CameraHandle, ImgSetting)
            End Function)
    End Function

    ''' <summary>
    ''' The token is tested before each attempt, so cancelling during a run of BUSY replies returns
    ''' ABC_RETVAL_CANCELLED at the next retry.
    ''' </summary>
    Public Async Function GetImgSettingTaskAsync(ByVal ImgSetting As eImgSetting, ByVal ct As CancellationToken) As Task(Of eErrors)
        Return Await Task(Of eErrors).Factory.StartNew(
            Function()
                Dim ans As eErrors
                Do
                    If ct.IsCancellationRequested Then
                        Return eErrors.ABC_RETVAL_CANCELLED
                    End If
                    ans = ABCanonGetImgSetting(CameraHandle, ImgSetting)
                    If ans <> eErrors.ABC_RETVAL_BUSY Then Return ans
                Loop While True
                Return eErrors.ABC_RETVAL_CANCELLED
            End Function, ct)
    End Function

#End Region

#Region "SET ONE PARAMETER"
    ''' <summary>
    ''' The change described by SetType and Value is sent again after each BUSY reply; only the
    ''' final non-BUSY code comes back.
    ''' </summary>
    Public Async Function SetImgSettingAsync(ByVal ImgSetting As eImgSetting, ByVal SetType As eSetType, ByVal Value As Integer) As Task(Of eErrors)
        Return Await Task(Of eErrors).Factory.StartNew(
            Function()
                Dim ans As eErrors
                Do
                    ans = ABCanonSetImgSetting(CameraHandle, ImgSetting, SetType, Value)
                    If ans <> eErrors.ABC_RETVAL_BUSY Then Return ans
                Loop While True
                Return eErrors.ABC_RETVAL_CANCELLED
            End Function)
    End Function

    Public Async Function SetImgSettingAsync(ByVal ImgSetting As eImgSetting, ByVal SetType As eSetType, ByVal Value As Integer, ByVal ct As CancellationToken) As Task(Of eErrors)
        Return Await iExecAsync(ct,
            Function()
                Return ABCanonSetImgSetting(CameraHandle, ImgSetting, SetType, Value)
            End Function)
    End Function

    ''' <summary>
    ''' Same per-attempt token test as GetImgSettingTaskAsync.
    ''' </summary>
    Public Async Function SetImgSettingTaskAsync(ByVal ImgSetting As eImgSetting, ByVal SetType As eSetType, ByVal Value As Integer, ByVal ct As CancellationToken) As Task(Of eErrors)
        Return Await Task(Of eErrors).Factory.StartNew(
            Function()
                Dim ans As eErrors
                Do
                    If ct.IsCancellationRequested Then Return eErrors.ABC_RETVAL_CANCELLED
                    ans = ABCanonSetImgSetting(CameraHandle, ImgSetting, SetType, Value)
                    If ans <> eErrors.ABC_RETVAL_BUSY Then Return ans
                Loop While True
                Return eErrors.ABC_RETVAL_CANCELLED
            End Function, ct)
    End Function
#End Region

#Region "GET ALL PARAMETERS"
    ''' <summary>
    ''' Fills the shared gShotParms on a pool thread, so the sync property and the other async calls
    ''' write into the same array. The result code is not returned: an error other than BUSY returns
    ''' Nothing instead of the buffer.
    ''' </summary>
    Public Async Function GetAllImgSettingsAsync(ByVal ct As CancellationToken) As Task(Of UInt32())
        Return Await Task(Of UInt32()).Factory.StartNew(
            Function()
                Dim ans As eErrors
                ' The buffer length tracks the number of eImgSetting members (14), so each entry's
                ' index is the member's numeric value. The same array object is reused while the
                ' length already matches.
                Dim l As Integer = System.Enum.GetNames(GetType(eImgSetting)).Length
                If IsNothing(gShotParms) OrElse gShotParms.Length <> l Then
                    ReDim gShotParms(l - 1)
                End If

                Do
                    If ct.IsCancellationRequested Then Return Nothing
                    ans = ABCanonGetAllSettings(CameraHandle, gShotParms, l)
                    ' BUSY skips both tests and repeats the call. Any other negative code returns
                    ' Nothing, and zero or positive ends the loop with the filled buffer.
                    If ans <> eErrors.ABC_RETVAL_BUSY AndAlso IsError(ans) Then Return Nothing
                    If ans <> eErrors.ABC_RETVAL_BUSY Then Exit Do
                Loop While True
                ' The caller receives gShotParms itself, so a later call from any of these methods
                ' or from AllImgSettings overwrites the array already handed out.
                Return gShotParms
            End Function, ct)
    End Function

    ''' <summary>
    ''' Has no token and retries until the result is not BUSY; another error returns Nothing. It
    ''' also writes into the shared gShotParms.
    ''' </summary>
    Public Async Function GetAllImgSettingsAsync() As Task(Of UInt32())
        Return Await Task(Of UInt32()).Factory.StartNew(
            Function()
                Dim ans As eErrors
                ' Sized the same way as the token overload, so both overloads and the property
                ' agree on the buffer length.
                Dim l As Integer = System.Enum.GetNames(GetType(eImgSetting)).Length
                If IsNothing(gShotParms) OrElse gShotParms.Length <> l Then
                    ReDim gShotParms(l - 1)
                End If

                Do
                    ans = ABCanonGetAllSettings(CameraHandle, gShotParms, l)
                    If ans <> eErrors.ABC_RETVAL_BUSY AndAlso IsError(ans) Then Return Nothing
                    If ans <> eErrors.ABC_RETVAL_BUSY Then Exit Do
                Loop While True
                Return gShotParms
            End Function)
    End Function


    ''' <summary>
    ''' The token is checked before every attempt, and cancellation or an error returns Nothing.
    ''' </summary>
    Public Async Function GetAllImgSettingsTaskAsync(ByVal ct As CancellationToken) As Task(Of UInt32())
        Return Await Task(Of UInt32()).Factory.StartNew(
            Function()
                ' Same buffer sizing as the other whole-list getters.
                Dim l As Integer = System.Enum.GetNames(GetType(eImgSetting)).Length
                If IsNothing(gShotParms) OrElse gShotParms.Length <> l Then
                    ReDim gShotParms(l - 1)
                End If

                Do
                    If ct.IsCancellationRequested Then Return Nothing
                    Dim ans As eErrors
                    ans = ABCanonGetAllSettings(CameraHandle, gShotParms, l)
                    If ans <> eErrors.ABC_RETVAL_BUSY AndAlso IsError(ans) Then Return Nothing
                    If ans <> eErrors.ABC_RETVAL_BUSY Then Exit Do
                Loop While True
                Return gShotParms
            End Function, ct)
    End Function

#End Region

#End Region

    ''' <summary>
    ''' The first ABCanonGetList call passes no buffer and a length of 0 to learn the count; the
    ''' second fills an array of that size. The pair repeats until both calls report the same count;
    ''' for example, 5 then 6 reallocates and asks again.
    ''' </summary>
    Public Async Function GetShotParamValueListAsync(ByVal ShotParam As eImgSetting, ByVal ct As CancellationToken) As Task(Of UInt32())
        Return Await Task(Of UInt32()).Factory.StartNew(
            Function()
                Dim Arr() As UInt32
                Dim Size1, Size2 As Integer
                Do
                    Size1 = ABCanonGetList(CameraHandle, ShotParam, Nothing, 0)
                    ' The token is tested only after each size query, so a cancelled request still
                    ' makes one native call first.
                    If ct.IsCancellationRequested Then Return Nothing
                    If IsError(Size1) Then Return Nothing
                    ' A count of 0 gives ReDim Arr(-1), which is an empty array; it is returned if
                    ' the second call also reports 0.
                    ReDim Arr(Size1 - 1)
                    Size2 = ABCanonGetList(CameraHandle, ShotParam, Arr, Size1)
                    If IsError(Size2) Then Return Nothing
                Loop While Size1 <> Size2


                Return Arr
            End Function, ct)

    End Function

#End Region


End Class
