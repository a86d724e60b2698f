Imports NPOI.SS.UserModel

Public Class ExportTests
    Inherits ScreenTest

    ''' <summary>
    ''' Rows run from 0 to LastRowNum and cells from 0 to each row's LastCellNum, each shown as text
    ''' by DataFormatter. A row ends at its last written cell, so rows can be shorter than the
    ''' header, and callers check the index against r.Count.
    ''' </summary>
    Public Shared Function Sheet(path As String, name As String) As List(Of List(Of String))
        Using file As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read)
            Dim found As ISheet = WorkbookFactory.Create(file).GetSheet(name)
            Dim format As New DataFormatter()
            Return Enumerable.Range(0, found.LastRowNum + 1).Select(Function(r) found.GetRow(r)).
                Select(Function(row) Enumerable.Range(0, row.LastCellNum).Select(Function(c) format.FormatCellValue(row.GetCell(c))).ToList()).ToList()
        End Using
    End Function

    ''' <summary>
    ''' The extension picks the format: .xlsx gives an XSSF workbook and anything else an HSSF one.
    ''' Every value is written as a string cell, with rows and cells counted from index 0.
    ''' </summary>
    Public Shared Sub MakeBook(path As String, ParamArray sheets As (Name As String, Rows As String()())())
        Dim book As IWorkbook = If(path.EndsWith(".xlsx"), CType(New NPOI.XSSF.UserModel.XSSFWorkbook(), IWorkbook), New NPOI.HSSF.UserModel.HSSFWorkbook())
        For Each s In sheets
            Dim sheet = book.CreateSheet(s.Name)
            For r = 0 To s.Rows.Length - 1
                Dim row = sheet.CreateRow(r)
                For c = 0 To s.Rows(r).Length - 1
                    row.CreateCell(c).SetCellValue(s.Rows(r)(c))
                Next
            Next
        Next
        Using file As New IO.FileStream(path, IO.FileMode.Create)
            book.Write(file)
        End Using
    End Sub

    Public Shared Function OpenExport(save As String) As Export_Window
        FromMenu("Export")
        Dim picker = WaitFor(Of Attribute_Load_Picker)()
        ' The picker lists each save as a Label inside GB1. Clicking the label whose text is the
        ' save name is what opens Export_Window.
        OnForm(picker, Sub() Raise(FindAll(Of Label)(picker.GB1).First(Function(l) l.Text = save), "OnClick", EventArgs.Empty))
        Return WaitFor(Of Export_Window)()
    End Function

    ''' <summary>
    ''' The load sheet maps the save through Ref_AttributeRestriction with the status rules,
    ''' AR codes and yyyyMMdd dates, sorted by status, in "&lt;save&gt; Export.xls".
    ''' </summary>
    <Fact>
    Public Sub Export_load_sheet()
        Fresh()
        Saves.Make("Site A")
        Dim path = Folder & "Site A Export.xls"
        IO.File.Delete(path)
        Dim window = OpenExport("Site A")
        Start(Sub() window.Export_Final.PerformClick())
        Assert.Equal("Export Completed - File saved as: 'Site A Export.xls'", Answer())
        Finish()
        Dim rows = Sheet(path, "Export")
        Dim header = rows(0)
        Assert.Equal({"Create/Mod (C/M)", "Filler 1"}, header.Take(2))
        Assert.Equal(6 + 21, header.Count)
        ' Gives "" for a column that lies past the end of a shorter row, where the trailing cells
        ' were never written.
        Dim cell = Function(r As List(Of String), name As String) If(header.IndexOf(name) < r.Count, r(header.IndexOf(name)), "")
        Dim fields = {"Create/Mod (C/M)", "Equip_Status", "Plant_No", "Equip_No", "Active_Flag", "Costing_Flag", "ParentPlant", "Account_code", "Responsibility", "Disposal_Date", "Install_Date", "AR5_Pump Type"}
        Dim lines = rows.Skip(1).Select(Function(r) String.Join("|", fields.Select(Function(n) cell(r, n)))).ToList()
        ' Each save row maps by Purpose. In Service gives IS and Proposed gives PO. Dispose gives
        ' one M row with DI on the tag plus -X1. Replace gives both a C row with IS and an M row
        ' with DI, so four save rows make five lines, here ordered by status.
        Assert.Equal({"DI", "DI", "IS", "IS", "PO"}, rows.Skip(1).Select(Function(r) cell(r, "Equip_Status")))
        Dim today = Date.Today.ToString("yyyyMMdd")
        ' Traced through the expected lines: 16/12/2026 becomes 20261216 and 05/03/2024 becomes
        ' 20240305, while the text dd/mm/yyyy gives no date. Centrifugal becomes CEN and
        ' Submersible becomes SUB, and each DI line takes today's date as Disposal_Date. Sorting
        ' the joined text keeps row order out of the check.
        Assert.Equal({"C|IS|ST123-4567-PMP-1002|00001000004|Y|A|ST123-4567|4100|OPS1||20261216|CEN",
                      "C|IS|ST123-4567-PMP-1010||Y|A|ST123-4567|4100|OPS1||20240305|SUB",
                      "C|PO|ST123-4567-VLV-1002||N|E|ST123-4567-PMP-1010|4100|OPS1|||",
                      "M|DI|ST123-4567-PMP-1002-X1|00001000004|N|E|DI|||" & today & "||",
                      "M|DI|ST123-5100-TNK-1001-X1|00001000009|N|E||||" & today & "||"}, lines.OrderBy(Function(l) l))

        ' Again under a culture that writes dates with periods, with an AR name cut at its "_" alone.
        Table("UPDATE Ref_AttributeRestriction SET [Export Name] = 'AR5_PumpType' WHERE [Export Name] = 'AR5_Pump Type'")
        Start(Sub()
                  ' The culture is set inside Start, on the thread that runs the click, so the
                  ' export itself formats under de-DE; the expected dates stay yyyyMMdd.
                  Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                  window.Export_Final.PerformClick()
              End Sub)
        Answer()
        Finish()
        rows = Sheet(path, "Export")
        ' The same short-row guard as cell, read against the new header row and sorted so that
        ' only the set of values is compared.
        Dim column = Function(name As String) rows.Skip(1).Select(Function(r) If(rows(0).IndexOf(name) < r.Count, r(rows(0).IndexOf(name)), "")).OrderBy(Function(v) v)
        Assert.Equal({"", "", "", "CEN", "SUB"}, column("AR5_PumpType"))
        Assert.Equal({"", "", "", today, today}, column("Disposal_Date"))
    End Sub

    ''' <summary>
    ''' The save is copied as sheet Tags of a chosen .xls, which Import reads back
    ''' under a new name; a taken or empty name is refused.
    ''' </summary>
    <Fact>
    Public Sub Export_a_save_copy_and_import_it()
        Fresh()
        Saves.Make("Site A")
        Dim path = Folder & "copy.xls"
        IO.File.Delete(path)
        Dim window = OpenExport("Site A")
        ' Export_Save asks for a path through a file dialog, answered by ChooseFile. The sheet it
        ' writes is named Tags, with the ID column first as in Saves.Columns.
        Start(Sub() window.Export_Save.PerformClick())
        ChooseFile(path)
        Assert.Equal("Successfully Exported Site A", Answer())
        Finish()
        Dim rows = Sheet(path, "Tags")
        Assert.Equal(Saves.Columns, rows(0))
        Assert.Equal(Saves.Rows.Select(Function(r) r(1)), rows.Skip(1).Select(Function(r) r(1)))

        OnForm(window, Sub() window.Return_butt.PerformClick())
        Press(WaitFor(Of Main_Menu)(), "Options")
        Dim options = WaitFor(Of Options_Window)()
        ' The same file is imported three times: the existing name and the empty name are refused,
        ' and only the third attempt creates the table Imported.
        For Each attempt In {("Site A", "Invalid Save; Save name already exists"), ("", "Enter Valid Name"), ("Imported", "Save has been imported as: Imported")}
            Start(Sub() options.Import_but.PerformClick())
            ChooseFile(path)
            Type(attempt.Item1)
            Assert.Equal(attempt.Item2, Answer())
            Finish()
        Next
        ' The purposes come back in the order of Saves.Rows, so the import keeps the row order.
        Assert.Equal(Saves.Rows.Select(Function(r) r(4)), Column("SELECT Purpose FROM Imported"))
        ' A name that differs from a save's only in case is that save's table.
        Start(Sub() options.Import_but.PerformClick())
        ChooseFile(path)
        Type("site a")
        Assert.Contains("already exists", Answer())
        Finish()
        ' Site A still holds its four rows, so the refused case-variant import left that table
        ' untouched.
        Assert.Equal(4, Table("SELECT * FROM [Site A]").Rows.Count)
    End Sub
End Class
