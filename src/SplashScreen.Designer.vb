<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SplashScreen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SplashScreen))
        Me.Splash_photo = New System.Windows.Forms.PictureBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ProgressT = New System.Windows.Forms.Timer(Me.components)
        Me.LoadingT = New System.Windows.Forms.Label()
        CType(Me.Splash_photo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Splash_photo
        '
        Me.Splash_photo.Image = CType(resources.GetObject("Splash_photo.Image"), System.Drawing.Image)
        Me.Splash_photo.Location = New System.Drawing.Point(1, -10)
        Me.Splash_photo.Name = "Splash_photo"
        Me.Splash_photo.Size = New System.Drawing.Size(2592, 1217)
        Me.Splash_photo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Splash_photo.TabIndex = 2
        Me.Splash_photo.TabStop = False
        Me.Splash_photo.UseWaitCursor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(784, 1075)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(1219, 72)
        Me.ProgressBar1.TabIndex = 3
        Me.ProgressBar1.UseWaitCursor = True
        '
        'ProgressT
        '
        Me.ProgressT.Enabled = True
        Me.ProgressT.Interval = 1000
        '
        'LoadingT
        '
        Me.LoadingT.AutoSize = True
        Me.LoadingT.BackColor = System.Drawing.Color.Transparent
        Me.LoadingT.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoadingT.ForeColor = System.Drawing.Color.White
        Me.LoadingT.Location = New System.Drawing.Point(46, 28)
        Me.LoadingT.Name = "LoadingT"
        Me.LoadingT.Size = New System.Drawing.Size(91, 32)
        Me.LoadingT.TabIndex = 4
        Me.LoadingT.Text = "Label"
        '
        'SplashScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(2581, 1200)
        Me.ControlBox = False
        Me.Controls.Add(Me.LoadingT)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Splash_photo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SplashScreen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Loading..."
        CType(Me.Splash_photo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Splash_photo As System.Windows.Forms.PictureBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressT As System.Windows.Forms.Timer
    Friend WithEvents LoadingT As System.Windows.Forms.Label
End Class
