''' <summary>
''' Modal dialog that edits a delay, an interval, a count and an enabled flag passed in by
''' reference, loading them into its controls, showing itself, and copying the control values back
''' only when the user confirms with OK.
''' </summary>
Public Class TimerSettings

    Public Function ShowSettingsDialog(ByVal Parent As Form, ByRef Delay As Integer, ByRef Interval As Integer, ByRef Count As Integer, ByRef TimerEnabled As Boolean) As DialogResult
        'limit numbers
        If Delay < 0 Then
            Delay = 0
        ElseIf Delay > 5940 Then
            Delay = 5940
        End If
        If Interval < 0 Then
            Interval = 0
        ElseIf Interval > 5940 Then
            Interval = 5940
        End If
        If Count < 0 Then
            Count = 0
        ElseIf Count > NUDCount.Maximum Then
            Count = NUDCount.Maximum
        End If

        'begin
        DelayTime.Value = Delay
        IntervalTime.Value = Interval
        NUDCount.Value = Count
        CkUseTimer.Checked = TimerEnabled

        'show dialogue
        Dim RES As DialogResult = Me.ShowDialog(Parent)

        'return
        If RES = Windows.Forms.DialogResult.OK Then
            ' Only on OK are the edited values written back, so Cancel leaves the caller's
            ' variables as clamped above.
            Delay = DelayTime.Value
            Interval = IntervalTime.Value
            Count = NUDCount.Value
            TimerEnabled = CkUseTimer.Checked
        End If

        Return RES
    End Function
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' On a modal form, setting DialogResult closes it and becomes ShowDialog's return value.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
