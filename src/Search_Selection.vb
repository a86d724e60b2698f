' Builds a picker form at run time from data rows or saved names, stacking labels down the form
' from a top offset of 80. Clicking a site label or the cancel button hands control back to
' GenManager, which re-enables and then either receives the chosen label's text or cancels the
' search.
Imports System.Data.OleDb

Public Class Search_Selection

    Public Sub Search_selection_initialise(ByVal Possibilities As EnumerableRowCollection(Of DataRow))
        Dim Y As Int32 = 80


        For Each row In Possibilities

            ' Each row gives three labels from columns 3, 4 and 5, and only the first can be
            ' clicked. With steps of 25, 25 and 100, each row takes 150 pixels, so the second row
            ' starts at 230.
            Dim LabelSite As New Label With {.Text = row.Item(3).ToString(), .Location = New Point(20, Y), .AutoSize = True, .ForeColor = Color.White, .Font = New Font("Microsoft Sans Serif", 14, FontStyle.Bold), .Cursor = Cursors.Hand}
            Y += 25

            Dim Labelstag2 As New Label With {.Text = row.Item(4).ToString(), .Location = New Point(20, Y), .AutoSize = True, .Font = New Font("Microsoft Sans Serif", 12, FontStyle.Italic), .ForeColor = Color.White}
            Y += 25

            Dim Labelstag3 As New Label With {.Text = row.Item(5).ToString(), .Location = New Point(20, Y), .AutoSize = True, .Font = New Font("Microsoft Sans Serif", 12, FontStyle.Italic), .ForeColor = Color.White}
            Y += 100

            Me.Controls.Add(LabelSite)
            Me.Controls.Add(Labelstag2)
            Me.Controls.Add(Labelstag3)

            CancelButt.BackColor = Color.FromArgb(230, 231, 232)

            AddHandler LabelSite.Click, AddressOf Passvalue

        Next


    End Sub

    Public Sub Delete_selection_initialise(ByVal Saves As ArrayList)
        Dim Y As Int32 = 80

        For x = 0 To Saves.Count - 1

            ' Each saved name gets one label, 50 pixels below the last, and none of these labels
            ' has a click handler.
            Dim LabelSave As New Label With {.Text = Saves(x), .Location = New Point(20, Y), .AutoSize = True, .ForeColor = Color.White, .Cursor = Cursors.Hand}

            Y += 50

            Me.Controls.Add(LabelSave)

        Next


    End Sub

#Region "Events"
    Private Sub Passvalue(ByVal sender As Object, e As EventArgs)

        Dim ChoiceLabel As Label = DirectCast(sender, Label)


        GenManager.Re_enable()
        GenManager.Text_box_update(ChoiceLabel.Text)


    End Sub

    Private Sub Search_Selection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = Color.FromArgb(93, 151, 50)
    End Sub

    Private Sub CancelButt_Click(sender As Object, e As EventArgs) Handles CancelButt.Click

        GenManager.Re_enable()
        GenManager.Cancel_Search()

    End Sub
#End Region

End Class
