<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Options_Window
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Options_Window))
        Me.Update_Ellipse = New System.Windows.Forms.Button()
        Me.Delete_Save = New System.Windows.Forms.Button()
        Me.Approve_Save = New System.Windows.Forms.Button()
        Me.Title = New System.Windows.Forms.Label()
        Me.Menu_Butt = New System.Windows.Forms.Button()
        Me.Import_but = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Update_Ellipse
        '
        Me.Update_Ellipse.Location = New System.Drawing.Point(38, 87)
        Me.Update_Ellipse.Margin = New System.Windows.Forms.Padding(2)
        Me.Update_Ellipse.Name = "Update_Ellipse"
        Me.Update_Ellipse.Size = New System.Drawing.Size(216, 65)
        Me.Update_Ellipse.TabIndex = 0
        Me.Update_Ellipse.Text = "Update Existing Ellipse list"
        Me.Update_Ellipse.UseVisualStyleBackColor = True
        '
        'Delete_Save
        '
        Me.Delete_Save.Location = New System.Drawing.Point(38, 325)
        Me.Delete_Save.Margin = New System.Windows.Forms.Padding(2)
        Me.Delete_Save.Name = "Delete_Save"
        Me.Delete_Save.Size = New System.Drawing.Size(216, 65)
        Me.Delete_Save.TabIndex = 1
        Me.Delete_Save.Text = "Delete Save"
        Me.Delete_Save.UseVisualStyleBackColor = True
        '
        'Approve_Save
        '
        Me.Approve_Save.Location = New System.Drawing.Point(38, 164)
        Me.Approve_Save.Margin = New System.Windows.Forms.Padding(2)
        Me.Approve_Save.Name = "Approve_Save"
        Me.Approve_Save.Size = New System.Drawing.Size(216, 65)
        Me.Approve_Save.TabIndex = 2
        Me.Approve_Save.Text = "Approve Save"
        Me.Approve_Save.UseVisualStyleBackColor = True
        '
        'Title
        '
        Me.Title.AutoSize = True
        Me.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Title.ForeColor = System.Drawing.Color.White
        Me.Title.Location = New System.Drawing.Point(69, 42)
        Me.Title.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Title.Name = "Title"
        Me.Title.Size = New System.Drawing.Size(181, 24)
        Me.Title.TabIndex = 3
        Me.Title.Text = "Additional Options"
        '
        'Menu_Butt
        '
        Me.Menu_Butt.Location = New System.Drawing.Point(38, 489)
        Me.Menu_Butt.Margin = New System.Windows.Forms.Padding(2)
        Me.Menu_Butt.Name = "Menu_Butt"
        Me.Menu_Butt.Size = New System.Drawing.Size(216, 65)
        Me.Menu_Butt.TabIndex = 4
        Me.Menu_Butt.Text = "Return To Menu"
        Me.Menu_Butt.UseVisualStyleBackColor = True
        '
        'Import_but
        '
        Me.Import_but.Location = New System.Drawing.Point(38, 242)
        Me.Import_but.Margin = New System.Windows.Forms.Padding(2)
        Me.Import_but.Name = "Import_but"
        Me.Import_but.Size = New System.Drawing.Size(216, 65)
        Me.Import_but.TabIndex = 5
        Me.Import_but.Text = "Import Save"
        Me.Import_but.UseVisualStyleBackColor = True
        '
        'Options_Window
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.ClientSize = New System.Drawing.Size(293, 445)
        Me.ControlBox = False
        Me.Controls.Add(Me.Import_but)
        Me.Controls.Add(Me.Menu_Butt)
        Me.Controls.Add(Me.Title)
        Me.Controls.Add(Me.Approve_Save)
        Me.Controls.Add(Me.Delete_Save)
        Me.Controls.Add(Me.Update_Ellipse)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Options_Window"
        Me.Text = "Additional Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Update_Ellipse As Button
    Friend WithEvents Delete_Save As Button
    Friend WithEvents Approve_Save As Button
    Friend WithEvents Title As Label
    Friend WithEvents Menu_Butt As Button
    Friend WithEvents Import_but As Button
End Class
