<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Attribute_Load_Picker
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Attribute_Load_Picker))
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.N_Button = New System.Windows.Forms.Button()
        Me.P_Button = New System.Windows.Forms.Button()
        Me.Return_butt = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.GB1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB1.Location = New System.Drawing.Point(12, 107)
        Me.GB1.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(796, 1302)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        Me.GB1.Text = "Possible Loads"
        '
        'N_Button
        '
        Me.N_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N_Button.Location = New System.Drawing.Point(415, 1420)
        Me.N_Button.Name = "N_Button"
        Me.N_Button.Size = New System.Drawing.Size(393, 61)
        Me.N_Button.TabIndex = 1
        Me.N_Button.Text = "Next Page"
        Me.N_Button.UseVisualStyleBackColor = True
        '
        'P_Button
        '
        Me.P_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.P_Button.Location = New System.Drawing.Point(12, 1420)
        Me.P_Button.Name = "P_Button"
        Me.P_Button.Size = New System.Drawing.Size(393, 61)
        Me.P_Button.TabIndex = 2
        Me.P_Button.Text = "Previous Page"
        Me.P_Button.UseVisualStyleBackColor = True
        '
        'Return_butt
        '
        Me.Return_butt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Return_butt.Location = New System.Drawing.Point(12, 27)
        Me.Return_butt.Name = "Return_butt"
        Me.Return_butt.Size = New System.Drawing.Size(349, 57)
        Me.Return_butt.TabIndex = 3
        Me.Return_butt.Text = "Return to Menu"
        Me.Return_butt.UseVisualStyleBackColor = True
        '
        'Attribute_Load_Picker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.ClientSize = New System.Drawing.Size(820, 1493)
        Me.ControlBox = False
        Me.Controls.Add(Me.Return_butt)
        Me.Controls.Add(Me.P_Button)
        Me.Controls.Add(Me.N_Button)
        Me.Controls.Add(Me.GB1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Attribute_Load_Picker"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Selection"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GB1 As GroupBox
    Friend WithEvents N_Button As Button
    Friend WithEvents P_Button As Button
    Friend WithEvents Return_butt As Button
End Class
