<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPerformConvert
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbCurrentFile = New System.Windows.Forms.TextBox()
        Me.pgbAll = New System.Windows.Forms.ProgressBar()
        Me.tbAllFiles = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.pb = New System.Windows.Forms.PictureBox()
        Me.tmrAni = New System.Windows.Forms.Timer(Me.components)
        Me.bgwConvert = New System.ComponentModel.BackgroundWorker()
        Me.pgbFile = New System.Windows.Forms.ProgressBar()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        CType(Me.pb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(173, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "File conversion"
        '
        'tbCurrentFile
        '
        Me.tbCurrentFile.Location = New System.Drawing.Point(15, 19)
        Me.tbCurrentFile.Multiline = True
        Me.tbCurrentFile.Name = "tbCurrentFile"
        Me.tbCurrentFile.ReadOnly = True
        Me.tbCurrentFile.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbCurrentFile.Size = New System.Drawing.Size(403, 113)
        Me.tbCurrentFile.TabIndex = 1
        '
        'pgbAll
        '
        Me.pgbAll.Location = New System.Drawing.Point(15, 138)
        Me.pgbAll.Name = "pgbAll"
        Me.pgbAll.Size = New System.Drawing.Size(403, 15)
        Me.pgbAll.TabIndex = 2
        '
        'tbAllFiles
        '
        Me.tbAllFiles.Location = New System.Drawing.Point(15, 19)
        Me.tbAllFiles.Multiline = True
        Me.tbAllFiles.Name = "tbAllFiles"
        Me.tbAllFiles.ReadOnly = True
        Me.tbAllFiles.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbAllFiles.Size = New System.Drawing.Size(403, 113)
        Me.tbAllFiles.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(177, 394)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 34)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'pb
        '
        Me.pb.Location = New System.Drawing.Point(420, 9)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(31, 31)
        Me.pb.TabIndex = 5
        Me.pb.TabStop = False
        '
        'tmrAni
        '
        Me.tmrAni.Interval = 10
        '
        'bgwConvert
        '
        Me.bgwConvert.WorkerReportsProgress = True
        Me.bgwConvert.WorkerSupportsCancellation = True
        '
        'pgbFile
        '
        Me.pgbFile.Location = New System.Drawing.Point(15, 138)
        Me.pgbFile.Name = "pgbFile"
        Me.pgbFile.Size = New System.Drawing.Size(403, 15)
        Me.pgbFile.TabIndex = 6
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tbCurrentFile)
        Me.GroupBox1.Controls.Add(Me.pgbFile)
        Me.GroupBox1.Location = New System.Drawing.Point(17, 47)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(433, 165)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Current file"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.tbAllFiles)
        Me.GroupBox2.Controls.Add(Me.pgbAll)
        Me.GroupBox2.Location = New System.Drawing.Point(17, 218)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(433, 165)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "All files"
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(17, 401)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(98, 29)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "Copy complete k2pdfopt" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "output to clipboard"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmPerformConvert
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(467, 442)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.pb)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmPerformConvert"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Conversion"
        CType(Me.pb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbCurrentFile As System.Windows.Forms.TextBox
    Friend WithEvents pgbAll As System.Windows.Forms.ProgressBar
    Friend WithEvents tbAllFiles As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents pb As System.Windows.Forms.PictureBox
    Friend WithEvents tmrAni As System.Windows.Forms.Timer
    Friend WithEvents bgwConvert As System.ComponentModel.BackgroundWorker
    Friend WithEvents pgbFile As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
