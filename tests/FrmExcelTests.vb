' The form's tests share the process's current directory and the X display: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FrmExcelTests
    <Fact>
    Sub Browse_PutsTheChosenFileInTheBoxAndEnablesExecute()
        Dim form = OpenForm()
        Dim book = WriteBook("bom.xls", {New Object() {1234567}})

        Click(form, "btnSelect", Choose(Nothing))
        Assert.Equal("", form.Controls("txtFile").Text)
        Assert.True(form.Controls("btnExecute").Enabled)
        Assert.Equal("Results file: " & Environment.CurrentDirectory & "\report.txt", form.Controls("OutputDirLabel").Text)

        Click(form, "btnSelect", Choose(book))
        Assert.Equal(book, form.Controls("txtFile").Text)
    End Sub
End Class
