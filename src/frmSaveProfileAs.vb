Public Class frmSaveProfileAs

    ''' <summary>
    ''' Fills the boxes from the profile, then shows the dialog. OK and Cancel set the result.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal profile As clsProfile) As DialogResult
        tbName.Text = profile.Name
        tbDescription.Text = profile.Description
        tbFilename.Text = profile.Filename
        Return Me.ShowDialog()
    End Function

    Private Sub btnSelFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelFile.Click
        Dim sf As New SaveFileDialog
        sf.Filter = "INI Files|*.ini"
        sf.FileName = tbFilename.Text
        If sf.ShowDialog = Windows.Forms.DialogResult.Cancel Then Return
        tbFilename.Text = sf.FileName
    End Sub
End Class
