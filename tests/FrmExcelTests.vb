' The form's tests share the process's current directory and the X display: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test calls OpenForm, which moves the process's current directory to a new temporary folder,
''' so the books WriteBook writes and the report.txt the form writes land there and never carry over
''' from one test to the next.
''' </summary>
Public Class FrmExcelTests
    <Fact>
    Sub Browse_PutsTheChosenFileInTheBoxAndEnablesExecute()
        Dim form = OpenForm()
        Dim book = WriteBook("bom.xls", {New Object() {1234567}})

        ' Cancelling the dialog leaves txtFile empty. Even so, btnExecute is expected to be
        ' enabled, and the label is expected to name report.txt under the current directory,
        ' joined with a backslash.
        Click(form, "btnSelect", Choose(Nothing))
        Assert.Equal("", form.Controls("txtFile").Text)
        Assert.True(form.Controls("btnExecute").Enabled)
        Assert.Equal("Results file: " & Environment.CurrentDirectory & "\report.txt", form.Controls("OutputDirLabel").Text)

        ' Choose types the full path that WriteBook returned into the dialog's file name box, so
        ' the box is expected to show exactly that path.
        Click(form, "btnSelect", Choose(book))
        Assert.Equal(book, form.Controls("txtFile").Text)
    End Sub

    ' A clean row: a part number with C, D, H and I.
    Shared Function Part(a As Object, Optional b As Object = "Part", Optional c As Object = 1, Optional d As Object = 3,
                  Optional h As Object = "BOM1", Optional i As Object = "12A3456", Optional f As Object = "Acme", Optional g As Object = "G1") As Object()
        ' Column E is always left empty, so each row has nine cells, A to I. Parameters after d
        ' run h, i, f, g, so a fifth positional argument fills H. Passing Nothing explicitly
        ' empties a column instead of taking its default, and WriteBook writes no cell for it.
        Return {a, b, c, d, Nothing, f, g, h, i}
    End Function

    ' A clean row with a tenth column, J.
    Shared ReadOnly Wide As Object() = Part(1234567).Concat({"J"}).ToArray()

    <Fact>
    Sub Execute_CleanBomGivesNoErrors()
        Dim form = OpenForm()
        ' The rows cover A as seven digits, nnCnnnn, nCnnnn and Cnnnn, plus two rows with A empty.
        ' The last of these also leaves B, C and D empty and names another supplier in F and G,
        ' and the run must still find no error.
        Dim book = WriteBook("clean.xls", {Part(1234567), Part("12A3456", "Board"), Part("1A2345"), Part("A1234"),
                                           Part(Nothing, "Screw"), Part(Nothing, Nothing, Nothing, Nothing, f:="Beta", g:="B7")})

        ' Execute first chooses the book in the dialog, then clicks btnExecute and closes the
        ' message box that ends the run.
        Execute(form, book)

        Dim report = ReadReport()
        Assert.Contains("BOM File Name: " & book, report)
        ' Findings reads only the block after the last dashed header, so a clean run must yield
        ' exactly these two messages.
        Assert.Equal({"NO ERRORS FOUND!", "File the BOM (MS Excel Worksheet) in .csv format, then upload to ASource."}, Findings(report))
        Assert.Contains("Worksheet Format Rules", report)
        ' The report's lines end in a bare line feed, and it finishes with "End of Report", then a
        ' line of three spaces.
        Assert.EndsWith("End of Report" & vbLf & "   " & vbLf, report)
        Assert.Equal(12, CType(form.Controls("ProgressBar"), ProgressBar).Value)
    End Sub

    <Fact>
    Sub Execute_ReportsEachFaultWithItsRow()
        Dim form = OpenForm()
        ' Sheet rows are numbered from 1 with no header row, so the fourth Part is "row 4". Rows 1
        ' and 16 share A 1000001, and rows 18 and 19 share A1234. Row 14 repeats row 13's B, C and
        ' D, while row 13's 777 lands in H. Row 17's H holds only a line feed.
        Dim book = WriteBook("faults.xls", {
            Part(1000001),
            Part("A1B2345"),
            Part("123A456"),
            Part("A1B234"),
            Part("AB123"),
            Part("ABC"),
            Part(1000007, c:=Nothing, d:=Nothing, h:=Nothing),
            Part(1000008, h:=12345),
            Part(1000009, c:="ten", d:="abc"),
            Part(1000010, i:=Nothing),
            Part(1000011, "Resistor, 10k"),
            Part(Nothing, "Loose", Nothing, Nothing, Nothing, f:=Nothing, g:=Nothing),
            Part(Nothing, "Cable", 2, 1, 777),
            Part(Nothing, "Cable", 2, 1),
            Part(Nothing, Nothing, Nothing, Nothing, Nothing, f:=Nothing, g:=Nothing),
            Part(1000001, "Again"),
            Part(1000017, h:=vbLf),
            Part("A1234"),
            Part("A1234", "Again")})

        Execute(form, book)

        Dim A = "Values in column 'A' (IBM Part Number), if they exist, must be in proper format. The correct format is "
        Assert.Equal({
            A & "'nnnnnnn' or 'nnCnnnn' (where 'n' is numeric and 'C' is character.) There is an error in the first two characters of this part number in Column A. Error in entry on row 2.",
            A & "'nnnnnnn' or 'nnCnnnn' (where 'n' is numeric and 'C' is character.) There is an error in the 3rd character of this part number in Column A. It can NOT be numeric. Error in entry on row 3.",
            A & "'nnnnnnn' or 'nnCnnnn' (where 'n' is numeric and 'C' is character.) There is an error in the last 4 characters of this part number in Column A. They MUST be numeric. Error in entry on row 3.",
            A & "'nnnnnn' or 'nCnnnn' (where 'n' is numeric and 'C' is character.) There is an error in the last 4 characters of this part number in Column A. They MUST be numeric. Error in entry on row 4.",
            A & "'nnnnnn' or 'nCnnnn' (where 'n' is numeric and 'C' is character.) There is an error in the first characters of this part number in Column A. Error in entry on row 4.",
            A & "'nnnnn' or 'Cnnnn' (where 'n' is numeric and 'C' is character.) There is an error in the last 4 characters of this part number in Column A. They MUST be numeric. Error in entry on row 5.",
            "Values in column 'A' (IBM Part Number), if they exist, must be at least 5 characters in length and no more than 7 characters in length. Error in entry on row 6.",
            "Column 'C' (Quantity) is a required field for row number 7.",
            "Column 'D' (Unit Cost) is a required field for row number 7.",
            "Column 'H' (Parent Bill of Material Name) is a required field for row number 7.",
            "Column 'H' (Parent Bill of Material Name) cannot contain numeric values only. Column H must contain at least one alpha character. Error in entry on row 8.",
            "Column 'H' (Parent Bill of Material Name) is a required field for row number 17.",
            "Values in column 'C' (Quantity), must be numeric only. Error in entry on row 9.",
            "Values in column 'D' (Unit cost), must be numeric only. Error in entry on row 9.",
            "Column 'I' (Parent IBM Part Number) is a required field for row number 10.",
            "Commas are not allowed in any field and must be deleted. Error in entry on row 11.",
            "Column 'C' (Quantity) is a required field for row number 12.",
            "Column 'D' (Unit Cost) is a required field for row number 12.",
            "Column 'F' (Supplier Name) is a required field for row number 12.",
            "Column 'G' (Supplier Part Number) is a required field for row number 12.",
            "Column 'H' (Parent Bill of Material Name) is a required field for row number 12.",
            "Column 'H' (Parent Bill of Material Name) cannot contain numeric values only. Column H must contain at least one alpha character. Error in entry on row 13.",
            "Column 'F' (Supplier Name) is a required field for row number 15.",
            "Column 'G' (Supplier Part Number) is a required field for row number 15.",
            "Column 'H' (Parent Bill of Material Name) is a required field for row number 15.",
            "Duplicate entry found in column 'B', 'C' and 'D'. Duplicate entries are not allowed. Check to be sure this is not a duplicate entry for the same component. To list multiple suppliers of any one component, Columns 'A', 'B', 'C' and 'D' must be left blank in the 2nd, and subsequent rows for the same part and only Columns 'E', 'F', 'G', 'H' and 'I' should be filled in for each additional supplier. (Column 'E' is not a required field but Columns 'F', 'G', 'H' and 'I' are required for each supplier listed. Error in entry on row 14.",
            "Duplicate IBM Part Number found in Column 'A'. Duplicate part numbers are not allowed within the same BOM. IBM Part Number 1000001 contains a duplicate entry in Column A with Parent BOM Part Number of 12A3456 in Column I.",
            "Duplicate IBM Part Number found in Column 'A'. Duplicate part numbers are not allowed within the same BOM. IBM Part Number A1234 contains a duplicate entry in Column A with Parent BOM Part Number of 12A3456 in Column I."},
            Findings(ReadReport()))
    End Sub

    <Fact>
    Sub Execute_LayoutFaultsSkipTheCellChecks()
        Dim form = OpenForm()
        ' With the dialog cancelled, Execute still leaves a report.txt that ReadReport can open,
        ' and it is expected to be empty.
        Execute(form, Nothing)
        Assert.Equal("", ReadReport())

        ' Ten columns on two sheets: the column check alone reports.
        Execute(form, WriteBook("wide.xls", {Wide}, {Wide}))
        Assert.Equal({"Worksheet contains 10 columns. Worksheet must contain exactly nine columns."}, Findings(ReadReport()))

        ' Two sheets, the first with cell faults: the sheet check alone reports.
        Execute(form, WriteBook("sheets.xls", {Part("ABC", c:=Nothing)}, {Part(1234567)}))
        Assert.Equal({"Workbook contains 2 worksheets. Workbooks may contain only one worksheet."}, Findings(ReadReport()))
    End Sub

    <Fact>
    Sub View_OpensTheReportInNotepad()
        Dim form = OpenForm()
        ' A Notepad.exe of the test's own, in the current directory where Shell finds it, records its argument.
        System.IO.File.WriteAllText("Notepad.exe", "#!/bin/sh" & vbLf & "printf '%s\n' ""$1"" > opened.tmp && mv opened.tmp opened.txt" & vbLf)
        ' The script must be executable before Shell can start it in place of Notepad; it receives
        ' the report path as its first argument.
        Process.Start("chmod", "+x Notepad.exe").WaitForExit()

        ' Clicking View with no prior run is enough, because the test checks only which path
        ' reaches Notepad.
        Click(form, "btnView")

        Dim waited = Stopwatch.StartNew()
        ' Shell returns without waiting, so the test polls for the file. Writing opened.tmp and
        ' then renaming it means opened.txt never appears half written. After 60 seconds the loop
        ' gives up, and ReadAllText then fails the test.
        Do Until System.IO.File.Exists("opened.txt") OrElse waited.Elapsed.TotalSeconds > 60
            Threading.Thread.Sleep(100)
        Loop
        ' printf adds the trailing line feed, and the path joins the directory and file name with
        ' a backslash.
        Assert.Equal(Environment.CurrentDirectory & "\report.txt" & vbLf, System.IO.File.ReadAllText("opened.txt"))
    End Sub

    <Fact>
    Sub Exit_ClosesTheWholeReport()
        Dim form = OpenForm()
        Execute(form, WriteBook("wide.xls", {Wide}))

        Click(form, "btnExit")
        ' Application.Exit leaves a quit message on this thread, which would end the next test's dialogs.
        Application.DoEvents()

        ' FileShare.None lets the open succeed only while no other handle holds report.txt.
        ' Reading the end marker through it therefore shows that exiting both finished the report
        ' and released the file.
        Using stream As New FileStream("report.txt", FileMode.Open, FileAccess.ReadWrite, FileShare.None),
              reader As New StreamReader(stream)
            Assert.EndsWith("End of Report" & vbLf & "   " & vbLf, reader.ReadToEnd())
        End Using
        ' After Exit, the form is expected to be hidden, not still shown.
        Assert.False(form.Visible)
    End Sub
End Class
