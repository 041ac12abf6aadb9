<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdate))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnDoUpdate = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblMainRemVer = New System.Windows.Forms.Label()
        Me.lblMainCurrVer = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnDlMain = New System.Windows.Forms.Button()
        Me.pgbmain = New System.Windows.Forms.ProgressBar()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblDefRemVer = New System.Windows.Forms.Label()
        Me.lblDefVer = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dlDefault = New System.Windows.Forms.Button()
        Me.tbDefMsg = New System.Windows.Forms.TextBox()
        Me.tbMainMsg = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial Black", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 38)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Update"
        '
        'btnDoUpdate
        '
        Me.btnDoUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDoUpdate.Location = New System.Drawing.Point(187, 313)
        Me.btnDoUpdate.Name = "btnDoUpdate"
        Me.btnDoUpdate.Size = New System.Drawing.Size(119, 23)
        Me.btnDoUpdate.TabIndex = 1
        Me.btnDoUpdate.Text = "Check for updates"
        Me.btnDoUpdate.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblMainRemVer)
        Me.GroupBox1.Controls.Add(Me.lblMainCurrVer)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 63)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(175, 58)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Main program"
        '
        'lblMainRemVer
        '
        Me.lblMainRemVer.AutoSize = True
        Me.lblMainRemVer.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainRemVer.Location = New System.Drawing.Point(68, 33)
        Me.lblMainRemVer.Name = "lblMainRemVer"
        Me.lblMainRemVer.Size = New System.Drawing.Size(52, 17)
        Me.lblMainRemVer.TabIndex = 5
        Me.lblMainRemVer.Text = "2.0.0.0"
        '
        'lblMainCurrVer
        '
        Me.lblMainCurrVer.AutoSize = True
        Me.lblMainCurrVer.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainCurrVer.Location = New System.Drawing.Point(68, 16)
        Me.lblMainCurrVer.Name = "lblMainCurrVer"
        Me.lblMainCurrVer.Size = New System.Drawing.Size(52, 17)
        Me.lblMainCurrVer.TabIndex = 4
        Me.lblMainCurrVer.Text = "2.0.0.0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 17)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Remote:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 17)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Current:"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(187, 337)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(119, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnDlMain
        '
        Me.btnDlMain.Enabled = False
        Me.btnDlMain.Location = New System.Drawing.Point(75, 255)
        Me.btnDlMain.Name = "btnDlMain"
        Me.btnDlMain.Size = New System.Drawing.Size(110, 23)
        Me.btnDlMain.TabIndex = 3
        Me.btnDlMain.Text = "Install update"
        Me.btnDlMain.UseVisualStyleBackColor = True
        '
        'pgbmain
        '
        Me.pgbmain.Location = New System.Drawing.Point(75, 284)
        Me.pgbmain.Name = "pgbmain"
        Me.pgbmain.Size = New System.Drawing.Size(339, 23)
        Me.pgbmain.TabIndex = 4
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblDefRemVer)
        Me.GroupBox2.Controls.Add(Me.lblDefVer)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Location = New System.Drawing.Point(250, 63)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(175, 58)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Default commands"
        '
        'lblDefRemVer
        '
        Me.lblDefRemVer.AutoSize = True
        Me.lblDefRemVer.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefRemVer.Location = New System.Drawing.Point(68, 33)
        Me.lblDefRemVer.Name = "lblDefRemVer"
        Me.lblDefRemVer.Size = New System.Drawing.Size(52, 17)
        Me.lblDefRemVer.TabIndex = 7
        Me.lblDefRemVer.Text = "2.0.0.0"
        '
        'lblDefVer
        '
        Me.lblDefVer.AutoSize = True
        Me.lblDefVer.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefVer.Location = New System.Drawing.Point(68, 16)
        Me.lblDefVer.Name = "lblDefVer"
        Me.lblDefVer.Size = New System.Drawing.Size(52, 17)
        Me.lblDefVer.TabIndex = 6
        Me.lblDefVer.Text = "2.0.0.0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 17)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Remote:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 17)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Current:"
        '
        'dlDefault
        '
        Me.dlDefault.Enabled = False
        Me.dlDefault.Location = New System.Drawing.Point(304, 255)
        Me.dlDefault.Name = "dlDefault"
        Me.dlDefault.Size = New System.Drawing.Size(110, 23)
        Me.dlDefault.TabIndex = 5
        Me.dlDefault.Text = "Install update"
        Me.dlDefault.UseVisualStyleBackColor = True
        '
        'tbDefMsg
        '
        Me.tbDefMsg.Location = New System.Drawing.Point(250, 127)
        Me.tbDefMsg.Multiline = True
        Me.tbDefMsg.Name = "tbDefMsg"
        Me.tbDefMsg.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbDefMsg.Size = New System.Drawing.Size(223, 122)
        Me.tbDefMsg.TabIndex = 6
        Me.tbDefMsg.WordWrap = False
        '
        'tbMainMsg
        '
        Me.tbMainMsg.Location = New System.Drawing.Point(21, 127)
        Me.tbMainMsg.Multiline = True
        Me.tbMainMsg.Name = "tbMainMsg"
        Me.tbMainMsg.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbMainMsg.Size = New System.Drawing.Size(223, 122)
        Me.tbMainMsg.TabIndex = 7
        Me.tbMainMsg.WordWrap = False
        '
        'frmUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(487, 379)
        Me.Controls.Add(Me.tbMainMsg)
        Me.Controls.Add(Me.tbDefMsg)
        Me.Controls.Add(Me.dlDefault)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.pgbmain)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnDlMain)
        Me.Controls.Add(Me.btnDoUpdate)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdate"
        Me.ShowInTaskbar = False
        Me.Text = "Update"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnDoUpdate As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pgbmain As System.Windows.Forms.ProgressBar
    Friend WithEvents btnDlMain As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblMainRemVer As System.Windows.Forms.Label
    Friend WithEvents lblMainCurrVer As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDefRemVer As System.Windows.Forms.Label
    Friend WithEvents lblDefVer As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dlDefault As System.Windows.Forms.Button
    Friend WithEvents tbDefMsg As System.Windows.Forms.TextBox
    Friend WithEvents tbMainMsg As System.Windows.Forms.TextBox
End Class
