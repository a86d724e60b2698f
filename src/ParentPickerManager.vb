Imports System.Data.OleDb


'''<summary>
'''This is the code for the thread manipulating windows form file this can also be used to edit the code and change the 
''' functionality etc of the windows form file.
''' this can be seen as the controller of the UI in which it communicates with all other parts of the file.
'''</summary>
Public NotInheritable Class ParentPickerManager

    ''' <summary>
    ''' Assigned only on the thread started by Show_, and reset to Nothing by CloseWin. Every other
    ''' member here uses it without a null check.
    ''' </summary>
    Private Shared _PPicker As Parent_Picker
    Private Shared _Wait As Threading.ManualResetEvent

#Region "Initialise"

    Public Shared Sub Sender_Attributes()

        _PPicker.sender_info = "Attribution"


    End Sub

    Public Shared Sub Sender_Tags()

        _PPicker.sender_info = "Tags"


    End Sub

    Public Shared Sub Show_()

        ' Thread the GUI to avoid complications of freezing the windows while it opens
        Dim newWindowThread As New Threading.Thread(AddressOf DoShow)

        ' Application.Run blocks until the picker closes, so this foreground thread keeps the
        ' process alive while the window is open.
        newWindowThread.IsBackground = False

        ' Show_ returns once DoShow has created the form and its handle, so _PPicker can be used.
        _Wait = New Threading.ManualResetEvent(False)
        newWindowThread.Start()
        _Wait.WaitOne()

    End Sub

    ''' <summary>
    ''' This will retrieve the sitename which can be changed at any time.
    ''' </summary>
    ''' <param name="siteName">Site name which will form the initial parent</param>
    ''' <remarks></remarks>
    Public Shared Sub Picker_int(ByVal siteName As String, ByVal TagName As String, ByVal currentList As DataTable)
        ' Invoke Sub used to ensure that type check not done twice 
        _PPicker.Invoke(New Action(Of String)(AddressOf _Initialise), siteName)
        ' Each Invoke runs on the picker's thread and returns before the next starts. The site is
        ' set first, then the tag, then the tree.
        _PPicker.Invoke(New Action(Of String)(AddressOf Hold_Tag), TagName)
        _PPicker.Invoke(New Action(Of DataTable)(AddressOf AddNewParents), currentList)

    End Sub

    Public Shared Sub Close_window()
        _PPicker.Invoke(New Action(AddressOf CloseWin))

    End Sub

    Private Shared Sub CloseWin()
        _PPicker.Close()
        ' After this, any manager call throws until Show_ creates a new picker.
        _PPicker = Nothing

        _Wait = Nothing


    End Sub

    ''' <summary>
    ''' The main thread initialisation subroutine
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Sub DoShow()

        _PPicker = New Parent_Picker
        Dim handle As IntPtr = _PPicker.Handle
        _Wait.Set()
        ' Runs the picker's message loop on this thread, so every call to the form must go through
        ' Invoke.
        Application.Run(_PPicker)

    End Sub

    Private Shared Sub _Initialise(ByVal SiteName As String)

        _PPicker._int(SiteName)

    End Sub

    ''' <summary>
    ''' This is used to make sure that whichever tag is selected as the current one is highlighted so changes can be made to the tree and added back to the tag
    ''' </summary>
    ''' <param name="TagName"></param>
    Private Shared Sub Hold_Tag(ByVal TagName As String)
        _PPicker.UpdateTag(TagName)

    End Sub

    Private Shared Sub AddNewParents(Table As DataTable)

        _PPicker.UpdateTree(Table)
        ' Raised after the tree is filled, so the picker shows the new parents.
        _PPicker.BringToFront()

    End Sub

#End Region

End Class
