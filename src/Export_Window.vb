Imports System.Data.OleDb
Imports System.Reflection

Public Class Export_Window

    ''' <summary>
    ''' Shared so it can be set before the form is created; Load copies it into ExportName.Text,
    ''' which then names both the source table and the export file.
    ''' </summary>
    Public Shared lbl As String
    ''' <summary>
    ''' Extract_data reads the tag table and the reference table from this file; the AR lookup
    ''' tables come from AR_Tables.mdb in the same folder instead.
    ''' </summary>
    Public Primary_Database As String = System.AppDomain.CurrentDomain.BaseDirectory & "Primary_Database.mdb"

    ''' <summary>
    ''' Holds the lookup tables in the order Load adds them, which is the index order Load fills by;
    ''' E9_export finds them here by name.
    ''' </summary>
    Public ds As New DataSet
    ''' <summary>
    ''' Each table's name, e.g. AR12, is the key E9_export matches against the prefix of an export
    ''' column such as AR12_Type Code.
    ''' </summary>
    Public AR1_T As New DataTable("AR1")
    Public AR2_T As New DataTable("AR2")
    Public AR3_T As New DataTable("AR3")
    Public AR4_T As New DataTable("AR4")
    Public AR5_T As New DataTable("AR5")
    Public AR6_T As New DataTable("AR6")
    Public AR7_T As New DataTable("AR7")
    Public AR8_T As New DataTable("AR8")
    Public AR9_T As New DataTable("AR9")
    Public AR10_T As New DataTable("AR10")
    Public AR11_T As New DataTable("AR11")
    Public AR12_T As New DataTable("AR12")
    Public AR13_T As New DataTable("AR13")
    Public AR14_T As New DataTable("AR14")
    Public AR15_T As New DataTable("AR15")
    Public AR16_T As New DataTable("AR16")
    Public AR17_T As New DataTable("AR17")
    Public AR18_T As New DataTable("AR18")
    Public AR19_T As New DataTable("AR19")
    Public AR20_T As New DataTable("AR20")
    Public AR21_T As New DataTable("AR21")
    Public AR22_T As New DataTable("AR22")
    Public AR23_T As New DataTable("AR23")
    Public AR24_T As New DataTable("AR24")
    Public AR25_T As New DataTable("AR25")
    Public AR26_T As New DataTable("AR26")
    Public AR27_T As New DataTable("AR27")
    Private Sub Export_Window_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Green is the form background; white is applied to every button during centering below.
        Dim c_green As Color = Color.FromArgb(93, 151, 50)
        Dim c_white As Color = Color.FromArgb(230, 231, 232)
        BackColor = c_green

        'Add Tables to Dataset
        ds.Tables.Add(AR1_T)
        ds.Tables.Add(AR2_T)
        ds.Tables.Add(AR3_T)
        ds.Tables.Add(AR4_T)
        ds.Tables.Add(AR5_T)
        ds.Tables.Add(AR6_T)
        ds.Tables.Add(AR7_T)
        ds.Tables.Add(AR8_T)
        ds.Tables.Add(AR9_T)
        ds.Tables.Add(AR10_T)
        ds.Tables.Add(AR11_T)
        ds.Tables.Add(AR12_T)
        ds.Tables.Add(AR13_T)
        ds.Tables.Add(AR14_T)
        ds.Tables.Add(AR15_T)
        ds.Tables.Add(AR16_T)
        ds.Tables.Add(AR17_T)
        ds.Tables.Add(AR18_T)
        ds.Tables.Add(AR19_T)
        ds.Tables.Add(AR20_T)
        ds.Tables.Add(AR21_T)
        ds.Tables.Add(AR22_T)
        ds.Tables.Add(AR23_T)
        ds.Tables.Add(AR24_T)
        ds.Tables.Add(AR25_T)
        ds.Tables.Add(AR26_T)
        ds.Tables.Add(AR27_T)

        'DATABASE CONNECTION SCRIPT
        Dim provider As String
        Dim dataFile As String
        Dim connString As String
        Dim sql As String

        ' Jet 4.0 reads the .mdb from the application folder, so the file must sit beside the
        ' executable.
        provider = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
        dataFile = System.AppDomain.CurrentDomain.BaseDirectory & "AR_Tables.mdb"
        connString = "Data Source =" & dataFile
        Dim i As Integer

        Using AR1_connect As New System.Data.OleDb.OleDbConnection(provider & connString)
            Try
                AR1_connect.Open()
                ' Query AR{i} fills ds.Tables(i - 1), which is AR{i}_T only because the tables
                ' were added as AR1 to AR27 in order: i = 12 runs SELECT * FROM AR12 into index
                ' 11. Fill creates the columns from the query on each empty table.
                For i = 1 To 27
                    sql = "SELECT * FROM AR" & i.ToString
                    Dim adapter As New System.Data.OleDb.OleDbDataAdapter(sql, AR1_connect)
                    adapter.Fill(ds.Tables.Item(i - 1))
                Next i
            Catch ex As Exception
                ' A failure, such as a missing table, ends the loop at that table; the message is
                ' shown, the tables after it stay empty, and loading goes on.
                MsgBox(ex.Message)
            End Try
            AR1_connect.Close()
        End Using
        'end database connection


        '##################################################################
        '       resize of the screen
        '##################################################################
        Dim defaultX As Integer = 2194
        ' Layout is scaled from a 2194 by 1234 design size to the primary screen's working area.
        ' For a 1920 by 1040 area xRatio is about 0.875 and yRatio about 0.843, so a control 200
        ' wide at Left 400 becomes 175 wide at Left 350.
        Dim defaultY As Integer = 1234

        Dim screenX As Integer = Screen.PrimaryScreen.WorkingArea.Width
        Dim screenY As Integer = Screen.PrimaryScreen.WorkingArea.Height
        Dim xRatio As Double = screenX / defaultX
        Dim yRatio As Double = screenY / defaultY

        ' Fonts follow the height ratio only: with yRatio 0.843 the medium size is about 10.1 and
        ' the big size about 18.5.
        Dim font_size_med As Single = 12 * yRatio
        Dim font_size_big As Single = 22 * yRatio

        ' Only direct children of the form are scaled; controls inside containers keep their size
        ' and place relative to that container. ctrl is late bound, and each Double product is
        ' converted back to the Integer property with rounding.
        For Each ctrl In Me.Controls
            'FOR AUTOSIZE ITEMS
            With ctrl
                ' Every Control has Width, Height, Top, Left and Font, so each of these checks
                ' passes for every child.
                If .GetType().GetProperty("Width").CanRead Then
                    .Width *= xRatio
                End If
                If .GetType().GetProperty("Height").CanRead Then
                    .Height *= yRatio
                End If
            End With

            'FOR AUTOMOVE ITEMS
            With ctrl
                If .GetType().GetProperty("Top").CanRead Then
                    .Top *= yRatio
                End If
                If .GetType().GetProperty("Left").CanRead Then
                    .Left *= xRatio
                End If
            End With

            'RESIZE FONTS
            With ctrl
                If .GetType().GetProperty("Font").CanRead Then
                    ' Every top-level control gets the medium regular font; the two headings are
                    ' overridden right after the loop.
                    .Font = New Font("Microsoft Sans Serif", font_size_med, FontStyle.Regular)
                End If
            End With
        Next

        ' Set after the loop so the loop's medium font does not replace the big bold heading size.
        Label1.Font = New Font("Microsoft Sans Serif", font_size_big, FontStyle.Bold)
        ExportName.Font = New Font("Microsoft Sans Serif", font_size_big, FontStyle.Bold)


        '##################################################################
        '       center the items
        '##################################################################


        'defining editbox value and adding text
        ' The text is set before centering because the auto-sized label's width follows its text.
        ' ExportName.Text later serves as the table name and export file name, so lbl must be set
        ' before the form loads.
        ExportName.Text = lbl

        'centers the controls dynamically with current form
        ExportName.Location = New Point((Math.Round((Me.Width / 2) - (ExportName.Width / 2))), ExportName.Location.Y)

        'center logo
        Logo.Location = New Point((Math.Round((Me.Width / 2) - (Logo.Width / 2))), Logo.Location.Y)
        'center buttons
        For Each nb In Me.Controls.OfType(Of Button)()
            nb.BackColor = c_white
            ' Each button is centered horizontally and keeps its scaled Y: on a form 1000 wide a
            ' 300-wide button gets X = 500 - 150 = 350.
            nb.Location = New Point((Math.Round((Me.Width / 2) - (nb.Width / 2))), nb.Location.Y)
        Next

        '============================================================================================================================
        '              Tool tips on labels
        '============================================================================================================================
        ExportSubmitTT.SetToolTip(Export_Final, "This is for final submission")
        ExportSubmitTT.SetToolTip(Export_Save, "This is for sharing saves, do not use for submission")


        ' The form itself is centered on screen once its controls are scaled and placed.
        CenterToScreen()

    End Sub
    ''' <summary>
    ''' Builds and writes the final export file named after ExportName.Text. Source columns are
    ''' matched by name to reference rows; most values are copied as text, while status, date-named
    ''' and AR-prefixed columns are rewritten into codes before the rows are sorted and written.
    ''' </summary>
    Private Sub E9_export(sender As Object, e As EventArgs) Handles Export_Final.Click

        '       SQL SELECT FROM DYANAMIC NAME DATABASE
        Dim export_tbl = TryCast(Extract_data(String.Format("SELECT * FROM [{0}]", ExportName.Text)), DataTable)

        '       SQL SELECT FROM EXPORT REFERENCE DATABASE
        Dim ref_file = TryCast(Extract_data("SELECT * FROM [ref_AttributeRestriction]"), DataTable)

        '       SETUP BLANK EXPORT TABLE
        Dim export_table As New DataTable

        ' The file goes in the application folder: an ExportName of Site A gives Site A
        ' Export.xls.
        Dim fleName As String = ExportName.Text & " Export.xls"
        Dim xcelPath As String = System.AppDomain.CurrentDomain.BaseDirectory & fleName

        '============================================================================================================================
        '              NEW
        '============================================================================================================================
        '       NEW   name the columns
        export_table.Columns.Add("Create/Mod (C/M)")
        ' These six columns sit before the reference columns; column 0 receives C or M by index
        ' below, and no step below fills the fillers.
        export_table.Columns.Add("Filler 1")
        export_table.Columns.Add("Filler 2")
        export_table.Columns.Add("Filler 3")
        export_table.Columns.Add("Filler 4")
        export_table.Columns.Add("Filler 5")

        ' One column per reference row, in the reference table's row order, named by its Export
        ' Name; a repeated name, or one equal to a fixed column above, makes Columns.Add throw a
        ' DuplicateNameException.
        For Each row As DataRow In ref_file.Rows
            With row
                export_table.Columns.Add(.Item("Export Name").ToString())
            End With
        Next
        ' line is the index of the export row built for the current source row, since exactly one
        ' export row is added per source row in this loop.
        Dim line As Integer = 0

        ExportProg.ShowSplash()
        System.Threading.Thread.Sleep(700)

        ExportProg.UpdateLabel_1("Creating Export Table")
        ' The bar counts source rows and advances once per row at the end of the loop.
        ExportProg.Set_Bar_max(export_tbl.Rows.Count)

        For Each tag_row As DataRow In export_tbl.Rows
            export_table.Rows.Add()
            For Each column As DataColumn In export_tbl.Columns

                ' Finds the reference row whose Attribute Display equals the source column name;
                ' source columns with no match are left out of the export, and with several
                ' matches the first one's Export Name is used.
                Dim find_column As DataRow() = ref_file.Select(String.Format("[Attribute Display] = '{0}'", column.ColumnName))
                If find_column.Count > 0 Then
                    Dim search_column As String = find_column(0)("Export Name")
                    ' The raw value is copied as text first; the branches below may replace it in
                    ' the same cell.
                    export_table(line)(search_column) = tag_row(column).ToString()

                    ' Status mapping: In Service and Replace give C, Active_Flag Y, Costing_Flag
                    ' A, status IS and an empty Equip_no; Proposed gives C, N, E and PO; any other
                    ' value gives M with an empty status, and Dispose further sets N, E, DI, a -X1
                    ' plant suffix, today's disposal date and ParentPlant DI.
                    If search_column = "Equip_Status" Then

                        If tag_row(column).ToString() = "In Service" Or tag_row(column).ToString() = "Replace" Or tag_row(column).ToString() = "Proposed" Then
                            ' Default values are taken from the reference table by row position,
                            ' rows 11 and 17, so these two lines depend on that table's row order.
                            export_table(line)("Account_code") = ref_file(11)("Part of template/Default Value").ToString                ' Account code
                            export_table(line)("Responsibility") = ref_file(17)("Part of template/Default Value").ToString              ' Responsibility
                        End If

                        If tag_row(column).ToString() = "In Service" Or tag_row(column).ToString() = "Replace" Then                             'For IS or Replace
                            export_table(line)(0) = "C"                                                                                     'Create/Mod from reference
                            export_table(line)("Active_Flag") = "Y"                                                                         'Active Flag
                            export_table(line)("Costing_Flag") = "A"                                                                        'Capitalise Flag
                            export_table(line)(search_column) = "IS"                                                                        'In service
                            export_table(line)("Equip_no") = ""
                        ElseIf tag_row(column).ToString() = "Proposed" Then
                            export_table(line)(0) = "C"
                            export_table(line)("Active_Flag") = "N"
                            export_table(line)("Costing_Flag") = "E"
                            export_table(line)(search_column) = "PO"

                            '       IF DISPOSE
                        Else
                            export_table(line)(0) = "M"                     'Change from Create to Mod
                            export_table(line)(search_column) = ""

                            If tag_row(column).ToString() = "Dispose" Then
                                export_table(line)("Active_Flag") = "N"
                                export_table(line)("Costing_Flag") = "E"
                                export_table(line)(search_column) = "DI"
                                ' Appends to whatever Plant_No holds in this row at this moment,
                                ' e.g. P100 becomes P100-X1; if the Plant_No source column is
                                ' processed after the status column, its copy overwrites the
                                ' suffixed value.
                                export_table(line)("Plant_No") += "-X1"

                                '                                           Dispose Date
                                Dim dispose_date As String = Nothing

                                Try
                                    ' Today's date goes through a dd/MM/yyyy round trip and ends
                                    ' as an eight-digit yyyyMMdd string; any failure leaves
                                    ' Disposal_Date unset.
                                    Dim today_date As Date = Convert.ToDateTime(Today.ToShortDateString)
                                    Dim Tidy_Date As String = today_date.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                                    Dim todayDateParse As Date = Date.ParseExact(Tidy_Date, "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                                    dispose_date = todayDateParse.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
                                    export_table(line)("Disposal_Date") = dispose_date
                                Catch ex As Exception

                                End Try
                                export_table(line)("ParentPlant") = "DI"                                '       Parent Equip
                            Else
                            End If
                        End If 'End IF

                        '       Check for dates
                    ElseIf search_column Like "*date*" Or search_column Like "*Date*" Then  'dd/mm/yyyy
                        ' Both patterns are tested so the branch covers column names containing
                        ' date or Date. The literal dd/mm/yyyy is treated as no date and exported
                        ' empty.
                        If export_table(line)(search_column) = "dd/mm/yyyy" Then        ' If re-import save - code produces ''
                            export_table(line)(search_column) = ""
                        Else
                            Dim date_format As String = Nothing
                            Try
                                ' The attribute editor writes dates day-first (dd/MM/yyyy), read
                                ' here whatever the machine's culture. Unparseable text is left
                                ' unchanged.
                                Dim parsed_date As Date = Date.ParseExact(export_table(line)(search_column).ToString, "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                                ' A day-first value becomes year, month, day with no separators,
                                ' so day 5 of month 3 gives a string ending in 0305.
                                date_format = parsed_date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
                                export_table(line)(search_column) = date_format
                            Catch ex As Exception

                            End Try
                        End If
                    Else    'If other headers

                        ' The lookup table name is the part before the first "_" or the first
                        ' space, whichever is shorter: "AR12_Type Code" gives "AR12_Type" by space
                        ' and "AR12" by underscore, so "AR12". With no "_" or no space, Strings.Left
                        ' gets a length of -1 and throws, and the catch takes the one there is.
                        If search_column Like "AR*" Then
                            ' Empty values are skipped, so no lookup is tried for them.
                            If export_table(line)(search_column) <> "" Then
                                Dim search_dbase As String
                                Try
                                    search_dbase = Strings.Left(search_column, search_column.IndexOf("_"))
                                    Dim spaceGrab As String
                                    spaceGrab = Strings.Left(search_column, search_column.IndexOf(" "))

                                    If Len(search_dbase) > Len(spaceGrab) Then
                                        search_dbase = spaceGrab
                                    End If
                                Catch ex As Exception
                                    search_dbase = Strings.Left(search_column, Math.Max(search_column.IndexOf(" "), search_column.IndexOf("_")))
                                End Try

                                ' Scans the lookup tables for the one whose name equals the
                                ' prefix; if none matches, the description is exported unchanged.
                                For Each dt As System.Data.DataTable In ds.Tables
                                    Try
                                        If dt.TableName = search_dbase Then
                                            Dim search_desc As String = Trim(export_table(line)(search_column).ToString)
                                            ' Substring match on DESC: the trimmed description is
                                            ' wrapped in * wildcards, and its apostrophes are
                                            ' doubled so they stay inside the filter's quotes.
                                            Dim single_row As DataRow() = dt.Select("DESC LIKE '*" + search_desc.Replace("'", "''") + "*'")
                                            ' The first matching row's CODE replaces the
                                            ' description; with no match single_row(0) throws, the
                                            ' catch swallows it, and the description stays as
                                            ' exported text.
                                            export_table(line)(search_column) = single_row(0)("CODE").ToString()
                                            Exit For
                                        End If
                                    Catch ex As Exception

                                    End Try
                                Next dt
                            End If
                        End If
                    End If
                End If
            Next column

            ' Keeps line aligned with the next export row and reports one more source row done.
            line = line + 1
            ExportProg.UpdateProgress(line)
        Next tag_row

        ' assume that the values will always be renewed
        For Each tag_row As DataRow In export_tbl.Rows
            ' Each source row whose Purpose is Replace gets an extra disposal row, appended after
            ' all the rows built in the first pass.
            If tag_row("Purpose") = "Replace" Then
                export_table.Rows.Add()
                ' line now points at the row just appended, which is the last row of export_table.
                line = export_table.Rows.Count - 1

                export_table(line)(0) = "M"
                ' Equip_No names the same column written above as Equip_no, since DataRow lookup
                ' by name ignores case when only one column matches.
                export_table(line)("Equip_No") = tag_row("Equipment Number")
                export_table(line)("Active_Flag") = "N"
                export_table(line)("Costing_Flag") = "E"
                export_table(line)("Equip_Status") = "DI"                                            'Dispose code
                ' The disposal plant number is built from the source Plant_no, e.g. P100 gives
                ' P100-X1; the disposal date below uses the same yyyyMMdd form as before.
                export_table(line)("Plant_No") = tag_row("Plant_no") + "-X1"
                export_table(line)("ParentPlant") = "DI"


                Dim dispose_date As String = Nothing
                Try
                    Dim today_date As Date = Convert.ToDateTime(Today.ToShortDateString)
                    Dim Tidy_Date As String = today_date.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                    dispose_date = Date.ParseExact(Tidy_Date, "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture).ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
                    export_table(line)("Disposal_Date") = dispose_date
                Catch ex As Exception

                End Try
            End If

        Next

        '============================================================================================================================
        '       SORT to export by status
        export_table.DefaultView.Sort = "Equip_status ASC"
        ' ToTable copies the rows in sorted order, so the insert loop writes them sorted. It is a
        ' plain text sort on the status codes: empty first, then DI, IS and PO.
        export_table = export_table.DefaultView.ToTable

        '============================================================================================================================

        '##################################################################
        '       Create Excel File
        '##################################################################
        ExportProg.UpdateProgress(100)
        ' The bar is reused, now counting header columns.
        ExportProg.Set_Bar_max(export_table.Columns.Count)
        ExportProg.UpdateProgress(0)
        ExportProg.UpdateLabel_1("Creating Excel for Export")

        ' Excel is used only to create the workbook and its header row; the data rows go in later
        ' through OLE DB.
        Dim exApp As New Microsoft.Office.Interop.Excel.Application
        Dim exBook As Microsoft.Office.Interop.Excel.Workbook
        Dim exSheet As Microsoft.Office.Interop.Excel.Worksheet
        exBook = exApp.Workbooks.Add
        ' The default sheet is renamed Export, the name the inserts address as [Export$].
        exSheet = exBook.Sheets("Sheet1")
        exSheet.Name = "Export"
        For intColCount = 0 To export_table.Columns.Count - 1
            ' Header cells are 1-based, so column 0 goes to cell (1, 1). These names must follow
            ' export_table's column order for the positional inserts to line up.
            exSheet.Cells.Item(1, intColCount + 1) = export_table.Columns.Item(intColCount).ColumnName
            exSheet.Cells.EntireColumn.AutoFit()
            ExportProg.UpdateProgress(intColCount)
        Next
        Try
            ' Saved as an Excel 97-2003 workbook so the Jet Excel 8.0 driver below can open it.
            exBook.SaveAs(xcelPath, Microsoft.Office.Interop.Excel.XlFileFormat.xlWorkbookNormal,
                          Missing.Value, Missing.Value, Missing.Value, False, Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlNoChange,
                          Missing.Value, Missing.Value, Missing.Value,
                          Missing.Value, Missing.Value)
            ' The workbook is closed and Excel quit before the OLE DB connection opens the same
            ' file.
            exBook.Close(Missing.Value, Missing.Value, Missing.Value)

            exApp.Quit()
        Catch ex As Exception
            ' On a failed save the splash is closed, the form brought back, the messages shown,
            ' the workbook closed unsaved and the export stopped.
            ExportProg.CloseSplash()
            WindowState = FormWindowState.Normal
            Activate()
            BringToFront()
            MsgBox("Unknown error, send next message to JW")
            MsgBox(ex.Message)
            If ex.InnerException IsNot Nothing Then
                MsgBox(ex.InnerException.ToString)
            End If
            exBook.Close(False, Missing.Value, Missing.Value)

            exApp.Quit()
            Return
        End Try

        '        '##################################################################
        '        'Create Second Connection to database that Excel has beeen savedinto
        '        '##################################################################

        Dim source = "Data Source =" & xcelPath & ";"
        ' HDR=YES makes row 1 the column names, so only data rows are inserted below.
        Dim connections As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;" & source & " Extended Properties = 'Excel 8.0;" & " HDR = YES';"

        ExportProg.UpdateProgress(0)
        ExportProg.Set_Bar_max(export_table.Rows.Count)
        ExportProg.UpdateLabel_1("Importing data into Excel")
        Dim loop_counting As Integer = 0
        Using connection = New OleDbConnection(connections)
            connection.Open()
            Using command As OleDbCommand = New OleDbCommand()
                command.Connection = connection
                command.CommandType = CommandType.Text
                ' Each export row becomes one INSERT with one ? per column: three columns give (?,
                ' ?, ?). OLE DB binds the parameters by position, so the @p names are labels only,
                ' and every value is passed as text.
                For Each row As DataRow In export_table.Rows
                    ExportProg.UpdateProgress(0)

                    Dim SQLString = "("
                    command.Parameters.Clear()
                    For column_line = 0 To export_table.Columns.Count - 1
                        If column_line = export_table.Columns.Count - 1 Then
                            SQLString += "?)"
                        Else
                            SQLString += "?, "
                        End If
                        command.Parameters.AddWithValue("@p" & column_line.ToString, row(column_line).ToString)
                    Next
                    Dim lbl_name As String = String.Format("Adding: {0}", row.Item("Plant_No").ToString)
                    ExportProg.UpdateLabel_2(lbl_name)
                    ExportProg.UpdateProgress(100)
                    ' Each row waits 200 ms, so 500 rows add 100 seconds to the export.
                    System.Threading.Thread.Sleep(200)
                    command.CommandText = "INSERT INTO [Export$] " & " VALUES " & SQLString & ";"

                    Try
                        ' A failed insert closes the connection, shows the message and returns;
                        ' rows inserted before it stay in the file.
                        command.ExecuteNonQuery()
                    Catch ex As Exception
                        connection.Close()
                        MsgBox(ex.Message)
                        Return
                    End Try
                Next
            End Using
        End Using

        ExportProg.UpdateProgress(100)
        ExportProg.CloseSplash()
        WindowState = FormWindowState.Normal
        Activate()
        ' fleName is the file name only; the file itself is in the application folder.
        MsgBox(String.Format("Export Completed - File saved as: '{0}'", fleName))

        BringToFront()

    End Sub
    '    FUNCTION created for extracting data from the database SQL intro and table name send to extract data
    '    Corresponding DataTable is then buildt and attributes filled, if no error then the data table is returned 
    '    dont forget to apply the data table name handler command "TryCast(EXACT_DATATABLE_NAME, Data_Table)"
    Private Function Extract_data(ByVal sql As String)

        ' Opens a new connection to Primary_Database on each call and fills a fresh table from the
        ' given SQL. The function has no declared return type, so it returns Object, hence the
        ' TryCast at each caller.
        Dim prime_Connection = New OleDbConnection
        '       Prime Window Data source init
        Dim provider As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;"
        Dim dataFile As String = Primary_Database
        Dim connString As String = "Data Source =" & dataFile

        prime_Connection.ConnectionString = provider & connString

        Dim Data_adapter As OleDbDataAdapter
        Dim New_table As New DataTable

        Try
            prime_Connection.Open()
            Data_adapter = New OleDbDataAdapter(sql, prime_Connection)
            Data_adapter.Fill(New_table)
            prime_Connection.Close()
        Catch ex As Exception
            prime_Connection.Close()
            MsgBox(ex.Message)
            ' On any error the message is shown and the still-empty table is returned, so callers
            ' receive a table with no columns and no rows rather than Nothing.
            Return New_table
        End Try

        Return New_table
    End Function

    ''' <summary>
    ''' Opens a new main menu before closing this form.
    ''' </summary>
    Private Sub Return_butt_Click(sender As Object, e As EventArgs) Handles Return_butt.Click
        Dim form As New Main_Menu
        form.Show()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the source table unchanged, every value as text, into a Tags sheet of a file the user
    ''' chooses. It follows the same header-then-insert order as the final export, without progress
    ''' display or sorting.
    ''' </summary>
    Private Sub Export_Save_Click(sender As Object, e As EventArgs) Handles Export_Save.Click

        Dim data_file As DataTable = Nothing
        '       SQL SELECT FROM DYANAMIC NAME DATABASE
        Try
            ' A missing table does not throw here; Extract_data reports it and it yields an empty
            ' Tags sheet.
            data_file = TryCast(Extract_data("SELECT * FROM [" & ExportName.Text & "]"), DataTable)
        Catch ex As Exception
            MsgBox("Cannot access Data" + vbLf + ex.Message)
            Return
        End Try

        '#########################################################################################################################################
        '       Save dialog
        '#########################################################################################################################################
        Dim strOut As String = Nothing
        Dim saveDialog As New SaveFileDialog
        ' Only .xls files are offered, matching the Excel 8.0 format written below.
        saveDialog.Filter = "Excel File (*.xls*)|*.xls"
        saveDialog.InitialDirectory = AppDomain.CurrentDomain.BaseDirectory
        ' Cancelling returns before Excel is started.
        If saveDialog.ShowDialog() = DialogResult.OK Then
            strOut = saveDialog.FileName
        Else
            Return
        End If

        '#########################################################################################################################################
        '       Save table to MS Excel format
        '#########################################################################################################################################

        Dim source = "Data Source =" & strOut & ";"
        Dim excelProvider As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;" & source & " Extended Properties = 'Excel 8.0;HDR=YES';"

        Dim exApp As New Microsoft.Office.Interop.Excel.Application
        Dim exBook As Microsoft.Office.Interop.Excel.Workbook
        Dim exSheet As Microsoft.Office.Interop.Excel.Worksheet
        exBook = exApp.Workbooks.Add
        exSheet = exBook.Sheets("Sheet1")
        ' The sheet is renamed Tags, which the inserts address as [Tags$].
        exSheet.Name = "Tags"

        For intColCount = 0 To data_file.Columns.Count - 1
            exSheet.Cells.Item(1, intColCount + 1) = data_file.Columns.Item(intColCount).ColumnName
            exSheet.Cells.EntireColumn.AutoFit()
        Next
        ' The file is saved in the format "Excel 8.0" reads, and Excel is closed before the OLE DB
        ' connection writes the rows. A failed save closes Excel too.
        Try
            exBook.SaveAs(strOut, Microsoft.Office.Interop.Excel.XlFileFormat.xlWorkbookNormal,
                          Missing.Value, Missing.Value, Missing.Value, False, Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlNoChange,
                          Missing.Value, Missing.Value, Missing.Value,
                          Missing.Value, Missing.Value)
        Catch ex As Exception
            MsgBox(ex.Message)
            exBook.Close(False, Missing.Value, Missing.Value)
            exApp.Quit()
            Return
        End Try

        '#########################################################################################################################################
        '       Save data from table to new MS Excel sheet
        '#########################################################################################################################################
        exBook.Close(Missing.Value, Missing.Value, Missing.Value)
        exApp.Quit()

        Using connection = New OleDbConnection(excelProvider)
            connection.Open()
            Using command As OleDbCommand = New OleDbCommand()
                command.Connection = connection
                command.CommandType = CommandType.Text
                ' One INSERT per source row, with one ? per column and values bound by position as
                ' text, as in the final export.
                For Each row As DataRow In data_file.Rows
                    Dim SQLString = "("
                    command.Parameters.Clear()
                    For column_line = 0 To data_file.Columns.Count - 1
                        If column_line = data_file.Columns.Count - 1 Then
                            SQLString += "?)"
                        Else
                            SQLString += "?, "
                        End If
                        command.Parameters.AddWithValue("@p" & column_line.ToString, row(column_line).ToString)
                    Next

                    command.CommandText = "INSERT INTO [Tags$] " & " VALUES " & SQLString & ";"
                    Try
                        command.ExecuteNonQuery()
                    Catch ex As Exception
                        '       if error close connectio stop export
                        connection.Close()
                        ' Rows inserted before the failure remain in the file.
                        MsgBox(ex.Message)
                        Return
                    End Try

                Next
            End Using
            connection.Close()
            ' Shown only once every row has been inserted.
            MsgBox("Successfully Exported " & ExportName.Text)
        End Using
    End Sub

End Class
