Imports System.Reflection

''' <summary>
''' The rules the timer settings rest on (job 6): seconds carry into minutes, and the dialog
''' clamps what it is given; and the settings kept for each camera.
''' </summary>
Public Class ControlTests

    <Fact>
    Public Sub TimerUserControl_SecondsCarryIntoMinutesAndBack()
        OnUi(Sub()
                 Dim Time As New TimerUserControl()
                 ' SS is a non-public property, read through reflection to reach the seconds
                 ' spinner.
                 Dim Seconds As NumericUpDown = CType(GetType(TimerUserControl).GetProperty("SS", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Time), NumericUpDown)
                 ' 125 seconds shows 5 in the seconds field, the other 120 going to the minutes.
                 Time.Value = 125
                 Assert.Equal(5D, Seconds.Value)
                 Time.Value = 59
                 ' Stepping seconds up from 59 carries into a minute, giving 60; stepping down
                 ' borrows back to 59, and at 0 a down step stays at 0.
                 Seconds.UpButton()
                 Assert.Equal(60, Time.Value)
                 Seconds.DownButton()
                 Assert.Equal(59, Time.Value)
                 Time.Value = 0
                 Seconds.DownButton()
                 Assert.Equal(0, Time.Value)
             End Sub)
    End Sub

    <Fact>
    Public Sub TimerSettings_ClampsItsValues_EvenOnCancel()
        OnUi(Sub()
                 ' Out-of-range values go in ByRef and come back clamped even after Cancel: -5
                 ' becomes 0, 9999 becomes 5940 and 1000 becomes 100.
                 Dim Delay As Integer = -5, Interval As Integer = 9999, Count As Integer = 1000, UseTimer As Boolean = True
                 WhenShown(Of TimerSettings)(Sub(Dialog) Dialog.BtnCancel.PerformClick())
                 Assert.Equal(DialogResult.Cancel, New TimerSettings().ShowSettingsDialog(Nothing, Delay, Interval, Count, UseTimer))
                 Assert.Equal({0, 5940, 100}, {Delay, Interval, Count})
             End Sub)
    End Sub

    <Fact>
    Public Sub RegistryConfig_KeepsEachCamerasOwnValues()
        ' Only the 350D's settings are changed; reading both keys back shows the 5D still at the
        ' defaults, so each camera's subkey is kept apart.
        KeepSettings(Serial5D)
        KeepSettings(Serial350D, Sub(Config)
                                     Config.ImagePrefix = "MINE_"
                                     Config.TimerEnabled = True
                                     Config.ViewImageMode = RegistryConfig.eViewImageMode.DefaultImageViewer
                                 End Sub)
        Dim Mine As New RegistryConfig("ABCanon7\" & Serial350D), Other As New RegistryConfig("ABCanon7\" & Serial5D)
        Assert.Equal({"MINE_", "True", "DefaultImageViewer"}, {Mine.ImagePrefix, CStr(Mine.TimerEnabled), Mine.ViewImageMode.ToString()})
        Assert.Equal({"IMG_", "False", "DoNotShow"}, {Other.ImagePrefix, CStr(Other.TimerEnabled), Other.ViewImageMode.ToString()})
        ' For the digit count, only a range is checked.
        Assert.InRange(Other.NumberOfDigits, 1, 6)
    End Sub

End Class
