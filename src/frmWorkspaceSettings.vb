''' <summary>
''' Shows and changes the workspace folder, the folder that holds the regions, data and settings
''' files (ProgramApplicationDataDirectory), and records it in WorkspacePath.txt.
''' </summary>
Public Class frmWorkspaceSettings

    Private Sub frmWorkspaceSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtWorkspacePath.Text = WRSI.ProgramApplicationDataDirectory
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        FolderBrowserDialog1.SelectedPath = txtWorkspacePath.Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtWorkspacePath.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' The folder is accepted only when it holds a regions folder, the same test the start-up
    ''' uses to recognise a workspace. The path is stored with a trailing backslash because the
    ''' program joins file names straight onto it.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim workspace As String = txtWorkspacePath.Text
        If Not workspace.EndsWith("\") Then workspace &= "\"
        If Not IO.Directory.Exists(workspace & "regions") Then
            MsgBox("The folder " & workspace & " is not a GeoCLIM workspace: it has no regions folder.", MsgBoxStyle.Exclamation, "Workspace Settings")
            Exit Sub
        End If
        WRSI.ProgramApplicationDataDirectory = workspace
        WRSI.WriteWorkspacePathFile()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
