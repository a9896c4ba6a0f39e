''' <summary>
''' Modal settings dialog for saving images: it copies a RegistryConfig's destination folder, file
''' prefix, digit count, view mode and JPEG-only flag into its controls and shows itself. On OK it
''' writes the control values back and calls Save. The view mode travels through the ViewOption
''' field, which only the radio buttons' CheckedChanged handler sets, so loading checks a radio
''' button before the dialog is shown. Cancel closes without touching the config.
''' </summary>
Public Class SaveToSelection

    Private ViewOption As RegistryConfig.eViewImageMode
    Private gRegConfig As RegistryConfig

    Public Sub New()
        ' Add any initialization after the InitializeComponent() call.
        InitializeComponent()
    End Sub

Public Sub SaveToSelection_Load(ByVal Parent As Form, ByRef RegConfig As RegistryConfig)


        gRegConfig = RegConfig

        TxtDestinationFolder.Text = RegConfig.DestinationFolder
        TxtFilePrefix.Text = RegConfig.ImagePrefix
        Try
            ' A NumericUpDown throws when given a value outside its Minimum to Maximum range; the
            ' exception is swallowed so the control keeps its designer value.
            NUDDigits.Value = RegConfig.NumberOfDigits
        Catch ex As Exception

        End Try
        ' The enum's numeric value forms the control name, for example mode 2 looks up RBView2; an
        ' unmatched name yields Nothing and falls back to RBView0.
        Dim Selected As RadioButton = CType(ViewModeGroup.Controls("RBView" & RegConfig.ViewImageMode), RadioButton)

        ' Checking a button raises CheckedChanged, which sets ViewOption and enables or clears the
        ' checkbox.
        If IsNothing(Selected) Then
            RBView0.Checked = True
        Else
            Selected.Checked = True
        End If

        ' JPEGOnly is loaded only for the two viewer modes; for DoNotShow the checkbox stays
        ' unchecked.
        Select Case RegConfig.ViewImageMode
            Case RegistryConfig.eViewImageMode.DefaultImageViewer, RegistryConfig.eViewImageMode.DefaultImageViewerNotInTimer
                CkDefaultViewJPGOnly.Checked = RegConfig.JPEGOnly
        End Select

        ' Blocks until the dialog closes, so any config writes from BtnOK_Click are done by the
        ' time this returns.
        Me.ShowDialog(Parent)

    End Sub

    Private Sub BtnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBrowse.Click

        Dim FBD As New System.Windows.Forms.FolderBrowserDialog

        FBD.SelectedPath = TxtDestinationFolder.Text

        If System.Windows.Forms.DialogResult.OK = FBD.ShowDialog() Then
            TxtDestinationFolder.Text = FBD.SelectedPath
        End If

    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK

        gRegConfig.DestinationFolder = TxtDestinationFolder.Text
        gRegConfig.ImagePrefix = TxtFilePrefix.Text
        gRegConfig.NumberOfDigits = Convert.ToInt32(NUDDigits.Value)
        gRegConfig.ViewImageMode = ViewOption
        gRegConfig.JPEGOnly = CkDefaultViewJPGOnly.Checked

        gRegConfig.Save()

        Me.Close()

    End Sub

    Private Sub RBViewX_CheckedChanged(sender As Object, e As EventArgs) Handles RBView0.CheckedChanged, RBView1.CheckedChanged, RBView2.CheckedChanged

        ' The handler fires for both the button losing the check and the one gaining it; this test
        ' keeps only the latter, so the work runs once per change.
        If sender.checked = True Then
            If RBView0.Checked = True Then ViewOption = RegistryConfig.eViewImageMode.DoNotShow
            If RBView1.Checked = True Then ViewOption = RegistryConfig.eViewImageMode.DefaultImageViewer
            If RBView2.Checked = True Then ViewOption = RegistryConfig.eViewImageMode.DefaultImageViewerNotInTimer

            If ViewOption = RegistryConfig.eViewImageMode.DoNotShow Then
                CkDefaultViewJPGOnly.Enabled = False
                CkDefaultViewJPGOnly.Checked = False
            Else
                CkDefaultViewJPGOnly.Enabled = True
            End If

        End If
    End Sub

End Class
