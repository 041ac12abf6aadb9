<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnSelPath = New System.Windows.Forms.Button()
        Me.tbk2pdfpath = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cbSetTessAuto = New System.Windows.Forms.CheckBox()
        Me.cbTessFiles = New System.Windows.Forms.ComboBox()
        Me.btnDLTessFile = New System.Windows.Forms.Button()
        Me.btnSelTess = New System.Windows.Forms.Button()
        Me.tbTessPath = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tbConvPath = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cbMoveConv = New System.Windows.Forms.CheckBox()
        Me.btnSelConv = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cbAutoupdate = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cbPDFOnly = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numMaxCores = New System.Windows.Forms.NumericUpDown()
        Me.cbDontMC = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.numMaxCores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnSelPath)
        Me.GroupBox1.Controls.Add(Me.tbk2pdfpath)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 80)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(340, 48)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "k2pdfopt Path"
        '
        'btnSelPath
        '
        Me.btnSelPath.Location = New System.Drawing.Point(304, 18)
        Me.btnSelPath.Name = "btnSelPath"
        Me.btnSelPath.Size = New System.Drawing.Size(30, 20)
        Me.btnSelPath.TabIndex = 1
        Me.btnSelPath.Text = ">"
        Me.btnSelPath.UseVisualStyleBackColor = True
        '
        'tbk2pdfpath
        '
        Me.tbk2pdfpath.Location = New System.Drawing.Point(6, 19)
        Me.tbk2pdfpath.Name = "tbk2pdfpath"
        Me.tbk2pdfpath.Size = New System.Drawing.Size(292, 20)
        Me.tbk2pdfpath.TabIndex = 0
        Me.tbk2pdfpath.Text = "C:\k2pdfopt\k2pdfopt.exe"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.cbSetTessAuto)
        Me.GroupBox2.Controls.Add(Me.cbTessFiles)
        Me.GroupBox2.Controls.Add(Me.btnDLTessFile)
        Me.GroupBox2.Controls.Add(Me.btnSelTess)
        Me.GroupBox2.Controls.Add(Me.tbTessPath)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(340, 114)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tesseract"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(218, 73)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(116, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Copy link"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cbSetTessAuto
        '
        Me.cbSetTessAuto.AutoSize = True
        Me.cbSetTessAuto.Location = New System.Drawing.Point(6, 77)
        Me.cbSetTessAuto.Name = "cbSetTessAuto"
        Me.cbSetTessAuto.Size = New System.Drawing.Size(206, 17)
        Me.cbSetTessAuto.TabIndex = 3
        Me.cbSetTessAuto.Text = "Automatically set environment variable"
        Me.cbSetTessAuto.UseVisualStyleBackColor = True
        '
        'cbTessFiles
        '
        Me.cbTessFiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTessFiles.FormattingEnabled = True
        Me.cbTessFiles.Location = New System.Drawing.Point(6, 46)
        Me.cbTessFiles.Name = "cbTessFiles"
        Me.cbTessFiles.Size = New System.Drawing.Size(206, 21)
        Me.cbTessFiles.TabIndex = 2
        '
        'btnDLTessFile
        '
        Me.btnDLTessFile.Location = New System.Drawing.Point(218, 44)
        Me.btnDLTessFile.Name = "btnDLTessFile"
        Me.btnDLTessFile.Size = New System.Drawing.Size(116, 23)
        Me.btnDLTessFile.TabIndex = 2
        Me.btnDLTessFile.Text = "Download and install"
        Me.btnDLTessFile.UseVisualStyleBackColor = True
        '
        'btnSelTess
        '
        Me.btnSelTess.Location = New System.Drawing.Point(304, 18)
        Me.btnSelTess.Name = "btnSelTess"
        Me.btnSelTess.Size = New System.Drawing.Size(30, 20)
        Me.btnSelTess.TabIndex = 1
        Me.btnSelTess.Text = ">"
        Me.btnSelTess.UseVisualStyleBackColor = True
        '
        'tbTessPath
        '
        Me.tbTessPath.Location = New System.Drawing.Point(6, 19)
        Me.tbTessPath.Name = "tbTessPath"
        Me.tbTessPath.Size = New System.Drawing.Size(292, 20)
        Me.tbTessPath.TabIndex = 0
        Me.tbTessPath.Text = "C:\Tesseract"
        Me.ToolTip1.SetToolTip(Me.tbTessPath, "Select the path to the path containing the ""tessdate"" folder." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(The extraction path o" & _
        "f the archives).")
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 32000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        '
        'tbConvPath
        '
        Me.tbConvPath.Location = New System.Drawing.Point(6, 19)
        Me.tbConvPath.Name = "tbConvPath"
        Me.tbConvPath.Size = New System.Drawing.Size(292, 20)
        Me.tbConvPath.TabIndex = 0
        Me.tbConvPath.Text = ".\Converted"
        Me.ToolTip1.SetToolTip(Me.tbConvPath, resources.GetString("tbConvPath.ToolTip"))
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(104, 349)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(185, 349)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cbMoveConv)
        Me.GroupBox3.Controls.Add(Me.btnSelConv)
        Me.GroupBox3.Controls.Add(Me.tbConvPath)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(340, 68)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Path for exported files"
        '
        'cbMoveConv
        '
        Me.cbMoveConv.AutoSize = True
        Me.cbMoveConv.Location = New System.Drawing.Point(6, 45)
        Me.cbMoveConv.Name = "cbMoveConv"
        Me.cbMoveConv.Size = New System.Drawing.Size(209, 17)
        Me.cbMoveConv.TabIndex = 2
        Me.cbMoveConv.Text = "Move converted files to selected folder"
        Me.cbMoveConv.UseVisualStyleBackColor = True
        '
        'btnSelConv
        '
        Me.btnSelConv.Location = New System.Drawing.Point(304, 18)
        Me.btnSelConv.Name = "btnSelConv"
        Me.btnSelConv.Size = New System.Drawing.Size(30, 20)
        Me.btnSelConv.TabIndex = 1
        Me.btnSelConv.Text = ">"
        Me.btnSelConv.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cbAutoupdate)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 134)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(340, 57)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Automatic Updates"
        '
        'cbAutoupdate
        '
        Me.cbAutoupdate.AutoSize = True
        Me.cbAutoupdate.Location = New System.Drawing.Point(6, 19)
        Me.cbAutoupdate.Name = "cbAutoupdate"
        Me.cbAutoupdate.Size = New System.Drawing.Size(258, 30)
        Me.cbAutoupdate.TabIndex = 0
        Me.cbAutoupdate.Text = "Automatically check online for updates on startup" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(will be pe" & _
    "rformed without confirmation!)"
        Me.cbAutoupdate.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 9)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(360, 319)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox5)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(352, 293)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cbPDFOnly)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.numMaxCores)
        Me.GroupBox5.Controls.Add(Me.cbDontMC)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 197)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(340, 90)
        Me.GroupBox5.TabIndex = 7
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Multi-core processing"
        '
        'cbPDFOnly
        '
        Me.cbPDFOnly.AutoSize = True
        Me.cbPDFOnly.Location = New System.Drawing.Point(6, 61)
        Me.cbPDFOnly.Name = "cbPDFOnly"
        Me.cbPDFOnly.Size = New System.Drawing.Size(214, 17)
        Me.cbPDFOnly.TabIndex = 5
        Me.cbPDFOnly.Text = "PDF only (.djvu files can not be merged)"
        Me.cbPDFOnly.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Limit used cores to (0=No Limit)"
        '
        'numMaxCores
        '
        Me.numMaxCores.Location = New System.Drawing.Point(222, 38)
        Me.numMaxCores.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.numMaxCores.Name = "numMaxCores"
        Me.numMaxCores.Size = New System.Drawing.Size(76, 20)
        Me.numMaxCores.TabIndex = 3
        '
        'cbDontMC
        '
        Me.cbDontMC.AutoSize = True
        Me.cbDontMC.Location = New System.Drawing.Point(6, 20)
        Me.cbDontMC.Name = "cbDontMC"
        Me.cbDontMC.Size = New System.Drawing.Size(149, 17)
        Me.cbDontMC.TabIndex = 2
        Me.cbDontMC.Text = "Do not use multi-threading"
        Me.cbDontMC.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(352, 293)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Tesseract"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(381, 384)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.numMaxCores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelPath As System.Windows.Forms.Button
    Friend WithEvents tbk2pdfpath As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelTess As System.Windows.Forms.Button
    Friend WithEvents tbTessPath As System.Windows.Forms.TextBox
    Friend WithEvents cbSetTessAuto As System.Windows.Forms.CheckBox
    Friend WithEvents cbTessFiles As System.Windows.Forms.ComboBox
    Friend WithEvents btnDLTessFile As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cbMoveConv As System.Windows.Forms.CheckBox
    Friend WithEvents btnSelConv As System.Windows.Forms.Button
    Friend WithEvents tbConvPath As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cbAutoupdate As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cbDontMC As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numMaxCores As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbPDFOnly As System.Windows.Forms.CheckBox
End Class
