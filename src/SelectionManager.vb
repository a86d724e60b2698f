''' <summary>
''' Runs a Search_Selection form on its own task so that callers on other threads can fill and close
''' it through Invoke. ShowChoices must come first: it starts the form only when no wait handle
''' exists, and it blocks until DoShow has made the form's window handle, which Invoke needs, before
''' ShowDialog runs. Show_choices and Delete_Choices then pass the rows or saved names onto the
''' form's thread to build its labels. Close_window closes the form and clears the shared form and
''' wait handle, so a later ShowChoices starts a new one.
''' </summary>
Public NotInheritable Class SelectionManager

#Region "Initialise Search"

    Private Shared _Selection As Search_Selection
    Private Shared _Wait As Threading.ManualResetEvent

    Protected Sub New()

    End Sub


    Public Shared Sub ShowChoices()

        If _Wait Is Nothing Then
            _Wait = New Threading.ManualResetEvent(False)

            'Start Thread(s) 
            Threading.Tasks.Task.Factory.StartNew(AddressOf DoShow)

            _Wait.WaitOne()

        End If

    End Sub

    Public Shared Sub Show_choices(ByVal pro As EnumerableRowCollection(Of DataRow))
        ' Invoke Sub used to ensure that type check not done twice 
        _Selection.Invoke(New Action(Of EnumerableRowCollection(Of DataRow))(AddressOf _Initialise), pro)

    End Sub

#End Region

#Region "Initialise Delete"

    Public Shared Sub Delete_Choices(ByVal opts As ArrayList)

        _Selection.Invoke(New Action(Of ArrayList)(AddressOf _Initialise_delete), opts)

    End Sub

#End Region

#Region "General"

    Public Shared Sub Close_window()
        _Selection.Invoke(New Action(AddressOf CloseWin))

    End Sub

    Private Shared Sub CloseWin()
        _Selection.Close()
        _Selection = Nothing

        _Wait.Dispose()
        _Wait = Nothing

    End Sub

    Private Shared Sub DoShow()
        _Selection = New Search_Selection()

        ' The window handle is made here, so callers' Invoke calls find it before ShowDialog.
        Dim handle As IntPtr = _Selection.Handle
        _Wait.Set()
        _Selection.ShowDialog()
    End Sub

    Private Shared Sub _Initialise(ByVal pos As EnumerableRowCollection(Of DataRow))

        _Selection.Search_selection_initialise(pos)
    End Sub

    Private Shared Sub _Initialise_delete(ByVal opts As ArrayList)

        _Selection.Delete_selection_initialise(opts)
    End Sub

#End Region


End Class
