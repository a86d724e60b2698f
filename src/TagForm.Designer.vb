<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TagForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TagForm))
        Me.cmbSites = New System.Windows.Forms.ComboBox()
        Me.treAssets = New System.Windows.Forms.TreeView()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.cmbProcess = New System.Windows.Forms.ComboBox()
        Me.cmbEquip = New System.Windows.Forms.ComboBox()
        Me.btnAddChild = New System.Windows.Forms.Button()
        Me.txtSeq = New System.Windows.Forms.TextBox()
        Me.btnAttributeModify = New System.Windows.Forms.Button()
        Me.btnDispose = New System.Windows.Forms.Button()
        Me.grbSelected = New System.Windows.Forms.GroupBox()
        Me.lblSelectedTag = New System.Windows.Forms.Label()
        Me.btnReplace = New System.Windows.Forms.Button()
        Me.grbChild = New System.Windows.Forms.GroupBox()
        Me.txtCSeq = New System.Windows.Forms.TextBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.cmbCEquip = New System.Windows.Forms.ComboBox()
        Me.cmbCPro = New System.Windows.Forms.ComboBox()
        Me.lblNewTag = New System.Windows.Forms.Label()
        Me.txtSDescrip1 = New System.Windows.Forms.TextBox()
        Me.txtSDescrip2 = New System.Windows.Forms.TextBox()
        Me.grbSave = New System.Windows.Forms.GroupBox()
        Me.lblDesc1 = New System.Windows.Forms.Label()
        Me.lblDesc2 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.btnAuto = New System.Windows.Forms.Button()
        Me.btnChangeSeq = New System.Windows.Forms.Button()
        Me.btnChangePro = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.grbSelected.SuspendLayout()
        Me.grbChild.SuspendLayout()
        Me.grbSave.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbSites
        '
        Me.cmbSites.FormattingEnabled = True
        Me.cmbSites.Location = New System.Drawing.Point(297, 64)
        Me.cmbSites.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbSites.Name = "cmbSites"
        Me.cmbSites.Size = New System.Drawing.Size(481, 21)
        Me.cmbSites.TabIndex = 0
        '
        'treAssets
        '
        Me.treAssets.Location = New System.Drawing.Point(297, 89)
        Me.treAssets.Margin = New System.Windows.Forms.Padding(2)
        Me.treAssets.Name = "treAssets"
        Me.treAssets.Size = New System.Drawing.Size(480, 599)
        Me.treAssets.TabIndex = 1
        '
        'ListView1
        '
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(5, 18)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(2)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(255, 618)
        Me.ListView1.TabIndex = 7
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'cmbProcess
        '
        Me.cmbProcess.FormattingEnabled = True
        Me.cmbProcess.Location = New System.Drawing.Point(3, 33)
        Me.cmbProcess.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbProcess.Name = "cmbProcess"
        Me.cmbProcess.Size = New System.Drawing.Size(81, 21)
        Me.cmbProcess.TabIndex = 8
        '
        'cmbEquip
        '
        Me.cmbEquip.FormattingEnabled = True
        Me.cmbEquip.Location = New System.Drawing.Point(88, 33)
        Me.cmbEquip.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbEquip.Name = "cmbEquip"
        Me.cmbEquip.Size = New System.Drawing.Size(81, 21)
        Me.cmbEquip.TabIndex = 9
        '
        'btnAddChild
        '
        Me.btnAddChild.Location = New System.Drawing.Point(6, 273)
        Me.btnAddChild.Name = "btnAddChild"
        Me.btnAddChild.Size = New System.Drawing.Size(81, 28)
        Me.btnAddChild.TabIndex = 11
        Me.btnAddChild.Text = "Add Child +"
        Me.btnAddChild.UseVisualStyleBackColor = True
        '
        'txtSeq
        '
        Me.txtSeq.Enabled = False
        Me.txtSeq.Location = New System.Drawing.Point(173, 34)
        Me.txtSeq.MaxLength = 4
        Me.txtSeq.Name = "txtSeq"
        Me.txtSeq.Size = New System.Drawing.Size(81, 20)
        Me.txtSeq.TabIndex = 12
        '
        'btnAttributeModify
        '
        Me.btnAttributeModify.Location = New System.Drawing.Point(3, 65)
        Me.btnAttributeModify.Name = "btnAttributeModify"
        Me.btnAttributeModify.Size = New System.Drawing.Size(166, 28)
        Me.btnAttributeModify.TabIndex = 14
        Me.btnAttributeModify.Text = "Modify Attribute/s"
        Me.btnAttributeModify.UseVisualStyleBackColor = True
        '
        'btnDispose
        '
        Me.btnDispose.Location = New System.Drawing.Point(175, 99)
        Me.btnDispose.Name = "btnDispose"
        Me.btnDispose.Size = New System.Drawing.Size(81, 28)
        Me.btnDispose.TabIndex = 15
        Me.btnDispose.Text = "Dispose"
        Me.btnDispose.UseVisualStyleBackColor = True
        '
        'grbSelected
        '
        Me.grbSelected.Controls.Add(Me.Button2)
        Me.grbSelected.Controls.Add(Me.Button1)
        Me.grbSelected.Controls.Add(Me.lblDesc2)
        Me.grbSelected.Controls.Add(Me.lblDesc1)
        Me.grbSelected.Controls.Add(Me.txtSDescrip2)
        Me.grbSelected.Controls.Add(Me.txtSDescrip1)
        Me.grbSelected.Controls.Add(Me.btnReplace)
        Me.grbSelected.Controls.Add(Me.btnDispose)
        Me.grbSelected.Controls.Add(Me.btnAttributeModify)
        Me.grbSelected.Controls.Add(Me.txtSeq)
        Me.grbSelected.Controls.Add(Me.btnAddChild)
        Me.grbSelected.Controls.Add(Me.cmbEquip)
        Me.grbSelected.Controls.Add(Me.cmbProcess)
        Me.grbSelected.Controls.Add(Me.lblSelectedTag)
        Me.grbSelected.Location = New System.Drawing.Point(794, 46)
        Me.grbSelected.Name = "grbSelected"
        Me.grbSelected.Size = New System.Drawing.Size(277, 307)
        Me.grbSelected.TabIndex = 16
        Me.grbSelected.TabStop = False
        Me.grbSelected.Text = "Selected Tag"
        Me.grbSelected.Visible = False
        '
        'lblSelectedTag
        '
        Me.lblSelectedTag.AutoSize = True
        Me.lblSelectedTag.Location = New System.Drawing.Point(88, 18)
        Me.lblSelectedTag.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSelectedTag.Name = "lblSelectedTag"
        Me.lblSelectedTag.Size = New System.Drawing.Size(68, 13)
        Me.lblSelectedTag.TabIndex = 2
        Me.lblSelectedTag.Text = "SelectedTag"
        '
        'btnReplace
        '
        Me.btnReplace.Location = New System.Drawing.Point(175, 65)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(81, 28)
        Me.btnReplace.TabIndex = 16
        Me.btnReplace.Text = "Replace"
        Me.btnReplace.UseVisualStyleBackColor = True
        '
        'grbChild
        '
        Me.grbChild.Controls.Add(Me.btnChangePro)
        Me.grbChild.Controls.Add(Me.btnChangeSeq)
        Me.grbChild.Controls.Add(Me.btnAuto)
        Me.grbChild.Controls.Add(Me.Label2)
        Me.grbChild.Controls.Add(Me.Label3)
        Me.grbChild.Controls.Add(Me.TextBox2)
        Me.grbChild.Controls.Add(Me.TextBox3)
        Me.grbChild.Controls.Add(Me.txtCSeq)
        Me.grbChild.Controls.Add(Me.btnAdd)
        Me.grbChild.Controls.Add(Me.cmbCEquip)
        Me.grbChild.Controls.Add(Me.cmbCPro)
        Me.grbChild.Controls.Add(Me.lblNewTag)
        Me.grbChild.Location = New System.Drawing.Point(794, 359)
        Me.grbChild.Name = "grbChild"
        Me.grbChild.Size = New System.Drawing.Size(277, 329)
        Me.grbChild.TabIndex = 17
        Me.grbChild.TabStop = False
        Me.grbChild.Text = "Child Equipment"
        Me.grbChild.Visible = False
        '
        'txtCSeq
        '
        Me.txtCSeq.Enabled = False
        Me.txtCSeq.Location = New System.Drawing.Point(175, 54)
        Me.txtCSeq.MaxLength = 4
        Me.txtCSeq.Name = "txtCSeq"
        Me.txtCSeq.Size = New System.Drawing.Size(81, 20)
        Me.txtCSeq.TabIndex = 12
        Me.txtCSeq.UseSystemPasswordChar = False
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(6, 295)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(81, 28)
        Me.btnAdd.TabIndex = 11
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'cmbCEquip
        '
        Me.cmbCEquip.FormattingEnabled = True
        Me.cmbCEquip.Location = New System.Drawing.Point(90, 53)
        Me.cmbCEquip.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbCEquip.Name = "cmbCEquip"
        Me.cmbCEquip.Size = New System.Drawing.Size(81, 21)
        Me.cmbCEquip.TabIndex = 9
        '
        'cmbCPro
        '
        Me.cmbCPro.FormattingEnabled = True
        Me.cmbCPro.Location = New System.Drawing.Point(5, 53)
        Me.cmbCPro.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbCPro.Name = "cmbCPro"
        Me.cmbCPro.Size = New System.Drawing.Size(81, 21)
        Me.cmbCPro.TabIndex = 8
        '
        'lblNewTag
        '
        Me.lblNewTag.AutoSize = True
        Me.lblNewTag.Location = New System.Drawing.Point(90, 38)
        Me.lblNewTag.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNewTag.Name = "lblNewTag"
        Me.lblNewTag.Size = New System.Drawing.Size(49, 13)
        Me.lblNewTag.TabIndex = 2
        Me.lblNewTag.Text = "ChildTag"
        Me.lblNewTag.Visible = False
        '
        'txtSDescrip1
        '
        Me.txtSDescrip1.Enabled = False
        Me.txtSDescrip1.Location = New System.Drawing.Point(6, 146)
        Me.txtSDescrip1.MaxLength = 40
        Me.txtSDescrip1.Name = "txtSDescrip1"
        Me.txtSDescrip1.Size = New System.Drawing.Size(248, 20)
        Me.txtSDescrip1.TabIndex = 17
        '
        'txtSDescrip2
        '
        Me.txtSDescrip2.Enabled = False
        Me.txtSDescrip2.Location = New System.Drawing.Point(6, 205)
        Me.txtSDescrip2.MaxLength = 40
        Me.txtSDescrip2.Name = "txtSDescrip2"
        Me.txtSDescrip2.Size = New System.Drawing.Size(248, 20)
        Me.txtSDescrip2.TabIndex = 18
        '
        'grbSave
        '
        Me.grbSave.Controls.Add(Me.ListView1)
        Me.grbSave.Location = New System.Drawing.Point(12, 46)
        Me.grbSave.Name = "grbSave"
        Me.grbSave.Size = New System.Drawing.Size(267, 642)
        Me.grbSave.TabIndex = 18
        Me.grbSave.TabStop = False
        Me.grbSave.Text = "Current Save:"
        '
        'lblDesc1
        '
        Me.lblDesc1.AutoSize = True
        Me.lblDesc1.Location = New System.Drawing.Point(5, 130)
        Me.lblDesc1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDesc1.Name = "lblDesc1"
        Me.lblDesc1.Size = New System.Drawing.Size(69, 13)
        Me.lblDesc1.TabIndex = 17
        Me.lblDesc1.Text = "Description 1"
        Me.lblDesc1.Visible = False
        '
        'lblDesc2
        '
        Me.lblDesc2.AutoSize = True
        Me.lblDesc2.Location = New System.Drawing.Point(5, 189)
        Me.lblDesc2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDesc2.Name = "lblDesc2"
        Me.lblDesc2.Size = New System.Drawing.Size(69, 13)
        Me.lblDesc2.TabIndex = 19
        Me.lblDesc2.Text = "Description 2"
        Me.lblDesc2.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 214)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Description 2"
        Me.Label2.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 157)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Description 1"
        Me.Label3.Visible = False
        '
        'TextBox2
        '
        Me.TextBox2.Enabled = False
        Me.TextBox2.Location = New System.Drawing.Point(8, 230)
        Me.TextBox2.MaxLength = 40
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(248, 20)
        Me.TextBox2.TabIndex = 22
        '
        'TextBox3
        '
        Me.TextBox3.Enabled = False
        Me.TextBox3.Location = New System.Drawing.Point(8, 173)
        Me.TextBox3.MaxLength = 40
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(248, 20)
        Me.TextBox3.TabIndex = 21
        '
        'btnAuto
        '
        Me.btnAuto.Location = New System.Drawing.Point(175, 256)
        Me.btnAuto.Name = "btnAuto"
        Me.btnAuto.Size = New System.Drawing.Size(81, 23)
        Me.btnAuto.TabIndex = 20
        Me.btnAuto.Text = "Auto Create"
        Me.btnAuto.UseVisualStyleBackColor = True
        '
        'btnChangeSeq
        '
        Me.btnChangeSeq.Location = New System.Drawing.Point(175, 80)
        Me.btnChangeSeq.Name = "btnChangeSeq"
        Me.btnChangeSeq.Size = New System.Drawing.Size(81, 23)
        Me.btnChangeSeq.TabIndex = 24
        Me.btnChangeSeq.Text = "Change"
        Me.btnChangeSeq.UseVisualStyleBackColor = True
        '
        'btnChangePro
        '
        Me.btnChangePro.Location = New System.Drawing.Point(5, 80)
        Me.btnChangePro.Name = "btnChangePro"
        Me.btnChangePro.Size = New System.Drawing.Size(81, 23)
        Me.btnChangePro.TabIndex = 25
        Me.btnChangePro.Text = "Change"
        Me.btnChangePro.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(173, 167)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(81, 23)
        Me.Button1.TabIndex = 26
        Me.Button1.Text = "Change"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(173, 226)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(81, 23)
        Me.Button2.TabIndex = 27
        Me.Button2.Text = "Change"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TagForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1090, 721)
        Me.Controls.Add(Me.grbSave)
        Me.Controls.Add(Me.grbChild)
        Me.Controls.Add(Me.grbSelected)
        Me.Controls.Add(Me.treAssets)
        Me.Controls.Add(Me.cmbSites)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "TagForm"
        Me.Text = "TEM618"
        Me.grbSelected.ResumeLayout(False)
        Me.grbSelected.PerformLayout()
        Me.grbChild.ResumeLayout(False)
        Me.grbChild.PerformLayout()
        Me.grbSave.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbSites As ComboBox
    Friend WithEvents treAssets As TreeView
    Friend WithEvents ListView1 As ListView
    Friend WithEvents cmbProcess As ComboBox
    Friend WithEvents cmbEquip As ComboBox
    Friend WithEvents btnAddChild As Button
    Friend WithEvents txtSeq As TextBox
    Friend WithEvents btnAttributeModify As Button
    Friend WithEvents btnDispose As Button
    Friend WithEvents grbSelected As GroupBox
    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents lblDesc2 As Label
    Friend WithEvents lblDesc1 As Label
    Friend WithEvents txtSDescrip2 As TextBox
    Friend WithEvents txtSDescrip1 As TextBox
    Friend WithEvents btnReplace As Button
    Friend WithEvents lblSelectedTag As Label
    Friend WithEvents grbChild As GroupBox
    Friend WithEvents btnChangePro As Button
    Friend WithEvents btnChangeSeq As Button
    Friend WithEvents btnAuto As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents txtCSeq As TextBox
    Friend WithEvents btnAdd As Button
    Friend WithEvents cmbCEquip As ComboBox
    Friend WithEvents cmbCPro As ComboBox
    Friend WithEvents lblNewTag As Label
    Friend WithEvents grbSave As GroupBox
End Class
