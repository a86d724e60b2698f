<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Export_Window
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Export_Window))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.EventLog1 = New System.Diagnostics.EventLog()
        Me.Export_Final = New System.Windows.Forms.Button()
        Me.ExportName = New System.Windows.Forms.Label()
        Me.Return_butt = New System.Windows.Forms.Button()
        Me.Logo = New System.Windows.Forms.PictureBox()
        Me.Export_Save = New System.Windows.Forms.Button()
        Me.ExportSubmitTT = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 22.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(58, 69)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(181, 59)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Export"
        '
        'EventLog1
        '
        Me.EventLog1.SynchronizingObject = Me
        '
        'Export_Final
        '
        Me.Export_Final.Location = New System.Drawing.Point(153, 417)
        Me.Export_Final.Margin = New System.Windows.Forms.Padding(2)
        Me.Export_Final.Name = "Export_Final"
        Me.Export_Final.Size = New System.Drawing.Size(363, 95)
        Me.Export_Final.TabIndex = 3
        Me.Export_Final.Text = "Export and Submit"
        Me.Export_Final.UseVisualStyleBackColor = True
        '
        'ExportName
        '
        Me.ExportName.AutoSize = True
        Me.ExportName.Font = New System.Drawing.Font("Microsoft Sans Serif", 22.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportName.ForeColor = System.Drawing.Color.White
        Me.ExportName.Location = New System.Drawing.Point(114, 163)
        Me.ExportName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ExportName.Name = "ExportName"
        Me.ExportName.Size = New System.Drawing.Size(187, 59)
        Me.ExportName.TabIndex = 4
        Me.ExportName.Text = "Label2"
        '
        'Return_butt
        '
        Me.Return_butt.Location = New System.Drawing.Point(153, 656)
        Me.Return_butt.Margin = New System.Windows.Forms.Padding(2)
        Me.Return_butt.Name = "Return_butt"
        Me.Return_butt.Size = New System.Drawing.Size(363, 86)
        Me.Return_butt.TabIndex = 5
        Me.Return_butt.Text = "Return To Menu"
        Me.Return_butt.UseVisualStyleBackColor = True
        '
        'Logo
        '
        Me.Logo.Image = CType(resources.GetObject("Logo.Image"), System.Drawing.Image)
        Me.Logo.Location = New System.Drawing.Point(40, 771)
        Me.Logo.Name = "Logo"
        Me.Logo.Padding = New System.Windows.Forms.Padding(0, 0, 25, 0)
        Me.Logo.Size = New System.Drawing.Size(561, 131)
        Me.Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Logo.TabIndex = 24
        Me.Logo.TabStop = False
        '
        'Export_Save
        '
        Me.Export_Save.Location = New System.Drawing.Point(153, 294)
        Me.Export_Save.Margin = New System.Windows.Forms.Padding(2)
        Me.Export_Save.Name = "Export_Save"
        Me.Export_Save.Size = New System.Drawing.Size(363, 95)
        Me.Export_Save.TabIndex = 25
        Me.Export_Save.Text = "Download Save"
        Me.Export_Save.UseVisualStyleBackColor = True
        '
        'ExportSubmitTT
        '
        Me.ExportSubmitTT.ToolTipTitle = "Help"
        '
        'Export_Window
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.ClientSize = New System.Drawing.Size(638, 961)
        Me.ControlBox = False
        Me.Controls.Add(Me.Export_Save)
        Me.Controls.Add(Me.Logo)
        Me.Controls.Add(Me.Return_butt)
        Me.Controls.Add(Me.ExportName)
        Me.Controls.Add(Me.Export_Final)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Export_Window"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export Window"
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents EventLog1 As EventLog
    Friend WithEvents Export_Final As Button
    Friend WithEvents ExportName As Label
    Friend WithEvents Return_butt As Button
    Friend WithEvents Logo As PictureBox
    Friend WithEvents Export_Save As Button
    Friend WithEvents ExportSubmitTT As ToolTip
End Class
