<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main_Menu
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
        Me.Title = New System.Windows.Forms.Label()
        Me.Generate_Butt = New System.Windows.Forms.Button()
        Me.Modify_Butt = New System.Windows.Forms.Button()
        Me.Attribute_Butt = New System.Windows.Forms.Button()
        Me.Export_Butt = New System.Windows.Forms.Button()
        Me.Hierarchy_Butt = New System.Windows.Forms.Button()
        Me.Options_Butt = New System.Windows.Forms.Button()
        Me.Admin_Butt = New System.Windows.Forms.Button()
        Me.TagBrowser_Butt = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Title
        '
        Me.Title.AutoSize = True
        Me.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Title.ForeColor = System.Drawing.Color.White
        Me.Title.Location = New System.Drawing.Point(84, 30)
        Me.Title.Name = "Title"
        Me.Title.Size = New System.Drawing.Size(125, 24)
        Me.Title.TabIndex = 0
        Me.Title.Text = "Main Menu"
        '
        'Generate_Butt
        '
        Me.Generate_Butt.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Generate_Butt.Location = New System.Drawing.Point(38, 75)
        Me.Generate_Butt.Name = "Generate_Butt"
        Me.Generate_Butt.Size = New System.Drawing.Size(216, 45)
        Me.Generate_Butt.TabIndex = 1
        Me.Generate_Butt.Text = "Generate Tags"
        Me.Generate_Butt.UseVisualStyleBackColor = False
        '
        'Modify_Butt
        '
        Me.Modify_Butt.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Modify_Butt.Location = New System.Drawing.Point(38, 130)
        Me.Modify_Butt.Name = "Modify_Butt"
        Me.Modify_Butt.Size = New System.Drawing.Size(216, 45)
        Me.Modify_Butt.TabIndex = 2
        Me.Modify_Butt.Text = "Modify Tags"
        Me.Modify_Butt.UseVisualStyleBackColor = False
        '
        'Attribute_Butt
        '
        Me.Attribute_Butt.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Attribute_Butt.Location = New System.Drawing.Point(38, 185)
        Me.Attribute_Butt.Name = "Attribute_Butt"
        Me.Attribute_Butt.Size = New System.Drawing.Size(216, 45)
        Me.Attribute_Butt.TabIndex = 3
        Me.Attribute_Butt.Text = "Attributes"
        Me.Attribute_Butt.UseVisualStyleBackColor = False
        '
        'Export_Butt
        '
        Me.Export_Butt.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Export_Butt.Location = New System.Drawing.Point(38, 240)
        Me.Export_Butt.Name = "Export_Butt"
        Me.Export_Butt.Size = New System.Drawing.Size(216, 45)
        Me.Export_Butt.TabIndex = 4
        Me.Export_Butt.Text = "Export"
        Me.Export_Butt.UseVisualStyleBackColor = False
        '
        'Hierarchy_Butt
        '
        Me.Hierarchy_Butt.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Hierarchy_Butt.Location = New System.Drawing.Point(38, 295)
        Me.Hierarchy_Butt.Name = "Hierarchy_Butt"
        Me.Hierarchy_Butt.Size = New System.Drawing.Size(216, 45)
        Me.Hierarchy_Butt.TabIndex = 5
        Me.Hierarchy_Butt.Text = "Equipment Hierarchy"
        Me.Hierarchy_Butt.UseVisualStyleBackColor = False
        '
        'Options_Butt
        '
        Me.Options_Butt.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Options_Butt.Location = New System.Drawing.Point(38, 350)
        Me.Options_Butt.Name = "Options_Butt"
        Me.Options_Butt.Size = New System.Drawing.Size(216, 45)
        Me.Options_Butt.TabIndex = 6
        Me.Options_Butt.Text = "Options"
        Me.Options_Butt.UseVisualStyleBackColor = False
        '
        'Admin_Butt
        '
        Me.Admin_Butt.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Admin_Butt.Location = New System.Drawing.Point(38, 405)
        Me.Admin_Butt.Name = "Admin_Butt"
        Me.Admin_Butt.Size = New System.Drawing.Size(216, 45)
        Me.Admin_Butt.TabIndex = 7
        Me.Admin_Butt.Text = "Admin"
        Me.Admin_Butt.UseVisualStyleBackColor = False
        '
        'TagBrowser_Butt
        '
        Me.TagBrowser_Butt.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.TagBrowser_Butt.Location = New System.Drawing.Point(38, 460)
        Me.TagBrowser_Butt.Name = "TagBrowser_Butt"
        Me.TagBrowser_Butt.Size = New System.Drawing.Size(216, 45)
        Me.TagBrowser_Butt.TabIndex = 8
        Me.TagBrowser_Butt.Text = "Tag Browser"
        Me.TagBrowser_Butt.UseVisualStyleBackColor = False
        '
        'Main_Menu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(93, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(293, 530)
        Me.Controls.Add(Me.TagBrowser_Butt)
        Me.Controls.Add(Me.Admin_Butt)
        Me.Controls.Add(Me.Options_Butt)
        Me.Controls.Add(Me.Hierarchy_Butt)
        Me.Controls.Add(Me.Export_Butt)
        Me.Controls.Add(Me.Attribute_Butt)
        Me.Controls.Add(Me.Modify_Butt)
        Me.Controls.Add(Me.Generate_Butt)
        Me.Controls.Add(Me.Title)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Main_Menu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Main Menu"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Title As Label
    Friend WithEvents Generate_Butt As Button
    Friend WithEvents Modify_Butt As Button
    Friend WithEvents Attribute_Butt As Button
    Friend WithEvents Export_Butt As Button
    Friend WithEvents Hierarchy_Butt As Button
    Friend WithEvents Options_Butt As Button
    Friend WithEvents Admin_Butt As Button
    Friend WithEvents TagBrowser_Butt As Button
End Class
