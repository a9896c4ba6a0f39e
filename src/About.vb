''' <summary>
''' Fills two labels with the program's title and version and the camera's library version, name,
''' serial number, firmware and owner, then shows itself modally over Parent until OK sets
''' DialogResult.
''' </summary>
Public Class About

    Public Sub ShowAbout(ByVal Parent As Form, ByVal Camera As ABCanon7)
        LblProgram.Text = My.Application.Info.Title & " " & My.Application.Info.Version.ToString
        LblCamera.Text = "ABCanon7 library " & ABCanon7.Version & vbCrLf &
                         Camera.CameraName & ", S/N " & Camera.SerialNumber.ToString & vbCrLf &
                         "Firmware " & String.Join(".", Camera.FWVersion) & vbCrLf &
                         "Owner: " & Camera.OwnerName
        Me.ShowDialog(Parent)
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
