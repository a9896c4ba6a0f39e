Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Threading.Tasks

Partial Public Class ABCanon7
    Implements IDisposable

    Public Async Function GetImgSettingAsync(Setting As sImgSetting) As Task(Of eErrors)
        Return Await Me.GetImgSettingAsync(Setting, CancellationToken.None)
    End Function

    Public Async Function SetImgSettingAsync(Setting As sImgSetting, SetType As eAbMode, Value As UInteger) As Task(Of eErrors)
        Return Await Me.SetImgSettingAsync(Setting, SetType, Value, CancellationToken.None)
    End Function

    Public Async Function GetAllImgSettingsAsync() As Task(Of UInteger())
        Return Await Me.GetAllImgSettingsAsync(CancellationToken.None)
    End Function

    ''' <summary>
    ''' Only one shot may run at a time; a second call throws while gShootTCS is still set.
    ''' </summary>
    Public Async Function ShootAsyc() As Task(Of eErrors)
        If Me.gShootTCS IsNot Nothing Then
            Throw New InvalidOperationException("Shooting already in progress")
        End If
        Me.gShootTCS = New TaskCompletionSource(Of Object)()
        ' On success this waits for gShootTCS to be completed, which this method never does
        ' itself.
        Dim Result As eErrors = CType(ABCanonShoot(Me.CameraHandle), eErrors)
        If IsError(CInt(Result)) Then
            Me.CameraError = Result
        Else
            Me.CameraError = eErrors.ABC_RETVAL_OK
            Await Me.gShootTCS.Task
        End If
        ' Cleared on both the error and success paths so the next shot is allowed.
        Me.gShootTCS = Nothing
        Return Result
    End Function
End Class
