<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.tcCommands = New System.Windows.Forms.TabControl
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RemoveSelectedFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ConvertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BeginConvertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ProfilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveProfileAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.LoadDefaultProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MergeCurrentWithDefaultProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SendFeedbackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.tsl1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tslFiles = New System.Windows.Forms.ToolStripStatusLabel
        Me.tslProfile = New System.Windows.Forms.ToolStripStatusLabel
        Me.tslError = New System.Windows.Forms.ToolStripStatusLabel
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.tbAdditional = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrCloseTT = New System.Windows.Forms.Timer(Me.components)
        Me.tbCurrCmdLine = New System.Windows.Forms.TextBox
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcCommands
        '
        Me.tcCommands.Location = New System.Drawing.Point(237, 55)
        Me.tcCommands.Name = "tcCommands"
        Me.tcCommands.SelectedIndex = 0
        Me.tcCommands.Size = New System.Drawing.Size(345, 308)
        Me.tcCommands.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ConvertToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(725, 24)
        Me.MenuStrip1.TabIndex = 7
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddFilesToolStripMenuItem, Me.RemoveSelectedFilesToolStripMenuItem, Me.ToolStripSeparator1, Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'AddFilesToolStripMenuItem
        '
        Me.AddFilesToolStripMenuItem.Name = "AddFilesToolStripMenuItem"
        Me.AddFilesToolStripMenuItem.ShortcutKeyDisplayString = "F2"
        Me.AddFilesToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.AddFilesToolStripMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.AddFilesToolStripMenuItem.Text = "Add files..."
        '
        'RemoveSelectedFilesToolStripMenuItem
        '
        Me.RemoveSelectedFilesToolStripMenuItem.Name = "RemoveSelectedFilesToolStripMenuItem"
        Me.RemoveSelectedFilesToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.RemoveSelectedFilesToolStripMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.RemoveSelectedFilesToolStripMenuItem.Text = "Remove selected files"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(203, 6)
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'ConvertToolStripMenuItem
        '
        Me.ConvertToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BeginConvertToolStripMenuItem})
        Me.ConvertToolStripMenuItem.Name = "ConvertToolStripMenuItem"
        Me.ConvertToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.ConvertToolStripMenuItem.Text = "Convert"
        '
        'BeginConvertToolStripMenuItem
        '
        Me.BeginConvertToolStripMenuItem.Name = "BeginConvertToolStripMenuItem"
        Me.BeginConvertToolStripMenuItem.ShortcutKeyDisplayString = "F5"
        Me.BeginConvertToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.BeginConvertToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.BeginConvertToolStripMenuItem.Text = "Begin Convert"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem1, Me.ProfilesToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.OptionsToolStripMenuItem.Text = "Tools"
        '
        'OptionsToolStripMenuItem1
        '
        Me.OptionsToolStripMenuItem1.Name = "OptionsToolStripMenuItem1"
        Me.OptionsToolStripMenuItem1.Size = New System.Drawing.Size(116, 22)
        Me.OptionsToolStripMenuItem1.Text = "Options"
        '
        'ProfilesToolStripMenuItem
        '
        Me.ProfilesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadProfileToolStripMenuItem, Me.SaveProfileToolStripMenuItem, Me.SaveProfileAsToolStripMenuItem, Me.ToolStripSeparator2, Me.LoadDefaultProfileToolStripMenuItem, Me.MergeCurrentWithDefaultProfileToolStripMenuItem})
        Me.ProfilesToolStripMenuItem.Name = "ProfilesToolStripMenuItem"
        Me.ProfilesToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.ProfilesToolStripMenuItem.Text = "Profiles"
        '
        'LoadProfileToolStripMenuItem
        '
        Me.LoadProfileToolStripMenuItem.Name = "LoadProfileToolStripMenuItem"
        Me.LoadProfileToolStripMenuItem.Size = New System.Drawing.Size(252, 22)
        Me.LoadProfileToolStripMenuItem.Text = "Load Profile"
        '
        'SaveProfileToolStripMenuItem
        '
        Me.SaveProfileToolStripMenuItem.Name = "SaveProfileToolStripMenuItem"
        Me.SaveProfileToolStripMenuItem.Size = New System.Drawing.Size(252, 22)
        Me.SaveProfileToolStripMenuItem.Text = "Save Profile"
        '
        'SaveProfileAsToolStripMenuItem
        '
        Me.SaveProfileAsToolStripMenuItem.Name = "SaveProfileAsToolStripMenuItem"
        Me.SaveProfileAsToolStripMenuItem.Size = New System.Drawing.Size(252, 22)
        Me.SaveProfileAsToolStripMenuItem.Text = "Save Profile As"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(249, 6)
        '
        'LoadDefaultProfileToolStripMenuItem
        '
        Me.LoadDefaultProfileToolStripMenuItem.Name = "LoadDefaultProfileToolStripMenuItem"
        Me.LoadDefaultProfileToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.LoadDefaultProfileToolStripMenuItem.Size = New System.Drawing.Size(252, 22)
        Me.LoadDefaultProfileToolStripMenuItem.Text = "Load default profile"
        '
        'MergeCurrentWithDefaultProfileToolStripMenuItem
        '
        Me.MergeCurrentWithDefaultProfileToolStripMenuItem.Name = "MergeCurrentWithDefaultProfileToolStripMenuItem"
        Me.MergeCurrentWithDefaultProfileToolStripMenuItem.Size = New System.Drawing.Size(252, 22)
        Me.MergeCurrentWithDefaultProfileToolStripMenuItem.Text = "Merge current with default profile"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SendFeedbackToolStripMenuItem, Me.ToolStripSeparator3, Me.CheckForUpdatesToolStripMenuItem, Me.ToolStripSeparator4, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'SendFeedbackToolStripMenuItem
        '
        Me.SendFeedbackToolStripMenuItem.Name = "SendFeedbackToolStripMenuItem"
        Me.SendFeedbackToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.SendFeedbackToolStripMenuItem.Text = "Send feedback..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(176, 6)
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CheckForUpdatesToolStripMenuItem.Text = "Check for updates..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(176, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsl1, Me.tslFiles, Me.tslProfile, Me.tslError})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 467)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.ShowItemToolTips = True
        Me.StatusStrip1.Size = New System.Drawing.Size(725, 22)
        Me.StatusStrip1.TabIndex = 8
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsl1
        '
        Me.tsl1.AutoSize = False
        Me.tsl1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsl1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.tsl1.Margin = New System.Windows.Forms.Padding(0)
        Me.tsl1.Name = "tsl1"
        Me.tsl1.Size = New System.Drawing.Size(100, 22)
        Me.tsl1.Text = "k2pdfopt GUI"
        Me.tsl1.ToolTipText = "Please read the ReadMe.txt to get started."
        '
        'tslFiles
        '
        Me.tslFiles.AutoSize = False
        Me.tslFiles.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tslFiles.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.tslFiles.Margin = New System.Windows.Forms.Padding(0)
        Me.tslFiles.Name = "tslFiles"
        Me.tslFiles.Size = New System.Drawing.Size(70, 22)
        Me.tslFiles.Text = "0 Files"
        '
        'tslProfile
        '
        Me.tslProfile.AutoSize = False
        Me.tslProfile.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tslProfile.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.tslProfile.Margin = New System.Windows.Forms.Padding(0)
        Me.tslProfile.Name = "tslProfile"
        Me.tslProfile.Size = New System.Drawing.Size(250, 22)
        Me.tslProfile.Text = "Profile: Default"
        '
        'tslError
        '
        Me.tslError.AutoSize = False
        Me.tslError.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tslError.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.tslError.Margin = New System.Windows.Forms.Padding(0)
        Me.tslError.Name = "tslError"
        Me.tslError.Size = New System.Drawing.Size(173, 22)
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(5, 27)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(110, 23)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "Add"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(121, 27)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(110, 23)
        Me.Button3.TabIndex = 11
        Me.Button3.Text = "Remove"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'tbAdditional
        '
        Me.tbAdditional.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbAdditional.Location = New System.Drawing.Point(237, 28)
        Me.tbAdditional.Name = "tbAdditional"
        Me.tbAdditional.Size = New System.Drawing.Size(359, 21)
        Me.tbAdditional.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 20)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Files to convert:"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 32000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'ListView1
        '
        Me.ListView1.AllowDrop = True
        Me.ListView1.Location = New System.Drawing.Point(7, 76)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(224, 287)
        Me.ListView1.TabIndex = 15
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Tile
        '
        'ToolTip2
        '
        Me.ToolTip2.AutoPopDelay = 4000
        Me.ToolTip2.InitialDelay = 500
        Me.ToolTip2.ReshowDelay = 100
        Me.ToolTip2.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'tmrCloseTT
        '
        Me.tmrCloseTT.Interval = 10000
        '
        'tbCurrCmdLine
        '
        Me.tbCurrCmdLine.Location = New System.Drawing.Point(7, 369)
        Me.tbCurrCmdLine.Name = "tbCurrCmdLine"
        Me.tbCurrCmdLine.ReadOnly = True
        Me.tbCurrCmdLine.Size = New System.Drawing.Size(575, 20)
        Me.tbCurrCmdLine.TabIndex = 16
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(725, 489)
        Me.Controls.Add(Me.tbCurrCmdLine)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbAdditional)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.tcCommands)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(609, 427)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "k2pdfopt GUI 2.0"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tcCommands As System.Windows.Forms.TabControl
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsl1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tslFiles As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RemoveSelectedFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ConvertToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeginConvertToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbAdditional As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tslProfile As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ProfilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents LoadProfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveProfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveProfileAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LoadDefaultProfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MergeCurrentWithDefaultProfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tslError As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SendFeedbackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents tmrCloseTT As System.Windows.Forms.Timer
    Friend WithEvents CheckForUpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbCurrCmdLine As System.Windows.Forms.TextBox

End Class
