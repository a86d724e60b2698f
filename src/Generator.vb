' Runs the tag-generation form: it builds new equipment plant numbers, records changes to existing
' equipment, and keeps each session as a named table in the Jet database next to the executable.
' On load it lists as saves the user tables that are not reference tables, reads the reference
' tables into in-memory DataTables, and builds the Created_Tags columns from the attribute
' template. The combo handlers cache the chosen site, process and equipment codes. Num_Button runs
' either tag generation through Sequence or Existing_find, depending on the purpose chosen in
' Pur_CB. Submit_Butt_Click then appends rows to Created_Tags and nodes to Created_tree, while
' dt_Equip_Current and Delete_table track which plant numbers are taken or disposed, so removing
' and reopening must keep all four in step. Access_Save rewrites a whole save table from
' Created_Tags, and Open_save rebuilds the tree and both tracking tables by replaying that table.
Imports System.IO
Imports System.ComponentModel
Imports System.Threading
Imports System.Data.OleDb

Public Class Generator
    ''' <summary>
    ''' The database file sits in the executable's folder. Every connection string in this form is
    ''' built from this path, and saves are stored as tables inside the same file.
    ''' </summary>
    Public Primary_Database As String = System.AppDomain.CurrentDomain.BaseDirectory & "Primary_Database.mdb"
    ''' <summary>
    ''' Equipment type reference rows. Equip_ACR, Equip_Desc, EGI and the class and type columns are
    ''' read from here when tag rows are built and when the equipment combo list is filtered.
    ''' </summary>
    Public dt_Equip_Types As New DataTable()
    ''' <summary>
    ''' Working list of existing plant numbers. Generated tags add placeholder rows here and
    ''' disposals move rows out to Delete_table, so Sequence and the existing-item lookups see the
    ''' session's own changes.
    ''' </summary>
    Public dt_Equip_Current As New DataTable()
    ''' <summary>
    ''' A second fill of Equip_Existing that is not edited. Open_save copies it over
    ''' dt_Equip_Current, so a reopened save is replayed onto the database state rather than onto
    ''' the previous session.
    ''' </summary>
    Public dt_Equip_Current_Mirror As New DataTable()
    Public dt_Processes As New DataTable()
    Public dt_Sites As New DataTable()
    Public Equip_No As String
    ''' <summary>
    ''' The session's output, one row per recorded tag. Its columns are ID plus the template's
    ''' attribute names, and Access_Save creates and fills save tables in this column order.
    ''' </summary>
    Public Created_Tags As New DataTable()
    ''' <summary>
    ''' Rows of ref_AttributeRestriction. Their "Attribute Display" values become the Created_Tags
    ''' columns at load.
    ''' </summary>
    Public dt_Template As New DataTable()
    ''' <summary>
    ''' Holds rows taken out of dt_Equip_Current by disposals, so that removing a Dispose tag can
    ''' put the original row back.
    ''' </summary>
    Public Delete_table As New DataTable()
    Public Shared Passed_text As String = Nothing
    ''' <summary>
    ''' Name of the save table currently open. Nothing means the session has never been saved, which
    ''' makes Save, Menu_Return and Attributes ask for a new name.
    ''' </summary>
    Public Current_Save As String = Nothing
    ''' <summary>
    ''' Set whenever tags are added or removed, and cleared only by a completed Access_Save or by
    ''' Open_save. Loading another save or leaving the form prompts while it is True.
    ''' </summary>
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' True while the remove button is in its "Resume" mode, with Remover attached to the tree's
    ''' AfterSelect event.
    ''' </summary>
    Public Remover_on As Boolean = False
    ''' <summary>
    ''' Desc1, Desc2, existing_par, equipClass and Equip_No hold the record last found by
    ''' Existing_find. Submit_Butt_Click copies them into the row it adds for an existing item.
    ''' </summary>
    Public Desc1 As String = Nothing
    Public Desc2 As String = Nothing
    Public existing_par As String = Nothing
    Public equipClass As String = Nothing
    ''' <summary>
    ''' Equip_Acr, Process_Code and Site_ are cached by the three combo Leave handlers, which
    ''' rebuild the tag prefix from them.
    ''' </summary>
    Public Equip_Acr As String = Nothing
    Public Process_Code As String = Nothing
    Public Site_ As String = Nothing
    ''' <summary>
    ''' True until the first Pur_CB selection. That selection attaches the combo handlers, and
    ''' CB_typing and the Leave handlers write nothing to Search_Textbox before it.
    ''' </summary>
    Public startup As Boolean = True
    ''' <summary>
    ''' Form size after load scaling. It becomes the minimum size, and Gen_resizing assigns it again
    ''' when the window is maximised.
    ''' </summary>
    Public formH As Integer
    Public formW As Integer
    ''' <summary>
    ''' When True, closing the form asks for confirmation. Code paths that close the form on purpose
    ''' clear it first.
    ''' </summary>
    Public display_exit_message As Boolean = True
    ''' <summary>
    ''' Plant number of the tree node last shown by Parent_ShowChange, passed on to the parent
    ''' picker.
    ''' </summary>
    Public current_selection As String = Nothing
    Public par_temp As String = Nothing
    ''' <summary>
    ''' Rows of TierTable. CB_typing uses them to cap which process tiers are offered for the chosen
    ''' site.
    ''' </summary>
    Public TierTbl As New DataTable()

    ''' <summary>
    ''' Scales the form for the screen, fills the save menu and the reference tables, then builds
    ''' the Created_Tags columns. Access_Connect has to run before the template loop, because
    ''' dt_Template is empty until it has filled it.
    ''' </summary>
    Public Sub Generator_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.BackColor = Color.FromArgb(93, 151, 50)


        'Setup for AV purposes
        Dim baseWidth As Integer = 2413
        ' Layout factors are the working-area size divided by these base sizes. For example, a
        ' working area 1040 pixels high gives 1040 / 1313 ≈ 0.79, so 12-point text becomes about
        ' 9.5 points.
        Dim baseHeight As Integer = 1313
        Dim screenWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width
        Dim screenHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
        Dim screenWidthFactor As Double = screenWidth / baseWidth
        Dim screenHeightFactor As Double = screenHeight / baseHeight


        SplashManager.UpdateLabel("Finding Saves...")

        ' Column 2 of the schema table is TABLE_NAME. Each user table that none of the tests below
        ' skips is treated as a save and gets a menu item.
        Dim Saves As DataTable = Find_Saves()
        For i As Integer = 0 To Saves.Rows.Count - 1
            If Saves.Rows(i)(2).ToString = "Equip_Types" Or Saves.Rows(i)(2).ToString = "Equip_Existing" Or Saves.Rows(i)(2).ToString = "Process_Types" Then Continue For
            ' The patterns with * skip whole families of tables, for example any name ending in
            ' _Attributes. The last two Like tests have no wildcard, so they only skip those exact
            ' names.
            If Saves.Rows(i)(2).ToString Like "*_Attributes" Then Continue For
            If Saves.Rows(i)(2).ToString Like "*_Approved" Then Continue For
            If Saves.Rows(i)(2).ToString Like "Ref_*" Then Continue For
            If Saves.Rows(i)(2).ToString Like "Site_Table" Then Continue For
            If Saves.Rows(i)(2).ToString Like "TierTable" Then Continue For

            Add_Saves(Saves.Rows(i)(2).ToString)
        Next

        SplashManager.UpdateProgress(20)
        SplashManager.UpdateLabel("Creating Tables...")
        ' ID comes first. Other code finds it by name, and Access_Save gives it a COUNTER type
        ' unless it is the last column.
        Created_Tags.Columns.Add("ID")
        SplashManager.UpdateProgress(20)
        SplashManager.UpdateLabel("Importing Table values...")
        Access_Connect()
        SplashManager.UpdateProgress(50)

        For Each d As DataRow In dt_Template.Rows
            ' Template rows showing "-" or "#N/A" produce no column. Every other display name
            ' becomes a column, so a repeated name would make Columns.Add throw.
            If d("Attribute Display").ToString <> "-" And d("Attribute Display").ToString <> "#N/A" Then Created_Tags.Columns.Add(d("Attribute Display").ToString)

        Next
        SplashManager.UpdateLabel("Filling Tagging Sheet...")
        SplashManager.UpdateProgress(10)
        STableName.Text = "Save Name: Not yet Saved"
        SStatus.Text = ""
        SplashManager.UpdateLabel("Opening App...")
        Verified_.Checked = False
        Verified_.Visible = False
        Verified_lbl.Visible = False
        CorrectTag.Visible = False
        Label6.Visible = False
        Quantity.Visible = False

        ' Clone copies only the schema, so Delete_table starts empty with the same columns as
        ' dt_Equip_Current. That match lets ImportRow move rows between the two tables in either
        ' direction.
        Delete_table = dt_Equip_Current.Clone


        'Font change
        Dim fsize As Single = 12 * screenHeightFactor
        Dim halfsize As Single = 9 * screenHeightFactor
        Dim Titlesize As Single = 18 * screenHeightFactor
        Dim Tagsize As Single = 14 * screenHeightFactor

        'Minimum scaling
        If screenHeightFactor < 0.7 Then
            ' Below a 0.7 height factor, both factors are floored at 0.7 and the fonts take fixed
            ' sizes in place of the scaled ones computed above. For example, a working area 768
            ' pixels high gives about 0.58, so layout uses 0.7 and buttons get 9.6 points.
            screenHeightFactor = 0.7
            screenWidthFactor = 0.7

            fsize = 9.6
            halfsize = 7.2
            Titlesize = 15.3
            Tagsize = 11.9
        End If

        With Created_tree
            ' The tree is scaled only in height and Y. Its X and width stay as designed, and the
            ' remove, switch and attribute button widths below are derived from that width.
            .Height *= screenHeightFactor
            .Location = New Point(Created_tree.Location.X, Created_tree.Location.Y * screenHeightFactor)
            .BackColor = Color.FromArgb(140, 198, 63)
        End With

        For Each i As Button In Me.Controls.OfType(Of Button)()
            With i
                .Font = New Drawing.Font("Microsoft Sans Serif", fsize, FontStyle.Bold)
                ' Buttons are scaled in size, but only their Y position moves. For example, a
                ' factor of 0.8 moves a button at Y 500 to Y 400 and leaves X alone.
                .Width *= screenWidthFactor
                .Height *= screenHeightFactor
                .Location = New Point(.Location.X, .Location.Y * screenHeightFactor)
                .BackColor = Color.FromArgb(230, 231, 232)


                If .Name = "remove_button" Then
                    ' remove_button fills the right half of the tree's width, starting 5 pixels
                    ' past its centre. Tree_TagSwitch gets the same width for the left half.
                    .Width = Created_tree.Width / 2 - 5
                    .Location = New Point(Created_tree.Location.X + Created_tree.Width / 2 + 5, .Location.Y)
                End If
                If .Name = "Tree_TagSwitch" Then .Width = Created_tree.Width / 2 - 5
                If .Name = "Attributes_Butt" Then .Width = Created_tree.Width

            End With
        Next

        For Each n As NumericUpDown In Me.Controls.OfType(Of NumericUpDown)()
            With n
                ' The spinners are placed 40 pixels above their buttons, which the loop above has
                ' already moved, so this loop depends on running after it.
                If .Name = "TrainNum" Then .Location = New Point(.Location.X, Num_Button.Location.Y - 40)
                If .Name = "Quantity" Then .Location = New Point(.Location.X, Submit_Butt.Location.Y - 40)
            End With
        Next
        'label resizing

        For Each i As Label In Me.Controls.OfType(Of Label)()
            Dim xLabel As Integer = i.Location.X
            ' Labels keep their X. Y is scaled and then raised 3 pixels.
            Dim yLabel As Single = i.Location.Y * screenHeightFactor - 3
            i.Location = New Point(xLabel, yLabel)
            With i
                'If it has Font property read (i.e. Isnt a Panel)
                If .GetType.GetProperty("Font").CanRead Then .Font = New Drawing.Font("Microsoft Sans Serif", fsize, FontStyle.Bold)
                If .Name = "Title" Then .Font = New Drawing.Font("Microsoft Sans Serif", Titlesize, FontStyle.Bold)
                If .Name = "Tag_" Then .Font = New Drawing.Font("Microsoft Sans Serif", Tagsize, FontStyle.Bold)
                ' Label5 and Label6 follow TrainNum and Quantity, which were moved above. They go
                ' to a quarter of the spinner's X and 95% of its Y, the same formula Gen_resizing
                ' uses at the loaded width.
                If .Name = "Label5" Then .Location = New Point(TrainNum.Location.X / 4, TrainNum.Location.Y * 0.95)
                If .Name = "Label6" Then .Location = New Point(Quantity.Location.X / 4, Quantity.Location.Y * 0.95)
                If .Name = "Tag_" Then .Location = New Point(Num_Button.Location.X, Num_Button.Location.Y * 1.1)


            End With

        Next


        'resize Combo Box
        For Each c As ComboBox In Me.Controls.OfType(Of ComboBox)()
            With c
                .Font = New Drawing.Font("Courier New", fsize, FontStyle.Regular)
                .Location = New Point(.Location.X, .Location.Y * screenHeightFactor)
            End With
        Next

        'Resize menustrip
        For Each it As MenuStrip In Me.Controls.OfType(Of MenuStrip)()
            With it
                ' Menu text gets the smaller scaled size rather than the button size.
                If .GetType.GetProperty("Font").CanRead Then .Font = New Drawing.Font("Microsoft Sans Serif", halfsize)
            End With
        Next




        With Logo
            .Height *= screenHeightFactor
            .Width *= screenWidthFactor
            .Location = New Point(.Location.X, .Location.Y * screenHeightFactor)
        End With

        CorrectTag.Location = New Point(CorrectTag.Location.X, CorrectTag.Location.Y * screenHeightFactor)

        With Search_Textbox
            .Width = Num_Button.Width * 1.5
            ' Search_Textbox is 1.5 times Num_Button's width, centred under it and 30 pixels
            ' below. Verified_ and then its label are each centred below the control placed before
            ' them, so the order of these three placements matters.
            .Location = New Point(Num_Button.Location.X + Num_Button.Width / 2 - .Width / 2, Num_Button.Location.Y + Num_Button.Height + 30)
            .Font = New Drawing.Font("Microsoft Sans Serif", Tagsize, FontStyle.Bold)
            .ForeColor = Color.White
            .BackColor = Color.FromArgb(140, 198, 63)
        End With
        Verified_.Location = New Point(Search_Textbox.Location.X + Search_Textbox.Width / 2 - Verified_.Width / 2, Search_Textbox.Location.Y + Search_Textbox.Height + 10)
        Verified_lbl.Location = New Point(Verified_.Location.X + Verified_.Width / 2 - Verified_lbl.Width / 2, Verified_.Location.Y + Verified_.Height + 10)

        Created_tree.Font = New Drawing.Font("Microsoft Sans Serif", Tagsize, FontStyle.Bold)

        'ANCHORING
        For Each i As Button In Me.Controls.OfType(Of Button)()
            ' With no anchor, a button keeps its place relative to the form as it resizes. Only
            ' the named buttons below are pinned to edges.
            i.Anchor = AnchorStyles.None
            With i
                If .Name = "remove_button" Then .Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
                If .Name = "Tree_TagSwitch" Then .Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
                If .Name = "Attributes_Butt" Then .Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
                If .Name = "Menu_Return" Then .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
                If .Name = "Submit_Butt" Then .Anchor = AnchorStyles.Right Or AnchorStyles.Left
                If .Name = "Num_Button" Then .Anchor = AnchorStyles.Right Or AnchorStyles.Left
            End With
        Next
        For Each i As Label In Me.Controls.OfType(Of Label)()
            With i

                .Anchor = AnchorStyles.None

                ' This replaces the None set just above, so every label ends up anchored Left, and
                ' Title is also pinned to the top.
                .Anchor = AnchorStyles.Left
                If .Name = "Title" Then .Anchor = AnchorStyles.Left Or AnchorStyles.Top
            End With
        Next
        'Anchoring numUP-Downs
        For Each n As NumericUpDown In Me.Controls.OfType(Of NumericUpDown)()
            With n
                .Anchor = AnchorStyles.None
                ' The spinners are anchored to the bottom only. Gen_resizing then recentres them
                ' against their buttons on every resize.
                .Anchor = AnchorStyles.Bottom
            End With
        Next

        'Anchoring comboboxes
        For Each c As ComboBox In Me.Controls.OfType(Of ComboBox)()
            With c
                .Anchor = AnchorStyles.None
                .Anchor = AnchorStyles.Left Or AnchorStyles.Right
            End With
        Next

        'Anchoring Created tree
        With Created_tree
            .Anchor = AnchorStyles.None
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        End With

        Logo.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

        ' These are prompt texts only. CB_typing is not attached until the first Pur_CB selection,
        ' so no filtering runs from them.
        Equip_CB.Text = "Equipment...Type to begin"
        Pro_CB.Text = "Process...Type to begin"
        Site_CB.Text = "Site...Type to begin"


        ' The loaded size becomes both the minimum size and the size Gen_resizing assigns when the
        ' window is maximised.
        Me.MinimumSize = Me.Size
        formW = Me.Width
        formH = Me.Height

        CorrectTag.Location = New Point(E9TagLbl.Location.X, E9TagLbl.Location.Y + 1.1 * E9TagLbl.Height)

        ' A Timer interval is in milliseconds, so the setting gives the number of milliseconds
        ' between AutoSave calls.
        AutoSaveTimer.Interval = My.Settings.AutoSaveSetting


        ' The splash closes only after all loading and layout are done.
        SplashManager.CloseSplash()


    End Sub
    'Form ID for resizing
    Public Const WM_NCLBUTTONDBLCLK As Int32 = &HA3
    ''' <summary>
    ''' Catches a double-click on the title bar (WM_NCLBUTTONDBLCLK), which maximises or restores
    ''' the window, and re-lays out the controls before default processing. Any exception from
    ''' either step is swallowed.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Try
            If m.Msg = WM_NCLBUTTONDBLCLK Then
                Gen_resizing()
            End If
            MyBase.WndProc(m)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every resize also re-lays out the controls that are placed relative to buttons.
    ''' </summary>
    Private Sub Form_size(sender As Object, e As EventArgs) Handles MyBase.Resize
        Gen_resizing()
    End Sub

    ''' <summary>
    ''' Recomputes the positions of controls that follow Num_Button and Submit_Butt, after the
    ''' anchors have moved those buttons.
    ''' </summary>
    Private Sub Gen_resizing()
        If Me.WindowState = FormWindowState.Maximized Then
            Me.AutoSize = False
            Me.Size = New System.Drawing.Size(formW, formH)
        End If


        ' Centres E9TagLbl under Num_Button and sets its Y to 1.2 button heights below the
        ' button's top. For example, a 50-pixel button at Y 400 puts the label at 460.
        Dim TagX As Integer = Num_Button.Location.X + Num_Button.Width / 2 - E9TagLbl.Width / 2
        Dim TagY As Integer = Num_Button.Location.Y + 1.2 * Num_Button.Height

        Dim QuantityX As Integer = Submit_Butt.Location.X + Submit_Butt.Width / 2 - Quantity.Width / 2

        Dim TrainNumX As Integer = Num_Button.Location.X + Num_Button.Width / 2 - TrainNum.Width / 2

        ' The spinners sit 0.73 button heights above their button's top. A 50-pixel button at Y
        ' 400 gives 363.5, which rounds to 364 when stored as an Integer.
        Dim QuantityY As Integer = Submit_Butt.Location.Y - 0.73 * Submit_Butt.Height
        Dim TrainNumY As Integer = Num_Button.Location.Y - 0.73 * Num_Button.Height

        'Anchoring numUP-Downs
        For Each n As NumericUpDown In Me.Controls.OfType(Of NumericUpDown)()
            With n
                'Interior 2x per button resizing: Direct resizing
                If .Name = "TrainNum" Then .Location = New Point(TrainNumX, TrainNumY)
                If .Name = "Quantity" Then .Location = New Point(QuantityX, QuantityY)
            End With
        Next


        ' A form wider than its loaded size puts the labels at 0.75 of the spinner's X and
        ' CorrectTag to the right of E9TagLbl. Otherwise the labels go to a quarter of the
        ' spinner's X and CorrectTag goes below the tag label, as at load. For example, TrainNum
        ' at X 400 gives 300 or 100.
        If Me.Width > formW Then
            For Each l As Label In Me.Controls.OfType(Of Label)()
                With l
                    If .Name = "Label5" Then .Location = New Point(TrainNum.Location.X * 0.75, TrainNum.Location.Y * 0.95)
                    If .Name = "Label6" Then .Location = New Point(Quantity.Location.X * 0.75, Quantity.Location.Y * 0.95)
                    If .Name = "Tag_" Then .Location = New Point(TagX, TagY)
                End With
            Next
            CorrectTag.Location = New Point(E9TagLbl.Location.X + 1.1 * E9TagLbl.Width, E9TagLbl.Location.Y)
        Else

            For Each l As Label In Me.Controls.OfType(Of Label)()
                With l
                    If .Name = "Label5" Then .Location = New Point(TrainNum.Location.X / 4, TrainNum.Location.Y * 0.95)
                    If .Name = "Label6" Then .Location = New Point(Quantity.Location.X / 4, Quantity.Location.Y * 0.95)
                    If .Name = "Tag_" Then .Location = New Point(TagX, TagY)
                End With
            Next
            CorrectTag.Location = New Point(E9TagLbl.Location.X, E9TagLbl.Location.Y + 1.1 * E9TagLbl.Height)
        End If

        With Search_Textbox
            .Location = New Point(Num_Button.Location.X + Num_Button.Width / 2 - .Width / 2, Num_Button.Location.Y + Num_Button.Height + 30)
        End With

        Verified_.Location = New Point(Search_Textbox.Location.X + Search_Textbox.Width / 2 - Verified_.Width / 2, Search_Textbox.Location.Y + Search_Textbox.Height + 10)
        Verified_lbl.Location = New Point(Verified_.Location.X + Verified_.Width / 2 - Verified_lbl.Width / 2, Verified_.Location.Y + Verified_.Height + 10)

    End Sub


    Private Sub TimerTick(sender As Object, e As EventArgs) Handles AutoSaveTimer.Tick
        ' Each tick hands the live Created_Tags table to a new Calls instance's AutoSave.
        Call New Calls().AutoSave(Created_Tags)
    End Sub

    ''' <summary>
    ''' Fills the reference DataTables over one open connection. If the connection fails to open,
    ''' all the tables stay empty, and load goes on without template columns or lookup rows.
    ''' </summary>
    Public Sub Access_Connect()

        Dim myConnection As New OleDbConnection
        Dim ConnString As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"

        Dim dbstring As String = Primary_Database
        Dim dbString2 As String = "Data Source =" & dbstring

        ConnString &= dbString2
        Dim dAdapter As OleDbDataAdapter

        Dim SQL1 As String = "SELECT * FROM Equip_Types"
        Dim SQL2 As String = "SELECT * FROM Process_Types"
        Dim SQL3 As String = "SELECT * FROM Equip_Existing"
        Dim SQL4 As String = "SELECT * FROM Site_Table"
        Dim SQL6 As String = "SELECT * FROM ref_AttributeRestriction"

        myConnection.ConnectionString = (ConnString)
        Try
            myConnection.Open()

        Catch ex As Exception

            MsgBox("Failed connection. No Data added to form - Restart Application")
            Exit Sub
        End Try

        dAdapter = New OleDbDataAdapter(SQL1, myConnection)
        ' Fill adds to whatever rows a table already holds. This method runs once, at load.
        dAdapter.Fill(dt_Equip_Types)

        dAdapter = New OleDbDataAdapter(SQL2, myConnection)
        dAdapter.Fill(dt_Processes)

        dAdapter = New OleDbDataAdapter(SQL3, myConnection)
        ' A separate adapter fills the mirror with its own rows, so later edits to
        ' dt_Equip_Current leave the mirror as read.
        dAdapter.Fill(dt_Equip_Current)
        dAdapter = New OleDbDataAdapter(SQL3, myConnection)
        dAdapter.Fill(dt_Equip_Current_Mirror)

        dAdapter = New OleDbDataAdapter(SQL6, myConnection)
        dAdapter.Fill(dt_Template)

        dAdapter = New OleDbDataAdapter(SQL4, myConnection)
        dAdapter.Fill(dt_Sites)

        Dim SQLtier As String = "SELECT * FROM TierTable"
        dAdapter = New OleDbDataAdapter(SQLtier, myConnection)
        dAdapter.Fill(TierTbl)

        myConnection.Close()

    End Sub
    ''' <summary>
    ''' Builds the tag for a new item from the three combo selections and shows it in E9TagLbl, with
    ''' Sequence appending the train and sequence number. Pur_CB attaches this handler to Num_Button
    ''' only while the purpose is In Service or Proposed.
    ''' </summary>
    Public Sub Num_Button_Click(sender As Object, e As EventArgs)
        Dim Pro_1 As String
        Dim SiteCode As String
        Dim Combo As String

        Try
            SiteCode = Site_CB.SelectedValue
            Pro_1 = Pro_CB.SelectedValue
            Combo = Equip_CB.SelectedValue
            ' A missing selection leaves its value Nothing, and the general catch reports it.
            If SiteCode Is Nothing Or Pro_1 Is Nothing Or Combo Is Nothing Then Throw New ArgumentNullException

            ' PRO equipment gives site-process with no sequence, for example site AB01 and process
            ' CD give AB01-CD. Tag is set here so that the visibility test below passes.
            If Combo = "PRO" Then
                Dim combined As String = SiteCode & "-" & Pro_1
                E9TagLbl.Text = combined
                E9TagLbl.Tag = E9TagLbl.Text
            Else
                ' A site code longer than five characters leaves the process out of the tag.
                If SiteCode.Length > 5 Then
                    ' For example, a six-character site ABCDEF with equipment EF gives ABCDEF-EF,
                    ' while site AB01 gives AB01-CD-EF.
                    Dim combined As String = SiteCode & "-" & Combo
                    E9TagLbl.Text = combined
                    ' The wait cursor covers Sequence's scan of dt_Equip_Current. It is reset once
                    ' the label has been placed.
                    Me.Cursor = Cursors.WaitCursor
                    Sequence(combined)
                Else
                    Dim combined As String = SiteCode & "-" & Pro_1 & "-" & Combo
                    E9TagLbl.Text = combined
                    Me.Cursor = Cursors.WaitCursor
                    Sequence(combined)
                End If
            End If


            ' Recentres E9TagLbl under Num_Button using its new text width, with the same formula
            ' as Gen_resizing.
            Dim TagX As Integer = Num_Button.Location.X + Num_Button.Width / 2 - E9TagLbl.Width / 2
            Dim TagY As Integer = Num_Button.Location.Y + 1.2 * Num_Button.Height
            E9TagLbl.Location = New Point(TagX, TagY)
            CorrectTag.Location = New Point(E9TagLbl.Location.X, E9TagLbl.Location.Y + 1.1 * E9TagLbl.Height)
            Me.Cursor = Cursors.Default
            ' Past 999 Sequence leaves Tag behind the text, and the label stays hidden.
            E9TagLbl.Visible = E9TagLbl.Text = E9TagLbl.Tag
            CorrectTag.Visible = E9TagLbl.Text = E9TagLbl.Tag
        Catch ex As IndexOutOfRangeException

            ' Both catches close and unbind every combo list, so the user has to type again to
            ' refill them through CB_typing.
            For Each i As ComboBox In Me.Controls.OfType(Of ComboBox)()
                i.DroppedDown = False
                i.DataSource = Nothing

            Next
            E9TagLbl.Visible = False
            CorrectTag.Visible = False
            MsgBox("Select valid values from dropdowns")


        Catch ex As Exception

            For Each i As ComboBox In Me.Controls.OfType(Of ComboBox)()
                i.DroppedDown = False
                i.DataSource = Nothing

            Next
            E9TagLbl.Visible = False
            CorrectTag.Visible = False
            MsgBox("Invalid fields, check all fields are filled out")

        End Try
    End Sub
    ''' <summary>
    ''' Appends "-", the train number and a zero-padded sequence to E9TagLbl.Text, one past the
    ''' highest sequence already used with the same prefix and train in dt_Equip_Current.
    ''' E9TagLbl.Tag is set to the finished text, except when the next number would pass 999.
    ''' </summary>
    Public Sub Sequence(Tag As String)
        'Function used to generate and track the sequence numbers for the created tags, then append to generated tag
        Dim Sect_num As New ArrayList
        Dim Plant_ As String = Tag
        Dim TrainNum_ As String = CStr(TrainNum.Value)
        Dim newNum As Integer
        'Searches the current equipment list to find a tag that matches the curent tag excluding the sequence, then finding the highest used sequence number
        Dim results = dt_Equip_Current.AsEnumerable(). _
            Where(Function(row) row.Field(Of String)("Plant_No") Like Plant_ & "-" & TrainNum_ & "*")

        ' Indexing a query result gives Nothing when nothing matched, which picks the 001 branch.
        ' For example, prefix AB01-CD-EF with train 2 becomes AB01-CD-EF-2001.
        If results(0) Is Nothing Then
            'If no existing item then start the sequence at 001
            E9TagLbl.Text += "-" & TrainNum_ & "001"
            E9TagLbl.Tag = E9TagLbl.Text

        Else

            For Each row In results
                ' The last three characters of each match are read as its sequence. For example,
                ' AB01-CD-EF-2007 and AB01-CD-EF-2012 give 7 and 12, so the next number is 13 and
                ' the suffix is -2013.
                Sect_num.Add(Int(Strings.Right(row("Plant_No"), 3)))
            Next


            newNum = MaxSeq(Sect_num) + 1
            ' Padding keeps the sequence at three digits: 5 becomes 005, 42 becomes 042, and 130
            ' stays 130. At 1000 the text is left without a suffix.
            If newNum > 999 Then
                MsgBox("Max value reached")
                E9TagLbl.Visible = False
            ElseIf newNum > 99 Then
                'Three digit sequence number
                E9TagLbl.Text += "-" & TrainNum_ & newNum.ToString
                E9TagLbl.Tag = E9TagLbl.Text
            ElseIf newNum > 9 Then

                'Two digit sequence number, padded with one zero
                E9TagLbl.Text += "-" & TrainNum_ & "0" & newNum.ToString
                E9TagLbl.Tag = E9TagLbl.Text

            Else
                'One digit sequence number, padded with two zeros

                E9TagLbl.Text += "-" & TrainNum_ & "00" & newNum.ToString
                E9TagLbl.Tag = E9TagLbl.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the largest value in the list, or 0 for an empty list. The first element seeds the
    ''' maximum, and the elements are compared late-bound as the numbers Int produced.
    ''' </summary>
    Private Function MaxSeq(ByVal sList As ArrayList) 'Call function to find max sequence number from a list
        Dim maxValue As Integer = 0
        For i As Integer = 0 To sList.Count - 1
            If i = 0 Then
                maxValue = sList(i)
            Else
                If sList(i) > maxValue Then maxValue = sList(i)

            End If
        Next
        MaxSeq = maxValue
    End Function
    ''' <summary>
    ''' The purpose node is found by exact Text among top-level nodes only. Each child gets the
    ''' plant number as Text and the descriptions as Tag, so Tree_TagSwitch can swap the two.
    ''' </summary>
    Private Sub Record_toTree(purpose As String, Tag_Code As String, Tag_descrip1 As String, Tag_descrip2 As String)
        'Adds the given information and description to the most relevant 'Parent' tag in the Created_tree (Tree view in form)
        Dim NodeIndex As Integer = 0
        Dim contains As Boolean
        Dim NodeTreeitem As TreeNode
        For i As Integer = 0 To Created_tree.Nodes.Count - 1
            If Created_tree.Nodes(i).Text = purpose Then
                contains = True
                NodeIndex = i
                Exit For
            End If
        Next

        If contains = True Then
            NodeTreeitem = New TreeNode
            With NodeTreeitem

                .Text = Tag_Code
                ' For example, "Pump" and "Water" give "Pump, Water". A missing Desc2 gives "Pump,
                ' ".
                .Tag = Tag_descrip1 & ", " & Tag_descrip2

            End With
            Created_tree.Nodes.Item(NodeIndex).Nodes.Add(NodeTreeitem)
        Else
            'Add parent
            NodeTreeitem = New TreeNode

            With NodeTreeitem

                .Tag = purpose
                .Text = purpose
            End With

            ' The new purpose node goes at the end of the list, which the child insertion below
            ' relies on by indexing Count - 1.
            Created_tree.Nodes.Add(NodeTreeitem)

            NodeTreeitem = New TreeNode


            With NodeTreeitem
                .Text = Tag_Code
                .Tag = Tag_descrip1 & ", " & Tag_descrip2
            End With

            'last added child
            Created_tree.Nodes(Created_tree.Nodes.Count - 1).Nodes.Add(NodeTreeitem)

        End If
        ' Expanding after each addition keeps every branch open.
        Created_tree.ExpandAll()

    End Sub
    ''' <summary>
    ''' One more than the highest ID in Created_Tags, so a removed row frees no ID in use.
    ''' </summary>
    Private Function Next_ID() As Integer
        ' With no rows, DefaultIfEmpty yields 0, so the first ID is 1. Val reads each stored ID
        ' text, for example "7" gives 7 and a blank gives 0.
        Return Created_Tags.AsEnumerable().Select(Function(r) Val(r("ID").ToString)).DefaultIfEmpty().Max() + 1
    End Function
    ''' <summary>
    ''' Follows Parent_Plant_No links depth-first from the given rows and imports each descendant
    ''' into childTbl. A row whose Plant_No is already there is not imported again. The inner loop
    ''' recurses once per child, each time with the whole child list, and that Plant_No check is
    ''' what keeps childTbl free of repeats.
    ''' </summary>
    Private Sub ChildrenCollector(ChildList As DataRow(), childTbl As DataTable) 'Run when Disposing of Equip & the equip has children, function to collect all lost children
        For Each equip As DataRow In ChildList
            'Code collects any existing children of the given equipment to help in reassignment of the children to appropriate
            'previous parents (As children are recorded as the Plant number of their parent in the tag) this column will become
            'obsolete and to display the confusion of the correct Parent - therefore should be noted when the parent is changed. 

            Try
                Dim filter1 As DataRow() = childTbl.Select("Plant_No ='" & equip("Plant_No").ToString & "'")
                If filter1.Count > 0 Then
                    'Child exists already
                Else
                    childTbl.ImportRow(equip)
                End If
            Catch ex As Exception

            End Try
            Dim filtered As DataRow() = dt_Equip_Current.Select("Parent_Plant_No = '" & equip("Plant_No").ToString & "'")
            If filtered.Count > 0 Then
                For Each c As DataRow In filtered
                    ChildrenCollector(filtered, childTbl)
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Records the current entry. For any purpose other than In Service or Proposed, it adds one
    ''' row for the verified existing item in Search_Textbox, and on Dispose it can also add the
    ''' item's descendants. Otherwise it adds Quantity new generated tags, or checks a hand-chosen
    ''' sequence number when CorrectTag is ticked.
    ''' </summary>
    Private Sub Submit_Butt_Click(sender As Object, e As EventArgs) Handles Submit_Butt.Click


        ' Forces node Text back to plant numbers before the duplicate check. In description view
        ' the comparison would run against descriptions instead.
        If Tree_TagSwitch.Text <> "Tag -> Desc" Then Tree_TagSwitch.PerformClick()
        ' Only second-level nodes are compared, because top-level nodes hold purpose names.
        For Each n As TreeNode In Created_tree.Nodes.Cast(Of TreeNode).SelectMany(Function(p) p.Nodes.Cast(Of TreeNode))

            ' This compares the generated label text, also for the existing-item path that
            ' follows.
            If E9TagLbl.Text = n.Text Then
                MsgBox("Error, this value has already been entered. Try another.")
                Exit Sub
            End If
        Next
        If Pur_CB.Text <> "In Service" And Pur_CB.Text <> "Proposed" Then

            ' Existing_find ticks Verified_ on a single match, and any edit of Search_Textbox
            ' clears it, so this requires a search made after the last edit.
            If Verified_.Checked = False Then
                MsgBox("Check to ensure that the tag has been verified")
                Exit Sub
            End If
            Dim question As String = "Are you sure you are wanting to " & Pur_CB.Text & " this equipment:" & vbLf & Search_Textbox.Text & vbLf & Desc1 & vbLf & Desc2
            Dim Mquest As MsgBoxResult = MsgBox(question, MsgBoxStyle.YesNo)
            If Mquest = MsgBoxResult.No Then
                MsgBox("Data will not be entered")
                Exit Sub
            End If

            'Finding which Equipment ACR is used for the record
            Dim Existing_String As String = Search_Textbox.Text
            Dim PurArr As DataRow()
            Dim Eq_Acr As String
            Try
                ' The acronym comes from the dash-separated plant number. Four or more parts give
                ' the third part, for example AB01-CD-EF-2013 gives EF. Three parts give the
                ' second, for example ABCDEF-EF-2001 gives EF. Fewer parts give PRO. Select then
                ' matches any Equip_ACR that contains it.
                Dim StringArr As String() = Existing_String.Split("-")
                If StringArr.Count > 3 Then
                    Eq_Acr = StringArr(2)
                ElseIf StringArr.Count > 2 Then
                    Eq_Acr = StringArr(1)
                Else
                    Eq_Acr = "PRO"
                End If
                PurArr = dt_Equip_Types.Select("Equip_ACR like '*" & Eq_Acr & "*'")
                ' Select does not throw on no match, so an unknown acronym is sent to the fallback
                ' here; Dispose reads no type.
                If PurArr.Count = 0 And Pur_CB.Text <> "Dispose" Then Throw New IndexOutOfRangeException

            Catch ex As Exception

                ' In the fallback, Replace is refused. Any other purpose takes the existing row's
                ' Equip_GRP_ID, finds the type whose EGI equals it, and uses that type's
                ' Equip_ACR.
                If Pur_CB.Text = "Replace" Then
                    MsgBox("You cannot replace this item, either this is a site or it is using the old naming. Dispose this item and create a new one")
                    Exit Sub
                Else
                    Dim da As DataRow() = dt_Equip_Current.Select("Plant_no = '" & Existing_String & "'")
                    Dim EAR As DataRow() = dt_Equip_Types.Select("EGI = '" & da(0)("Equip_GRP_ID") & "'")
                    Eq_Acr = EAR(0)("Equip_ACR")
                    PurArr = dt_Equip_Types.Select("Equip_ACR like '*" & Eq_Acr & "*'")
                End If


            End Try

            Dim childTbl As DataTable = dt_Equip_Current.Clone
            Dim Disposeck As Boolean = False
            If Pur_CB.Text = "Dispose" Then
                ' Direct children are rows whose Parent_Plant_No contains the plant number.
                ' ChildrenCollector then follows exact Parent_Plant_No matches further down.
                Dim children As DataRow() = dt_Equip_Current.Select("Parent_Plant_No like '*" & Existing_String & "*'")
                If children.Count > 0 Then
                    Dim message As String
                    message = "This item has children, dispose of these as well?"
                    Dim decis As MsgBoxResult = MsgBox(message, MsgBoxStyle.YesNo, "Disposing Equipment")
                    If decis = MsgBoxResult.Yes Then
                        Disposeck = True
                        ChildrenCollector(children, childTbl)
                    End If
                End If
                ' The disposed row moves to Delete_table before the tag row is built. That is why
                ' the Location lookup below, which reads dt_Equip_Current, is kept off the Dispose
                ' path.
                Dim DisposedRows As DataRow() = dt_Equip_Current.Select("Plant_No= '" & Existing_String & "'")
                Delete_table.ImportRow(DisposedRows(0))
                dt_Equip_Current.Rows.Remove(DisposedRows(0))
            End If

            'Adds record to the 'tree'

            'Adds the correct information to the created Tags Table for use later in Generating Tags in a Sheet

            Record_toTree(Pur_CB.Text, Existing_String, Desc1, Desc2)

            Dim NumberID As Integer = Next_ID()
            Dim TagRow As DataRow = Created_Tags.NewRow()

            ' Only columns with these names get values, and other template columns stay null.
            ' Dispose rows get only the identity, description and purpose columns.
            For Each c As DataColumn In Created_Tags.Columns

                If c.ColumnName = "Equipment Number" Then
                    TagRow(c) = Equip_No

                ElseIf c.ColumnName = "ID" Then
                    TagRow(c) = NumberID
                ElseIf c.ColumnName = "Plant_No" Then
                    TagRow(c) = Existing_String
                ElseIf c.ColumnName = "Desc1" Then
                    TagRow(c) = Desc1
                ElseIf c.ColumnName = "Desc2" Then
                    TagRow(c) = Desc2

                ElseIf c.ColumnName = "Purpose" Then
                    TagRow(c) = Pur_CB.Text
                End If

                If Pur_CB.Text <> "Dispose" Then
                    If c.ColumnName = "Equip_Class" Then
                        TagRow(c) = PurArr(0)("Equip_Class").ToString
                    ElseIf c.ColumnName = "Equip Type" Then
                        TagRow(c) = PurArr(0)("Equip_Type").ToString
                    ElseIf c.ColumnName = "Equip Class Type" Then
                        TagRow(c) = PurArr(0)("Equip_Class_Type").ToString
                    ElseIf c.ColumnName = "ParentPlant" Then
                        TagRow(c) = existing_par
                    ElseIf c.ColumnName = "EGI" Then
                        TagRow(c) = PurArr(0)("EGI").ToString
                    ElseIf c.ColumnName = "Location" Then
                        ' The existing row's Site code is mapped through dt_Sites to its
                        ' Location_Code.
                        Dim searchVals As DataRow() = dt_Equip_Current.Select("Plant_No= '" & Existing_String & "'")
                        Dim Filtered_sites As DataRow() = dt_Sites.Select("Site_code = '" & searchVals(0)("Site").ToString & "'")
                        TagRow(c) = Filtered_sites(0)("Location_Code")
                    ElseIf c.ColumnName = "Equipment Site" Then
                        ' For an ST code longer than 10 characters, the value is S plus characters
                        ' 4–5 plus characters 7–8. For example, ST-12-AB-PMP gives S12AB, while a
                        ' code of 10 characters or fewer gives only S12.
                        If Strings.Left(Existing_String, 2) = "ST" Then
                            If Len(Existing_String) > 10 Then
                                TagRow(c) = "S" & Strings.Right(Strings.Left(Existing_String, 5), 2) & Strings.Left(Strings.Right(Strings.Left(Existing_String, 10), 4), 2)
                            Else
                                TagRow(c) = "S" & Strings.Right(Strings.Left(Existing_String, 5), 2)
                            End If
                        ElseIf Strings.Left(Existing_String, 2) = "SP" Then
                            ' Characters 3–5 are read as a number and trimmed, for example SP007…
                            ' gives SP7. Str puts a leading space before a positive number, which
                            ' Trim removes.
                            TagRow(c) = "SP" & Trim(Str(Int(Strings.Right(Strings.Left(Existing_String, 5), 3))))
                        End If
                    End If
                End If

            Next

            Created_Tags.Rows.Add(TagRow)
            ' Each collected child is moved to Delete_table and gets its own Dispose node and row,
            ' holding only identity and description columns.
            If childTbl.Rows.Count > 0 And Disposeck = True Then
                For Each row As DataRow In childTbl.Rows
                    'Set up Current Equipment records for next use
                    Dim searchVals As DataRow() = dt_Equip_Current.Select("Plant_No= '" & row("Plant_No").ToString & "'")
                    Delete_table.ImportRow(searchVals(0))
                    dt_Equip_Current.Rows.Remove(searchVals(0))
                    Dim PP As String = row("Plant_No").ToString
                    Dim DE1 As String = row("Equip_Desc1").ToString
                    Dim DE2 As String = row("Equip_Desc2").ToString
                    Record_toTree("Dispose", PP, DE1, DE2)

                    'Adds the correct information to the created Tags Table for use later in Generating Tags in a Sheet
                    Dim ID As Integer = Next_ID()
                    Dim ChildRow As DataRow = Created_Tags.NewRow()
                    For Each y As DataColumn In Created_Tags.Columns
                        If y.ColumnName = "Equipment Number" Then
                            ChildRow(y) = row("Equip_No").ToString
                        ElseIf y.ColumnName = "ID" Then
                            ChildRow(y) = ID
                        ElseIf y.ColumnName = "Plant_No" Then
                            ChildRow(y) = PP
                        ElseIf y.ColumnName = "Desc1" Then
                            ChildRow(y) = DE1
                        ElseIf y.ColumnName = "Desc2" Then
                            ChildRow(y) = DE2
                        ElseIf y.ColumnName = "Purpose" Then
                            ChildRow(y) = "Dispose"
                        End If

                    Next
                    Created_Tags.Rows.Add(ChildRow)
                Next
            End If
            ' Drops the last four characters of the search text, for example AB01-CD-EF-2013
            ' becomes AB01-CD-EF-, leaving the prefix ready for the next search. The TextChanged
            ' handler also clears Verified_.
            Search_Textbox.Text = Strings.Left(Search_Textbox.Text, Len(Search_Textbox.Text) - 4)
            Verified_.Checked = False
            Verified_lbl.Visible = False


            ChangesMade = True
            SStatus.Text = "Status: Changes Made"

        Else


            Dim Code As String = E9TagLbl.Text
            ' E9TagLbl is shown only after a generation whose Tag matched its text, so a hidden
            ' label means there is no usable code.
            If E9TagLbl.Visible = False Then
                MsgBox("Generate Code First")
                Exit Sub
            End If

            For Each n As TreeNode In Created_tree.Nodes.Cast(Of TreeNode).SelectMany(Function(p) p.Nodes.Cast(Of TreeNode))

                If Code = n.Text Then
                    MsgBox("Error, this value has already been entered. Try another.")
                    Exit Sub

                End If
            Next
            ' When unticked, Quantity tags are generated in turn. Each pass reads the label that
            ' the previous pass's Num_Button.PerformClick refreshed.
            If CorrectTag.Checked = False Then

                'MAIN GENERATION FUNCTION 
                Dim q As Integer = Convert.ToInt32(Me.Quantity.Value)



                For i As Integer = 1 To q

                    Code = E9TagLbl.Text
                    Dim tokens As String() = Code.Split("-")
                    Dim Parent As String = Nothing
                    'Acquire equipment type for ACR within string parsed - tokens

                    Dim Seek_ As String
                    ' For example, AB01-CD-EF-2013 gives acronym EF and parent AB01-CD-EF (its
                    ' first ten characters). ABCDEF-EF-2001 gives EF and ABCDEF. AB01-CD gives PRO
                    ' and AB01.
                    If tokens.Count > 3 Then
                        Seek_ = tokens(2)
                        Parent = Strings.Left(Code, 10)
                    ElseIf tokens.Count > 2 Then
                        Seek_ = tokens(1)
                        Parent = tokens(0)
                    Else
                        Parent = tokens(0)
                        Seek_ = "PRO"

                    End If

                    ' With no wildcards, Like compares the whole acronym, so only a type with
                    ' exactly this Equip_ACR is used.
                    Dim myresults = dt_Equip_Types.AsEnumerable(). _
                            Where(Function(row) row.Field(Of String)("Equip_ACR") Like Seek_)

                    Dim Desc_1 As String = Nothing
                    Dim Desc_2 As String = Nothing

                    'Callibrates descriptions for PRO elements
                    If Equip_CB.SelectedValue = "PRO" Then
                        ' The description is the text after the first "-" and the character that
                        ' follows it. For example, "CD - Cooling" has its dash at index 3, so the
                        ' last 12 - 5 = 7 characters are kept, giving "Cooling".
                        Desc_1 = Strings.Right(Pro_CB.Text, Len(Pro_CB.Text) - (Pro_CB.Text.IndexOf("-") + 2))
                        Desc_2 = Nothing
                    Else
                        Desc_1 = Strings.Right(Equip_CB.Text, Len(Equip_CB.Text) - (Equip_CB.Text.IndexOf("-") + 2))
                        Desc_2 = Strings.Right(Pro_CB.Text, Len(Pro_CB.Text) - (Pro_CB.Text.IndexOf("-") + 2))
                    End If

                    'Adds record to the 'tree'
                    Record_toTree(Pur_CB.Text, Code, Desc_1, Desc_2)

                    Dim ID As Integer = Next_ID()
                    Dim TagRow As DataRow = Created_Tags.NewRow()
                    For Each c As DataColumn In Created_Tags.Columns

                        If c.ColumnName = "ID" Then
                            TagRow(c) = ID
                        ElseIf c.ColumnName = "Plant_No" Then
                            TagRow(c) = Code
                        ElseIf c.ColumnName = "Equip_Class" Then
                            TagRow(c) = myresults(0)("Equip_Class").ToString
                        ElseIf c.ColumnName = "Equip Type" Then
                            TagRow(c) = myresults(0)("Equip_Type").ToString
                        ElseIf c.ColumnName = "Equip Class Type" Then
                            TagRow(c) = myresults(0)("Equip_Class_Type").ToString
                        ElseIf c.ColumnName = "EGI" Then
                            TagRow(c) = myresults(0)("EGI").ToString
                        ElseIf c.ColumnName = "ParentPlant" Then
                            TagRow(c) = Parent
                        ElseIf c.ColumnName = "Equipment Site" Then
                            If Strings.Left(Code, 2) = "ST" Then
                                If Len(Code) > 10 Then
                                    TagRow(c) = "S" & Strings.Right(Strings.Left(Code, 5), 2) & Strings.Left(Strings.Right(Strings.Left(Code, 10), 4), 2)
                                Else
                                    TagRow(c) = "S" & Strings.Right(Strings.Left(Code, 5), 2)
                                End If
                            ElseIf Strings.Left(Code, 2) = "SP" Then
                                TagRow(c) = "SP" & Trim(Str(Int(Strings.Right(Strings.Left(Code, 5), 3))))

                            End If
                            'Code asks for the site code 
                        ElseIf c.ColumnName = "Location" Then
                            ' Location comes from the site code in the first token of the code.
                            Dim searchVals As DataRow() = dt_Sites.Select("Site_code = '" & tokens(0) & "'")
                            TagRow(c) = searchVals(0)("Location_Code")

                        ElseIf c.ColumnName = "Desc1" Then
                            TagRow(c) = Desc_1
                        ElseIf c.ColumnName = "Desc2" Then
                            TagRow(c) = Desc_2

                        ElseIf c.ColumnName = "Purpose" Then
                            TagRow(c) = Pur_CB.Text
                        End If
                    Next

                    ' Putting the code into dt_Equip_Current makes the next Sequence call count
                    ' it, so the PerformClick below advances to the following number.
                    dt_Equip_Current.Rows.Add(dt_Equip_Current.Rows.Count + 1, "", 0, Code) 'Adds the records used in a temportary table for future tagging
                    Created_Tags.Rows.Add(TagRow)
                    ' Regenerates E9TagLbl for the next pass. After the last pass the label holds
                    ' the next unused number and is hidden below.
                    Num_Button.PerformClick()
                Next
                Quantity.Value = 1
                E9TagLbl.Visible = False
                CorrectTag.Visible = False
                ChangesMade = True
                SStatus.Text = "Status: Changes Made"

            Else
                Dim messsage As String = "What is the proposed sequence number for " & Code
                ' A four-character entry replaces the last four characters of the generated Tag.
                ' For example, AB01-CD-EF-2013 with entry 2020 becomes AB01-CD-EF-2020, so the
                ' entry includes the train digit.
                Dim proposal As String = InputBox(messsage, "Change the generated number?", "0000")
                If Not Len(proposal) = 4 Then
                    MsgBox("Invalid Sequence Number")
                    Exit Sub
                Else
                    E9TagLbl.Text = Strings.Left(E9TagLbl.Tag, Len(Code) - 4) & proposal
                    Code = E9TagLbl.Text
                    Dim TakenRows As DataRow() = dt_Equip_Current.Select("Plant_No = '" & Code & "'")
                    If TakenRows.Count = 0 Then
                        MsgBox("Value is allowed, adding record")
                        CorrectTag.CheckState = CheckState.Unchecked
                        Quantity.Value = 1
                        Quantity.Visible = True
                        Label6.Visible = True
                        ' If the number is free, the tick is cleared and this handler runs again.
                        ' This time it takes the generation branch once, with Quantity 1, for the
                        ' edited label.
                        Submit_Butt.PerformClick()
                    Else
                        MsgBox("Value is already taken, tag will not be added")
                        E9TagLbl.Visible = False
                        CorrectTag.CheckState = CheckState.Unchecked
                    End If

                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Returns the OLE DB schema rows for the database's tables, and callers read column 2,
    ''' TABLE_NAME. Of the four restrictions (catalog, schema, name, type), only TABLE_TYPE is set,
    ''' to "Table", which leaves out system tables and views.
    ''' </summary>
    Public Function Find_Saves()
        Dim schemaTable As DataTable
        Dim ConnString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Primary_Database
        Dim myConnection As New OleDbConnection
        myConnection.ConnectionString = (ConnString)

        Dim Types(3) As String
        Types(3) = "Table"
        myConnection.Open()

        ' Get the list of MS Access tables.

        schemaTable = myConnection.GetSchema("Tables", Types)


        myConnection.Close()
        Return schemaTable

    End Function

    ''' <summary>
    ''' Each save becomes a menu item whose click runs Load_Select, which reads the table name back
    ''' from the item.
    ''' </summary>
    Private Sub Add_Saves(Saves As String) 'Add Saves to the list for reading as a menusub
        Dim MenuItem As New ToolStripMenuItem
        MenuItem.Text = Saves
        LoadFileItem.DropDownItems.Add(MenuItem)
        AddHandler MenuItem.Click, AddressOf Load_Select
    End Sub
    Private Sub Load_Select(sender As Object, e As EventArgs)

        Me.Cursor = Cursors.WaitCursor
        Dim question As String
        ' A ToolStripMenuItem's ToString returns its Text, which is the save table name.
        Dim selection As String = sender.ToString
        Dim saveq As String = "Save Tags as?"

        ' There are three cases. Reopening the same save with unsaved changes needs confirmation.
        ' Opening another save with changes offers to save first. With no changes, the save opens
        ' at once.
        If Current_Save = selection And ChangesMade = True Then
            question = "Save already open, re-opening save will cause any unsaved progres to be lost, continue?"
            Dim Quest As MsgBoxResult = MsgBox(question, MsgBoxStyle.YesNo)
            If Quest = MsgBoxResult.Yes Then

            Else
                Exit Sub
            End If


        ElseIf ChangesMade = True Then
            question = "Changes have been made, do you wish to save these before opening: " & selection & "?"
            Dim Quest As MsgBoxResult = MsgBox(question, MsgBoxStyle.YesNo)
            If Quest = MsgBoxResult.Yes Then
                ' Comparing a String with = Nothing is a string comparison, so it is true both for
                ' Nothing and for "".
                If Not Current_Save = Nothing Then
                    Access_Save(Current_Save, "Existing")
                    MsgBox("Data Saved under: " & Current_Save)

                Else
                    Dim savedname As String = InputBox(saveq, "Save as", Site_CB.Text)
                    Access_Save(savedname, "New")
                    Add_Saves(savedname)
                    MsgBox("Data Saved under: " & Current_Save)
                End If

            Else
                MsgBox("Changes will not be saved, opening: " & selection)
            End If

        End If

        Open_save(selection)
        Me.Cursor = Cursors.Default


    End Sub


    ''' <summary>
    ''' Replaces the session with a saved table. It clears Created_Tags, Delete_table and the tree,
    ''' resets dt_Equip_Current from the mirror, and loads the rows. It then replays each row so
    ''' that the tracking tables match what Submit_Butt_Click would have left.
    ''' </summary>
    Public Sub Open_save(SavedTable_Name As String)
        Created_Tags.Clear()
        Delete_table.Clear()
        dt_Equip_Current.Clear()
        Try
            For i As Integer = 0 To Created_tree.Nodes.Count - 1
                ' Removing Nodes(0) Count times empties the top level. Indexing with i would skip
                ' nodes as the collection shrinks.
                Created_tree.Nodes.Remove(Created_tree.Nodes(0))
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        ' The copy replaces the table object, so placeholder rows and disposals from the previous
        ' session are gone before the replay.
        dt_Equip_Current = dt_Equip_Current_Mirror.Copy
        Dim SavedTable As New DataTable


        Dim SQL As String = "SELECT * FROM [" & SavedTable_Name & "]"

        Dim ConnString As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
        Dim dbstring As String = Primary_Database
        Dim dbString2 As String = "Data Source =" & dbstring

        'Code opens database to acquire the saved tag list 
        ConnString &= dbString2
        Using myConnection As New OleDbConnection(ConnString)
            myConnection.Open()
            Try
                Dim adap As OleDbDataAdapter

                adap = New OleDbDataAdapter(SQL, myConnection)
                ' The same rows are filled twice. SavedTable is used for the replay. In
                ' Created_Tags, columns whose names match receive values and the others stay null.
                adap.Fill(SavedTable)
                adap.Fill(Created_Tags)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            myConnection.Close()
        End Using

        Dim purpose As String
        Dim equip As String
        Dim desc1 As String
        Dim desc2 As String

        For i As Integer = 0 To SavedTable.Rows.Count - 1
            'Gather Purpose, equip no. and descriptions
            purpose = SavedTable.Rows(i).Item("Purpose").ToString
            equip = SavedTable.Rows(i).Item("Plant_No").ToString
            desc1 = SavedTable.Rows(i).Item("Desc1").ToString
            desc2 = SavedTable.Rows(i).Item("Desc2").ToString

            If purpose = "In Service" Or purpose = "Proposed" Then

                ' In Service and Proposed rows get a placeholder so that Sequence continues after
                ' them. Dispose rows move the existing row to Delete_table as Submit did. Other
                ' purposes only rebuild the tree.
                dt_Equip_Current.Rows.Add(dt_Equip_Current.Rows.Count + 1, "", 0, equip) 'Adds the records used in a temportary table for future tagging

                Record_toTree(purpose, equip, desc1, desc2)

            ElseIf purpose = "Dispose" Then
                ' The disposed plant number has to exist in the mirror copy. Disposed children
                ' were saved as Dispose rows of their own, so each of them is moved here too.
                Dim disposedRows As DataRow() = dt_Equip_Current.Select("Plant_No= '" & equip & "'")
                Delete_table.ImportRow(disposedRows(0))
                dt_Equip_Current.Rows.Remove(disposedRows(0))
                Record_toTree(purpose, equip, desc1, desc2)
            Else
                Record_toTree(purpose, equip, desc1, desc2)
            End If
        Next
        Current_Save = SavedTable_Name
        ChangesMade = False
        STableName.Text = "Save Name: '" & SavedTable_Name & "'"
        SStatus.Text = "Status: Saved"

    End Sub

    Private Sub ExitFileItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitFileItem.Click
        ' Keeps the closing prompt for an exit the user chose.
        display_exit_message = True
        Me.Close()
    End Sub

    Private Sub NewFileItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewFileItem.Click
        Me.Hide()
        ' FindString returns the index of the first item starting with the text, so 0 means "In
        ' Service" is Pur_CB's first item.
        If Pur_CB.FindString("In Service") = 0 Then
            GenManager.Open_generator()
        Else
            GenManager.Open_generator2()
        End If

        ' The prompt is suppressed for this close, which follows opening the other generator.
        display_exit_message = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' A never-saved session is asked for a name, defaulting to the selected site code. Otherwise
    ''' the current save table is overwritten.
    ''' </summary>
    Private Sub SaveFileItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveFileItem.Click
        Dim saveq As String = "Name your save"


        If Current_Save = Nothing Then
            Dim MsgQ As String = "Do you wish to save your current tags?"
            Dim popup As MsgBoxResult = MsgBox(MsgQ, MsgBoxStyle.YesNoCancel)

            If popup = MsgBoxResult.Yes Then
                Dim savedname2 As String = InputBox(saveq, "Save as", Site_CB.SelectedValue)

                ' An empty or single-space name saves nothing, and answering No or Cancel does
                ' nothing either.
                If savedname2 Is String.Empty Then

                ElseIf savedname2 = "" Or savedname2 = " " Then
                    MsgBox("Enter a Valid Name, no Tags saved")
                Else
                    Access_Save(savedname2, "New")
                    Add_Saves(savedname2)
                End If


            End If


        Else
            Access_Save(Current_Save, "Existing")

        End If

    End Sub


    Private Sub SaveAsOption_Click(sender As Object, e As EventArgs) Handles SaveAsOption.Click
        Dim saveq As String = "Name your save"
        Dim saveasname As String = InputBox(saveq, "Save as", Site_CB.SelectedValue)
        If saveasname Is String.Empty Then

        ElseIf saveasname = "" Or saveasname = " " Then
            MsgBox("Enter a Valid Name, no Tags saved")
        Else
            Access_Save(saveasname, "New")
            Add_Saves(saveasname)
        End If
    End Sub

    ''' <summary>
    ''' Writes Created_Tags to the named table. With "New", it first refuses a name already in the
    ''' database and creates the table. It then deletes every row of the table and inserts the
    ''' Created_Tags rows one at a time. Current_Save, ChangesMade and the status labels change only
    ''' after all inserts succeed.
    ''' </summary>
    Public Sub Access_Save(Table_Name As String, Reason As String)
        Dim Provider As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
        Dim dbstring As String = Primary_Database
        Dim dbString2 As String = "Data Source =" & dbstring

        Dim ConnString As String = Provider & dbString2

        If Reason = "New" Then
            'Code used to create new table and update to the list

            Dim dtcomp As DataTable = Find_Saves()

            For i As Integer = 0 To dtcomp.Rows.Count - 1


                If dtcomp.Rows(i)(2).ToString = Table_Name Then
                    MsgBox("Save name already taken, choose another")
                    Current_Save = Nothing
                    Exit Sub
                End If

            Next

            ' For example, columns ID, Plant_No and Purpose give " ([ID] COUNTER, [Plant_No]
            ' varchar(255), [Purpose] varchar(255));". The last column gets varchar, whatever its
            ' name.
            Dim sqlqueryTable As String = " ("
            For i As Integer = 0 To Created_Tags.Columns.Count - 1

                If i = Created_Tags.Columns.Count - 1 Then
                    sqlqueryTable &= "[" & Created_Tags.Columns(i).ColumnName & "] varchar(255));"
                Else
                    If Created_Tags.Columns(i).ColumnName = "ID" Then
                        sqlqueryTable &= "[" & Created_Tags.Columns(i).ColumnName & "] COUNTER, "

                    Else
                        sqlqueryTable &= "[" & Created_Tags.Columns(i).ColumnName & "] varchar(255), "
                    End If
                End If
            Next


            Using myconnection As New OleDbConnection(ConnString)
                myconnection.Open()
                Using Mycommand As New OleDbCommand
                    Mycommand.Connection = myconnection

                    Mycommand.CommandText =
                        "CREATE TABLE [" & Table_Name & "]" & sqlqueryTable

                    Try
                        Mycommand.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        MsgBox("Could not create save, try again")
                        myconnection.Close()
                        Exit Sub
                    End Try


                End Using
                myconnection.Close()
            End Using
        End If


        Using myconnection As New OleDbConnection(ConnString)
            myconnection.Open()

            Using mycommand As New OleDbCommand
                mycommand.Connection = myconnection

                ' Emptying the table first makes it end up holding exactly Created_Tags. If the
                ' delete fails, the message is shown and the inserts still run.
                mycommand.CommandText =
                    "DELETE * FROM [" & Table_Name & "];"

                Try
                    mycommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try


            End Using
            For i As Integer = 0 To Created_Tags.Rows.Count - 1

                Using mycommand As New OleDbCommand
                    Dim SqlQueryTotal As String = "("
                    ' One ? per column, in Created_Tags order. For example, three columns give
                    ' "(?, ?, ?);". OleDb binds parameters by position, so the @p names only label
                    ' them.
                    For n As Integer = 0 To Created_Tags.Columns.Count - 1

                        If n = Created_Tags.Columns.Count - 1 Then
                            'Add closing ) for SQL syntax

                            SqlQueryTotal &= "?);"
                        Else
                            SqlQueryTotal &= "?, "

                        End If
                        ' Each value is sent as text. A null cell's ToString is "", so it is saved
                        ' as empty text.
                        mycommand.Parameters.AddWithValue("@p" & n, Created_Tags.Rows(i)(n).ToString)

                    Next

                    mycommand.Connection = myconnection

                    mycommand.CommandText =
                        "INSERT INTO [" & Table_Name & "] VALUES " & SqlQueryTotal

                    Try
                        mycommand.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        MsgBox("Data was not saved")
                        myconnection.Close()
                        ' A failed insert stops the save partway through. Rows already inserted
                        ' stay in the table, and the session keeps its unsaved state.
                        Exit Sub
                    End Try

                End Using

            Next
            myconnection.Close()
        End Using


        Current_Save = Table_Name
        ChangesMade = False
        STableName.Text = "Save Name: '" & Table_Name & "'"
        SStatus.Text = "Status: Saved"
        MsgBox("Data Saved under: " & Current_Save)
    End Sub

    ''' <summary>
    ''' Returns to a new Main_Menu and offers to save first. Cancel, or a save that does not go
    ''' through, leaves this form open.
    ''' </summary>
    Private Sub Menu_Return_Click(sender As Object, e As EventArgs) Handles Menu_Return.Click
        Dim Menu As New Main_Menu
        Dim decision As DialogResult
        Dim saveq As String = "Save Tags as?"
        If ChangesMade = True Then
            decision = MessageBox.Show("You are about to leave without saving changes, save changes now?", "Warning", MessageBoxButtons.YesNoCancel)
            If decision = DialogResult.Yes Then


                If Current_Save Is Nothing Then
                    ' Unlike the other save prompts, the suggested name here is "Tags for "
                    ' followed by the site code.
                    Dim savedname As String = InputBox(saveq, "Save as", "Tags for " & CStr(Site_CB.SelectedValue))
                    Access_Save(savedname, "New")
                    ' Access_Save clears ChangesMade only when the save went through.
                    If ChangesMade Then Exit Sub
                    Add_Saves(savedname)
                    MsgBox("Data Saved under: " & Current_Save)
                Else
                    Access_Save(Current_Save, "Existing")
                    If ChangesMade Then Exit Sub
                    MsgBox("Data Saved under: " & Current_Save)

                End If
                ' The tables are released only when the form is about to close.
                ClearTables()
                Menu.Show()
                ' Suppresses the exit prompt in Generator_FormClosing for this close made by code.
                display_exit_message = False
                Me.Close()

            ElseIf decision = DialogResult.No Then
                ClearTables()
                Menu.Show()
                display_exit_message = False
                Me.Close()
            Else
                Exit Sub
            End If
        Else
            ClearTables()
            Menu.Show()
            display_exit_message = False
            Me.Close()

        End If
    End Sub

    ''' <summary>
    ''' Disposes the four tables and drops the references, so nothing may use them afterwards. Each
    ''' caller closes the form right after.
    ''' </summary>
    Private Sub ClearTables()
        dt_Equip_Current.Dispose()
        dt_Equip_Current = Nothing

        dt_Equip_Types.Dispose()
        dt_Equip_Types = Nothing

        dt_Processes.Dispose()
        dt_Processes = Nothing

        Created_Tags.Dispose()
        Created_Tags = Nothing

    End Sub


    ''' <summary>
    ''' Toggles a removal mode. Outside the mode, a selected tag can be removed directly, and the
    ''' answers to the prompts then decide whether the mode is switched on or left off. Switching it
    ''' on disables the buttons and attaches Remover to AfterSelect. In the mode the button reads
    ''' "Resume", and pressing it restores the buttons and marks the session changed.
    ''' </summary>
    Private Sub Remove_button_Click(sender As Object, e As EventArgs) Handles remove_button.Click
        If Tree_TagSwitch.Text <> "Tag -> Desc" Then Tree_TagSwitch.PerformClick()
        'Function for removing a specific tag
        Dim final As Integer = 0

        ' final counts top-level nodes with no children. When it equals Count there is no tag to
        ' remove, which includes an empty tree.
        For i As Integer = 0 To Created_tree.Nodes.Count - 1
            If Created_tree.Nodes(i).Nodes.Count < 1 Then
                final += 1

            End If


        Next
        If Remover_on = False Then
            If final = Created_tree.Nodes.Count Then
                MsgBox("Nothing to remove")
                Exit Sub
            End If
        Else
            ' In removal mode, a press means Resume, so control jumps to the block that switches
            ' the mode off.
            GoTo ResumeRemover

        End If

        Try
            ' With no selection, SelectedNode is Nothing and this line throws. The catch then
            ' jumps to ResumeRemover, which switches removal mode on.
            If Created_tree.SelectedNode.IsSelected = True Then

                If MsgBox("Are you sure you wish to delete '" & Created_tree.SelectedNode.Text & "'?", vbYesNo) = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                    'Remove Branches where necessary - leaves an empty parent branch which will be re-declared by the addition of a new child
                    Dim selected As TreeNode = Created_tree.SelectedNode
                    Dim ParentNd As TreeNode = selected.Parent
                    'Finding current dt_row to help in addressing the issues of future tag removal
                    For i As Integer = 0 To Created_Tags.Rows.Count - 1
                        ' A selected purpose node matches no row's Plant_No, so nothing is removed
                        ' for it.
                        If Created_Tags.Rows(i).Item("Plant_No") = selected.Text Then
                            Remove_Tag_correctly(Created_Tags.Rows(i).Item("Purpose"), Created_Tags.Rows(i), Created_tree, ParentNd, selected) 'Send the row for deletion
                            Exit For
                        End If
                    Next
                    Created_tree.SelectedNode = Nothing

                    ' Yes falls through to ResumeRemover with Remover_on still False, which
                    ' switches removal mode on. No sets it True first, so that block switches the
                    ' mode off instead.
                    If MsgBox("Remove another?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Else
                        Remover_on = True
                        GoTo ResumeRemover

                    End If

                Else

                    ' The same inversion applies here: Yes switches the mode on, and No leaves it
                    ' off.
                    If MsgBox("Turn remover on?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Else
                        Remover_on = True
                        GoTo ResumeRemover

                    End If

                End If
            End If
        Catch ex As Exception
            GoTo ResumeRemover
        End Try
        Created_tree.SelectedNode = Nothing


ResumeRemover:
        If Remover_on = False Then
            Remover_on = True
            remove_button.Text = "Resume"

            ' While the mode is on, Remover runs on each selection, and every button except this
            ' one is disabled.
            AddHandler Created_tree.AfterSelect, AddressOf Remover
            For Each b As Button In Me.Controls.OfType(Of Button)()
                b.Enabled = False
            Next
            remove_button.Enabled = True
            Me.Cursor = Cursors.Hand
            Created_tree.SelectedNode = Nothing

        Else
            Remover_on = False


            remove_button.Text = "Remove Tag"
            For Each b As Button In Me.Controls.OfType(Of Button)()
                b.Enabled = True
            Next
            RemoveHandler Created_tree.AfterSelect, AddressOf Remover
            Me.Cursor = Cursors.Default
            ' Leaving the mode marks the session changed, whether or not anything was removed.
            ChangesMade = True
            SStatus.Text = "Status: Changes Made"
            Created_tree.SelectedNode = Nothing

        End If
        'works by changing the remove button(remove_button) to resume-run again to resume

    End Sub
    ''' <summary>
    ''' Detaches itself while it works, because removing a node can change the selection and raise
    ''' AfterSelect again, then reattaches. Parent_ShowChange also handles the same event.
    ''' </summary>
    Private Sub Remover(sender As Object, e As TreeViewEventArgs)
        'Ensure the a single tag and its record as a dependant tag is removed from the created_Tags datatable and the paired Created_tree
        RemoveHandler Created_tree.AfterSelect, AddressOf Remover

        Dim ParentNd As TreeNode = e.Node.Parent
        Dim T_View As TreeView = sender


        For i As Integer = 0 To Created_Tags.Rows.Count - 1
            If Created_Tags.Rows(i).Item("Plant_No") = e.Node.Text Then
                If MsgBox("Are you sure you wish to delete '" & e.Node.Text & "'?", vbYesNo) = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                    Remove_Tag_correctly(Created_Tags.Rows(i).Item("Purpose"), Created_Tags.Rows(i), T_View, ParentNd, e.Node) 'Send the row for deletion
                    Exit For
                Else
                    MsgBox("No Tags Deleted")
                    Exit For
                End If
            End If
        Next

        AddHandler Created_tree.AfterSelect, AddressOf Remover

    End Sub
    ''' <summary>
    ''' Undoes what adding the tag did, according to its purpose. Callers stop their row loop right
    ''' after calling, since Rows.Remove shifts the indexes they were using.
    ''' </summary>
    Private Sub Remove_Tag_correctly(purpose As String, Remove_row As DataRow, Tree As TreeView, Parent As TreeNode, Tag_node As TreeNode)


        'remove from the Created Tags cat
        Dim search As DataRow()
        Dim Tag_Int As String = Tag_node.Text
        ' Dispose puts the row saved in Delete_table back into dt_Equip_Current. In Service and
        ' Proposed delete their placeholder row so Sequence can reuse the number. Other purposes
        ' touched only Created_Tags and the tree.
        If purpose = "Dispose" Then
            'remove from the tree

            Created_Tags.Rows.Remove(Remove_row)
            search = Delete_table.Select("Plant_No= '" & Tag_Int & "'")
            dt_Equip_Current.ImportRow(search(0))
            Delete_table.Rows.Remove(search(0))

            'tree
            Tag_node.Remove()
        ElseIf purpose <> "In Service" And purpose <> "Proposed" Then
            Created_Tags.Rows.Remove(Remove_row)
            'tree
            Tag_node.Remove()
        Else
            'remove from CT cat
            Created_Tags.Rows.Remove(Remove_row)

            'tree
            Tag_node.Remove()
            search = dt_Equip_Current.Select("Plant_No= '" & Tag_Int & "'")
            dt_Equip_Current.Rows.Remove(search(0))

        End If

        ' A purpose node left without children is removed. Record_toTree recreates it the next
        ' time that purpose is used.
        If Parent.Nodes.Count = 0 Then
            Tree.Nodes.Remove(Parent)
        Else

        End If

    End Sub


    ''' <summary>
    ''' When ticked, Submit becomes a number check and Quantity is hidden, because a chosen number
    ''' records one tag.
    ''' </summary>
    Private Sub CorrectTag_CheckedChanged(sender As Object, e As EventArgs) Handles CorrectTag.CheckedChanged
        If CorrectTag.Checked = False Then
            Submit_Butt.Text = "Record Tag/s"
        Else
            Submit_Butt.Text = "Check Number"
            Quantity.Visible = False
            Label6.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Switches the form between generating new tags (In Service and Proposed) and finding existing
    ''' ones (any other purpose), by changing the visible controls and which handler Num_Button
    ''' runs.
    ''' </summary>
    Private Sub Pur_CB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Pur_CB.SelectedIndexChanged

        'Set the Tag Confirmation Button to invisible if different, 
        E9TagLbl.Visible = False
        If Pur_CB.Text = "In Service" Or Pur_CB.Text = "Proposed" Then
            Search_Textbox.Visible = False
            CorrectTag.Visible = False
            Label6.Visible = True
            Quantity.Visible = True
            Num_Button.Text = "Generate Tag"
            Verified_.Checked = False
            Verified_.Visible = False
            Verified_lbl.Visible = False
            ' RemoveHandler does nothing for a handler that is not attached, so removing both
            ' before adding one leaves exactly one Click handler on Num_Button.
            RemoveHandler Num_Button.Click, AddressOf Num_Button_Click
            RemoveHandler Num_Button.Click, AddressOf Existing_find
            AddHandler Num_Button.Click, AddressOf Num_Button_Click
        Else
            Search_Textbox.Visible = True
            CorrectTag.Visible = False
            Label6.Visible = False
            Quantity.Visible = False
            Verified_.Checked = False
            Verified_.Visible = True
            Verified_lbl.Visible = False
            Num_Button.Text = "Confirm/Search Tag"
            RemoveHandler Num_Button.Click, AddressOf Existing_find
            RemoveHandler Num_Button.Click, AddressOf Num_Button_Click
            AddHandler Num_Button.Click, AddressOf Existing_find

        End If

        ' The first selection attaches the typing, key-filter, leave and click handlers to the
        ' three combos. Later selections skip this block.
        If startup Then
            AddHandler Pro_CB.TextChanged, AddressOf CB_typing
            AddHandler Equip_CB.TextChanged, AddressOf CB_typing
            AddHandler Site_CB.TextChanged, AddressOf CB_typing

            AddHandler Pro_CB.KeyPress, AddressOf ComboAllowedKeys
            AddHandler Equip_CB.KeyPress, AddressOf ComboAllowedKeys
            AddHandler Site_CB.KeyPress, AddressOf ComboAllowedKeys

            AddHandler Pro_CB.Leave, AddressOf CB_leave
            AddHandler Equip_CB.Leave, AddressOf CB_leave
            AddHandler Site_CB.Leave, AddressOf CB_leave

            AddHandler Pro_CB.Click, AddressOf CB_focus
            AddHandler Equip_CB.Click, AddressOf CB_focus
            AddHandler Site_CB.Click, AddressOf CB_focus
        End If


        startup = False


    End Sub
    ''' <summary>
    ''' Looks up an existing item by prefix in dt_Equip_Current and stores its descriptions, parent
    ''' and class for Submit_Butt_Click. On a single match it writes the full plant number back and
    ''' ticks Verified_.
    ''' </summary>
    Public Sub Existing_find(sender As Object, e As EventArgs)
        'Function for finding existing tags, searching by equipment number or plant number

        If Not Search_Textbox Is Nothing Then
            Dim Sval As String
            Dim search_field As String

            ' The search text must be longer than six characters.
            If Not Len(Search_Textbox.Text) > 6 Then
                MsgBox("Entry not valid")
                Exit Sub
            End If

            Sval = Nothing
            ' Text longer than 20 characters is replaced by the generated label's text.
            If Len(Search_Textbox.Text) > 20 Or Search_Textbox.Text = "" Then
                Sval = E9TagLbl.Text
            Else
                Sval = Search_Textbox.Text

            End If
            search_field = Nothing

            'Numeric entries are searched as equipment numbers, others as plant numbers
            Dim place As Integer = 0
            Try

                ' Only whether CDbl throws matters. A numeric entry is searched as an equipment
                ' number with 0000 in front, for example 1234567 becomes 00001234567. Anything
                ' else is searched as a plant number.
                place = CDbl(Sval) / 3
                If Sval Like "0000*" Then

                Else
                    Sval = "0000" & Sval
                End If
                search_field = "Equip_No"

            Catch ex As Exception

                search_field = "Plant_No"
            End Try

            ' The trailing * makes this a prefix search on the chosen column.
            Dim _Exist_Search As IEnumerable(Of DataRow) = dt_Equip_Current.AsEnumerable() _
            .Where(Function(row) row.Field(Of String)(search_field) Like Sval & "*")

            Try

                ' With no match, _Exist_Search(0) is Nothing, so this line throws and the general
                ' catch suggests a shorter search. For example, AB01-CD-EF-2099 gives AB01-CD-EF-.
                Equip_No = _Exist_Search(0)("Equip_No").ToString 'Sequence Number
                Desc1 = _Exist_Search(0)("Equip_Desc1").ToString
                Desc2 = _Exist_Search(0)("Equip_Desc2").ToString
                ' Assigning Parent_Plant_No to a String throws InvalidCastException for a null
                ' cell, which the first catch reports.
                existing_par = _Exist_Search(0)("Parent_Plant_No")
                equipClass = _Exist_Search(0)("Equip_Class").ToString
                'In the event of multiple results show selection menu for more accurate choosing
                If _Exist_Search.Count > 1 Then

                    ' With several matches, the list goes to SelectionManager, GenManager.Disable
                    ' is called, and Verified_ is left unticked here.
                    SelectionManager.ShowChoices()
                    Threading.Thread.Sleep(100)
                    SelectionManager.Show_choices(_Exist_Search)
                    GenManager.Disable()
                Else
                    'Acquire Desc1/2 and display
                    Search_Textbox.Text = _Exist_Search(0)("Plant_No").ToString
                    Verified_.Checked = True
                    Verified_lbl.Visible = True


                    Desc1 = _Exist_Search(0)("Equip_Desc1").ToString
                    Desc2 = _Exist_Search(0)("Equip_Desc2").ToString
                End If

            Catch ex As InvalidCastException
                MsgBox("Searched Equipment does not have a valid Parent")
                Verified_.Checked = False
                Verified_lbl.Visible = False
            Catch ex As Exception
                'In the event of the record not being found - suggest a shorter search
                MsgBox("Value not found, re-enter or try to shorten search. E.g." & Strings.Left(Sval, Len(Sval) - 4))
                Verified_.Checked = False
                Verified_lbl.Visible = False

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Caches the site code and rebuilds the tag prefix. The equipment and process Leave handlers
    ''' do the same for their own combo, and each swallows any exception.
    ''' </summary>
    Private Sub Site_CB_Leave(sender As Object, e As EventArgs) Handles Site_CB.Leave

        Try
            Site_ = CType(Site_CB.SelectedValue, String)
            Dim TagPrefix As String
            ' For example, site ABCDEF gives ABCDEF-EF and site AB01 gives AB01-CD-EF. The prefix
            ' is copied into Search_Textbox only after startup, ready for existing-item searches.
            If Len(Site_) > 5 Then
                TagPrefix = Site_ & "-" & Equip_Acr
            Else
                TagPrefix = Site_ & "-" & Process_Code & "-" & Equip_Acr
            End If
            E9TagLbl.Text = TagPrefix
            If startup = False Then Search_Textbox.Text = TagPrefix
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Equip_CB_Leave(sender As Object, e As EventArgs) Handles Equip_CB.Leave

        Try
            Equip_Acr = CType(Equip_CB.SelectedValue, String)
            Dim TagPrefix As String
            If Len(Site_) > 5 Then
                TagPrefix = Site_ & "-" & Equip_Acr
            Else
                TagPrefix = Site_ & "-" & Process_Code & "-" & Equip_Acr
            End If
            E9TagLbl.Text = TagPrefix
            If startup = False Then Search_Textbox.Text = TagPrefix
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Pro_CB_Leave(sender As Object, e As EventArgs) Handles Pro_CB.Leave

        Try
            Process_Code = CType(Pro_CB.SelectedValue, String)
            Dim TagPrefix As String
            If Len(Site_) > 5 Then
                TagPrefix = Site_ & "-" & Equip_Acr
            Else
                TagPrefix = Site_ & "-" & Process_Code & "-" & Equip_Acr
            End If
            E9TagLbl.Text = TagPrefix
            If startup = False Then Search_Textbox.Text = TagPrefix
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Refilters a combo's list on each keystroke to the reference rows whose description contains
    ''' the typed text. It binds each combo to the value column that Num_Button_Click reads through
    ''' SelectedValue.
    ''' </summary>
    Private Sub CB_typing(sender As Object, e As EventArgs)
        Try
            If Not startup Then
                Dim Cons_data As DataTable = Nothing
                Dim CB As ComboBox = DirectCast(sender, ComboBox)
                If Is_Pick(CB) Then Exit Sub
                ' Setting DataSource, SelectedIndex and Text below raises TextChanged, so the
                ' handler detaches itself until the list has been rebuilt.
                RemoveHandler CB.TextChanged, AddressOf CB_typing
                CB.DroppedDown = True

                Dim Typed_text As String = CB.Text
                Dim Filtd_Rows As DataRow() = Nothing

                If CB.Name = Pro_CB.Name Then
                    Cons_data = dt_Processes.Clone
                    ' The typed text goes into LIKE '*text*'. Empty text gives '**', which matches
                    ' every row, and CB_focus relies on that when it clears the text.
                    Filtd_Rows = dt_Processes.Select(String.Format("Process_Desc LIKE '*{0}*'", Typed_text))
                    'Additional step for filtering out non-relevant Tier 2 processes via the reference tier table
                    If Site_CB.Text Like "*-*" Then

                        Try
                            ' The tier rule uses the first two characters of the site text, for
                            ' example AB from "AB01 - North". It takes the first TierTbl row whose
                            ' Site contains them, for example Tier 2, and keeps processes with
                            ' Tier <= 2. If no tier row matches, the unfiltered rows remain.
                            Dim Cor_Site As String = Strings.Left(Site_CB.Text, 2)
                            Dim Tier_ref As DataRow() = TierTbl.Select(String.Format("Site LIKE '*{0}*'", Cor_Site))
                            Dim Tierval As Integer = Tier_ref(0)("Tier")
                            Dim T2_dt As DataTable = dt_Processes.Clone
                            For Each row As DataRow In Filtd_Rows
                                T2_dt.ImportRow(row)
                            Next
                            'Reduce the number of displayed oil Tier 2 if appropriate
                            Filtd_Rows = T2_dt.Select(String.Format("Tier <= {0}", Tierval))
                        Catch ex As Exception

                        End Try

                    End If
                    For Each row As DataRow In Filtd_Rows
                        Cons_data.ImportRow(row)
                    Next
                    ' The combo shows the table's DefaultView, so this sort orders the list by
                    ' description.
                    Cons_data.DefaultView.Sort = "Process_Desc ASC"

                    CB.ValueMember = "Process_Code"
                    CB.DisplayMember = "Process_Desc"

                ElseIf CB.Name = Equip_CB.Name Then
                    Cons_data = dt_Equip_Types.Clone
                    Filtd_Rows = dt_Equip_Types.Select(String.Format("Equip_Desc LIKE '*{0}*'", Typed_text))
                    For Each row As DataRow In Filtd_Rows
                        Cons_data.ImportRow(row)
                    Next

                    CB.ValueMember = "Equip_ACR"
                    CB.DisplayMember = "Equip_Desc"

                ElseIf CB.Name = Site_CB.Name Then
                    Cons_data = dt_Sites.Clone
                    Filtd_Rows = dt_Sites.Select(String.Format("Site_Desc LIKE '*{0}*'", Typed_text))
                    For Each row As DataRow In Filtd_Rows
                        Cons_data.ImportRow(row)
                    Next

                    CB.ValueMember = "Site_Code"
                    CB.DisplayMember = "Site_Desc"

                End If
                CB.DataSource = Cons_data
                ' Index -1 drops the first row that binding would otherwise select. Restoring the
                ' typed text and the caret keeps typing uninterrupted.
                CB.SelectedIndex = -1
                CB.Text = Typed_text

                CB.SelectionStart = CB.Text.Length
                Me.Cursor = Cursors.Default
                AddHandler CB.TextChanged, AddressOf CB_typing
            End If
        Catch ex As InvalidExpressionException
            ' A quote or bracket in the typed text breaks the filter expression. The error is
            ' shown and the handler is reattached.
            MsgBox("Syntax error" & vbLf & ex.Message)
            AddHandler DirectCast(sender, ComboBox).TextChanged, AddressOf CB_typing
        End Try

    End Sub
    ''' <summary>
    ''' Fires once: it stops its own timer and then closes the selection window.
    ''' </summary>
    Private Sub Selection_closer(sender As Object, e As EventArgs) Handles Tictoc.Tick
        'Simulates a pseduo-dialogue window - Mirroring many C++ Message box structures
        Tictoc.Stop()
        SelectionManager.Close_window()

    End Sub

    ''' <summary>
    ''' Any edit of the search text removes the verification, which Submit requires for existing
    ''' items.
    ''' </summary>
    Private Sub Edit_text(sender As Object, e As EventArgs) Handles Search_Textbox.TextChanged
        Verified_.Checked = False
        Verified_lbl.Visible = False
    End Sub

    ''' <summary>
    ''' Swaps Text and Tag on every child node, leaving purpose nodes unchanged. Submit and Remove
    ''' treat the "Tag -&gt; Desc" caption as the state in which node Text holds plant numbers.
    ''' </summary>
    Private Sub Tree_TagSwitch_Click(sender As Object, e As EventArgs) Handles Tree_TagSwitch.Click
        If Tree_TagSwitch.Text = "Tag -> Desc" Then
            Tree_TagSwitch.Text = "Desc -> Tag"
        Else
            Tree_TagSwitch.Text = "Tag -> Desc"
        End If
        For r As Integer = 0 To Created_tree.Nodes.Count - 1
            For Each branchstack As TreeNode In Created_tree.Nodes(r).Nodes
                Dim TReplace1 As String = branchstack.Text
                Dim TReplace2 As String = branchstack.Tag
                branchstack.Tag = TReplace1
                branchstack.Text = TReplace2
            Next
        Next

    End Sub

    Private Sub DocumentationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DocumentationToolStripMenuItem.Click
        Dim filename As String = System.AppDomain.CurrentDomain.BaseDirectory + "User Manual.pdf"
        If File.Exists(filename) Then
            Try
                ' Process.Start opens the file with the application associated with its type.
                Process.Start(filename)
            Catch ex As Exception
                MsgBox("Cannot open file")
            End Try
        Else
            MsgBox("User manual does not exist in correct directory")
        End If
    End Sub
    Private Sub ReadMEToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReadMEToolStripMenuItem.Click
        Dim filename As String = System.AppDomain.CurrentDomain.BaseDirectory + "readME.txt"
        If File.Exists(filename) Then
            Try
                Process.Start(filename)
            Catch ex As Exception
                MsgBox("Cannot open file")
            End Try
        Else
            MsgBox("readME.txt does not exist in correct directory")
        End If
    End Sub

    ''' <summary>
    ''' Filters keys typed into the three combos. Enter picks the first list entry, and other keys
    ''' are limited to a fixed set.
    ''' </summary>
    Private Sub ComboAllowedKeys(sender As Object, e As KeyPressEventArgs)
        Dim rb As ComboBox = DirectCast(sender, ComboBox)
        'Code will only allow for a given set of keys when entered in a combo box
        Try
            ' Enter selects the first entry in the current list with CB_typing detached, so the
            ' selection does not refilter the list.
            If Asc(e.KeyChar) = Keys.Enter Then
                RemoveHandler rb.TextChanged, AddressOf CB_typing
                rb.SelectedIndex = 0
                rb.DroppedDown = False
                rb.SelectionStart = rb.Text.Length
                e.Handled = True
                AddHandler rb.TextChanged, AddressOf CB_typing
            End If

            If Not Asc(e.KeyChar) = Keys.Back Then
                If Not Asc(e.KeyChar) = Keys.Enter Then
                    ' Letters are compared in lower case, so upper case passes too. Backspace and
                    ' Enter are let through separately, and any other key is suppressed.
                    Dim allow As String = "abcdefghijklmnopqrstuvwxyz1234567890- "
                    If Not allow.Contains(e.KeyChar.ToString.ToLower) Then
                        e.KeyChar = Chr(0)
                        e.Handled = True
                    End If
                End If

            End If
            'Cross catching this critical error as the time between enter key press on CB selection alters the cursor location to 0 not length
        Catch ex As ArgumentOutOfRangeException
            ' On an empty list, SelectedIndex = 0 throws after the handler was detached above, so
            ' it is reattached here.
            rb.SelectionStart = rb.Text.Length
            AddHandler rb.TextChanged, AddressOf CB_typing
        End Try
    End Sub
    ''' <summary>
    ''' On leaving a combo, rejects its text unless it equals a description in the list currently
    ''' bound, and returns focus to the combo. A missing DataSource or other error is swallowed,
    ''' which lets the user leave.
    ''' </summary>
    Private Sub CB_leave(sender As Object, e As EventArgs)
        Try
            Dim cbox As ComboBox = DirectCast(sender, ComboBox)
            Dim code As String = cbox.Text
            Dim chck As Boolean = False
            Dim search As DataRow() = Nothing
            Dim table_select As DataTable = cbox.DataSource

            If code = "" Then
                MsgBox("Invalid selection, choose from list.")
                cbox.Select()
                Exit Sub
            End If
            If cbox.Name = Site_CB.Name Then
                search = table_select.Select(String.Format("Site_Desc = '{0}'", code))
            ElseIf cbox.Name = Pro_CB.Name Then
                search = table_select.Select(String.Format("Process_Desc = '{0}'", code))
            ElseIf cbox.Name = Equip_CB.Name Then
                search = table_select.Select(String.Format("Equip_Desc = '{0}'", code))
            End If

            If search.Count > 0 Then chck = True
            If Not chck Then
                MsgBox("Invalid selection, choose from list.")
                cbox.Select()
            End If
        Catch ex As ArgumentOutOfRangeException
            Dim cbox As ComboBox = DirectCast(sender, ComboBox)
            MsgBox("Invalid selection, choose from list.")
            cbox.DroppedDown = False
            cbox.DataSource = Nothing
            cbox.Select()
            Exit Sub
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Asks before closing only while display_exit_message is True. Code paths that close the form
    ''' on purpose set it to False first.
    ''' </summary>
    Private Sub Generator_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If display_exit_message = True Then
            If MsgBox("Are you sure you wish to exit, all unsaved changes will be lost?", vbYesNo) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                display_exit_message = True
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' Saves the session, then hands the save name to AttributeManager and hides this form. An
    ''' unsaved session is asked for a new name first, and stops if that name is taken. A saved
    ''' session is overwritten in place before the handover.
    ''' </summary>
    Private Sub Attributes_Butt_Click(sender As Object, e As EventArgs) Handles Attributes_Butt.Click
        Dim r As DialogResult
        Dim saveq As String = "Name your save"
        If Created_tree.Nodes.Count < 1 Then
            MsgBox("No Tags created, 'Attributes' cannot be accessed")
        Else
            If Current_Save Is Nothing Then
                r = MessageBox.Show("Tags need to be saved first, continue?", "Continuation", MessageBoxButtons.YesNoCancel)
                If r = DialogResult.Yes Then

                    Dim savedname As String = InputBox(saveq, "Save as", Site_CB.SelectedValue)
                    Dim dtcomp As DataTable = Find_Saves()

                    For i As Integer = 0 To dtcomp.Rows.Count - 1
                        If dtcomp.Rows(i)(2).ToString = savedname Then
                            MsgBox("Save name already taken, choose another")
                            Current_Save = Nothing
                            Exit Sub
                        End If
                    Next

                    Access_Save(savedname, "New")
                    Add_Saves(savedname)
                Else
                    MsgBox("No attribution will be given")
                    Exit Sub
                End If

                AttributeManager.Open_Tag()
                Threading.Thread.Sleep(100)
                AttributeManager._int(Current_Save)
                Me.Hide()
            Else
                Access_Save(Current_Save, "Existing")
                AttributeManager.Open_Tag()
                Threading.Thread.Sleep(100)
                AttributeManager._int(Current_Save)
                Me.Hide()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Clearing the text raises TextChanged, which, after startup, reloads the full list through
    ''' CB_typing.
    ''' </summary>
    Private Sub CB_focus(sender As Object, e As EventArgs)
        Dim rb As ComboBox = DirectCast(sender, ComboBox)
        With rb
            .DroppedDown = True
            .Text = ""
        End With

    End Sub


    ''' <summary>
    ''' On each selection, removes any earlier Change button. For a plant-number node outside
    ''' Dispose, it then shows the node's ParentPlant and adds a new Change button beside the label,
    ''' which opens Parent_pick_show.
    ''' </summary>
    Private Sub Parent_ShowChange(sender As Object, e As TreeViewEventArgs) Handles Created_tree.AfterSelect
        Dim r As DataRow()
        Dim Parent As String

        Try
            For Each c As Control In Me.Controls
                If c.Name = "ChangeParent" Then
                    Me.Controls.Remove(c)
                    c.Dispose()
                    Exit For
                End If

            Next

        Catch ex As Exception

        End Try

        ' Purpose nodes carry no plant number, so they show nothing.
        If e.Node.Text = "In Service" Or e.Node.Text = "Dispose" Or e.Node.Text = "Proposed" Or e.Node.Text = "Modify" Or e.Node.Text = "Replace" Then Exit Sub


        If e.Node.Parent.Text = "Dispose" Then Exit Sub

        ' While the tree shows descriptions the node text is no plant number: nothing is found and
        ' the parent label stays as it is.
        r = Created_Tags.Select("Plant_No ='" & e.Node.Text & "'")
        If r.Length = 0 Then Exit Sub

        Parent = r(0)("ParentPlant").ToString

        Parent_lbl.Text = "Parent: " & Parent

        Parent_lbl.Visible = True

        current_selection = e.Node.Text


        Dim change As New Button With {
            .Width = 80,
            .Text = "Change...",
            .Font = New Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Bold),
            .Name = "ChangeParent",
            .Height = Parent_lbl.Height + 6}
        ' The button sits 5 pixels to the right of the parent label and 3 pixels above it,
        ' matching its 6-pixel-taller height.
        change.Location = New Point(Parent_lbl.Location.X + Parent_lbl.Width + 5, Parent_lbl.Location.Y - 3)
        change.BackColor = Color.FromArgb(230, 231, 232)
        change.ForeColor = Color.Black
        Me.Controls.Add(change)
        AddHandler change.Click, AddressOf Parent_pick_show

    End Sub

    ''' <summary>
    ''' When focus leaves the tree, hides the parent label and the Change button, but keeps the
    ''' button while it holds focus.
    ''' </summary>
    Private Sub Parent_hide(sender As Object, e As EventArgs) Handles Created_tree.Leave

        Parent_lbl.Visible = False
        For Each c As Control In Me.Controls

            If c.Name = "ChangeParent" Then
                If c.Focused Then
                Else
                    c.Visible = False
                End If
                Exit For
            End If
        Next
    End Sub

    Private Sub Parent_pick_show()
        For Each c As Control In Me.Controls
            If c.Name = "ChangeParent" Then
                c.Visible = False
                Exit For
            End If
        Next

        ' The site is the text before the first "-", for example AB01-CD-EF-2013 gives AB01.
        Dim Sitef As String = Strings.Left(current_selection, current_selection.IndexOf("-"))

        ParentPickerManager.Show_()
        Threading.Thread.Sleep(100)
        ' The picker receives the site, the selected plant number and the live Created_Tags table.
        ParentPickerManager.Picker_int(Sitef, current_selection, Created_Tags)
        ParentPickerManager.Sender_Tags()
        GenManager.Disable()
    End Sub
    ''' <summary>
    ''' Changes only the status text. ChangesMade keeps its current value.
    ''' </summary>
    Public Sub Update_lbl()
        SStatus.Text = "Status: Changes Made"
    End Sub



End Class
