<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Admin_login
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Admin_login))
        Me.Pass_lbl = New System.Windows.Forms.Label()
        Me.Pass_txtbox = New System.Windows.Forms.TextBox()
        Me.Cancel_ = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Pass_lbl
        '
        Me.Pass_lbl.AutoSize = True
        Me.Pass_lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.14286!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pass_lbl.Location = New System.Drawing.Point(110, 112)
        Me.Pass_lbl.Name = "Pass_lbl"
        Me.Pass_lbl.Size = New System.Drawing.Size(176, 39)
        Me.Pass_lbl.TabIndex = 0
        Me.Pass_lbl.Text = "Password:"
        '
        'Pass_txtbox
        '
        Me.Pass_txtbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pass_txtbox.Location = New System.Drawing.Point(342, 112)
        Me.Pass_txtbox.Name = "Pass_txtbox"
        Me.Pass_txtbox.Size = New System.Drawing.Size(332, 39)
        Me.Pass_txtbox.TabIndex = 1
        '
        'Cancel_
        '
        Me.Cancel_.Location = New System.Drawing.Point(194, 200)
        Me.Cancel_.Name = "Cancel_"
        Me.Cancel_.Size = New System.Drawing.Size(345, 65)
        Me.Cancel_.TabIndex = 2
        Me.Cancel_.Text = "Cancel"
        Me.Cancel_.UseVisualStyleBackColor = True
        '
        'Admin_login
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.ClientSize = New System.Drawing.Size(764, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.Cancel_)
        Me.Controls.Add(Me.Pass_txtbox)
        Me.Controls.Add(Me.Pass_lbl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Admin_login"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Admin Login"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Pass_lbl As Label
    Friend WithEvents Pass_txtbox As TextBox
    Friend WithEvents Cancel_ As Button
End Class
