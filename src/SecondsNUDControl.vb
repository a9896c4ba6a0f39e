''' <summary>
''' Spin box that shows its value as two digits and raises Underflow or Overflow when a down or up
''' press at Minimum or Maximum leaves the value unchanged.
''' </summary>
Public Class SecondsNUDControl
    Inherits System.Windows.Forms.NumericUpDown

    Public Event Underflow(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Overflow(ByVal sender As Object, ByVal e As System.EventArgs)

    Protected Overrides Sub UpdateEditText()
        ' Pads to two digits, so 5 shows as 05.
        Me.Text = Me.Value.ToString("00")
    End Sub

    Public Overrides Sub DownButton()
        ' The value is captured before the base step; at 0 with Minimum 0, the value stays 0, so
        ' Underflow is raised.
        Dim Current As Int32 = Me.Value
        MyBase.DownButton()

        'did vlue change?
        If Current = Me.Value And Current = Me.Minimum Then
            RaiseEvent Underflow(Me, New EventArgs)
        End If
    End Sub

    Public Overrides Sub UpButton()
        ' Same check as DownButton, against Maximum.
        Dim Current As Int32 = Me.Value
        MyBase.UpButton()

        'did vlue change?
        If Current = Me.Value And Current = Me.Maximum Then
            RaiseEvent Overflow(Me, New EventArgs)
        End If
    End Sub
End Class
