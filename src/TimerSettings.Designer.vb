<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimerSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.NUDCount = New System.Windows.Forms.NumericUpDown
        Me.BtnOK = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.CkUseTimer = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.IntervalTime = New TimerUserControl
        Me.DelayTime = New TimerUserControl
        CType(Me.NUDCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(165, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Starting delay time (00:00 - 99:59)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(158, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Shooting interval (00:00 - 99:59)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Count (0 = unlimited)"
        '
        'NUDCount
        '
        Me.NUDCount.Location = New System.Drawing.Point(193, 68)
        Me.NUDCount.Name = "NUDCount"
        Me.NUDCount.Size = New System.Drawing.Size(45, 20)
        Me.NUDCount.TabIndex = 9
        Me.NUDCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Location = New System.Drawing.Point(46, 145)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(77, 28)
        Me.BtnOK.TabIndex = 10
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.Location = New System.Drawing.Point(172, 145)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(77, 28)
        Me.BtnCancel.TabIndex = 11
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'CkUseTimer
        '
        Me.CkUseTimer.AutoSize = True
        Me.CkUseTimer.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CkUseTimer.Location = New System.Drawing.Point(193, 101)
        Me.CkUseTimer.Name = "CkUseTimer"
        Me.CkUseTimer.Size = New System.Drawing.Size(15, 14)
        Me.CkUseTimer.TabIndex = 12
        Me.CkUseTimer.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 101)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Use Timer Shooting"
        '
        'IntervalTime
        '
        Me.IntervalTime.Location = New System.Drawing.Point(193, 37)
        Me.IntervalTime.MaximumSize = New System.Drawing.Size(87, 20)
        Me.IntervalTime.MinimumSize = New System.Drawing.Size(87, 20)
        Me.IntervalTime.Name = "IntervalTime"
        Me.IntervalTime.Size = New System.Drawing.Size(87, 20)
        Me.IntervalTime.TabIndex = 6
        Me.IntervalTime.Value = 1
        '
        'DelayTime
        '
        Me.DelayTime.Location = New System.Drawing.Point(193, 6)
        Me.DelayTime.MaximumSize = New System.Drawing.Size(87, 20)
        Me.DelayTime.MinimumSize = New System.Drawing.Size(87, 20)
        Me.DelayTime.Name = "DelayTime"
        Me.DelayTime.Size = New System.Drawing.Size(87, 20)
        Me.DelayTime.TabIndex = 5
        Me.DelayTime.Value = 1
        '
        'TimerSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(295, 185)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CkUseTimer)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.NUDCount)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.IntervalTime)
        Me.Controls.Add(Me.DelayTime)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "TimerSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Timer Settings"
        CType(Me.NUDCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DelayTime As CalsaRia.TimerUserControl
    Friend WithEvents IntervalTime As CalsaRia.TimerUserControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents NUDCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents CkUseTimer As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
