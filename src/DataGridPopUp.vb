' Shows equipment attribute rows in an editable pop-up grid with rules for each column. A caller
' passes the data, the attribute and restriction tables and a set of lookup tables through Open_,
' and this must happen before the form loads. The Load handler turns every column whose name
' starts with AR into drop-down cells fed from the lookup table of the same name, then scales the
' layout to the screen. During painting, cells that do not apply to a row's machine are greyed
' out. While a cell is edited, a key filter is picked from the restriction table, and a typed
' parent plant is checked against the grid's own rows, then against that site's rows in a local
' .mdb file read through OLE DB.
Imports System.Data.OleDb

Public Class DataGridPopUp
    ''' <summary>
    ''' These tables and the data set are all replaced by Open_; the empty instances only stand
    ''' until then.
    ''' </summary>
    Public DT_attr As New DataTable 'Master List of attributes
    Public attr_res As New DataTable
    Public Attribute_holder As New DataTable
    Public ds As New DataSet 'Master list of table structures and data
    ''' <summary>
    ''' Display style given to every drop-down cell built in Load; a caller can change it before the
    ''' form is shown.
    ''' </summary>
    Public displaystyle As DataGridViewComboBoxDisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
    Private Sub DataGridPopUp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.AutoSize = False
        Me.BackColor = Color.FromArgb(93, 151, 50)

        Dim DestCol As DataColumn
        Dim column As String
        Dim table As DataTable
        For Each DestCol In Attribute_holder.Columns
            If DestCol.ColumnName Like "AR*" Then
                ' The lookup table's name is the column name up to its first space, so a column
                ' named "AR12 Colour" is served by the table "AR12".
                column = Strings.Left(DestCol.ColumnName, DestCol.ColumnName.IndexOf(" "))
                For Each table In ds.Tables
                    If table.TableName = column Then
                        ' The grid column carries the same name as the data column because the
                        ' grid is bound to Attribute_holder in Open_.
                        Dim colIndex = DataGridView1.Columns(DestCol.ColumnName).Index
                        For j = 0 To DataGridView1.Rows.Count - 1
                            ' The cell's text is kept so it can be put back once the new drop-down
                            ' cell, which starts empty, has replaced the old one.
                            Dim celValue As String = DataGridView1.Item(colIndex, j).Value.ToString
                            Dim cbc = New DataGridViewComboBoxCell()
                            ' The drop-down shows the lookup table's third column.
                            cbc.DisplayMember = table.Columns(2).ColumnName
                            cbc.DataSource = table
                            cbc.DisplayStyle = displaystyle
                            DataGridView1.Item(colIndex, j).Value = Nothing
                            DataGridView1.Item(colIndex, j) = cbc
                            DataGridView1.Item(colIndex, j).Value = celValue
                        Next
                        Exit For
                    End If
                Next
            End If
        Next

        Dim designW = 2413
        Dim designH = 1313
        Dim realW = Screen.PrimaryScreen.WorkingArea.Width
        Dim realH = Screen.PrimaryScreen.WorkingArea.Height
        ' For a working area of 1920 x 1040, ratioH is 1040 / 1313, about 0.79, so the branch
        ' below raises it to 0.95 and the font becomes 11.4.
        Dim ratioW = realW / designW
        Dim ratioH = realH / designH
        Dim realFontSize As Single = 12 * ratioH

        ' Small screens are clamped: at 1366 x 728, ratioH is about 0.55, so both ratios become
        ' 0.7 and the font becomes 9.6. Above 0.95 the real ratios stay, so 1400 pixels high gives
        ' a font of about 12.8.
        If ratioH < 0.7 Then
            ratioH = 0.7
            ratioW = 0.7
            realFontSize = 12 * 0.8
        ElseIf ratioH < 0.95 Then
            ratioH = 0.95
            ratioW = 0.95
            realFontSize = 12 * ratioH
        End If

        With Ret_Butt
            .Font = New Font("Microsoft Sans Serif", realFontSize, FontStyle.Bold)
            .Width *= ratioW
            .Height *= ratioH
            ' Only the vertical position is scaled; the left edge stays where it was designed.
            .Location = New Point(.Location.X, .Location.Y * ratioH)
            .BackColor = Color.FromArgb(230, 231, 232)
        End With

        With DataGridView1
            .Font = New Font("Microsoft Sans Serif", realFontSize, FontStyle.Bold)
            .Width *= ratioW
            .Height *= ratioH
            .Location = New Point(.Location.X, .Location.Y * ratioH)
            .Anchor = (AnchorStyles.Left Or (AnchorStyles.Bottom Or AnchorStyles.Right))
        End With

        With DataGridView1
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            ' Frozen so the plant code stays visible while the other columns scroll sideways.
            .Columns("Plant_No").Frozen = True
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom 'makes borders stay in same relation with screen
            .AutoResizeColumns()
        End With

        Me.CenterToScreen()
        ' The laid-out size becomes the floor, so the user can enlarge but not shrink the form.
        Me.MinimumSize = Me.Size
        Me.Size = Me.MinimumSize

    End Sub

    Public Sub Open_(Data As DataTable, equip_attributes As DataTable, restriction_tb As DataTable, dset As DataSet)
        DataGridView1.DataSource = Data
        Attribute_holder = Data
        DT_attr = equip_attributes
        attr_res = restriction_tb
        ds = dset
    End Sub

    Private Sub Ret_Butt_Click(sender As Object, e As EventArgs) Handles Ret_Butt.Click
        ' The attribute manager reloads its data before this form closes.
        AttributeManager.Refresh_data()
        Me.Close()
    End Sub

    Private Sub DataGridView1_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles DataGridView1.RowPrePaint
        Dim RC As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
        Dim FullCode As String = RC.Cells("Plant_No").Value.ToString
        ' For a code such as S1-AB-X-9, this leaves AB-X-9, the next line leaves X-9, and the line
        ' after takes X. The third segment is what gets matched against the ACR column.
        Dim ACR = Strings.Right(FullCode, Len(FullCode) - FullCode.IndexOf("-") - 1) 'Removes PI
        Dim Machine = Strings.Right(ACR, Len(ACR) - ACR.IndexOf("-") - 1) 'Removes ACR
        ACR = Strings.Left(Machine, Machine.IndexOf("-")) 'sets ACR

        Dim rc_row = From row In DT_attr 'Selects the row with the file ACR
                     Where row.Field(Of String)("ACR") = ACR
        ' Only the first matching row is read. Any value other than M or O in one of its columns
        ' hides the grid cell of the same name by painting text and background the same grey.
        For Each Col As DataColumn In DT_attr.Columns 'finds column with same machinecode
            ' A missing row, or a column that the grid does not have, is passed over silently.
            Try

                If rc_row(0)(Col).ToString <> "M" And rc_row(0)(Col).ToString <> "O" Then
                    If Col.ColumnName <> "ID" Then
                        Try
                            RC.Cells(Col.ColumnName).Style.BackColor = Color.Gray
                            RC.Cells(Col.ColumnName).Style.ForeColor = Color.Gray
                        Catch ex As Exception

                        End Try

                    End If
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub

    Private Sub DataView_editing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        Dim col As String = DataGridView1.CurrentCell.OwningColumn.Name.ToString
        ' Each editable column needs a row here; its third field holds the format code A, AN or N.
        Dim formats() As DataRow = attr_res.Select("Attribute = '" & col & "'")
        ' Drop-down columns get no key filter.
        If col Like "AR*" Then
        ElseIf col = "ParentPlant" Then
            Dim parent As TextBox = e.Control
            ' The shared edit box may still carry another column's key filter.
            RemoveHandler parent.KeyPress, AddressOf Alpha_only
            RemoveHandler parent.KeyPress, AddressOf AlphaNumeric
            RemoveHandler parent.KeyPress, AddressOf Num_only
            ' The parent code is checked when the edit box loses focus, and Leave_parent then
            ' detaches itself.
            AddHandler parent.Leave, AddressOf Leave_parent
        ElseIf col = "Plant_No" Or col = "Purpose" Or col = "ID" Then
            ' These columns are read-only; the edit is ended at once.
            MsgBox("You cannot change '" & col & "'")
            DataGridView1.EndEdit()
        Else
            Dim form As String = formats(0)(2).ToString
            Dim edited_cell As TextBox = e.Control
            ' All three filters are removed first, so the shared edit box carries exactly one
            ' filter for the current column.
            RemoveHandler edited_cell.KeyPress, AddressOf Alpha_only
            RemoveHandler edited_cell.KeyPress, AddressOf AlphaNumeric
            RemoveHandler edited_cell.KeyPress, AddressOf Num_only
            If form = "A" Then
                AddHandler edited_cell.KeyPress, AddressOf Alpha_only
            ElseIf form = "AN" Then
                AddHandler edited_cell.KeyPress, AddressOf AlphaNumeric
            ElseIf form = "N" Then
                AddHandler edited_cell.KeyPress, AddressOf Num_only
            End If
        End If
    End Sub

    Private Sub Leave_parent(sender As Object, e As EventArgs)
        Dim parents_check As TextBox = sender
        ' The plant is read from the grid row, whose order a sort may have changed.
        Dim row As Integer = DataGridView1.CurrentCell.RowIndex
        Dim code As String = DataGridView1.Rows(row).Cells("Plant_No").Value.ToString
        ' The site is the part of the plant code before its first dash, so "S1-AB-X-9" gives "S1".
        Dim site As String = Strings.Left(code, code.IndexOf("-"))
        Dim parent_table As New DataTable
        Dim parent_code As DataRow()

        Try
            ' Single quotes are doubled so a typed quote cannot break the filter expression. A
            ' match among the grid's own rows skips the database lookup.
            Dim parent_rows As DataRow() = Attribute_holder.Select("Plant_No ='" & parents_check.Text.Replace("'", "''") & "'")
            If parent_rows.Count() > 0 Then
                GoTo Gotoit 'if parent is in attribute holder, then it is good, if not check database
            End If
        Catch ex As Exception

        End Try

        Try
            Dim provider As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;" 'Creates a hook to an access database
            Dim filepath As String = AppDomain.CurrentDomain.BaseDirectory & "Primary_Database.mdb"
            Dim source As String = "Data Source =" & filepath
            Dim adapter As OleDbDataAdapter
            ' OLE DB parameters are positional, so the "?" takes the site value whatever name is
            ' given to the parameter.
            Dim query As String = "SELECT Plant_No, Equip_Desc1, Equip_Desc2, Parent_Plant_No FROM Equip_Existing WHERE Site = ?"
            Using connection As New OleDbConnection(provider & source)
                Try
                    connection.Open()
                    adapter = New OleDbDataAdapter(query, connection)
                    adapter.SelectCommand.Parameters.AddWithValue("@Site", site)
                    adapter.Fill(parent_table)
                Catch ex As Exception
                    MsgBox(ex.Message)
                    ' When the database cannot be read, the check is dropped and the typed value
                    ' stays.
                    RemoveHandler parents_check.Leave, AddressOf Leave_parent
                    Exit Sub
                End Try
                connection.Close()
            End Using
        Catch ex As Exception

        End Try

        parent_code = parent_table.Select("Plant_No ='" & parents_check.Text.Replace("'", "''") & "'")
        Try
            ' Reading the first match throws when nothing matched, and that exception is what
            ' reports the missing parent and clears the cell.
            Dim test As String = parent_code(0)(0).ToString
        Catch ex As Exception
            MsgBox("Parent not found")
            DataGridView1.CurrentCell.Value = Nothing
            ' Mono leaves the cell before it takes the typed text, which would then come back.
            parents_check.Text = Nothing
        End Try
