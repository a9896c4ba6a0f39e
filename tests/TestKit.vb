Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' What the tests share: the stand-in camera library's own exports (what a camera does on its
''' own), one thread for every window, and the ways a user reaches the program.
''' </summary>
Friend Module TestKit

    ''' <summary>
    ''' These serials are the ones the camera choice lists, such as S/N 35000001 for the 350D.
    ''' </summary>
    Public Const Serial350D As UInteger = 35000001, Serial5D As UInteger = 50000002

    ''' <summary>
    ''' The ABCStub_ exports drive the camera library from outside the program. Reset takes a camera
    ''' list such as "350D,5D" or "" for none, and the others act on one camera's handle.
    ''' </summary>
    <DllImport("ABCanon7.dll")>
    Friend Sub ABCStub_Reset(ByVal Cameras As String)
    End Sub
    <DllImport("ABCanon7.dll")>
    Friend Function ABCStub_SetModeDial(ByVal Handle As IntPtr, ByVal Dial As Integer) As Integer
    End Function
    <DllImport("ABCanon7.dll")>
    Friend Function ABCStub_SetBattery(ByVal Handle As IntPtr, ByVal Status As Integer) As Integer
    End Function
    <DllImport("ABCanon7.dll")>
    Friend Function ABCStub_Unplug(ByVal Handle As IntPtr) As Integer
    End Function
    <DllImport("ABCanon7.dll")>
    Friend Function ABCStub_FailAutofocus(ByVal Handle As IntPtr) As Integer
    End Function
    <DllImport("ABCanon7.dll")>
    Friend Function ABCStub_Fail(ByVal Handle As IntPtr, ByVal Calls As Integer, ByVal Code As Integer) As Integer
    End Function
    <DllImport("ABCanon7.dll")>
    Friend Function ABCStub_LastHandled(ByVal Handle As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Reads the private CameraHandle field by reflection to get the handle the ABCStub_ calls
    ''' need. If the field is missing, GetField returns Nothing and this throws.
    ''' </summary>
    Friend Function HandleOf(ByVal Camera As ABCanon7) As IntPtr
        Return CType(GetType(ABCanon7).GetField("CameraHandle", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Camera), IntPtr)
    End Function

    ''' <summary>
    ''' Reads the non-public Camera property, which is Nothing when no camera connected, as after
    ''' Cancel in the camera choice.
    ''' </summary>
    Friend Function CameraOf(ByVal Window As Main) As ABCanon7
        Return CType(GetType(Main).GetProperty("Camera", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Window), ABCanon7)
    End Function

    Friend Function NewFolder() As String
        ' The GUID in N format makes each name unique, so no two tests share a folder.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "calsaria-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>
    ''' Forgets what was kept for the camera, then keeps a fresh folder and the given changes.
    ''' </summary>
    Friend Function KeepSettings(ByVal Serial As UInteger, Optional ByVal Change As Action(Of RegistryConfig) = Nothing) As RegistryConfig
        ' The False argument makes a missing key no error, so the first run for a serial works
        ' too.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\ABCanon7\" & Serial, False)
        Dim Config As New RegistryConfig("ABCanon7\" & Serial)
        Config.DestinationFolder = NewFolder()
        ' The timer values are set before Change so a test can override them, and Save comes last
        ' so every change is stored.
        Config.TimerInterval = 1
        Config.TimerCount = 3
        If Change IsNot Nothing Then Change(Config)
        Config.Save()
        Return Config
    End Function

#Region "One thread for the windows"
    ''' <summary>
    ''' This queue feeds the one window thread, which takes jobs in the order they were added.
    ''' UiThread starts when the module is first used.
    ''' </summary>
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly UiThread As Thread = StartUiThread()

    Private Function StartUiThread() As Thread
        Dim T As New Thread(Sub()
                                For Each Job As Action In Work.GetConsumingEnumerable()
                                    Job()
                                Next
                            End Sub)
        ' As a background thread, its endless loop does not keep the test process alive. It is
        ' STA, as Windows Forms expects for its windows.
        T.IsBackground = True
        T.SetApartmentState(ApartmentState.STA)
        T.Start()
        Return T
    End Function

    ''' <summary>
    ''' Runs a test on the windows' thread, and closes every window it left open.
    ''' </summary>
    Friend Sub OnUi(ByVal Test As Action)
        ' A test's failure is captured here and rethrown on the caller's thread with its original
        ' stack, after the cleanup has run.
        Dim Failure As ExceptionDispatchInfo = Nothing
        Using Done As New ManualResetEventSlim()
            Work.Add(Sub()
                         Try
                             Test()
                         Catch ex As Exception
                             Failure = ExceptionDispatchInfo.Capture(ex)
                         End Try
                         ' Cleanup errors are swallowed so Done is always set. Otherwise Done.Wait
                         ' would block the caller for good.
                         Try
                             ' Events still on their way are let in before the windows close.
                             Pump(0.5)
                             ' OpenForms is copied first because closing a form removes it from
                             ' that collection.
                             For Each Window As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                 Window.Close()
                             Next
                             Pump(0.3)
                         Catch
                         End Try
                         Done.Set()
                     End Sub)
            Done.Wait()
        End Using
        If Failure IsNot Nothing Then Failure.Throw()
    End Sub

    Friend Sub Pump(ByVal Seconds As Double)
        Dim Limit As Date = Date.Now.AddSeconds(Seconds)
        ' The loop body runs at least once, so Pump(0) still handles pending messages.
        Do
            Application.DoEvents()
            Thread.Sleep(5)
        Loop While Date.Now < Limit
    End Sub

    Friend Sub WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Double = 10)
        Dim Limit As Date = Date.Now.AddSeconds(Seconds)
        ' The condition is checked before any pumping, so a condition that is already true returns
        ' at once. Past the limit (10 seconds by default), it throws.
        Do Until Condition()
            If Date.Now > Limit Then Throw New TimeoutException("The window did not get there in time")
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
    End Sub

    ''' <summary>
    ''' When a modal window that Match picks comes up, Act works it, from the window's own loop.
    ''' </summary>
    Friend Sub WhenShown(ByVal Match As Func(Of Form, Boolean), ByVal Act As Action(Of Form))
        ' A Windows Forms timer ticks on the thread that pumps messages, so it also fires inside a
        ' dialog's modal loop.
        Dim Ticker As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler Ticker.Tick, Sub()
                                    For Each Window As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If Window.Visible AndAlso Match(Window) Then
                                            ' The timer is disposed before Act runs, so each call
                                            ' handles one window once. Exit For stops the scan
                                            ' because Act may change OpenForms.
                                            Ticker.Dispose()
                                            Act(Window)
                                            Exit For
                                        End If
                                    Next
                                End Sub
        Ticker.Start()
    End Sub

    Friend Sub WhenShown(Of T As Form)(ByVal Act As Action(Of T))
        WhenShown(Function(Window) TypeOf Window Is T, Sub(Window) Act(CType(Window, T)))
    End Sub

    ''' <summary>
    ''' Answers the next message box with OK and hands back its text.
    ''' </summary>
    Friend Function NextMessage() As Func(Of String)
        ' The box is matched by the runtime's internal form type name, and its text is read from
        ' that form's private field. The returned function gives Nothing until the box has
        ' appeared.
        Dim Text As String = Nothing
        WhenShown(Function(Window) Window.GetType().Name = "MessageBoxForm",
                  Sub(Window)
                      Text = CStr(Window.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Window))
                      Window.Close()
                  End Sub)
        Return Function() Text
    End Function
