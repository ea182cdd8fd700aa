' Stand-in for Windows Notepad, which FixExcel starts through Shell("Notepad.exe ""...report.txt""")
' to show its report: a window that shows the text of the file named on its command line.
Module Notepad
    Sub Main(ByVal args As String())
        ' FixExcel may still hold the file open for writing.
        Using reader As New StreamReader(New FileStream(args(0), FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Dim text As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both,
                                          .Dock = DockStyle.Fill, .Text = reader.ReadToEnd()}
            Dim window As New Form With {.Text = args(0) & " - Notepad", .Width = 800, .Height = 600}
            window.Controls.Add(text)
            Application.Run(window)
        End Using
    End Sub
End Module