Gotoit:
        ' Every path except the database failure ends here, so each Leave handler added while
        ' editing runs once.
        RemoveHandler parents_check.Leave, AddressOf Leave_parent
        DataGridView1.AutoResizeColumns()
    End Sub

    Private Sub Alpha_only(sender As Object, e As KeyPressEventArgs)
        ' Backspace is always allowed.
        If Asc(e.KeyChar) <> Keys.Back Then
            Dim accepted_keys As String = "abcdefghijklmnopqrstuvwxyz "
            ' Lower-casing the key lets capital letters through as well.
            If accepted_keys.Contains(e.KeyChar.ToString.ToLower) = False Then
                e.KeyChar = ChrW(0)
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub Num_only(sender As Object, e As KeyPressEventArgs)
        If Asc(e.KeyChar) <> Keys.Back Then
            ' Digits, dot, colon and space are allowed, so values such as 1.5 or 12:30 can be
            ' typed.
            Dim accepted_keys As String = "0123456789.: "
            If accepted_keys.Contains(e.KeyChar.ToString) = False Then
                e.KeyChar = ChrW(0)
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub AlphaNumeric(sender As Object, e As KeyPressEventArgs)
        If Asc(e.KeyChar) <> Keys.Back Then
            ' Letters of either case, digits, hyphen, dot and space are accepted.
            Dim accepted_keys As String = "abcdefghijklmnopqrstuvwxyz0123456789-. "
            If accepted_keys.Contains(e.KeyChar.ToString.ToLower) = False Then
                e.KeyChar = ChrW(0)
                e.Handled = True
            End If
        End If
    End Sub

End Class
