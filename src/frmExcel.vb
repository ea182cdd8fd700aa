''' <summary>
''' Checks a spreadsheet workbook row by row and writes each problem it finds as a text paragraph
''' into report.txt. btnSelect_Click stores the chosen path in filename. btnExecute_Click opens that
''' file through late-bound Excel automation and runs a fixed chain of check methods on the first
''' worksheet; each check calls Report with a message key, a number and sometimes a string. The
''' column count and sheet count checks set Column_Switch and Sheet_Switch, and either flag skips
''' the remaining checks. The StreamWriter oWrite is opened on the first run, kept open across runs
''' and closed by btnExit_Click, while btnView_Click opens the report in Notepad.
''' </summary>
Public Class frmExcel

    ''' <summary>
    ''' Field initializers such as Current_Directory = CurDir() run right after MyBase.New and
    ''' before InitializeComponent, so the start-up directory is captured before any control exists.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Windows Forms dialogs and COM automation both need a single-threaded apartment, hence
    ''' STAThread. Application.Run shows the form and pumps messages until btnExit_Click calls
    ''' Application.Exit.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New frmExcel)
    End Sub
    ''' <summary>
    ''' Replaces control characters (codes 0 to 31) and codes 127 to 255 with spaces, then trims.
    ''' column_value is taken ByRef, so the caller gets the cleaned value.
    ''' </summary>
    Public Sub Remove_Non_Printables(ByRef column_value)

        ' Remove line feed, carriage return and tab

        Do While (InStr(column_value, Chr(13) & Chr(10)) > 0)
            ' A CR LF pair is turned into one space here, before the 0 to 31 loop below would turn
            ' it into two. For example, "A" & CRLF & "B" becomes "A B" rather than "A  B". Replace
            ' swaps every occurrence in one pass and a space cannot form a new pair, so the loop
            ' body runs at most once.
            column_value = Replace(column_value, Chr(13) & Chr(10), " ")
        Loop


        ' Tabs would also be caught by the 0 to 31 loop. Handling them here gives the same
        ' single-space result either way.
        Do While (InStr(column_value, Chr(9)) > 0)
            column_value = Replace(column_value, Chr(9), " ")
        Loop

        ' Replace all other non-printables with a space

        Dim loop_counter As Long

        ' This range covers 9, 10 and 13 as well, so a lone CR or a lone LF that was not part of a
        ' pair also becomes a space.
        For loop_counter = 0 To 31
            Do While (InStr(column_value, Chr(loop_counter)) > 0)
                column_value = Replace(column_value, Chr(loop_counter), " ")
            Loop
        Next loop_counter

        ' Chr with a code from 128 to 255 maps through the current ANSI code page. The characters
        ' removed in this range therefore depend on the machine's system locale, and characters
        ' outside that mapping are left as they are.
        For loop_counter = 127 To 255
            Do While (InStr(column_value, Chr(loop_counter)) > 0)
                column_value = Replace(column_value, Chr(loop_counter), " ")
            Loop
        Next loop_counter

        ' Trim drops the spaces added at the ends. For example, a cell holding only a tab ends up
        ' as "" and counts as blank in every check that follows.
        column_value = Trim(column_value)

    End Sub
    ''' <summary>
    ''' Sets up the labels, shows the open dialog, and records the chosen workbook path in filename
    ''' and BOM_Name for btnExecute_Click. Execute is enabled even when the dialog is cancelled.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        ' Enable 'Execute Syntax Check button

        DirLabel.Text = "Execution Directory: " & Current_Directory
        ' The label uses Current_Directory as it stands now. btnExecute_Click creates the report
        ' at this path before it refreshes Current_Directory from CurDir.
        OutputDirLabel.Text = "Results file: " & Current_Directory & "\report.txt"

        ' Select input spreadsheet from a file dialog box 

        OpenFileDialog1.InitialDirectory = "C:\"
        OpenFileDialog1.Filter = "Microsoft Excel Files (*.xls)|*.xls|All Files (*.*)|*.*"
        ' This assignment replaces the filter set on the line above, so the dialog lists only .xls
        ' files.
        OpenFileDialog1.Filter = "Microsoft Excel Files (*.xls)|*.xls"
        ' FilterIndex is 1-based, so 1 selects the first and only filter pair.
        OpenFileDialog1.FilterIndex = 1
        ' RestoreDirectory puts the process current directory back after the dialog closes.
        ' Browsing to the workbook therefore does not move CurDir, which the report path is built
        ' from.
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.CheckPathExists = True

        Dim result As DialogResult = OpenFileDialog1.ShowDialog

        ' On Cancel, filename keeps its previous value, which is empty on first use. The lines
        ' below still copy it into the text box and BOM_Name.
        If (result = DialogResult.OK) Then
            filename = OpenFileDialog1.FileName
        End If

        txtFile.Text = filename
        BOM_Name = filename

        ' Execute is enabled even with an empty filename. In that case btnExecute_Click only
        ' creates the report file and skips everything inside its Len(filename) test.
        btnExecute.Enabled = True

        ' Processes pending paint messages so the new label and text box values appear before the
        ' handler returns.
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Pauses the UI between steps so each step message stays on screen for a moment. It holds no
    ''' state and returns nothing.
    ''' </summary>
    Sub Sleep_For_1_Second()
        ' Timer returns fractional seconds since midnight, and storing it in an Integer rounds it
        ' to the nearest second. At 100.3 the target becomes 101 and the wait is about 0.7 s; at
        ' 100.6 the target becomes 102 and the wait is about 1.4 s. The pause therefore ranges
        ' from about half a second to one and a half seconds.
        Dim NextTime As Integer = DateAndTime.Timer
        NextTime += 1
        ' Busy-waits on the UI thread, so the form cannot repaint during the wait. Each caller
        ' runs Application.DoEvents first so the new step text is shown before the pause. Timer
        ' goes back to 0 at midnight, so a wait that runs into midnight ends there.
        Do Until DateAndTime.Timer >= NextTime Or DateAndTime.Timer < NextTime - 2
        Loop
    End Sub
    ''' <summary>
    ''' Runs one full check of the selected workbook. It prepares the report header, calls the
    ''' checks in order with progress updates, writes the closing sections, then closes the workbook
    ''' and quits Excel. Progress runs from 1 to 12, and steps 2 and later are skipped when the
    ''' column or sheet check fails.
    ''' </summary>
    Private Sub btnExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExecute.Click

        ' Report sets this flag to True on every call, so it must be False before the checks start
        ' for the NO ERRORS block below to mean anything.
        Errors_Found = False

        ' Resets the label colour to black at the start of every run.
        Execution_Label.ForeColor = Color.Black
        Execution_Label.Text = "Execution Begins..."
        Application.DoEvents()

        Cursor.Current = Cursors.WaitCursor

        ' The steps below set Value from 1 to 12, and each value must stay within Maximum or the
        ' ProgressBar throws.
        ProgressBar.Maximum = 12

        ' Gives the "Execution Begins..." text time on screen. DoEvents has already painted it.
        Sleep_For_1_Second()

        ' Create a report file to accept error messages

        If (oWrite Is Nothing) Then
            ' The writer is created only once. On the first run CreateText replaces any existing
            ' report.txt; later runs append to the same open writer, so one report file collects
            ' every run until Exit closes it.
            oWrite = System.IO.File.CreateText(Current_Directory & "\report.txt")
        End If

        ' Open Excel file and point to the active worksheet

        If (Len(filename) <> 0) Then

            ' Late-bound through the ProgID, so Excel, or a class that answers to that ProgID, must
            ' be present. Without one CreateObject throws.
            objExcel = CreateObject("Excel.Application")
            ' Excel stays hidden because the workbook is only read and never shown to the user.
            objExcel.Visible = False

            ' Opens the path chosen in the dialog. objWB keeps the workbook so
            ' Check_Number_Of_Sheets and the close step at the end can reach it.
            objWB = objExcel.Workbooks.Open(filename)
            ' Worksheets is 1-based, so every check reads only the first sheet in the workbook's
            ' tab order.
            objWS = objWB.Worksheets(1)

            ' Refreshed from the process current directory. The header lines below, the labels
            ' shown later, and btnView_Click all use this value.
            Current_Directory = CurDir()

            ' Create execution information in the report file

            Dim current_time = Now()
            oWrite.WriteLine("   ")
            oWrite.WriteLine("   ASource Syntax Check Program V2.4")
            oWrite.WriteLine("   ")
            ' Concatenating Now formats the date and time with the current culture's settings.
            oWrite.WriteLine("   " & current_time)
            oWrite.WriteLine("   ")
            oWrite.WriteLine("   BOM File Name: " & BOM_Name)
            oWrite.WriteLine("   ")
            oWrite.WriteLine("   Execution Directory: " & Current_Directory)
            oWrite.WriteLine("   ")
            oWrite.WriteLine("   Report file: " & Current_Directory & "\report.txt")
            oWrite.WriteLine("   ")
            oWrite.WriteLine("   ----------------------------------------------------")
            oWrite.WriteLine("   ")
            oWrite.WriteLine("   ")

            ' Execute column count check

            ProgressBar.Value = 1

            ' The CR LF splits the label into two lines, and one more dot is added per step as a
            ' visible progress cue.
            Execution_Label.Text = "Executing" & Chr(13) & Chr(10) & "   Step 1."

            Application.DoEvents()
            Sleep_For_1_Second()

            ' Reset before the check, because Check_Number_Of_Columns only ever sets the flag to
            ' True.
            Column_Switch = False
            ' Step 1 decides whether any further checks run. If UsedRange is not exactly nine
            ' columns wide, only the closing sections are written.
            Check_Number_Of_Columns(objWS)

            ' Execute sheet count check

            ProgressBar.Value = 2

            Execution_Label.Text = "Executing" & Chr(13) & Chr(10) & "   Step 2.."

            Application.DoEvents()
            Sleep_For_1_Second()

            ' Cleared here, outside the If, so a stale True from an earlier run cannot survive
            ' when the sheet check is skipped.
            Sheet_Switch = False
            If Column_Switch = False Then
                ' Reads objWB, the workbook opened above, through the field rather than through
                ' the objWS argument.
                Check_Number_Of_Sheets(objWS)

                ProgressBar.Value = 3

                Execution_Label.Text = "Executing" & Chr(13) & Chr(10) & "   Step 3..."

                Application.DoEvents()
                Sleep_For_1_Second()

                ' Begin cell and column checks

                If Sheet_Switch = False Then

                    ' Steps 3 to 11 each make a separate full pass over the used rows and re-read
                    ' the cells through COM. The order only affects the order of messages in the
                    ' report, because no check depends on another's result.
                    Check_Column_A(objWS)

                    ProgressBar.Value = 4

                    Execution_Label.Text = "Executing" & Chr(13) & Chr(10) & "   Step 4...."

                    Application.DoEvents()
                    Sleep_For_1_Second()

                    ' Steps 4 and 5 test only cells that are not blank. Check_Column_A and
                    ' Column_A_Blank_Column_B_Not_Blank_Check separately report required C and D
                    ' cells that are blank.
                    Check_Column_C(objWS)

                    ProgressBar.Value = 5

                    Execution_Label.Text = "Executing" & Chr(13) & Chr(10) & "   Step 5....."

                    Application.DoEvents()
                    Sleep_For_1_Second()

                    Check_Column_D(objWS)

                    ProgressBar.Value = 6

                    Execution_Label.Text = "Executing" & Chr(13) & Chr(10) & "   Step 6......"

                    Application.DoEvents()
                    Sleep_For_1_Second()

                    Check_Column_I(objWS)

                    ProgressBar.Value = 7

                    Execution_Label.Text = "Executing" & Chr(13) & Chr(10) & "   Step 7......."

                    Application.DoEvents()
                    Sleep_For_1_Second()

                    ' Each column that holds a comma gets its own message, so one row can be
                    ' reported up to nine times.
                    Comma_Search(objWS)

                    ProgressBar.Value = 8

                    Execution_Label.Text = "Executing" & Chr(13) & Chr(10) & "   Step 8........"

                    Application.DoEvents()
                    Sleep_For_1_Second()

                    ' Steps 8 and 9 split the rows with a blank column A by whether column B is
                    ' filled. Check_Column_A already covered the rows where column A is filled.
                    Column_A_Blank_Column_B_Not_Blank_Check(objWS)

                    ProgressBar.Value = 9

                    Execution_Label.Text = "Executing" & Chr(13) & Chr(10) & "   Step 9........."

                    Application.DoEvents()
                    Sleep_For_1_Second()

                    Column_A_Blank_Check(objWS)

                    ProgressBar.Value = 10

                    Execution_Label.Text = "Executing" & Chr(13) & Chr(10) & "   Step 10.........."

                    Application.DoEvents()
                    Sleep_For_1_Second()

                    ' Compares only adjacent rows. Column_A_Duplicate_Check in step 11 covers the
                    ' rows that carry a part number.
                    Column_B_Duplicate_Check(objWS)

                    ProgressBar.Value = 11

                    Execution_Label.Text = "Executing" & Chr(13) & Chr(10) & "   Step 11..........."

                    Application.DoEvents()
                    Sleep_For_1_Second()

                    ' The last check. Its messages name the part number rather than a row, because
                    ' Report receives the length of column A instead of a row number.
                    Column_A_Duplicate_Check(objWS)

                End If
            End If

            ' Reached even when step 1 or step 2 stopped the checks, so the bar always finishes at
            ' its Maximum of 12.
            ProgressBar.Value = 12

            Execution_Label.Text = "Execution Complete!"

            Application.DoEvents()

            Sleep_For_1_Second()

            ' MsgBox is modal, so the closing report lines below are written only after the user
            ' dismisses it.
            MsgBox("Execution Complete!" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                   "If no errors are found, file the BOM (MS Excel Worksheet) in" & Chr(13) & Chr(10) & _
                   ".csv format,  then upload to ASource.")

            ' Restores the normal cursor only after the message box is closed.
            Cursor.Current = Cursors.Default

            Sleep_For_1_Second()

            ' Errors_Found is still False only when no check called Report during this run.
            If Errors_Found = False Then
                oWrite.WriteLine("   ")
                oWrite.WriteLine("   ")
                oWrite.WriteLine(" NO ERRORS FOUND!  ")
                oWrite.WriteLine("   ")
                oWrite.WriteLine("File the BOM (MS Excel Worksheet) in .csv format,  then upload to ASource.")
                oWrite.WriteLine("   ")
                oWrite.WriteLine("   ")
            End If

            ' Cleared so the next run starts clean. The next run also resets it at its start.
            Errors_Found = False

            oWrite.WriteLine("   ")

            ' The format rules are appended after every run, whether or not errors were found.
            WorkSheetFormat()

            oWrite.WriteLine("   End of Report")
            oWrite.WriteLine("   ")
            ' The writer stays open between runs, so Flush pushes this run's text to disk before
            ' btnView_Click opens the file in Notepad.
            oWrite.Flush()


            ' Close(False) closes the workbook without saving, and Quit then ends the hidden Excel
            ' instance started above.
            If Not (objWB Is Nothing) Then
                objWB.Close(False)
                objExcel.Quit()
            End If
            ' Dropping the reference lets the COM object be released. objExcel is then Nothing
            ' until the next run calls CreateObject again.
            If Not (objExcel Is Nothing) Then
                objExcel = Nothing
            End If

        End If


    End Sub
    ''' <summary>
    ''' For rows where columns A and B are both blank after cleaning, requires F, G and H. A row
    ''' that is empty in A, B, F, G and H gets three messages.
    ''' </summary>
    Private Sub Column_A_Blank_Check(ByRef objWS)

        ' Check for blank fields - If Column A is blank then error

        Dim column_value As String
        Dim column_value_B As String
        Dim cell_number As String

        Dim row_count As Integer
        Dim loop_counter As Integer

        ' Rows are counted from UsedRange but addressed from row 1, so the loop covers rows 1 to
        ' row_count.
        row_count = objWS.UsedRange.Rows.Count

        For loop_counter = 1 To row_count

            cell_number = "A"
            ' An empty cell reads as Nothing, which Trim turns into "", so Length is safe. A
            ' numeric cell is converted to its text form, for example 3 becomes "3".
            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            ' A cell holding only spaces or control characters counts as blank here, because
            ' Remove_Non_Printables has already reduced it to "".
            If column_value.Length = 0 Then

                cell_number = "B"

                column_value_B = Trim(objWS.Range(cell_number & loop_counter).Value)
                Remove_Non_Printables(column_value_B)

                ' When B holds text, this row belongs to Column_A_Blank_Column_B_Not_Blank_Check
                ' instead and is skipped here.
                If column_value_B.Length = 0 Then

                    cell_number = "F"

                    column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
                    Remove_Non_Printables(column_value)

                    ' F, G and H are tested one after another without else branches, so each blank
                    ' one is reported on its own.
                    If column_value.Length = 0 Then
                        Report("Column_F_Blank", loop_counter, "")
                    End If

                    cell_number = "G"

                    column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
                    Remove_Non_Printables(column_value)

                    If column_value.Length = 0 Then
                        Report("Column_G_Blank", loop_counter, "")
                    End If

                    cell_number = "H"

                    column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
                    Remove_Non_Printables(column_value)

                    If column_value.Length = 0 Then
                        Report("Column_H_Blank", loop_counter, "")
                    End If

                End If
            End If

        Next

    End Sub
    ''' <summary>
    ''' Covers rows with no part number in A but with text in B. Columns C, D, F, G and H are then
    ''' all required, and H must not be purely numeric.
    ''' </summary>
    Private Sub Column_A_Blank_Column_B_Not_Blank_Check(ByRef objWS)

        ' Check for blank fields required in Column A which cannot be blank


        Dim column_value As String
        Dim cell_number As String

        Dim row_count As Integer
        Dim loop_counter As Integer

        ' Every check recomputes row_count from UsedRange, so each one covers the same rows.
        row_count = objWS.UsedRange.Rows.Count

        For loop_counter = 1 To row_count

            cell_number = "A"
            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            ' Rows with a part number in A are left to Check_Column_A.
            If column_value.Length = 0 Then

                cell_number = "B"
                column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
                Remove_Non_Printables(column_value)

                ' Rows where B is blank as well are left to Column_A_Blank_Check.
                If column_value.Length <> 0 Then

                    cell_number = "C"

                    column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
                    Remove_Non_Printables(column_value)

                    If column_value.Length = 0 Then
                        Report("Column_C_Blank", loop_counter, "")
                    End If

                    cell_number = "D"

                    column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
                    Remove_Non_Printables(column_value)

                    If column_value.Length = 0 Then
                        Report("Column_D_Blank", loop_counter, "")
                    End If

                    cell_number = "F"

                    column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
                    Remove_Non_Printables(column_value)

                    If column_value.Length = 0 Then
                        Report("Column_F_Blank", loop_counter, "")
                    End If

                    cell_number = "G"

                    column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
                    Remove_Non_Printables(column_value)

                    If column_value.Length = 0 Then
                        Report("Column_G_Blank", loop_counter, "")
                    End If

                    cell_number = "H"

                    column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
                    Remove_Non_Printables(column_value)

                    If column_value.Length = 0 Then
                        Report("Column_H_Blank", loop_counter, "")
                    Else
                        ' IsNumeric is True for text such as "2500" or "-3", so those values are
                        ' reported, while "R2500" passes.
                        If IsNumeric(column_value) = True Then
                            Report("Column_H_Numeric", loop_counter, "")
                        End If
                    End If

                End If
            End If

        Next

    End Sub
    Private Sub Column_A_Duplicate_Check(ByRef objWS)

        Dim column_value As String
        Dim column_value_I As String
        Dim cell_number As String

        Dim row_count As Integer
        Dim loop_counter As Integer
        Dim duplicate_counter As Integer

        ' Indexes 0 to 10000 exist and storing starts at 1, so there is room for 10000 keys; a
        ' 10001st row with a non-blank A throws IndexOutOfRangeException.
        Dim string_array(10000) As String
        Dim array_index As Integer
        Dim concat_string As String

        Dim duplicate_found As Boolean

        ' array_index ends as the number of keys stored, and the second pass scans exactly that
        ' many entries.
        array_index = 0
        duplicate_found = False

        ' Both passes visit the same rows and apply the same non-blank A test, so the second pass
        ' rebuilds keys in the same order they were stored.
        row_count = objWS.UsedRange.Rows.Count

        For loop_counter = 1 To row_count

            cell_number = "A"
            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            If column_value.Length <> 0 Then

                cell_number = "I"
                column_value_I = Trim(objWS.Range(cell_number & loop_counter).Value)
                Remove_Non_Printables(column_value_I)

                ' The key is the plain concatenation with no separator. For A "12A3456" and I
                ' "98B7654" it is "12A345698B7654", and Report later splits it back at column A's
                ' length of 7.
                concat_string = column_value & column_value_I
                array_index = array_index + 1

                string_array(array_index) = concat_string

            End If

        Next

        ' Cells are read again rather than taken from string_array, because string_array entries
        ' are altered when a duplicate is reported.
        For loop_counter = 1 To row_count

            cell_number = "A"
            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            If column_value.Length <> 0 Then

                cell_number = "I"
                column_value_I = Trim(objWS.Range(cell_number & loop_counter).Value)
                Remove_Non_Printables(column_value_I)

                concat_string = column_value & column_value_I

                ' A row's own key is normally its first match. A later match with duplicate_found
                ' already True is a true repeat.
                For duplicate_counter = 1 To array_index
                    ' First match
                    If string_array(duplicate_counter) = concat_string And duplicate_found = False Then
                        ' Exactly three copies of key X trace like this. Row 1 matches at entry 1,
                        ' then at entry 2, which is reported and marked. Row 2 matches entry 1,
                        ' then entry 3, which is reported and marked. Row 3 finds only entry 1.
                        ' Three copies therefore give two messages, one fewer than the number of
                        ' copies.
                        duplicate_found = True
                        ' Duplicate Found
                    ElseIf string_array(duplicate_counter) = concat_string And duplicate_found = True Then
                        ' The number passed is the length of column A, which Report uses to split
                        ' the key back into the part number and the parent part number.
                        Report("Column_A_Duplicate", column_value.Length, concat_string)

                        ' Change string_array contents of the duplicate_counter row to show it has been reported
                        string_array(duplicate_counter) = concat_string & "duplicate row"
                        ' Cleared so that any later match in the same scan first counts as a new
                        ' first match before it can be reported.
                        duplicate_found = False
                    End If
                Next

                ' Reset for the next row, whether or not this row's scan reported anything.
                duplicate_found = False

            End If

        Next


    End Sub
    ''' <summary>
    ''' Flags a row whose B, C and D values equal those of the row directly above. Only rows with a
    ''' blank A and a filled B are compared, and the row above is compared no matter what its own
    ''' column A holds.
    ''' </summary>
    Private Sub Column_B_Duplicate_Check(ByRef objWS)

        ' Check for duplicate entries in column "B", "C" and "D"  - Except if intentional duplicate

        Dim column_value_B As String
        Dim previous_value_B As String
        Dim column_value_C As String
        Dim previous_value_C As String
        Dim column_value_D As String
        Dim previous_value_D As String
        Dim column_value_A As String
        Dim cell_number As String

        Dim row_count As Integer
        Dim loop_counter As Integer

        row_count = objWS.UsedRange.Rows.Count

        ' Starts at row 2 because each row is compared with loop_counter - 1, and row 1 has no row
        ' above.
        For loop_counter = 2 To row_count

            cell_number = "A"

            column_value_A = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value_A)

            ' Only rows with an empty column A are compared here; rows with a part number are
            ' covered by Column_A_Duplicate_Check.
            If column_value_A.Length = 0 Then

                cell_number = "B"

                column_value_B = Trim(objWS.Range(cell_number & loop_counter).Value)
                Remove_Non_Printables(column_value_B)

                If column_value_B.Length <> 0 Then

                    ' cell_number is still "B", so this reads column B of the previous row.
                    previous_value_B = Trim(objWS.Range(cell_number & loop_counter - 1).Value)
                    Remove_Non_Printables(previous_value_B)

                    cell_number = "C"

                    column_value_C = Trim(objWS.Range(cell_number & loop_counter).Value)
                    Remove_Non_Printables(column_value_C)

                    ' & binds more loosely than -, so this reads "C" & (loop_counter - 1); on row
                    ' 5 it reads C4.
                    previous_value_C = Trim(objWS.Range(cell_number & loop_counter - 1).Value)
                    Remove_Non_Printables(previous_value_C)

                    cell_number = "D"

                    column_value_D = Trim(objWS.Range(cell_number & loop_counter).Value)
                    Remove_Non_Printables(column_value_D)

                    previous_value_D = Trim(objWS.Range(cell_number & loop_counter - 1).Value)
                    Remove_Non_Printables(previous_value_D)

                    ' All three columns must match, after cleaning, for a report. For example,
                    ' rows 5 and 6 both holding "Cable", 2 and 0.5 are reported on row 6.
                    If column_value_B = previous_value_B And column_value_C = previous_value_C And column_value_D = previous_value_D Then
                        Report("Column_B_Duplicates", loop_counter, "")
                    End If

                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Quantity must be numeric when present. Blank cells are left to the checks that require
    ''' column C.
    ''' </summary>
    Private Sub Check_Column_C(ByRef objWS)

        ' Error if column contains anything other than a number

        Dim cell_number As String
        Dim column_value As String
        Dim row_count As Integer
        Dim loop_counter As Integer

        row_count = objWS.UsedRange.Rows.Count

        ' Starts at row 1, so every used row, the first included, is tested.
        For loop_counter = 1 To row_count

            cell_number = "C"

            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            If column_value.Length <> 0 Then
                ' IsNumeric also accepts signs and exponents, so "-3" and "1E3" both pass this
                ' test.
                If IsNumeric(column_value) = False Then
                    Report("Column_C_Not_Numeric", loop_counter, "")
                End If
            End If

        Next

    End Sub
    ''' <summary>
    ''' Unit cost must be numeric when present, by the same rule as Check_Column_C. Blank cells are
    ''' reported by the required-field checks instead.
    ''' </summary>
    Private Sub Check_Column_D(ByRef objWS)

        ' Error if column contains anything other than a number

        Dim cell_number As String
        Dim column_value As String
        Dim row_count As Integer
        Dim loop_counter As Integer

        row_count = objWS.UsedRange.Rows.Count

        For loop_counter = 1 To row_count

            cell_number = "D"

            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            ' A cell reduced to "" by cleaning is skipped, so spaces alone never produce a message
            ' here.
            If column_value.Length <> 0 Then
                If IsNumeric(column_value) = False Then
                    Report("Column_D_Not_Numeric", loop_counter, "")
                End If
            End If

        Next

    End Sub
    Private Sub Check_Column_I(ByRef objWS)

        ' Check for blank field - If Column I (Parent IBM Part Number) is blank then error

        Dim column_value As String
        Dim cell_number As String

        Dim row_count As Integer
        Dim loop_counter As Integer

        row_count = objWS.UsedRange.Rows.Count

        For loop_counter = 1 To row_count

            cell_number = "I"
            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            If column_value.Length = 0 Then
                Report("Column_I_Blank", loop_counter, "")
            End If

        Next

    End Sub
    ''' <summary>
    ''' For rows with a part number in A, checks its length and character pattern, then requires C,
    ''' D and H and rejects an H that is purely numeric. Rows with a blank A are handled by steps 8
    ''' and 9.
    ''' </summary>
    Private Sub Check_Column_A(ByRef objWS)

        Dim column_value As String
        Dim cell_number As String

        Dim row_count As Integer
        Dim loop_counter As Integer

        ' The loop covers every used row, so row 1 is included like any other.
        row_count = objWS.UsedRange.Rows.Count

        For loop_counter = 1 To row_count

            cell_number = "A"
            ' Cleaning before the length test means stray control characters or outer spaces do
            ' not change the measured length.
            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            ' A blank A ends this row's checks here. C, D and H are not tested in this method.
            If column_value.Length <> 0 Then

                ' Error if length of Column A is 7 and first two bytes are not numeric
                If column_value.Length = 7 Then
                    ' A fully numeric seven-character value passes without the position checks
                    ' below.
                    If IsNumeric(column_value) = False Then
                        ' For length 7, characters 1 and 2 must be numeric, character 3 must not
                        ' be, and characters 4 to 7 must be. For example, "12A3456" passes, while
                        ' "1AB3456" fails the first test because "1A" is not numeric.
                        If IsNumeric(column_value.Substring(0, 2)) = False Then
                            Report("Column_A_First2Bytes_Not_Numeric", loop_counter, "")
                        End If
                        ' Substring(2, 1) is the third character, counting from 0.
                        If IsNumeric(column_value.Substring(2, 1)) = True Then
                            Report("Column_A_ThirdByte_Numeric", loop_counter, "")
                        End If
                        ' Each of the three tests reports on its own, so one value can produce up
                        ' to three messages.
                        If IsNumeric(column_value.Substring(3, 4)) = False Then
                            Report("Column_A_Last4Bytes_Not_Numeric", loop_counter, "")
                        End If
                    End If
                    ' Error if length of Column A is 6 and first byte is not numeric
                ElseIf column_value.Length <> 7 Then
                    ' Any length outside 5 to 7 gets only the length message and no pattern
                    ' checks.
                    If column_value.Length < 5 Or column_value.Length > 7 Then
                        Report("Column_A_Invalid_Length", loop_counter, "")

                    ElseIf column_value.Length = 6 And IsNumeric(column_value) = False Then

                        ' For length 6, characters 3 to 6 and character 1 must be numeric;
                        ' character 2 is not tested. For example, "1B2345" passes.
                        If IsNumeric(column_value.Substring(2, 4)) = False Then
                            Report("Column_A_6_Last4Bytes_Not_Numeric", loop_counter, "")
                        End If
                        ' Runs even when the test above already reported, so a six-character value
                        ' can produce two messages.
                        If IsNumeric(column_value.Substring(0, 1)) = False Then
                            Report("Column_A_6_FirstByte_Not_Numeric", loop_counter, "")
                        End If

                    ElseIf column_value.Length = 5 And IsNumeric(column_value) = False Then

                        ' For length 5, only characters 2 to 5 are tested, and the first character
                        ' may be anything. For example, "X1234" passes.
                        If IsNumeric(column_value.Substring(1, 4)) = False Then
                            Report("Column_A_5_Last4Bytes_Not_Numeric", loop_counter, "")
                        End If

                    End If
                End If

                ' Rows with a part number must also have quantity and unit cost. Steps 4 and 5
                ' check their numeric form separately.
                cell_number = "C"
                column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
                Remove_Non_Printables(column_value)

                If column_value.Length = 0 Then
                    Report("Column_C_Blank", loop_counter, "")
                End If

                cell_number = "D"
                column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
                Remove_Non_Printables(column_value)

                If column_value.Length = 0 Then
                    Report("Column_D_Blank", loop_counter, "")
                End If

                cell_number = "H"
                column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
                Remove_Non_Printables(column_value)

                If column_value.Length = 0 Then
                    Report("Column_H_Blank", loop_counter, "")
                Else
                    ' A purely numeric H such as "2500" is rejected, and H must contain at least
                    ' one non-numeric character.
                    If IsNumeric(column_value) = True Then
                        Report("Column_H_Numeric", loop_counter, "")
                    End If
                End If
            End If

        Next

    End Sub
    Private Sub Comma_Search(ByRef objWS)

        ' Error if any comma is encountered in any column in the worksheet

        Dim column_value As String
        Dim cell_number As String

        Dim row_count As Integer
        Dim loop_counter As Integer

        row_count = objWS.UsedRange.Rows.Count

        For loop_counter = 1 To row_count

            ' Column A

            cell_number = "A"

            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            ' Cleaning happens before the search, but it never removes commas, so InStr sees every
            ' comma in the cell text.
            If (InStr(column_value, ",") <> 0) Then
                Report("Invalid_Comma", loop_counter, "")
            End If

            ' Column B

            cell_number = "B"

            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            If (InStr(column_value, ",") <> 0) Then
                Report("Invalid_Comma", loop_counter, "")
            End If

            ' Column C

            cell_number = "C"

            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            If (InStr(column_value, ",") <> 0) Then
                Report("Invalid_Comma", loop_counter, "")
            End If

            ' Column D

            cell_number = "D"

            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            If (InStr(column_value, ",") <> 0) Then
                Report("Invalid_Comma", loop_counter, "")
            End If

            ' Column E

            cell_number = "E"

            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            If (InStr(column_value, ",") <> 0) Then
                Report("Invalid_Comma", loop_counter, "")
            End If

            ' Column F

            cell_number = "F"

            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            If (InStr(column_value, ",") <> 0) Then
                Report("Invalid_Comma", loop_counter, "")
            End If

            ' Column G

            cell_number = "G"

            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            If (InStr(column_value, ",") <> 0) Then
                Report("Invalid_Comma", loop_counter, "")
            End If

            ' Column H

            cell_number = "H"

            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            If (InStr(column_value, ",") <> 0) Then
                Report("Invalid_Comma", loop_counter, "")
            End If

            ' Column I

            cell_number = "I"

            column_value = Trim(objWS.Range(cell_number & loop_counter).Value)
            Remove_Non_Printables(column_value)

            If (InStr(column_value, ",") <> 0) Then
                Report("Invalid_Comma", loop_counter, "")
            End If

        Next

    End Sub
    ''' <summary>
    ''' Sets Column_Switch when the used range is not exactly nine columns wide, and
    ''' btnExecute_Click then skips every later check.
    ''' </summary>
    Private Sub Check_Number_Of_Columns(ByRef objWS)

        ' Error if the worksheet does not contain exactly 9 columns

        Dim column_count As Integer

        ' UsedRange counts columns holding any content or formatting, which is why the report's
        ' rules text mentions invisible data after column I.
        column_count = objWS.UsedRange.Columns.Count

        ' Any width other than 9, wider or narrower, is an error. The actual count goes to Report
        ' as the number shown in the message.
        If column_count <> 9 Then
            Column_Switch = True
            Report("Check_Columns", column_count, "")
        End If

    End Sub
    ''' <summary>
    ''' Sets Sheet_Switch when the workbook has more than one worksheet, stopping the column checks
    ''' that follow.
    ''' </summary>
    Private Sub Check_Number_Of_Sheets(ByRef objWS)

        ' Error if there are more than 1 worksheet contained in the workbook

        Dim sheet_count As Integer
        ' Worksheets counts only worksheets in the workbook opened by btnExecute_Click, so chart
        ' sheets are not included.
        sheet_count = objWB.Worksheets.Count

        ' A count of 1 is the only accepted value. The actual count is passed on for the message
        ' text.
        If sheet_count <> 1 Then
            Sheet_Switch = True
            Report("Check_Sheets", sheet_count, "")
        End If

    End Sub
    ''' <summary>
    ''' Turns a message key into a paragraph in the report. integer_value is a row number for most
    ''' keys, the column or sheet count for the two structure keys, and column A's length for
    ''' Column_A_Duplicate. Every call marks the run as having errors.
    ''' </summary>
    Private Sub Report(ByVal strRep As String, ByVal integer_value As Integer, ByVal string_value As String)
        ' Set before the Select, so the flag becomes True even for a key that matches no Case.
        Errors_Found = True
        ' Keys are compared as exact strings, and only the first matching Case runs.
        Select Case strRep

            Case "Column_A_Duplicate"
                ' Duplicate entry
                oWrite.WriteLine("    ")
                ' integer_value is the length of the column A part, so Substring(0, n) gives the
                ' part number and Substring(n) gives column I. For example, with n = 7 the key
                ' "12A345698B7654" splits into "12A3456" and "98B7654".
                oWrite.WriteLine("   Duplicate IBM Part Number found in Column 'A'. Duplicate" & Chr(13) & Chr(10) & _
                                "   part numbers are not allowed within the same BOM." & Chr(13) & Chr(10) & _
                                "   IBM Part Number " & string_value.Substring(0, integer_value) & " contains a duplicate entry in Column A with Parent BOM Part" & Chr(13) & Chr(10) & _
                                "   Number of " & string_value.Substring(integer_value) & " in Column I.")
                oWrite.WriteLine("    ")

            Case "Column_B_Duplicates"
                ' Duplicate entry
                oWrite.WriteLine("    ")
                ' The embedded CR LF pairs let one WriteLine call produce a multi-line paragraph.
                ' Each message is framed by the blank lines written before and after it.
                oWrite.WriteLine("   Duplicate entry found in column 'B', 'C' and 'D'. Duplicate" & Chr(13) & Chr(10) & _
                                 "   entries are not allowed. Check to be sure this is not a duplicate entry for the same" & Chr(13) & Chr(10) & _
                                 "   component. To list multiple suppliers of any one component," & Chr(13) & Chr(10) & _
                                 "   Columns 'A', 'B', 'C' and 'D' must be left blank in the 2nd," & Chr(13) & Chr(10) & _
                                 "   and subsequent rows for the same part and only" & Chr(13) & Chr(10) & _
                                 "   Columns 'E', 'F', 'G', 'H' and 'I' should be filled in for each additional supplier." & Chr(13) & Chr(10) & _
                                 "   (Column 'E' is not a required field but Columns 'F', 'G', 'H' and 'I'" & Chr(13) & Chr(10) & _
                                 "   are required for each supplier listed." & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Invalid_Comma"
                ' Invalid comma
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Commas are not allowed in any field and must be deleted." & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Column_A_Not_Numeric"
                ' Error if column contains spaces or other non-defined entries
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'A' (IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be in proper format.  The correct format is 'nnnnnnn' " & Chr(13) & Chr(10) & _
                                 "   or 'nnCnnnn' (where 'n' is numeric and 'C' is character.)" & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")
            Case "Column_A_First2Bytes_Not_Numeric"
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'A' (IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be in proper format.  The correct format is 'nnnnnnn' " & Chr(13) & Chr(10) & _
                                 "   or 'nnCnnnn' (where 'n' is numeric and 'C' is character.)" & Chr(13) & Chr(10) & _
                                 "   There is an error in the first two characters of this part number in Column A." & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")
            Case "Column_A_6_FirstByte_Not_Numeric"
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'A' (IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be in proper format.  The correct format is 'nnnnnn' " & Chr(13) & Chr(10) & _
                                 "   or 'nCnnnn' (where 'n' is numeric and 'C' is character.)" & Chr(13) & Chr(10) & _
                                 "   There is an error in the first characters of this part number in Column A." & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")
            Case "Column_A_ThirdByte_Numeric"
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'A' (IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be in proper format.  The correct format is 'nnnnnnn' " & Chr(13) & Chr(10) & _
                                 "   or 'nnCnnnn' (where 'n' is numeric and 'C' is character.)" & Chr(13) & Chr(10) & _
                                 "   There is an error in the 3rd character of this part number in Column A. It can NOT be numeric." & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")
            Case "Column_A_6_Last4Bytes_Not_Numeric"
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'A' (IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be in proper format.  The correct format is 'nnnnnn' " & Chr(13) & Chr(10) & _
                                 "   or 'nCnnnn' (where 'n' is numeric and 'C' is character.)" & Chr(13) & Chr(10) & _
                                 "   There is an error in the last 4 characters of this part number in Column A. They MUST be numeric." & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")
            Case "Column_A_5_Last4Bytes_Not_Numeric"
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'A' (IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be in proper format.  The correct format is 'nnnnn' " & Chr(13) & Chr(10) & _
                                 "   or 'Cnnnn' (where 'n' is numeric and 'C' is character.)" & Chr(13) & Chr(10) & _
                                 "   There is an error in the last 4 characters of this part number in Column A. They MUST be numeric." & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")
            Case "Column_A_Last4Bytes_Not_Numeric"
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'A' (IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be in proper format.  The correct format is 'nnnnnnn' " & Chr(13) & Chr(10) & _
                                 "   or 'nnCnnnn' (where 'n' is numeric and 'C' is character.)" & Chr(13) & Chr(10) & _
                                 "   There is an error in the last 4 characters of this part number in Column A. They MUST be numeric." & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")
            Case "Column_A_Invalid_Length"
                ' Error if length is not between 5 and 7 characters
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'A' (IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be at least 5 characters in length and no more" & Chr(13) & Chr(10) & _
                                 "   than 7 characters in length. Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Column_I_Not_Numeric"
                ' Error if entry does not contain required alpha character
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'I' (Parent IBM Part Number)," & Chr(13) & Chr(10) & _
                                 "   must be in proper format.  The correct " & Chr(13) & Chr(10) & _
                                 "   format is nnCnnnn (where 'n' is numeric and 'C' is character.)" & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Column_C_Not_Numeric"
                ' Error if column contains anything other than a number
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'C' (Quantity)," & Chr(13) & Chr(10) & _
                                 "   must be numeric only.  Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Column_D_Not_Numeric"
                ' Error if column contains anything other than a number
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'D' (Unit cost)," & Chr(13) & Chr(10) & _
                                 "   must be numeric only.  Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Column_D_Value_Invalid"
                ' Error if column value is less than 0
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'D' (Unit cost)," & Chr(13) & Chr(10) & _
                                 "   must be numeric, the number must be equal to or greater than zero and" & Chr(13) & Chr(10) & "can be up to 5 decimal places (1.23456).  Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Column_I_Length"
                ' Error if entry is not 7 characters long
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'I' (Parent IBM Part Number)," & Chr(13) & Chr(10) & _
                "   must be exactly 7 characters in length. Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Check_Columns"
                ' Error if worksheet contains any column other than columns "A" to "I"
                oWrite.WriteLine("    ")
                ' Here integer_value is the UsedRange column count from Check_Number_Of_Columns,
                ' not a row number.
                oWrite.WriteLine("   Worksheet contains " & integer_value & " columns. Worksheet must" & Chr(13) & Chr(10) & _
                                 "   contain exactly nine columns.")
                oWrite.WriteLine("    ")

            Case "Check_Sheets"
                ' Error if workbook contains more than 1 worksheet
                oWrite.WriteLine("    ")
                ' Here integer_value is the worksheet count from Check_Number_Of_Sheets.
                oWrite.WriteLine("   Workbook contains " & integer_value & " worksheets. Workbooks may" & Chr(13) & Chr(10) & _
                                 "   contain only one worksheet.")
                oWrite.WriteLine("    ")

            Case "Column_C_Blank"
                ' Error if entry for required field is blank
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Column 'C' (Quantity) is a required field for row number " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Column_D_Blank"
                ' Error if entry for required field is blank
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Column 'D' (Unit Cost) is a required field for row number " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Column_F_Blank"
                ' Error if entry for required field is blank
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Column 'F' (Supplier Name) is a required field for row number " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Column_G_Blank"
                ' Error if entry for required field is blank
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Column 'G' (Supplier Part Number) is a required field for row number " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Column_H_Blank"
                ' Error if entry for required field is blank
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Column 'H' (Parent Bill of Material Name) is a required field for row number " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Column_H_Numeric"
                ' Error if entry contains numeric values only
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Column 'H' (Parent Bill of Material Name) cannot contain numeric values only." & Chr(13) & Chr(10) & _
                                 "   Column H must contain at least one alpha character." & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Column_I_Blank"
                ' Error if entry for required field is blank
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Column 'I' (Parent IBM Part Number) is a required field for row number " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Column_I_Not_Numeric"
                ' Error if entry contains anything than required configuration
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'I' (Parent IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be in proper format.  The correct format is 'nnnnnnn' " & Chr(13) & Chr(10) & _
                                 "   or 'nnCnnnn' (where 'n' is numeric and 'C' is character.)" & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")

            Case "Column_I_First2Bytes_Not_Numeric"
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'I' (Parent IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be in proper format.  The correct format is 'nnnnnnn' " & Chr(13) & Chr(10) & _
                                 "   or 'nnCnnnn' (where 'n' is numeric and 'C' is character.)" & Chr(13) & Chr(10) & _
                                 "   There is an error in the first two characters of this part number in Column A." & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")
            Case "Column_I_6_FirstByte_Not_Numeric"
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'I' (Parent IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be in proper format.  The correct format is 'nnnnnn' " & Chr(13) & Chr(10) & _
                                 "   or 'nCnnnn' (where 'n' is numeric and 'C' is character.)" & Chr(13) & Chr(10) & _
                                 "   There is an error in the first characters of this part number in Column A." & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")
            Case "Column_I_ThirdByte_Numeric"
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'I' (Parent IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be in proper format.  The correct format is 'nnnnnnn' " & Chr(13) & Chr(10) & _
                                 "   or 'nnCnnnn' (where 'n' is numeric and 'C' is character.)" & Chr(13) & Chr(10) & _
                                 "   There is an error in the 3rd character of this part number in Column A. It can NOT be numeric." & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")
            Case "Column_I_6_Last4Bytes_Not_Numeric"
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'I' (Parent IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be in proper format.  The correct format is 'nnnnnn' " & Chr(13) & Chr(10) & _
                                 "   or 'nCnnnn' (where 'n' is numeric and 'C' is character.)" & Chr(13) & Chr(10) & _
                                 "   There is an error in the last 4 characters of this part number in Column A. They MUST be numeric." & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")
            Case "Column_I_5_Last4Bytes_Not_Numeric"
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'I' (Parent IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be in proper format.  The correct format is 'nnnnn' " & Chr(13) & Chr(10) & _
                                 "   or 'Cnnnn' (where 'n' is numeric and 'C' is character.)" & Chr(13) & Chr(10) & _
                                 "   There is an error in the last 4 characters of this part number in Column A. They MUST be numeric." & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")
            Case "Column_I_Last4Bytes_Not_Numeric"
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'I' (Parent IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be in proper format.  The correct format is 'nnnnnnn' " & Chr(13) & Chr(10) & _
                                 "   or 'nnCnnnn' (where 'n' is numeric and 'C' is character.)" & Chr(13) & Chr(10) & _
                                 "   There is an error in the last 4 characters of this part number in Column A. They MUST be numeric." & Chr(13) & Chr(10) & _
                                 "   Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")
            Case "Column_I_Invalid_Length"
                ' Error if entry contains anything than required configuration
                oWrite.WriteLine("    ")
                oWrite.WriteLine("   Values in column 'I' (Parent IBM Part Number), if they exist," & Chr(13) & Chr(10) & _
                                 "   must be at least 5 characters in length and no more" & Chr(13) & Chr(10) & _
                                 "   than 7 characters in length. Error in entry on row " & integer_value & ".")
                oWrite.WriteLine("    ")
        End Select

    End Sub
    ''' <summary>
    ''' Opens the report in Notepad, maximised, at the path built from Current_Directory as it
    ''' stands when the button is clicked.
    ''' </summary>
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click

        Dim file_name As String
        file_name = Current_Directory & "\report.txt"

        ' The tripled quotes put double quotes around the path, so a directory containing spaces
        ' reaches Notepad as one argument.
        Shell("Notepad.exe """ & file_name & """", AppWinStyle.MaximizedFocus)

    End Sub
    ''' <summary>
    ''' Closes the report writer, which flushes any buffered text to disk, and then ends the
    ''' application.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        ' Not applies to the whole comparison, so this reads Not (IsNothing(oWrite) = True) and is
        ' True only when a writer exists.
        If Not IsNothing(oWrite) = True Then
            oWrite.Close()
        End If

        ' Application.Exit ends the message loop started in Main.
        Application.Exit()

    End Sub
    ''' <summary>
    ''' Appends a fixed help block describing the nine expected columns. It is written after every
    ''' run, whatever the checks found.
    ''' </summary>
    Private Sub WorkSheetFormat()

        ' Summarization of valid worksheet layout and data

        oWrite.WriteLine("   ")
        oWrite.WriteLine("   -----------------------------------------------------")
        oWrite.WriteLine("   Worksheet Format Rules")
        oWrite.WriteLine("   ")
        ' Text only: these lines state the layout rules to the reader, and no check reads them.
        oWrite.WriteLine("   The multibom upload file (Microsoft Excel Workbook) must have " & Chr(13) & Chr(10) & _
                         "   exactly nine columns.")
        oWrite.WriteLine("   The ASource Syntax Check Program will flag, as an error, if " & Chr(13) & Chr(10) & _
                         "   data exists in more than nine columns,")
        oWrite.WriteLine("   even when the data is not visible on your display.  The data ")
        oWrite.WriteLine("   causing the error is typically unprintable or non-displayable " & Chr(13) & Chr(10) & _
                         "   characters. To correct this error,")
        oWrite.WriteLine("   select and highlight the column(s) AFTER the 9th column, " & Chr(13) & Chr(10) & _
                         "   (column I), right-click with your mouse ")
        oWrite.WriteLine("   and select ‘Delete’. Save the spreadsheet and execute the ASource " & Chr(13) & Chr(10) & _
                         "   Syntax Check Program again.")
        oWrite.WriteLine("   ")

        oWrite.WriteLine("   Columns where no data is available or is not required should be left blank.")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   Column A: IBM Part Number")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   contains the IBM part number. If you do not know the IBM part number, " & Chr(13) & Chr(10) & _
                         "   leave the field blank. You will then, however, have to enter a supplier" & Chr(13) & Chr(10) & _
                         "   name in the supplier name column and a supplier part" & Chr(13) & Chr(10) & _
                         "   number in the supplier part number field.")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   Column B: Description")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   contains the description of the component. This is not a required " & Chr(13) & Chr(10) & _
                         "   field if an IBM Part Number is listed. It is " & Chr(13) & Chr(10) & _
                         "   variable in length and may be a mixture" & Chr(13) & Chr(10) & _
                         "   of both alpha and numeric characters.")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   Column C: Quantity")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   contains the quantity of the component. It is a numeric field and " & Chr(13) & Chr(10) & _
                         "   is required. The number must be greater than or equal to zero.")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   Column D: Unit Cost")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   contains the unit cost of the component. It is a numeric field and is " & Chr(13) & Chr(10) & _
                         "   required. The number must be equal to or greater than zero and " & Chr(13) & Chr(10) & _
                         "   can be a decimal number, up to five places,  " & Chr(13) & Chr(10) & _
                         "   such as 1.25232")
        oWrite.WriteLine("   ")

        oWrite.WriteLine("   ")
        oWrite.WriteLine("   Column E: Contract Manufacturing Part Number")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   contains the contract manufacturer's part number and can be used as " & Chr(13) & Chr(10) & _
                         "   a reference when communicating with IBM. This is not a required field.")
        oWrite.WriteLine("   ")

        oWrite.WriteLine("   ")
        oWrite.WriteLine("   Column F: Supplier Name")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   contains the supplier name. This is not a required field unless the " & Chr(13) & Chr(10) & _
                         "   IBM part number field is blank.")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   Column G: Supplier Part Number")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   contains the supplier part number. This is not a required field " & Chr(13) & Chr(10) & _
                         "   unless the IBM part number field is blank.")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   Column H: Parent Bill Of Material Name")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   contains the parent IBM bill of material name. This is a " & Chr(13) & Chr(10) & _
                         "   required field.")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   Column I: Parent IBM Part Number")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   contains the IBM parent part number. This is a required field.")

        oWrite.WriteLine("   ")
        oWrite.WriteLine("   ")
        oWrite.WriteLine("   ")
    End Sub
    ''' <summary>
    ''' Tries to attach to Excel and to a workbook at a fixed path, then make them visible. Because
    ''' of On Error Resume Next, every failing line is skipped silently.
    ''' </summary>
    Public Sub GetExcel()

        ' From here on, a failing statement is skipped and Err records the failure. This is how
        ' the GetObject test below detects that Excel is not running.
        On Error Resume Next
        Dim objXL
        Dim excelNotRunning As Boolean


        ' See if an instance of Excel is already running:
        objXL = GetObject(, "Excel.Application")
        ' If error, Excel is not running:
        If Err.Number <> 0 Then
            ' GetObject with an empty path and a ProgID attaches only to an instance that is
            ' already running, so an error means there is none.
            excelNotRunning = True
        End If
        Err.Clear()

        ' Bring appropriate Excel window to front:
        DetectExcel()


        ' Attach to an open workbook or open a new workbook:
        objXL = GetObject("c:\vb\TEST.XLS")


        ' Make Excel (instance containing the workbook) visible:
        objXL.Application.Visible = True
        ' If the fixed-path GetObject failed, objXL still holds whatever the first GetObject
        ' returned, and these lines either act on that object or fail silently.
        objXL.Parent.Windows(1).Visible = True
    End Sub
    ''' <summary>
    ''' The Win32 SendMessage function imported from user32. DetectExcel is its only caller in this
    ''' class.
    ''' </summary>
    Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Long, _
ByVal wMsg As Long, ByVal wParam As Long, ByVal lParam As Long) As Long
    ''' <summary>
    ''' One writer shared by btnExecute_Click, Report, WorkSheetFormat and btnExit_Click. It stays
    ''' open from the first run until Exit.
    ''' </summary>
    Public oWrite As System.IO.StreamWriter
    ''' <summary>
    ''' Set by btnSelect_Click. An empty value makes btnExecute_Click skip the workbook entirely.
    ''' </summary>
    Dim filename As String
    ''' <summary>
    ''' Starts as a plain placeholder object. btnExecute_Click replaces it with the Excel
    ''' application and sets it to Nothing after Quit.
    ''' </summary>
    Dim objExcel As Object = New Object
    ''' <summary>
    ''' Late-bound workbook from Workbooks.Open, used by Check_Number_Of_Sheets and by the close
    ''' step.
    ''' </summary>
    Dim objWB
    ''' <summary>
    ''' Late-bound first worksheet, passed to every check method.
    ''' </summary>
    Dim objWS

    ''' <summary>
    ''' Captured when the form is created and refreshed from CurDir during each run. It is the
    ''' folder where report.txt is written and viewed.
    ''' </summary>
    Dim Current_Directory As String = CurDir()
    ''' <summary>
    ''' Holds the selected path for the report header line.
    ''' </summary>
    Dim BOM_Name As String
    ''' <summary>
    ''' Set by Report and cleared by btnExecute_Click, which uses it to decide whether to write the
    ''' NO ERRORS block.
    ''' </summary>
    Dim Errors_Found As Boolean
    ''' <summary>
    ''' Set by Check_Number_Of_Columns; when True, steps 2 and later are skipped.
    ''' </summary>
    Dim Column_Switch As Boolean
    Dim Exit_Switch As Boolean
    ''' <summary>
    ''' Set by Check_Number_Of_Sheets; when True, steps 3 to 11 are skipped.
    ''' </summary>
    Dim Sheet_Switch As Boolean

    Dim oFile As System.IO.File


    Public Sub DetectExcel()
        ' Sends a message to the Excel window when a window handle is available.

        Const WM_USER = &H400
        ' WM_USER + 18 evaluates to &H412, which is 1042.
        Const WM_SIZE As Integer = WM_USER + 18
        ' A local that is never assigned, so it keeps its default of 0.
        Dim hWnd As Long ' Window handle variable.

        ' Make sure window handle is valid:
        If hWnd = 0 Then
            ' Window is not loaded.
        Else
            ' Send message to the Excel window:
            SendMessage(hWnd, WM_SIZE, 0&, 0&)
        End If

    End Sub

End Class
