''' <summary>
''' Password form that masks input itself: each accepted key is added to pass and an asterisk to
''' show_string, and only show_string is written to the textbox. After every key press, the SHA-256
''' of pass is checked against a stored setting. A match opens the admin options form and closes
''' this one.
''' </summary>
Public Class Admin_login
    ''' <summary>
    ''' Kept the same length as pass, since both are trimmed and extended together.
    ''' </summary>
    Public show_string As String = ""
    Public pass As String = ""

    Private Sub Cancel__Click(sender As Object, e As EventArgs) Handles Cancel_.Click
        Dim menu As Main_Menu = New Main_Menu
        menu.Show()
        Close()
    End Sub

    Private Sub Pass_txtbox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Pass_txtbox.KeyPress
        Dim txt As TextBox = CType(sender, TextBox)
        ' The setting holds the SHA-256 of the password, so the password itself is in no file.
        Dim CorrectPass As String = My.Settings.AdminPasswordHash
        Dim Filter As String = "abcdefghijklmnopqrstuvwxyz1234567890!"
        If Asc(e.KeyChar) = Keys.Back Then
            If Len(Pass_txtbox.Text) < 1 Then
                pass = ""
                show_string = ""
                Pass_txtbox.Text = ""
                e.Handled = True
                Exit Sub
            End If
            pass = Strings.Left(pass, Len(pass) - 1)
            show_string = Strings.Left(show_string, Len(show_string) - 1)
            Pass_txtbox.Text = show_string
            txt.SelectionStart = txt.Text.Length
            e.Handled = True
        End If
        If Not Asc(e.KeyChar) = Keys.Back And Not Asc(e.KeyChar) = Keys.Enter Then
            ' The key is lowercased only for this check, so capitals are accepted and stored in
            ' their original case.
            If Not Filter.Contains(e.KeyChar.ToString.ToLower) Then
                e.KeyChar = Chr(0)
                txt.SelectionStart = txt.Text.Length
                e.Handled = True
            Else
                pass += e.KeyChar
                show_string += "*"
                Pass_txtbox.Text = show_string
                txt.SelectionStart = txt.Text.Length
                e.Handled = True
            End If
        End If
        ' This runs on every key, so no Enter is needed. Hex such as "AB-01" becomes "AB01", so
        ' the setting must be uppercase.
        If BitConverter.ToString(Security.Cryptography.SHA256.Create().ComputeHash(System.Text.Encoding.UTF8.GetBytes(pass))).Replace("-", "") = CorrectPass Then
            Dim ao As New Admin_Options()
            ao.Show()
            Me.Close()
        Else
        End If
    End Sub

End Class
