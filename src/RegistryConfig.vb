Imports Microsoft.Win32

''' <summary>
''' The settings kept for one camera, under HKEY_CURRENT_USER\Software\DeviceDescription, where
''' Main passes "ABCanon7\serial number", so each camera keeps its own.
''' </summary>
Public Class RegistryConfig

    ''' <summary>
    ''' Stored as its integer value under ViewImageMode; the destination dialog's second view option
    ''' saves DefaultImageViewerNotInTimer.
    ''' </summary>
    Public Enum eViewImageMode
        DoNotShow = 0
        DefaultImageViewer = 1
        DefaultImageViewerNotInTimer = 2
    End Enum

    ''' <summary>
    ''' Subkey path under HKEY_CURRENT_USER; the constructor and Save both open it, so Save writes
    ''' back to the key the values were read from.
    ''' </summary>
    Private gKeyName As String

    Public Property DestinationFolder As String
    Public Property ImagePrefix As String
    Public Property NumberOfDigits As Integer
    Public Property ViewImageMode As eViewImageMode
    Public Property JPEGOnly As Boolean
    Public Property AllowBULB As Boolean
    Public Property TimerEnabled As Boolean
    ' Timer times are in seconds.
    Public Property TimerDelay As Integer
    Public Property TimerInterval As Integer
    Public Property TimerCount As Integer

    ''' <summary>
    ''' Reads the settings of the camera; a camera seen for the first time gets the defaults.
    ''' </summary>
    Public Sub New(ByVal DeviceDescription As String)
        gKeyName = "Software\" & DeviceDescription
        ' CreateSubKey opens the key or creates it empty, so for a camera seen for the first time
        ' each GetValue below falls back to its default.
        Using Key As RegistryKey = Registry.CurrentUser.CreateSubKey(gKeyName)
            ' The default folder is ABCanon7 inside the user's Pictures folder.
            DestinationFolder = CStr(Key.GetValue("DestinationFolder", IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures), "ABCanon7")))
            ImagePrefix = CStr(Key.GetValue("ImagePrefix", "IMG_"))
            NumberOfDigits = CInt(Key.GetValue("NumberOfDigits", 4))
            ' The stored integer is cast back to the enum; a number outside 0 to 2 is kept as it
            ' is, not rejected.
            ViewImageMode = CType(Key.GetValue("ViewImageMode", eViewImageMode.DoNotShow), eViewImageMode)
            ' Booleans are stored as 0 or 1, and any non-zero value reads back as True.
            JPEGOnly = CInt(Key.GetValue("JPEGOnly", 0)) <> 0
            AllowBULB = CInt(Key.GetValue("AllowBULB", 0)) <> 0
            TimerEnabled = CInt(Key.GetValue("TimerEnabled", 0)) <> 0
            TimerDelay = CInt(Key.GetValue("TimerDelay", 0))
            ' The defaults are a 10-second interval and 10 shots.
            TimerInterval = CInt(Key.GetValue("TimerInterval", 10))
            TimerCount = CInt(Key.GetValue("TimerCount", 10))
        End Using
    End Sub

    Public Sub Save()
        ' Every property is written on each Save, so a value changed in the key by other code is
        ' overwritten.
        Using Key As RegistryKey = Registry.CurrentUser.CreateSubKey(gKeyName)
            Key.SetValue("DestinationFolder", DestinationFolder)
            Key.SetValue("ImagePrefix", ImagePrefix)
            Key.SetValue("NumberOfDigits", NumberOfDigits)
            ' The enum and booleans are written as integers, so the constructor's CType and CInt
            ' read them back unchanged.
            Key.SetValue("ViewImageMode", CInt(ViewImageMode))
            Key.SetValue("JPEGOnly", If(JPEGOnly, 1, 0))
            Key.SetValue("AllowBULB", If(AllowBULB, 1, 0))
            Key.SetValue("TimerEnabled", If(TimerEnabled, 1, 0))
            Key.SetValue("TimerDelay", TimerDelay)
            Key.SetValue("TimerInterval", TimerInterval)
            Key.SetValue("TimerCount", TimerCount)
        End Using
    End Sub

End Class
