''' <summary>
''' Lists the cameras it is handed, one line each, and shows itself modally; after OK the caller
''' reads SelectedIndex to connect with the library's own index.
''' </summary>
Public Class CameraSelection

    Private gCameras() As ABCanon7.sCameraData

    ''' <summary>
    ''' The index to connect with eConnectMode.ByIndex: the library's Idx of the chosen camera.
    ''' </summary>
    Public ReadOnly Property SelectedIndex As UInteger
        Get
            ' A list box position maps straight onto gCameras because ShowSelection adds one item
            ' per camera, in array order.
            Return gCameras(LBCameras.SelectedIndex).Idx
        End Get
    End Property

    Public Sub ShowSelection(ByVal Cameras() As ABCanon7.sCameraData)
        gCameras = Cameras
        LBCameras.Items.Clear()
        For Each Cam As ABCanon7.sCameraData In Cameras
            Dim Description As String = Cam.CameraName & " (S/N " & Cam.SerialNumber.ToString & ")"
            ' A camera that the library cannot use shows why.
            If Cam.Status <> ABCanon7.eCameraStatus.ABC_STS_OK Then Description &= " - " & Cam.Status.ToString
            LBCameras.Items.Add(Description)
        Next
        ' Preselects the first camera, so Cameras must hold at least one.
        LBCameras.SelectedIndex = 0
        Me.ShowDialog()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' With nothing selected the dialog stays open, because DialogResult is left unset.
        If LBCameras.SelectedIndex < 0 Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
