''' <summary>
''' Edits the upload settings (WRSI.UpldSet) and saves them to GeoCLIM_uploadSettings.txt.
''' </summary>
Public Class frmUploadResults

    ''' <summary>
    ''' Shows the current settings. The product list follows the index order that
    ''' setUploadFormToSettings reads back.
    ''' </summary>
    Private Sub frmUploadResults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With WRSI.UpldSet
            chkUploadGeoCLIMproducts.Checked = .UploadProducts
            txtServer.Text = .Server
            txtUserName.Text = .Username
            txtPassword.Text = .Password
            txtInitialDirectory.Text = .InitialDirectory
            txtEmail.Text = .Email
            ' Matching is case-insensitive, so "Always" or "ALWAYS" selects upload of each new
            ' product; any other value is taken as a preset time and shown in txtPresetTime.
            If LCase(.AutoUploadTime) = "always" Then
                rdoAutoUploadEachNewProduct.Checked = True
            Else
                rdoUploadAtPresetTime.Checked = True
                txtPresetTime.Text = .AutoUploadTime
            End If
            ' Both buttons are set from one flag, so exactly one ends up checked.
            rdoUploadGraphicsOnly.Checked = .UploadGraphicsOnly
            rdoUploadAllFiles.Checked = Not .UploadGraphicsOnly
            ' Flag i drives list item i, so this order fixes the list indices 0 to 9; the list
            ' needs at least ten items, or SetSelected throws.
            Dim flags() As Boolean = {.UploadIRE, .UploadAllWRSIfiles, .UploadSOS, .UploadWRSI, .UploadLGP, .UploadPhenology, .UploadSOSAnom, .UploadWRSIAnom, .UploadSWI, .UploadPermanentWilting}
            For i As Integer = 0 To flags.GetUpperBound(0)
                lstProductsToUpload.SetSelected(i, flags(i))
            Next
        End With
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The form values must be copied into UpldSet first, or the file would get the old
        ' settings.
        WRSI.setUploadFormToSettings(Me, WRSI.UpldSet)
        ' The file name is appended directly, so the directory must end with a path separator.
        WRSI.WriteUploadSettingsFile(WRSI.ProgramSettingsFilesDirectory & "GeoCLIM_uploadSettings.txt")
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel leaves UpldSet and the file unchanged, so edits are discarded.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
