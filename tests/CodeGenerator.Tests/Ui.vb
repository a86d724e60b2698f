Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test closes what it left open, so no window outlives the run.
''' </summary>
Public MustInherit Class ScreenTest
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub
End Class

''' <summary>
''' Runs the program's forms on one UI thread with its own message loop, and answers the message
''' boxes, input boxes and file dialogs that a job raises, as a person would.
''' </summary>
Public Module Ui
    Private _marshal As Control
    Private _pending As IAsyncResult
    Public ReadOnly Timeout As TimeSpan = TimeSpan.FromSeconds(30)

    Private Sub EnsureStarted()
        If _marshal IsNot Nothing Then Return
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                _marshal = New Control
                                _marshal.CreateControl()
                                Dim h = _marshal.Handle
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        Using ExecutionContext.SuppressFlow()
            t.Start()
        End Using
        ready.WaitOne()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread and waits for the result.
    ''' </summary>
    Public Function Run(Of T)(f As Func(Of T)) As T
        EnsureStarted()
        Return OnForm(_marshal, f)
    End Function

    ''' <summary>
    ''' Starts an action on the UI thread that may stop on a dialog; Finish waits for its end.
    ''' </summary>
    Public Sub Start(a As Action)
        EnsureStarted()
        _pending = _marshal.BeginInvoke(a)
    End Sub

    Public Sub Finish()
        If Not _pending.AsyncWaitHandle.WaitOne(Timeout) Then Throw New TimeoutException("UI action did not finish; open: " & OpenNames())
        _marshal.EndInvoke(_pending)
    End Sub

    Public Function OpenForms() As List(Of Form)
        For attempt = 1 To 20
            Try
                Return Application.OpenForms.Cast(Of Form).ToList()
            Catch ex As InvalidOperationException
                Thread.Sleep(20)
            End Try
        Next
        Return New List(Of Form)
    End Function

    Private Function OpenNames() As String
        Return String.Join(", ", OpenForms().Select(Function(f) f.GetType().Name & " '" & f.Text & "'"))
    End Function

    ''' <summary>
    ''' Waits until an open form fits, and returns it.
    ''' </summary>
    Public Function WaitFor(Of T As Form)(Optional fits As Func(Of T, Boolean) = Nothing) As T
        Dim until As Date = Date.Now + Timeout
        Do
            Dim found = OpenForms().OfType(Of T)().Where(Function(f) f.IsHandleCreated AndAlso f.Visible AndAlso (fits Is Nothing OrElse fits(f))).FirstOrDefault()
            If found IsNot Nothing Then Return found
            If Date.Now > until Then Throw New TimeoutException("No " & GetType(T).Name & "; open: " & OpenNames())
            Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>
    ''' Runs an action on the thread of the form.
    ''' </summary>
    Public Sub OnForm(f As Control, a As Action)
        OnForm(f, Function()
                      a()
                      Return True
                  End Function)
    End Sub

    ''' <summary>
    ''' A dialog that the action did not expect fails the test instead of waiting for a person.
    ''' </summary>
    Public Function OnForm(Of T)(f As Control, a As Func(Of T)) As T
        If Not f.InvokeRequired Then Return a()
        Dim result = f.BeginInvoke(a)
        If Not result.AsyncWaitHandle.WaitOne(Timeout) Then
            Dim boxes = OpenForms().Where(AddressOf IsMessageBox).Select(Function(b) CStr(b.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(b)))
            Throw New TimeoutException("UI call did not return; messages: " & String.Join(" | ", boxes) & "; open: " & OpenNames())
        End If
        Return CType(f.EndInvoke(result), T)
    End Function

    Private Function IsMessageBox(f As Form) As Boolean
        Return f.GetType().Name = "MessageBoxForm"
    End Function

    ''' <summary>
    ''' Waits for the next message box, presses the button captioned answer and returns its text.
    ''' </summary>
    Public Function Answer(Optional answer_ As String = "OK") As String
        Dim box As Form = WaitFor(Of Form)(AddressOf IsMessageBox)
        Thread.Sleep(100)
        Dim text As String = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
        Press(box, answer_)
        Return text
    End Function

    Public Sub Press(f As Control, caption As String)
        OnForm(f, Sub() FindAll(Of Button)(f).First(Function(b) b.Text.Replace("&", "") = caption).PerformClick())
        Thread.Sleep(100)
    End Sub

    ''' <summary>
    ''' Types a value into the next input box and presses OK.
    ''' </summary>
    Public Function Type(value As String) As String
        Dim box As Form = WaitFor(Of Form)(Function(f) f.GetType() Is GetType(Form) AndAlso FindAll(Of TextBox)(f).Count = 1 AndAlso FindAll(Of Button)(f).Any(Function(b) b.Text = "Cancel"))
        Dim prompt As String = OnForm(box, Function() FindAll(Of Label)(box).First().Text)
        OnForm(box, Sub() FindAll(Of TextBox)(box).First().Text = value)
        Press(box, "OK")
        Return prompt
    End Function

    ''' <summary>
    ''' Chooses a path in the next open or save file dialog.
    ''' </summary>
    Public Sub ChooseFile(path As String)
        Dim dialog As Form = WaitFor(Of Form)(Function(f) f.GetType().Name = "DialogForm")
        OnForm(dialog, Sub()
                           FindAll(Of ComboBox)(dialog).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                           FindAll(Of Button)(dialog).First(Function(b) b.Text = "Open" Or b.Text = "Save").PerformClick()
                       End Sub)
    End Sub

    ''' <summary>
    ''' Raises a control's event as a person's key, click or focus change would.
    ''' </summary>
    Public Sub Raise(c As Control, handler As String, args As EventArgs)
        c.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(c, {args})
    End Sub

    ''' <summary>
    ''' Types into a filtered combo box, takes the first entry with Enter and leaves the box.
    ''' </summary>
    Public Sub Choose(box As ComboBox, typed As String)
        box.Text = typed
        Raise(box, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
        Raise(box, "OnLeave", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Opens the menu that holds an item, then clicks the item.
    ''' </summary>
    Public Sub Click(item As ToolStripItem)
        CType(item.OwnerItem, ToolStripDropDownItem).ShowDropDown()
        item.PerformClick()
    End Sub

    ''' <summary>
    ''' Opens a fresh menu and presses one of its buttons.
    ''' </summary>
    Public Sub FromMenu(caption As String)
        Dim menu As Main_Menu = Run(Function()
                                        Dim m As New Main_Menu
                                        m.Show()
                                        Return m
                                    End Function)
        Press(menu, caption)
    End Sub

    ''' <summary>
    ''' Sets the culture of the program's thread and returns the one it had. The call carries no
    ''' execution context, which would take the culture back when it returns.
    ''' </summary>
    Public Function UseCulture(culture As Globalization.CultureInfo) As Globalization.CultureInfo
        Using ExecutionContext.SuppressFlow()
            Return Run(Function()
                           Dim before = Thread.CurrentThread.CurrentCulture
                           Thread.CurrentThread.CurrentCulture = culture
                           Return before
                       End Function)
        End Using
    End Function

    Public Function FindAll(Of T As Control)(parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(CType(c, T))
            found.AddRange(FindAll(Of T)(c))
        Next
        Return found
    End Function

    ''' <summary>
    ''' Closes every open form without prompts, releases a screen that waits on another, and resets
    ''' the managers' shared state, so each test starts from an empty screen.
    ''' </summary>
    Public Sub CloseAll()
        For Each f In OpenForms()
            Dim gen = TryCast(f, Generator)
            If gen IsNot Nothing Then gen.display_exit_message = False
            Try
                Dim closing = f.BeginInvoke(New Action(Sub()
                                                           f.Close()
                                                           f.Dispose()
                                                       End Sub))
                If Not closing.AsyncWaitHandle.WaitOne(3000) Then
                    GenManager.Re_enable()
                    AttributeManager.Re_enable(True)
                    closing.AsyncWaitHandle.WaitOne(3000)
                End If
            Catch ex As Exception
            End Try
        Next
        For Each manager In {GetType(SplashManager), GetType(SelectionManager), GetType(ExportProg), GetType(ParentPickerManager), GetType(GenManager), GetType(AttributeManager), GetType(ExportManager)}
            For Each field In manager.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
                If field.FieldType Is GetType(AutoResetEvent) Then
                    field.SetValue(Nothing, New AutoResetEvent(False))
                ElseIf Not field.FieldType.IsValueType Then
                    field.SetValue(Nothing, Nothing)
                End If
            Next
        Next
    End Sub
End Module