#End Region

#Region "What a user does"
    Friend Function OpenMain(Optional ByVal Cameras As String = "350D") As Main
        ' The camera library is reset before the window is built, so each window sees a fresh
        ' camera list. The short pump lets the window load and connect.
        ABCStub_Reset(Cameras)
        Dim Window As New Main()
        Window.Show()
        Pump(0.2)
        Return Window
    End Function

    Friend Sub Press(ByVal Window As Form, ByVal Key As Keys)
        ' Calls the protected OnKeyDown on the form itself, so the form's key handling runs
        ' without focus or real input.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Window, {New KeyEventArgs(Key)})
        Application.DoEvents()
    End Sub

    Friend Sub Click(ByVal Target As Control)
        ' Used for controls such as picture boxes, which have no PerformClick.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Shoots with the Shoot button and waits for the picture to be saved, or for Done.
    ''' </summary>
    Friend Sub ShootAndWait(ByVal Window As Main, Optional ByVal Done As String = "Image saved")
        Window.BtnShoot.PerformClick()
        ' The saved or failure text can appear before the controls come back, so this also waits
        ' for Shoot to be enabled.
        WaitFor(Function() Window.PBLabel.Visible AndAlso Window.PBLabel.Text.StartsWith(Done))
        WaitFor(Function() Window.BtnShoot.Enabled)
    End Sub
#End Region

End Module
