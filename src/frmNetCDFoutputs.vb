''' <summary>
''' Shows and edits the output folder: loading fills the text box from the saved settings'
''' OutputFolder, and browsing replaces it with the chosen folder. Nothing here writes the text box
''' back to the settings.
''' </summary>
Public Class frmNetCDFoutputs

    Private Sub frmNetCDFoutputs_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim SetVariable As OutputConfiguration
        SetVariable = WRSI.ReadSaveSettings()

        SetVariable = WRSI.ReadSaveSettings()
        Dim whattosavefile As String = WRSI.ProgramApplicationDataDirectory & "GeoCLIM_WhatToSave.txt"

        Me.txtOutput.Text = SetVariable.OutputFolder

    End Sub

    Private Sub btnBrowseOutput_Click(sender As Object, e As EventArgs) Handles btnBrowseOutput.Click
        Dim outstring As String
        ' We'll show the new dialog here, allowing for new folder creation.
        FolderBrowserDialog1.ShowNewFolderButton = True
        ' Opening at the current text starts browsing from the saved folder, and cancelling leaves
        ' the text unchanged.
        FolderBrowserDialog1.SelectedPath = Me.txtOutput.Text
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            outstring = FolderBrowserDialog1.SelectedPath
            Me.txtOutput.Text = outstring

        End If
    End Sub
End Class
