Imports System.Threading

''' <summary>
''' All members act on the one form in Gen, so Open_generator or Open_generator2 must run first.
''' </summary>
Public NotInheritable Class GenManager 'module for generator form, to handle form and manage operations per workflow
    Private Shared Gen As Generator 'variable for generator window object
    ''' <summary>
    ''' Starts unsignalled; each Set releases one WaitOne and resets, or is kept until the next
    ''' WaitOne.
    ''' </summary>
    Private Shared _Wait As New AutoResetEvent(False) 'signal object for OBM form to stop until generator gives a signal it is time to resume

    Public Shared Sub Open_generator() 'opens a generator form for users to input tag names
        SplashManager.ShowSplash() 'displays loading splash screen for 0.2 seconds, just for flare, Gen=new generator takes ~5 seconds.
        Thread.Sleep(200)
        Gen = New Generator 'generator is open
        With Gen
            .Show()
            'add purpose entries to combo box (this is for populating fires)
            .Pur_CB.Items.Add("In Service")
            .Pur_CB.Items.Add("Proposed")
        End With
    End Sub


    Public Shared Sub Open_generator2() 'opens a generator form for users to input equipment numbers to modify SEE TAG_MOD FUNCITONS
        SplashManager.ShowSplash() 'displays loading splash screen for 0.2 seconds, just for flare, Gen=new generator takes ~5 seconds.
        Thread.Sleep(200)
        'a generator form is open
        Gen = New Generator
        Gen.Show()
        'add purpose entries to combo box (this is for populating fires)
        Gen.Pur_CB.Items.Add("Modify")
        Gen.Pur_CB.Items.Add("Replace")
        Gen.Pur_CB.Items.Add("Dispose")
        With Gen
            .Search_Textbox.Visible = True
            .CorrectTag.Visible = False
            .Label6.Visible = False
            .Quantity.Visible = False
            .Verified_.Checked = False
            .Verified_.Visible = True
            .Verified_lbl.Visible = False
            .Num_Button.Text = "Confirm/Search Tag"
            ' Removing a handler that is not attached does nothing, so these lines hold whichever
            ' way the button was wired.
            RemoveHandler .Num_Button.Click, AddressOf .Existing_find
            RemoveHandler .Num_Button.Click, AddressOf .Num_Button_Click
        End With
    End Sub


    Public Shared Sub Re_enable() 'siganl that generator is complete
        _Wait.Set()
    End Sub


    Public Shared Sub Disable() 'a call tied into the obm form to signal when the OBM service is  done  an operation.
        ' Blocks the calling thread until Re_enable runs; on the UI thread this freezes the forms
        ' until then.
        _Wait.WaitOne()
    End Sub

    Public Shared Sub Give_newPar(ByVal par As String)
        ' Invoke runs on the UI thread and waits for it. The current selection must have a row in
        ' Created_Tags, or temp(0) throws.
        Gen.Invoke(Sub()
                       Gen.par_temp = par
                       Dim temp As DataRow() = Gen.Created_Tags.Select("Plant_No ='" & Gen.current_selection & "'")
                       temp(0)("ParentPlant") = Gen.par_temp
                       Gen.ChangesMade = True
                       Gen.SStatus.Text = "Status: Changes Made"
                   End Sub)
    End Sub


    Public Shared Sub Text_box_update(ByVal str As String) 'updates equip no text box Or spec class ( sent by either cleaning,correcting, or OBM classes)
        Gen.Invoke(New Action(Of String)(AddressOf Do_update), str)
    End Sub

    Public Shared Sub Cancel_Search() 'terminates pch search for tags/ Or runs existing pch sarch 
        Gen.Invoke(Sub() 'we are in cross thread call, so must use gen.invoke sub to prompt form update
                       'make sure the search for duplicate tag that is running stops
                       With Gen
                           ' Enabled and Start both start the timer; it first ticks about 100 ms
                           ' later.
                           .Tictoc.Interval = 100
                           .Tictoc.Enabled = True 'start the timer
                           .Tictoc.Start()
                       End With
                   End Sub)
    End Sub


    Public Shared Sub Unhide_form() 'must open saved form at ending point after OBM complete (otherwise some labels go away and need to be re-entered on continued use (see cleaner.vb))
        With Gen
            .Open_save(.Current_Save)
            .Show() 'OBM is complete, show and reset or continue user input using saved form
        End With
    End Sub

    Private Shared Sub Do_update(ByVal str As String)
        Gen.Search_Textbox.Text = str 'send to generator text boxes
        ' Where is lazy, so each existing(0) below re-runs the filter; the Plant_No must exist in
        ' dt_Equip_Current.
        Dim existing As EnumerableRowCollection(Of DataRow) = Gen.dt_Equip_Current.AsEnumerable().Where(Function(row) row.Field(Of String)("Plant_No") = str)
        Gen.Equip_No = existing(0)("Equip_No").ToString
        Gen.Desc1 = existing(0)("Equip_Desc1").ToString
        Gen.Desc2 = existing(0)("Equip_Desc2").ToString
        Gen.existing_par = existing(0)("Parent_Plant_No").ToString
        Gen.Verified_.Checked = True
        Gen.Verified_lbl.Visible = True
        Gen.Tictoc.Interval = 100
        Gen.Tictoc.Enabled = True 'start the timer
        Gen.Tictoc.Start()
    End Sub
End Class
