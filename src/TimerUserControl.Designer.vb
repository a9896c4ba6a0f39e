<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimerUserControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.Label2 = New System.Windows.Forms.Label
        Me.MM = New System.Windows.Forms.NumericUpDown
        Me.SS = New SecondsNUDControl
        CType(Me.MM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(34, -2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = ":"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MM
        '
        Me.MM.Location = New System.Drawing.Point(0, 0)
        Me.MM.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.MM.Name = "MM"
        Me.MM.Size = New System.Drawing.Size(34, 20)
        Me.MM.TabIndex = 0
        Me.MM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SS
        '
        Me.SS.Location = New System.Drawing.Point(50, 0)
        Me.SS.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.SS.Name = "SS"
        Me.SS.Size = New System.Drawing.Size(34, 20)
        Me.SS.TabIndex = 1
        Me.SS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TimerUserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.MM)
        Me.Controls.Add(Me.SS)
        Me.MaximumSize = New System.Drawing.Size(87, 20)
        Me.MinimumSize = New System.Drawing.Size(87, 20)
        Me.Name = "TimerUserControl"
        Me.Size = New System.Drawing.Size(87, 20)
        CType(Me.MM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents SS As SecondsNUDControl
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents MM As System.Windows.Forms.NumericUpDown

End Class
