''' <summary>
''' Minutes-and-seconds entry built from two spinners, MM and SS, exposing the total as whole
''' seconds; a change in either raises ValueChanged, and SS overflow or underflow carries into MM.
''' </summary>
Public Class TimerUserControl

    Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

    Public Property Value() As Integer
        Get
            Return (MM.Value * 60) + SS.Value
        End Get
        Set(ByVal value As Integer)
            ' Split the total into minutes and remainder, e.g. 125 gives Min 2 and Sec 5.
            Dim Min As Int32 = value \ 60
            Dim Sec As Int32 = value - (Min * 60)
            MM.Value = Min
            SS.Value = Sec
        End Set
    End Property

    Private Sub MMSS_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MM.ValueChanged, SS.ValueChanged
        RaiseEvent ValueChanged(Me, New EventArgs)
    End Sub

    Private Sub SS_Overflow(ByVal sender As Object, ByVal e As System.EventArgs) Handles SS.Overflow
        Dim Min As Int32 = System.Convert.ToInt32(MM.Value)
        MM.UpButton()

        'incement
        If Min <> MM.Value Then
            SS.Value = SS.Minimum
        End If
    End Sub

    Private Sub SS_Underflow(ByVal sender As Object, ByVal e As System.EventArgs) Handles SS.Underflow
        Dim Min As Int32 = System.Convert.ToInt32(MM.Value)
        MM.DownButton()

        'decement
        If Min <> MM.Value Then
            ' Same check as overflow: seconds wrap to maximum only when the minute decrement took
            ' effect.
            SS.Value = SS.Maximum
        End If
    End Sub
End Class
