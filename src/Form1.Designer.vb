<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container
        Me.picWaveform = New System.Windows.Forms.PictureBox
        Me.bnInit = New System.Windows.Forms.Button
        Me.edIniDirectory = New System.Windows.Forms.TextBox
        Me.bnReadINI = New System.Windows.Forms.Button
        Me.bnRCapture = New System.Windows.Forms.Button
        Me.bnStop = New System.Windows.Forms.Button
        Me.bnShutdown = New System.Windows.Forms.Button
        Me.bnSCapture = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picWaveform, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picWaveform
        '
        Me.picWaveform.Location = New System.Drawing.Point(12, 12)
        Me.picWaveform.Name = "picWaveform"
        Me.picWaveform.Size = New System.Drawing.Size(563, 246)
        Me.picWaveform.TabIndex = 0
        Me.picWaveform.TabStop = False
        Me.picWaveform.Visible = False
        '
        'bnInit
        '
        Me.bnInit.Location = New System.Drawing.Point(12, 272)
        Me.bnInit.Name = "bnInit"
        Me.bnInit.Size = New System.Drawing.Size(109, 23)
        Me.bnInit.TabIndex = 1
        Me.bnInit.Text = "Initial"
        Me.bnInit.UseVisualStyleBackColor = True
        '
        'edIniDirectory
        '
        Me.edIniDirectory.Location = New System.Drawing.Point(135, 311)
        Me.edIniDirectory.Name = "edIniDirectory"
        Me.edIniDirectory.Size = New System.Drawing.Size(291, 25)
        Me.edIniDirectory.TabIndex = 2
        Me.edIniDirectory.Text = "DSOParameter.ini"
        '
        'bnReadINI
        '
        Me.bnReadINI.Location = New System.Drawing.Point(12, 311)
        Me.bnReadINI.Name = "bnReadINI"
        Me.bnReadINI.Size = New System.Drawing.Size(109, 23)
        Me.bnReadINI.TabIndex = 3
        Me.bnReadINI.Text = "Read Ini File"
        Me.bnReadINI.UseVisualStyleBackColor = True
        '
        'bnRCapture
        '
        Me.bnRCapture.Location = New System.Drawing.Point(135, 350)
        Me.bnRCapture.Name = "bnRCapture"
        Me.bnRCapture.Size = New System.Drawing.Size(109, 23)
        Me.bnRCapture.TabIndex = 4
        Me.bnRCapture.Text = "Repeat Capture"
        Me.bnRCapture.UseVisualStyleBackColor = True
        '
        'bnStop
        '
        Me.bnStop.Location = New System.Drawing.Point(259, 350)
        Me.bnStop.Name = "bnStop"
        Me.bnStop.Size = New System.Drawing.Size(109, 23)
        Me.bnStop.TabIndex = 5
        Me.bnStop.Text = "Stop"
        Me.bnStop.UseVisualStyleBackColor = True
        '
        'bnShutdown
        '
        Me.bnShutdown.Location = New System.Drawing.Point(461, 350)
        Me.bnShutdown.Name = "bnShutdown"
        Me.bnShutdown.Size = New System.Drawing.Size(109, 23)
        Me.bnShutdown.TabIndex = 6
        Me.bnShutdown.Text = "Shutdown"
        Me.bnShutdown.UseVisualStyleBackColor = True
        '
        'bnSCapture
        '
        Me.bnSCapture.Location = New System.Drawing.Point(12, 350)
        Me.bnSCapture.Name = "bnSCapture"
        Me.bnSCapture.Size = New System.Drawing.Size(109, 23)
        Me.bnSCapture.TabIndex = 7
        Me.bnSCapture.Text = "Single Capture"
        Me.bnSCapture.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(587, 387)
        Me.Controls.Add(Me.bnSCapture)
        Me.Controls.Add(Me.bnShutdown)
        Me.Controls.Add(Me.bnStop)
        Me.Controls.Add(Me.bnRCapture)
        Me.Controls.Add(Me.bnReadINI)
        Me.Controls.Add(Me.edIniDirectory)
        Me.Controls.Add(Me.bnInit)
        Me.Controls.Add(Me.picWaveform)
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.picWaveform, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picWaveform As System.Windows.Forms.PictureBox
    Friend WithEvents bnInit As System.Windows.Forms.Button
    Friend WithEvents edIniDirectory As System.Windows.Forms.TextBox
    Friend WithEvents bnReadINI As System.Windows.Forms.Button
    Friend WithEvents bnRCapture As System.Windows.Forms.Button
    Friend WithEvents bnStop As System.Windows.Forms.Button
    Friend WithEvents bnShutdown As System.Windows.Forms.Button
    Friend WithEvents bnSCapture As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class
