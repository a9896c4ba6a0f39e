Imports System.Threading

Partial Public Class Main
    Inherits Form

    Private Async Sub Shoot()
        If RegConfig.TimerEnabled Then
            ' A press during a running series cancels it instead of starting another.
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
            ' TimerCount 0 means endless: Step 0 keeps Index at 0 until cancelled. TimerCount 3
            ' gives indexes 0 to 2, three shots.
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
                    ' With LastIndex -1 the loop runs no iterations.
                    LastIndex = -1
                End Try
            End If

            For Index As Integer = 0 To LastIndex Step StepValue
                ShowNotification(String.Format("Shooting image #{0}", ImageNumber), True)
                If gCancellationTS.IsCancellationRequested Then Exit For
                If gCancellationTS.IsCancellationRequested Then Exit For

                Dim DelayTask As Task = Nothing
                ' The interval starts before the shot, so it includes the shot's own time. The
                ' last shot gets no interval.
                If Index < LastIndex Then
                    DelayTask = Task.Delay(RegConfig.TimerInterval * 1000, gCancellationTS.Token)
                End If

                Dim Result As ABCanon7.eErrors = Await Camera.ShootAsyc()
                ' A failed shot keeps the same number for the next attempt.
                If Result = ABCanon7.eErrors.ABC_RETVAL_OK Then
                    ImageNumber += 1
                End If

                If Index < LastIndex Then
                    Try
                        ' Cancellation here is checked at the top of the next iteration.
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
            ' A cancelled source cannot be reset, so each series needs a new one.
            gCancellationTS = New CancellationTokenSource()
            InTimerShooting = False
        Else
            If Not gIgnoreButtonClicks Then
                Camera.Shoot()
                If Camera.CameraError = ABCanon7.eErrors.ABC_RETVAL_OK Then
                    gIgnoreButtonClicks = True
                    gShutterOpen = True
                End If
                UpdateAllButtonsStatus()
            End If
        End If
        BtnShoot.ImageIndex = iShootButtonImageIndex(False)
    End Sub
End Class
