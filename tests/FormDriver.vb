' Drives frmExcel as its user does: clicks its buttons and answers the modal windows they open.
Module FormDriver
    ' Shows a new frmExcel whose execution directory, where report.txt goes, is a new empty folder.
    Function OpenForm() As frmExcel
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
        Dim form As New frmExcel
        form.Show()
        Return form
    End Function

    ' Clicks the named button; answer gets the first modal window that opens while the click runs.
    ' A Windows Forms timer ticks inside the modal loops of dialogs and message boxes.
    Sub Click(form As Form, name As String, Optional answer As Action(Of Form) = Nothing)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim other = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                If other IsNot Nothing AndAlso answer IsNot Nothing Then
                    timer.Stop()
                    answer(other)
                End If
            End Sub
        timer.Start()
        CType(form.Controls(name), Button).PerformClick()
        timer.Stop()
    End Sub

    ' Answers the open-file dialog with the file, or with Cancel when file is Nothing. Mono's dialog
    ' has a ComboBox for the file type and one for the file name.
    Function Choose(file As String) As Action(Of Form)
        Return Sub(dialog)
                   Dim all = Descendants(dialog)
                   If file IsNot Nothing Then
                       all.First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("*")).Text = file
                   End If
                   all.OfType(Of Button)().First(Function(b) b.Text = If(file Is Nothing, "Cancel", "Open")).PerformClick()
               End Sub
    End Function

    Function Descendants(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function

    Sub CloseMessage(box As Form)
        box.Close()
    End Sub

    ' Browses to the file (Cancel when it is Nothing) and runs Execute, closing its closing message box.
    Sub Execute(form As Form, file As String)
        Click(form, "btnSelect", Choose(file))
        Click(form, "btnExecute", AddressOf CloseMessage)
    End Sub

    ' report.txt in the execution directory, read while the form may still hold it open.
    Function ReadReport() As String
        Using stream As New FileStream("report.txt", FileMode.Open, FileAccess.Read, FileShare.ReadWrite),
              reader As New StreamReader(stream)
            Return reader.ReadToEnd()
        End Using
    End Function

    ' The findings of the last run in report, one a message, its lines joined by single spaces.
    Function Findings(report As String) As List(Of String)
        Dim header = "   " & New String("-"c, 52) & vbLf
        Dim start = report.LastIndexOf(header) + header.Length
        Dim found As New List(Of String), block = ""
        For Each line In report.Substring(start, report.IndexOf(New String("-"c, 53), start) - start).Split(vbLf(0))
            If line.Trim() = "" Then
                If block <> "" Then found.Add(block.Trim())
                block = ""
            Else
                block &= " " & String.Join(" ", line.Split({" "c, vbCr(0)}, StringSplitOptions.RemoveEmptyEntries))
            End If
        Next
        Return found
    End Function

    ' Writes an .xls in the current directory: each sheet is rows of cells, a cell Nothing, a number or a text.
    Function WriteBook(name As String, ParamArray sheets As Object()()()) As String
        Dim book As New NPOI.HSSF.UserModel.HSSFWorkbook()
        For Each rows In sheets
            Dim sheet = book.CreateSheet()
            For r = 0 To rows.Length - 1
                Dim row = sheet.CreateRow(r)
                For c = 0 To rows(r).Length - 1
                    If TypeOf rows(r)(c) Is String Then row.CreateCell(c).SetCellValue(CStr(rows(r)(c)))
                    If TypeOf rows(r)(c) Is Integer Then row.CreateCell(c).SetCellValue(CDbl(rows(r)(c)))
                Next
            Next
        Next
        Dim file = Path.GetFullPath(name)
        Using stream = System.IO.File.Create(file)
            book.Write(stream)
        End Using
        Return file
    End Function
End Module
