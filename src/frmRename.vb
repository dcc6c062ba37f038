''' <summary>
''' Renames the dekadal grids of a folder from one naming (prefix, date format, suffix) to
''' another, e.g. rfe2010011.bil (YYYYMMK) to ppt201001.bil (YYYYEK), keeping each file's dekad.
''' </summary>
Public Class frmRename

    Private Sub btnBrowseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFolder.Click
        FolderBrowserDialog1.SelectedPath = txtFolder.Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtFolder.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    ''' <summary>
    ''' Only names of exactly prefix + date + suffix are renamed; the others are left alone.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not IO.Directory.Exists(txtFolder.Text) Or cmbInDateFormat.Text = "" Or cmbOutDateFormat.Text = "" Then
            MsgBox("Please give the folder and both date formats.", MsgBoxStyle.Exclamation, "Rename Files")
            Exit Sub
        End If
        Dim folder As String = txtFolder.Text
        If Not folder.EndsWith("\") Then folder &= "\"
        Dim renamed As Integer = 0
        For Each afile As String In IO.Directory.GetFiles(txtFolder.Text, txtInPrefix.Text & "*" & txtInSuffix.Text)
            If IO.Path.GetFileName(afile).Length <> txtInPrefix.Text.Length + cmbInDateFormat.Text.Length + txtInSuffix.Text.Length Then Continue For
            Dim adekad As DekDate = DateFunctions.GetDekadFromFileName(afile, cmbInDateFormat.Text, txtInPrefix.Text)
            Dim newname As String = folder & DateFunctions.MakeDekadDateFileName(cmbOutDateFormat.Text, adekad, txtOutPrefix.Text, txtOutSuffix.Text)
            If newname <> afile Then
                IO.File.Move(afile, newname)
                renamed += 1
            End If
        Next
        lblStatus.Text = renamed & " file(s) renamed"
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
