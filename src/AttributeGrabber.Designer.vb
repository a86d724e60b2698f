<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttributeGrabber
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AttributeGrabber))
        Me.Attributes = New System.Windows.Forms.GroupBox()
        Me.Logo = New System.Windows.Forms.PictureBox()
        Me.Menu_Return = New System.Windows.Forms.Button()
        Me.TreePlant = New System.Windows.Forms.TreeView()
        Me.Title = New System.Windows.Forms.Label()
        Me.DataView_ = New System.Windows.Forms.Button()
        Me.Parent_Bind = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Saved_Name = New System.Windows.Forms.Label()
        Me.Changes_ = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReturnMenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tree_TagSwitch = New System.Windows.Forms.Button()
        Me.Excel_view = New System.Windows.Forms.Button()
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Attributes
        '
        Me.Attributes.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Attributes.ForeColor = System.Drawing.Color.White
        Me.Attributes.Location = New System.Drawing.Point(699, 103)
        Me.Attributes.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.Attributes.Name = "Attributes"
        Me.Attributes.Size = New System.Drawing.Size(2250, 1810)
        Me.Attributes.TabIndex = 0
        Me.Attributes.TabStop = False
        Me.Attributes.Text = "Attributes"
        '
        'Logo
        '
        Me.Logo.Image = CType(resources.GetObject("Logo.Image"), System.Drawing.Image)
        Me.Logo.Location = New System.Drawing.Point(2143, 1919)
        Me.Logo.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.Logo.Name = "Logo"
        Me.Logo.Size = New System.Drawing.Size(802, 160)
        Me.Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Logo.TabIndex = 1
        Me.Logo.TabStop = False
        '
        'Menu_Return
        '
        Me.Menu_Return.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Menu_Return.Location = New System.Drawing.Point(47, 2004)
        Me.Menu_Return.Name = "Menu_Return"
        Me.Menu_Return.Size = New System.Drawing.Size(584, 62)
        Me.Menu_Return.TabIndex = 25
        Me.Menu_Return.Text = "Return to Menu"
        Me.Menu_Return.UseVisualStyleBackColor = True
        '
        'TreePlant
        '
        Me.TreePlant.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.TreePlant.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreePlant.ForeColor = System.Drawing.Color.Black
        Me.TreePlant.Location = New System.Drawing.Point(47, 296)
        Me.TreePlant.Name = "TreePlant"
        Me.TreePlant.Size = New System.Drawing.Size(584, 1617)
        Me.TreePlant.TabIndex = 26
        Me.TreePlant.TabStop = False
        '
        'Title
        '
        Me.Title.AutoSize = True
        Me.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Title.ForeColor = System.Drawing.Color.White
        Me.Title.Location = New System.Drawing.Point(29, 90)
        Me.Title.Name = "Title"
        Me.Title.Size = New System.Drawing.Size(362, 48)
        Me.Title.TabIndex = 28
        Me.Title.Text = "Attribute Entering"
        '
        'DataView_
        '
        Me.DataView_.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DataView_.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataView_.Location = New System.Drawing.Point(699, 1919)
        Me.DataView_.Name = "DataView_"
        Me.DataView_.Size = New System.Drawing.Size(584, 62)
        Me.DataView_.TabIndex = 29
        Me.DataView_.Text = "View in Excel"
        Me.DataView_.UseVisualStyleBackColor = False
        '
        'Parent_Bind
        '
        Me.Parent_Bind.Location = New System.Drawing.Point(699, 54)
        Me.Parent_Bind.Name = "Parent_Bind"
        Me.Parent_Bind.Size = New System.Drawing.Size(230, 29)
        Me.Parent_Bind.TabIndex = 30
        Me.Parent_Bind.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(85, 160)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(171, 29)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Current Save:"
        '
        'Saved_Name
        '
        Me.Saved_Name.AutoSize = True
        Me.Saved_Name.ForeColor = System.Drawing.Color.White
        Me.Saved_Name.Location = New System.Drawing.Point(355, 164)
        Me.Saved_Name.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Saved_Name.Name = "Saved_Name"
        Me.Saved_Name.Size = New System.Drawing.Size(71, 25)
        Me.Saved_Name.TabIndex = 33
        Me.Saved_Name.Text = "Label3"
        '
        'Changes_
        '
        Me.Changes_.AutoSize = True
        Me.Changes_.ForeColor = System.Drawing.Color.White
        Me.Changes_.Location = New System.Drawing.Point(390, 213)
        Me.Changes_.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Changes_.Name = "Changes_"
        Me.Changes_.Size = New System.Drawing.Size(71, 25)
        Me.Changes_.TabIndex = 35
        Me.Changes_.Text = "Label4"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(53, 209)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(203, 29)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "Changes Saved:"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(2643, 38)
        Me.MenuStrip1.TabIndex = 36
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripMenuItem, Me.LoadToolStripMenuItem, Me.ReturnMenuToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(56, 34)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(158, 34)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'LoadToolStripMenuItem
        '
        Me.LoadToolStripMenuItem.Name = "LoadToolStripMenuItem"
        Me.LoadToolStripMenuItem.Size = New System.Drawing.Size(158, 34)
        Me.LoadToolStripMenuItem.Text = "Load"
        '
        'ReturnMenuToolStripMenuItem
        '
        Me.ReturnMenuToolStripMenuItem.Name = "ReturnMenuToolStripMenuItem"
        Me.ReturnMenuToolStripMenuItem.Size = New System.Drawing.Size(158, 34)
        Me.ReturnMenuToolStripMenuItem.Text = "Menu"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(68, 34)
        Me.HelpToolStripMenuItem.Text = "Help"
        Me.HelpToolStripMenuItem.Visible = False
        '
        'Tree_TagSwitch
        '
        Me.Tree_TagSwitch.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tree_TagSwitch.Location = New System.Drawing.Point(47, 1919)
        Me.Tree_TagSwitch.Name = "Tree_TagSwitch"
        Me.Tree_TagSwitch.Size = New System.Drawing.Size(584, 62)
        Me.Tree_TagSwitch.TabIndex = 37
        Me.Tree_TagSwitch.Text = "Tag -> Desc"
        Me.Tree_TagSwitch.UseVisualStyleBackColor = True
        '
        'Excel_view
        '
        Me.Excel_view.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Excel_view.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Excel_view.Location = New System.Drawing.Point(699, 2004)
        Me.Excel_view.Name = "Excel_view"
        Me.Excel_view.Size = New System.Drawing.Size(584, 62)
        Me.Excel_view.TabIndex = 38
        Me.Excel_view.Text = "Test button"
        Me.Excel_view.UseVisualStyleBackColor = False
        Me.Excel_view.Visible = False
        '
        'AttributeGrabber
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.ClientSize = New System.Drawing.Size(2643, 2124)
        Me.Controls.Add(Me.Excel_view)
        Me.Controls.Add(Me.Tree_TagSwitch)
        Me.Controls.Add(Me.Changes_)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Saved_Name)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Parent_Bind)
        Me.Controls.Add(Me.DataView_)
        Me.Controls.Add(Me.Title)
        Me.Controls.Add(Me.TreePlant)
        Me.Controls.Add(Me.Menu_Return)
        Me.Controls.Add(Me.Logo)
        Me.Controls.Add(Me.Attributes)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "AttributeGrabber"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Attribute Entry"
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Attributes As GroupBox
    Friend WithEvents Logo As PictureBox
    Friend WithEvents Menu_Return As Button
    Friend WithEvents TreePlant As TreeView
    Friend WithEvents Title As Label
    Friend WithEvents DataView_ As Button
    Friend WithEvents Parent_Bind As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Saved_Name As Label
    Friend WithEvents Changes_ As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LoadToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ReturnMenuToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Tree_TagSwitch As Button
    Friend WithEvents Excel_view As Button
End Class
