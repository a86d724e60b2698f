<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Equip_hierarchy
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Equip_hierarchy))
        Me.Site_list = New System.Windows.Forms.ComboBox()
        Me.Asset_list = New System.Windows.Forms.TreeView()
        Me.Return_but = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Go_button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Site_list
        '
        Me.Site_list.Location = New System.Drawing.Point(47, 116)
        Me.Site_list.Margin = New System.Windows.Forms.Padding(2)
        Me.Site_list.Name = "Site_list"
        Me.Site_list.Size = New System.Drawing.Size(640, 21)
        Me.Site_list.TabIndex = 0
        '
        'Asset_list
        '
        Me.Asset_list.Location = New System.Drawing.Point(47, 148)
        Me.Asset_list.Margin = New System.Windows.Forms.Padding(2)
        Me.Asset_list.Name = "Asset_list"
        Me.Asset_list.Size = New System.Drawing.Size(768, 767)
        Me.Asset_list.TabIndex = 1
        '
        'Return_but
        '
        Me.Return_but.Location = New System.Drawing.Point(368, 938)
        Me.Return_but.Margin = New System.Windows.Forms.Padding(2)
        Me.Return_but.Name = "Return_but"
        Me.Return_but.Size = New System.Drawing.Size(124, 28)
        Me.Return_but.TabIndex = 2
        Me.Return_but.Text = "Return"
        Me.Return_but.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(43, 38)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(296, 31)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Site Hierarchy Viewer"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(45, 90)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 24)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Site:"
        '
        'Go_button
        '
        Me.Go_button.Location = New System.Drawing.Point(691, 116)
        Me.Go_button.Margin = New System.Windows.Forms.Padding(2)
        Me.Go_button.Name = "Go_button"
        Me.Go_button.Size = New System.Drawing.Size(124, 28)
        Me.Go_button.TabIndex = 5
        Me.Go_button.Text = "View"
        Me.Go_button.UseVisualStyleBackColor = True
        '
        'Equip_hierarchy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(853, 575)
        Me.ControlBox = False
        Me.Controls.Add(Me.Go_button)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Return_but)
        Me.Controls.Add(Me.Asset_list)
        Me.Controls.Add(Me.Site_list)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Equip_hierarchy"
        Me.Text = "Hierarchy Viewer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Site_list As ComboBox
    Friend WithEvents Asset_list As TreeView
    Friend WithEvents Return_but As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Go_button As Button
End Class
