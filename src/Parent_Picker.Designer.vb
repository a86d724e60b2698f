<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Parent_Picker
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Parent_Picker))
        Me.FDataTree = New System.Windows.Forms.TreeView()
        Me.Select_butt = New System.Windows.Forms.Button()
        Me.Return_butt = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Tag_Holder = New System.Windows.Forms.Label()
        Me.Parent_ = New System.Windows.Forms.Label()
        Me.TagDesc_butt = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'FDataTree
        '
        Me.FDataTree.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.FDataTree.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FDataTree.Location = New System.Drawing.Point(12, 165)
        Me.FDataTree.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.FDataTree.Name = "FDataTree"
        Me.FDataTree.Size = New System.Drawing.Size(856, 1246)
        Me.FDataTree.TabIndex = 1
        '
        'Select_butt
        '
        Me.Select_butt.Location = New System.Drawing.Point(492, 1428)
        Me.Select_butt.Name = "Select_butt"
        Me.Select_butt.Size = New System.Drawing.Size(376, 73)
        Me.Select_butt.TabIndex = 2
        Me.Select_butt.UseVisualStyleBackColor = True
        '
        'Return_butt
        '
        Me.Return_butt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Return_butt.Location = New System.Drawing.Point(12, 1546)
        Me.Return_butt.Name = "Return_butt"
        Me.Return_butt.Size = New System.Drawing.Size(856, 70)
        Me.Return_butt.TabIndex = 3
        Me.Return_butt.Text = "Return"
        Me.Return_butt.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(453, 54)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Choose a Parent for:"
        '
        'Tag_Holder
        '
        Me.Tag_Holder.AutoSize = True
        Me.Tag_Holder.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tag_Holder.ForeColor = System.Drawing.Color.White
        Me.Tag_Holder.Location = New System.Drawing.Point(236, 100)
        Me.Tag_Holder.Name = "Tag_Holder"
        Me.Tag_Holder.Size = New System.Drawing.Size(114, 38)
        Me.Tag_Holder.TabIndex = 5
        Me.Tag_Holder.Text = "Label2"
        '
        'Parent_
        '
        Me.Parent_.AutoSize = True
        Me.Parent_.Location = New System.Drawing.Point(31, 9)
        Me.Parent_.Name = "Parent_"
        Me.Parent_.Size = New System.Drawing.Size(71, 25)
        Me.Parent_.TabIndex = 6
        Me.Parent_.Text = "Label2"
        Me.Parent_.Visible = False
        '
        'TagDesc_butt
        '
        Me.TagDesc_butt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TagDesc_butt.Location = New System.Drawing.Point(14, 1428)
        Me.TagDesc_butt.Name = "TagDesc_butt"
        Me.TagDesc_butt.Size = New System.Drawing.Size(370, 73)
        Me.TagDesc_butt.TabIndex = 7
        Me.TagDesc_butt.Text = "Tag -> Desc"
        Me.TagDesc_butt.UseVisualStyleBackColor = True
        '
        'Parent_Picker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = False
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.ClientSize = New System.Drawing.Size(887, 1644)
        Me.ControlBox = False
        Me.Controls.Add(Me.TagDesc_butt)
        Me.Controls.Add(Me.Parent_)
        Me.Controls.Add(Me.Tag_Holder)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Return_butt)
        Me.Controls.Add(Me.Select_butt)
        Me.Controls.Add(Me.FDataTree)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Parent_Picker"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Parent Selection"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents FDataTree As TreeView
    Friend WithEvents Select_butt As Button
    Friend WithEvents Return_butt As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Tag_Holder As Label
    Friend WithEvents Parent_ As Label
    Friend WithEvents TagDesc_butt As Button
End Class
