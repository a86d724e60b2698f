<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Generator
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Generator))
        Me.Pur_CB = New System.Windows.Forms.ComboBox()
        Me.Site_CB = New System.Windows.Forms.ComboBox()
        Me.Equip_CB = New System.Windows.Forms.ComboBox()
        Me.Pro_CB = New System.Windows.Forms.ComboBox()
        Me.Title = New System.Windows.Forms.Label()
        Me.Num_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.E9TagLbl = New System.Windows.Forms.Label()
        Me.Submit_Butt = New System.Windows.Forms.Button()
        Me.Quantity = New System.Windows.Forms.NumericUpDown()
        Me.TrainNum = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Menu_ = New System.Windows.Forms.MenuStrip()
        Me.FileMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewFileItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResetFileItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsOption = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadFileItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitFileItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DocumentationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReadMEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Logo = New System.Windows.Forms.PictureBox()
        Me.Menu_Return = New System.Windows.Forms.Button()
        Me.remove_button = New System.Windows.Forms.Button()
        Me.CorrectTag = New System.Windows.Forms.CheckBox()
        Me.STableName = New System.Windows.Forms.Label()
        Me.SStatus = New System.Windows.Forms.Label()
        Me.Search_Textbox = New System.Windows.Forms.TextBox()
        Me.Tictoc = New System.Windows.Forms.Timer(Me.components)
        Me.Verified_ = New System.Windows.Forms.RadioButton()
        Me.Verified_lbl = New System.Windows.Forms.Label()
        Me.Tree_TagSwitch = New System.Windows.Forms.Button()
        Me.Created_tree = New System.Windows.Forms.TreeView()
        Me.Attributes_Butt = New System.Windows.Forms.Button()
        Me.Parent_lbl = New System.Windows.Forms.Label()
        Me.AutoSaveTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.Quantity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrainNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Menu_.SuspendLayout()
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Pur_CB
        '
        Me.Pur_CB.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.Pur_CB.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pur_CB.FormattingEnabled = True
        Me.Pur_CB.Location = New System.Drawing.Point(38, 193)
        Me.Pur_CB.Margin = New System.Windows.Forms.Padding(2)
        Me.Pur_CB.Name = "Pur_CB"
        Me.Pur_CB.Size = New System.Drawing.Size(134, 28)
        Me.Pur_CB.TabIndex = 0
        Me.Pur_CB.Text = "Enter Status"
        '
        'Site_CB
        '
        Me.Site_CB.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Site_CB.ItemHeight = 20
        Me.Site_CB.Location = New System.Drawing.Point(38, 265)
        Me.Site_CB.Margin = New System.Windows.Forms.Padding(2)
        Me.Site_CB.Name = "Site_CB"
        Me.Site_CB.Size = New System.Drawing.Size(303, 28)
        Me.Site_CB.TabIndex = 1
        '
        'Equip_CB
        '
        Me.Equip_CB.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Equip_CB.ItemHeight = 20
        Me.Equip_CB.Location = New System.Drawing.Point(39, 415)
        Me.Equip_CB.Margin = New System.Windows.Forms.Padding(2)
        Me.Equip_CB.Name = "Equip_CB"
        Me.Equip_CB.Size = New System.Drawing.Size(302, 28)
        Me.Equip_CB.TabIndex = 3
        '
        'Pro_CB
        '
        Me.Pro_CB.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pro_CB.Location = New System.Drawing.Point(38, 339)
        Me.Pro_CB.Margin = New System.Windows.Forms.Padding(2)
        Me.Pro_CB.Name = "Pro_CB"
        Me.Pro_CB.Size = New System.Drawing.Size(303, 28)
        Me.Pro_CB.TabIndex = 2
        '
        'Title
        '
        Me.Title.AutoSize = True
        Me.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Title.ForeColor = System.Drawing.Color.White
        Me.Title.Location = New System.Drawing.Point(33, 55)
        Me.Title.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Title.Name = "Title"
        Me.Title.Size = New System.Drawing.Size(271, 29)
        Me.Title.TabIndex = 4
        Me.Title.Text = "Ellipse Tag Generator"
        '
        'Num_Button
        '
        Me.Num_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Num_Button.Location = New System.Drawing.Point(112, 531)
        Me.Num_Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Num_Button.Name = "Num_Button"
        Me.Num_Button.Size = New System.Drawing.Size(165, 52)
        Me.Num_Button.TabIndex = 4
        Me.Num_Button.Text = "Generate Tag"
        Me.Num_Button.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(35, 243)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 20)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Site"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(35, 318)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 20)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Process"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(35, 168)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 20)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Status"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(35, 393)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 20)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Equipment"
        '
        'E9TagLbl
        '
        Me.E9TagLbl.AutoSize = True
        Me.E9TagLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.E9TagLbl.ForeColor = System.Drawing.Color.Gold
        Me.E9TagLbl.Location = New System.Drawing.Point(151, 610)
        Me.E9TagLbl.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.E9TagLbl.Name = "E9TagLbl"
        Me.E9TagLbl.Size = New System.Drawing.Size(46, 24)
        Me.E9TagLbl.TabIndex = 11
        Me.E9TagLbl.Text = "Tag"
        Me.E9TagLbl.Visible = False
        '
        'Submit_Butt
        '
        Me.Submit_Butt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Submit_Butt.Location = New System.Drawing.Point(112, 741)
        Me.Submit_Butt.Margin = New System.Windows.Forms.Padding(2)
        Me.Submit_Butt.Name = "Submit_Butt"
        Me.Submit_Butt.Size = New System.Drawing.Size(165, 53)
        Me.Submit_Butt.TabIndex = 5
        Me.Submit_Butt.Text = "Record Tag/s"
        Me.Submit_Butt.UseVisualStyleBackColor = True
        '
        'Quantity
        '
        Me.Quantity.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Quantity.Location = New System.Drawing.Point(167, 712)
        Me.Quantity.Margin = New System.Windows.Forms.Padding(2)
        Me.Quantity.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Quantity.Name = "Quantity"
        Me.Quantity.Size = New System.Drawing.Size(46, 26)
        Me.Quantity.TabIndex = 15
        Me.Quantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Quantity.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'TrainNum
        '
        Me.TrainNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrainNum.Location = New System.Drawing.Point(167, 491)
        Me.TrainNum.Margin = New System.Windows.Forms.Padding(2)
        Me.TrainNum.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.TrainNum.Name = "TrainNum"
        Me.TrainNum.Size = New System.Drawing.Size(46, 26)
        Me.TrainNum.TabIndex = 16
        Me.TrainNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(48, 461)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(211, 20)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Within a train? ('0' if not):"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(57, 687)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(145, 20)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Copy Equipment:"
        '
        'Menu_
        '
        Me.Menu_.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.Menu_.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenuItem, Me.HelpToolStripMenuItem})
        Me.Menu_.Location = New System.Drawing.Point(0, 0)
        Me.Menu_.Name = "Menu_"
        Me.Menu_.Padding = New System.Windows.Forms.Padding(3, 1, 0, 1)
        Me.Menu_.Size = New System.Drawing.Size(852, 24)
        Me.Menu_.TabIndex = 19
        Me.Menu_.Text = "MenuStrip1"
        '
        'FileMenuItem
        '
        Me.FileMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewFileItem, Me.ResetFileItem, Me.SaveFileItem, Me.SaveAsOption, Me.LoadFileItem, Me.ExitFileItem})
        Me.FileMenuItem.Name = "FileMenuItem"
        Me.FileMenuItem.Size = New System.Drawing.Size(37, 22)
        Me.FileMenuItem.Text = "File"
        '
        'NewFileItem
        '
        Me.NewFileItem.Name = "NewFileItem"
        Me.NewFileItem.Size = New System.Drawing.Size(123, 22)
        Me.NewFileItem.Text = "New"
        '
        'ResetFileItem
        '
        Me.ResetFileItem.Name = "ResetFileItem"
        Me.ResetFileItem.Size = New System.Drawing.Size(123, 22)
        Me.ResetFileItem.Text = "Reset"
        '
        'SaveFileItem
        '
        Me.SaveFileItem.Name = "SaveFileItem"
        Me.SaveFileItem.Size = New System.Drawing.Size(123, 22)
        Me.SaveFileItem.Text = "Save"
        '
        'SaveAsOption
        '
        Me.SaveAsOption.Name = "SaveAsOption"
        Me.SaveAsOption.Size = New System.Drawing.Size(123, 22)
        Me.SaveAsOption.Text = "Save As..."
        '
        'LoadFileItem
        '
        Me.LoadFileItem.Name = "LoadFileItem"
        Me.LoadFileItem.Size = New System.Drawing.Size(123, 22)
        Me.LoadFileItem.Text = "Load"
        '
        'ExitFileItem
        '
        Me.ExitFileItem.Name = "ExitFileItem"
        Me.ExitFileItem.Size = New System.Drawing.Size(123, 22)
        Me.ExitFileItem.Text = "Exit"
        Me.ExitFileItem.Visible = False
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DocumentationToolStripMenuItem, Me.ReadMEToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'DocumentationToolStripMenuItem
        '
        Me.DocumentationToolStripMenuItem.Name = "DocumentationToolStripMenuItem"
        Me.DocumentationToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.DocumentationToolStripMenuItem.Text = "Documentation"
        '
        'ReadMEToolStripMenuItem
        '
        Me.ReadMEToolStripMenuItem.Name = "ReadMEToolStripMenuItem"
        Me.ReadMEToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ReadMEToolStripMenuItem.Text = "ReadME"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 10000
        '
        'Logo
        '
        Me.Logo.Image = CType(resources.GetObject("Logo.Image"), System.Drawing.Image)
        Me.Logo.Location = New System.Drawing.Point(32, 803)
        Me.Logo.Margin = New System.Windows.Forms.Padding(2)
        Me.Logo.Name = "Logo"
        Me.Logo.Size = New System.Drawing.Size(295, 68)
        Me.Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Logo.TabIndex = 23
        Me.Logo.TabStop = False
        '
        'Menu_Return
        '
        Me.Menu_Return.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Menu_Return.Location = New System.Drawing.Point(39, 896)
        Me.Menu_Return.Margin = New System.Windows.Forms.Padding(2)
        Me.Menu_Return.Name = "Menu_Return"
        Me.Menu_Return.Size = New System.Drawing.Size(301, 78)
        Me.Menu_Return.TabIndex = 24
        Me.Menu_Return.Text = "Return to Menu"
        Me.Menu_Return.UseVisualStyleBackColor = True
        '
        'remove_button
        '
        Me.remove_button.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.remove_button.Location = New System.Drawing.Point(600, 887)
        Me.remove_button.Margin = New System.Windows.Forms.Padding(2)
        Me.remove_button.Name = "remove_button"
        Me.remove_button.Size = New System.Drawing.Size(242, 35)
        Me.remove_button.TabIndex = 25
        Me.remove_button.Text = "Remove Tag"
        Me.remove_button.UseVisualStyleBackColor = True
        '
        'CorrectTag
        '
        Me.CorrectTag.AutoSize = True
        Me.CorrectTag.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CorrectTag.ForeColor = System.Drawing.Color.White
        Me.CorrectTag.Location = New System.Drawing.Point(96, 647)
        Me.CorrectTag.Margin = New System.Windows.Forms.Padding(2)
        Me.CorrectTag.Name = "CorrectTag"
        Me.CorrectTag.Size = New System.Drawing.Size(198, 21)
        Me.CorrectTag.TabIndex = 26
        Me.CorrectTag.Text = "Change Sequence Number"
        Me.CorrectTag.UseVisualStyleBackColor = True
        Me.CorrectTag.Visible = False
        '
        'STableName
        '
        Me.STableName.AutoSize = True
        Me.STableName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.STableName.ForeColor = System.Drawing.Color.White
        Me.STableName.Location = New System.Drawing.Point(48, 97)
        Me.STableName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.STableName.Name = "STableName"
        Me.STableName.Size = New System.Drawing.Size(57, 17)
        Me.STableName.TabIndex = 27
        Me.STableName.Text = "Label8"
        '
        'SStatus
        '
        Me.SStatus.AutoSize = True
        Me.SStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SStatus.ForeColor = System.Drawing.Color.White
        Me.SStatus.Location = New System.Drawing.Point(56, 120)
        Me.SStatus.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.SStatus.Name = "SStatus"
        Me.SStatus.Size = New System.Drawing.Size(57, 17)
        Me.SStatus.TabIndex = 28
        Me.SStatus.Text = "Label9"
        '
        'Search_Textbox
        '
        Me.Search_Textbox.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.Search_Textbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Search_Textbox.ForeColor = System.Drawing.Color.Gold
        Me.Search_Textbox.Location = New System.Drawing.Point(51, 593)
        Me.Search_Textbox.Margin = New System.Windows.Forms.Padding(2)
        Me.Search_Textbox.Name = "Search_Textbox"
        Me.Search_Textbox.Size = New System.Drawing.Size(86, 29)
        Me.Search_Textbox.TabIndex = 29
        Me.Search_Textbox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Search_Textbox.Visible = False
        '
        'Tictoc
        '
        '
        'Verified_
        '
        Me.Verified_.AutoCheck = False
        Me.Verified_.AutoSize = True
        Me.Verified_.Location = New System.Drawing.Point(186, 638)
        Me.Verified_.Margin = New System.Windows.Forms.Padding(2)
        Me.Verified_.Name = "Verified_"
        Me.Verified_.Size = New System.Drawing.Size(14, 13)
        Me.Verified_.TabIndex = 30
        Me.Verified_.TabStop = True
        Me.Verified_.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Verified_.UseVisualStyleBackColor = True
        '
        'Verified_lbl
        '
        Me.Verified_lbl.AutoSize = True
        Me.Verified_lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Verified_lbl.ForeColor = System.Drawing.Color.White
        Me.Verified_lbl.Location = New System.Drawing.Point(137, 662)
        Me.Verified_lbl.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Verified_lbl.Name = "Verified_lbl"
        Me.Verified_lbl.Size = New System.Drawing.Size(106, 20)
        Me.Verified_lbl.TabIndex = 31
        Me.Verified_lbl.Text = "Tag Verified"
        '
        'Tree_TagSwitch
        '
        Me.Tree_TagSwitch.Location = New System.Drawing.Point(374, 887)
        Me.Tree_TagSwitch.Margin = New System.Windows.Forms.Padding(2)
        Me.Tree_TagSwitch.Name = "Tree_TagSwitch"
        Me.Tree_TagSwitch.Size = New System.Drawing.Size(223, 35)
        Me.Tree_TagSwitch.TabIndex = 32
        Me.Tree_TagSwitch.Text = "Tag -> Desc"
        Me.Tree_TagSwitch.UseVisualStyleBackColor = True
        '
        'Created_tree
        '
        Me.Created_tree.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.Created_tree.ForeColor = System.Drawing.Color.White
        Me.Created_tree.Location = New System.Drawing.Point(374, 82)
        Me.Created_tree.Margin = New System.Windows.Forms.Padding(2, 2, 5, 2)
        Me.Created_tree.Name = "Created_tree"
        Me.Created_tree.Size = New System.Drawing.Size(470, 798)
        Me.Created_tree.TabIndex = 33
        '
        'Attributes_Butt
        '
        Me.Attributes_Butt.Location = New System.Drawing.Point(374, 934)
        Me.Attributes_Butt.Margin = New System.Windows.Forms.Padding(2)
        Me.Attributes_Butt.Name = "Attributes_Butt"
        Me.Attributes_Butt.Size = New System.Drawing.Size(469, 40)
        Me.Attributes_Butt.TabIndex = 34
        Me.Attributes_Butt.Text = "Attributes"
        Me.Attributes_Butt.UseVisualStyleBackColor = True
        '
        'Parent_lbl
        '
        Me.Parent_lbl.AutoSize = True
        Me.Parent_lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.14286!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Parent_lbl.ForeColor = System.Drawing.Color.White
        Me.Parent_lbl.Location = New System.Drawing.Point(370, 60)
        Me.Parent_lbl.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Parent_lbl.Name = "Parent_lbl"
        Me.Parent_lbl.Size = New System.Drawing.Size(82, 24)
        Me.Parent_lbl.TabIndex = 35
        Me.Parent_lbl.Text = "Parent: "
        Me.Parent_lbl.Visible = False
        '
        'AutoSaveTimer
        '
        Me.AutoSaveTimer.Enabled = True
        Me.AutoSaveTimer.Interval = 10000000
        '
        'Generator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = False
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.ClientSize = New System.Drawing.Size(852, 963)
        Me.Controls.Add(Me.Parent_lbl)
        Me.Controls.Add(Me.Attributes_Butt)
        Me.Controls.Add(Me.Created_tree)
        Me.Controls.Add(Me.Tree_TagSwitch)
        Me.Controls.Add(Me.Verified_lbl)
        Me.Controls.Add(Me.Verified_)
        Me.Controls.Add(Me.Search_Textbox)
        Me.Controls.Add(Me.SStatus)
        Me.Controls.Add(Me.STableName)
        Me.Controls.Add(Me.Logo)
        Me.Controls.Add(Me.CorrectTag)
        Me.Controls.Add(Me.remove_button)
        Me.Controls.Add(Me.Menu_Return)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TrainNum)
        Me.Controls.Add(Me.Quantity)
        Me.Controls.Add(Me.Submit_Butt)
        Me.Controls.Add(Me.E9TagLbl)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Num_Button)
        Me.Controls.Add(Me.Title)
        Me.Controls.Add(Me.Pro_CB)
        Me.Controls.Add(Me.Equip_CB)
        Me.Controls.Add(Me.Site_CB)
        Me.Controls.Add(Me.Pur_CB)
        Me.Controls.Add(Me.Menu_)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.Menu_
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Generator"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Generate Tags"
        CType(Me.Quantity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrainNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Menu_.ResumeLayout(False)
        Me.Menu_.PerformLayout()
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Pur_CB As ComboBox
    Friend WithEvents Site_CB As ComboBox
    Friend WithEvents Equip_CB As ComboBox
    Friend WithEvents Pro_CB As ComboBox
    Friend WithEvents Title As Label
    Friend WithEvents Num_Button As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents E9TagLbl As Label
    Friend WithEvents Submit_Butt As Button
    Friend WithEvents Quantity As NumericUpDown
    Friend WithEvents TrainNum As NumericUpDown
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Menu_ As MenuStrip
    Friend WithEvents FileMenuItem As ToolStripMenuItem
    Friend WithEvents NewFileItem As ToolStripMenuItem
    Friend WithEvents ResetFileItem As ToolStripMenuItem
    Friend WithEvents SaveFileItem As ToolStripMenuItem
    Friend WithEvents LoadFileItem As ToolStripMenuItem
    Friend WithEvents ExitFileItem As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DocumentationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Logo As PictureBox
    Friend WithEvents Menu_Return As Button
    Friend WithEvents remove_button As Button
    Friend WithEvents CorrectTag As CheckBox
    Friend WithEvents STableName As Label
    Friend WithEvents SStatus As Label
    Friend WithEvents Tictoc As Timer
    Friend WithEvents Search_Textbox As TextBox
    Friend WithEvents Verified_ As RadioButton
    Friend WithEvents Verified_lbl As Label
    Friend WithEvents Tree_TagSwitch As Button
    Friend WithEvents Created_tree As TreeView
    Friend WithEvents Attributes_Butt As Button
    Friend WithEvents ReadMEToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Parent_lbl As Label
    Friend WithEvents SaveAsOption As ToolStripMenuItem
    Friend WithEvents AutoSaveTimer As Timer
End Class
