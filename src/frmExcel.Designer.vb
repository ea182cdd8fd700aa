Partial Public Class frmExcel
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnExecute As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnView As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Execution_Label As System.Windows.Forms.Label
    Friend WithEvents DirLabel As System.Windows.Forms.Label
    Friend WithEvents OutputDirLabel As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.btnExecute = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnView = New System.Windows.Forms.Button()
        Me.DirLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.OutputDirLabel = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Execution_Label = New System.Windows.Forms.Label()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'btnSelect
        '
        Me.btnSelect.BackColor = System.Drawing.Color.DarkGray
        Me.btnSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelect.Location = New System.Drawing.Point(160, 224)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(288, 27)
        Me.btnSelect.TabIndex = 0
        Me.btnSelect.Text = "Browse and Select Input Spreadsheet"
        '
        'txtFile
        '
        Me.txtFile.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtFile.Location = New System.Drawing.Point(152, 144)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(488, 22)
        Me.txtFile.TabIndex = 1
        Me.txtFile.Text = ""
        '
        'btnExecute
        '
        Me.btnExecute.BackColor = System.Drawing.Color.DarkGray
        Me.btnExecute.Enabled = False
        Me.btnExecute.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExecute.Location = New System.Drawing.Point(160, 264)
        Me.btnExecute.Name = "btnExecute"
        Me.btnExecute.Size = New System.Drawing.Size(288, 27)
        Me.btnExecute.TabIndex = 2
        Me.btnExecute.Text = "Execute Syntax Check "
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.DarkGray
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(160, 344)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(288, 27)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "Exit"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 144)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 18)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Input BOM (.xls)"
        '
        'btnView
        '
        Me.btnView.BackColor = System.Drawing.Color.DarkGray
        Me.btnView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnView.Location = New System.Drawing.Point(160, 304)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(288, 27)
        Me.btnView.TabIndex = 6
        Me.btnView.Text = "View Syntax Check Results"
        '
        'DirLabel
        '
        Me.DirLabel.BackColor = System.Drawing.Color.SkyBlue
        Me.DirLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DirLabel.ForeColor = System.Drawing.Color.Blue
        Me.DirLabel.Location = New System.Drawing.Point(48, 424)
        Me.DirLabel.Name = "DirLabel"
        Me.DirLabel.Size = New System.Drawing.Size(560, 23)
        Me.DirLabel.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("ELEGANCE", 25.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label2.Location = New System.Drawing.Point(232, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 40)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "ASource"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ELEGANCE", 13.8!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label3.Location = New System.Drawing.Point(128, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(384, 23)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Bill of Material Syntax Check Program"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("ELEGANCE", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Maroon
        Me.Label4.Location = New System.Drawing.Point(160, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(328, 23)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "v2.4"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(160, 168)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(288, 24)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Production Level BOMs only!"
        '
        'OutputDirLabel
        '
        Me.OutputDirLabel.BackColor = System.Drawing.Color.SkyBlue
        Me.OutputDirLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OutputDirLabel.ForeColor = System.Drawing.Color.Blue
        Me.OutputDirLabel.Location = New System.Drawing.Point(48, 456)
        Me.OutputDirLabel.Name = "OutputDirLabel"
        Me.OutputDirLabel.Size = New System.Drawing.Size(560, 23)
        Me.OutputDirLabel.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Font = New System.Drawing.Font("Cordia New", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label6.Location = New System.Drawing.Point(40, 488)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(568, 40)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Reminder: Delete header row and totals row if they exist."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Execution_Label
        '
        Me.Execution_Label.Font = New System.Drawing.Font("Arial", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Execution_Label.ForeColor = System.Drawing.Color.Blue
        Me.Execution_Label.Location = New System.Drawing.Point(464, 256)
        Me.Execution_Label.Name = "Execution_Label"
        Me.Execution_Label.Size = New System.Drawing.Size(176, 56)
        Me.Execution_Label.TabIndex = 14
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(456, 320)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(184, 24)
        Me.ProgressBar.TabIndex = 15
        '
        'frmExcel
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.BackColor = System.Drawing.Color.SkyBlue
        Me.ClientSize = New System.Drawing.Size(650, 535)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.Execution_Label)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.OutputDirLabel)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DirLabel)
        Me.Controls.Add(Me.btnView)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnExecute)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.btnSelect)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmExcel"
        Me.Text = "ASource Spreadsheet Syntax Check"
        Me.ResumeLayout(False)

    End Sub

End Class
