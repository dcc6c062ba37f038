' Edits the program's output settings and saves them: title display and font, start-up window
' size, output folder and prefix, format flag and temp-file limit. On load it fills the controls
' through WRSI.ReadSaveSettings(Me) when the settings file exists, shows or hides the title
' controls, and fills the font lists once. OK writes one comma-separated line per setting to that
' file and closes the writer. It then reads the file back into WRSI.Settings4Outputs, copies some
' values straight from the controls, and closes the form.
Imports System.IO

Public Class frmSettingsForSaving
    ''' <summary>
    ''' LoadFontCombos sets this, so Load fills the font lists only once per form instance; because
    ''' it is public, a caller can fill them before the form is shown.
    ''' </summary>
    Public FontsLoaded As Boolean

    Private Sub frmSettingsForSaving_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub frmSettingsForSaving_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim settingsfile As String
        ' SaveOutputSettings writes to this same path; if the file is missing, the controls keep
        ' their designer defaults.
        settingsfile = WRSI.ProgramSettingsFilesDirectory & "GeoCLIM_WhatToSave.txt"
        If File.Exists(settingsfile) = True Then
            WRSI.ReadSaveSettings(Me)
        End If
        ' Repeats chkShowTitle_CheckedChanged so the title controls match the checkbox after
        ' loading, whether or not loading raised the change event.
        If chkShowTitle.Checked = True Then
            chkShowFullTitle.Visible = True
            lblFontName.Visible = True
            lblFontSize.Visible = True
            lblFontStyle.Visible = True
            cmbFontName.Visible = True
            cmbFontSize.Visible = True
            cmbFontStyle.Visible = True
        Else
            chkShowFullTitle.Visible = False
            lblFontName.Visible = False
            lblFontSize.Visible = False
            lblFontStyle.Visible = False
            cmbFontName.Visible = False
            cmbFontSize.Visible = False
            cmbFontStyle.Visible = False
        End If

        If Me.FontsLoaded <> True Then
            LoadFontCombos()
        End If
    End Sub

    Public Sub LoadFontCombos()
        Dim oFontName As Drawing.Text.InstalledFontCollection
        Dim oFamily As FontFamily
        Dim i As Integer
        oFontName = New Drawing.Text.InstalledFontCollection
        ' Cleared first so a second call does not add every family twice; the style list is not
        ' filled here.
        cmbFontName.Items.Clear()
        For Each oFamily In oFontName.Families
            cmbFontName.Items.Add(oFamily.Name)
        Next
        '**Setup the size dropdown 
        cmbFontSize.Items.Clear()
        ' The two loops give 6, 8, ..., 20 (eight sizes) and then 24, 28, ..., 40 (five sizes), 13
        ' entries in all.
        For i = 6 To 20 Step 2
            cmbFontSize.Items.Add(CStr(i))
        Next
        For i = 24 To 40 Step 4
            cmbFontSize.Items.Add(CStr(i))
        Next
        Me.FontsLoaded = True
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        SaveOutputSettings()
    End Sub

    Public Sub SaveOutputSettings()
        Dim settingsfile As String
        settingsfile = WRSI.ProgramSettingsFilesDirectory & "GeoCLIM_WhatToSave.txt"
        ' FileMode.Create empties any existing file, so every setting must be written again below;
        ' most lines take the form "key, qualifier, value".
        Dim myStream As FileStream = New FileStream(settingsfile, FileMode.Create)
        Dim myWriter As StreamWriter = New StreamWriter(myStream)
        ' Written as False whatever the form shows.
        myWriter.WriteLine("exportoutput, all, " & "False")
        myWriter.WriteLine("showtitle, all, " & chkShowTitle.Checked)
        myWriter.WriteLine("showfulltitle, all, " & chkShowFullTitle.Checked)
        myWriter.WriteLine("titlefontname, title, " & cmbFontName.Text)
        ' Size text that is not a number is written as the size in use, so that the file still
        ' reads back below.
        myWriter.WriteLine("titlefontsize, title, " & If(IsNumeric(cmbFontSize.Text), cmbFontSize.Text, CStr(WRSI.Settings4Outputs.TitleFontSize)))
        myWriter.WriteLine("titlefontstyle, title, " & cmbFontStyle.Text)
        ' Width and height are joined by a comma with no space, e.g. "startupsize, 800,600".
        myWriter.WriteLine("startupsize, " & txtStartUpWidth.Text & "," & txtStartUpHeight.Text)
        myWriter.WriteLine("startupmaximize, maximize, " & chkStartUpMaximized.Checked)
        ' Only one trailing backslash is removed, e.g. "C:\out\" becomes "C:\out". A folder that
        ' does not exist leaves the earlier output folder in place, and that earlier folder is
        ' what gets written.
        If txtOutputFolder.Text.EndsWith("\") = True Then
            txtOutputFolder.Text = Microsoft.VisualBasic.Left(txtOutputFolder.Text, Len(txtOutputFolder.Text) - 1)
        End If
        If System.IO.Directory.Exists(txtOutputFolder.Text) = True Then
            WRSI.Settings4Outputs.OutputFolder = txtOutputFolder.Text
        End If
        myWriter.WriteLine("outputfolder, output, " & WRSI.Settings4Outputs.OutputFolder)
        myWriter.WriteLine("outputprefix, output, " & txtOutputPrefix.Text)
        myWriter.WriteLine("arcgiscompatible, output, " & chkArcGISOutputFormat.Checked)
        myWriter.WriteLine("keeptempfiles, " & chkTempFileSizeLimit.Checked & ", " & txtTempFileSizeLimit.Text)
        'Once the settings are saved, they should actually effect the program's behavior.
        WRSI.writeWRSIDir(WRSI.ProgramSettingsFilesDirectory & "WRSIOutputDir.set", WRSI.Settings4Outputs.OutputFolder)
        WRSI.Settings4Outputs.ShowTitle = chkShowTitle.Checked
        WRSI.Settings4Outputs.ShowFullTitle = chkShowFullTitle.Checked
        ' The writer must be closed before the read-back below, so the file holds everything
        ' written above.
        myWriter.Close()
        ' Replaces the whole Settings4Outputs object with what was just saved; the font and
        ' maximize fields after this come straight from the controls.
        WRSI.Settings4Outputs = WRSI.ReadSaveSettings()
        WRSI.Settings4Outputs.TitleFontName = cmbFontName.Text
        ' Size text that does not parse as a number keeps the size read back; otherwise it is
        ' rounded to one decimal, e.g. "10.26" gives 10.3.
        If IsNumeric(cmbFontSize.Text) Then
            WRSI.Settings4Outputs.TitleFontSize = Math.Round(CDbl(cmbFontSize.Text), 1)
        End If
        ' The style text is turned into a font style by FontStyleFromString, not read from the
        ' file.
        WRSI.Settings4Outputs.TitleFontStyle = WRSI.FontStyleFromString(cmbFontStyle.Text)

        WRSI.Settings4Outputs.MaximizeStartUp = chkStartUpMaximized.Checked
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub chkShowTitle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowTitle.CheckedChanged
        If chkShowTitle.Checked = True Then
            chkShowFullTitle.Visible = True
            lblFontName.Visible = True
            lblFontSize.Visible = True
            lblFontStyle.Visible = True
            cmbFontName.Visible = True
            cmbFontSize.Visible = True
            cmbFontStyle.Visible = True
        Else
            chkShowFullTitle.Visible = False
            lblFontName.Visible = False
            lblFontSize.Visible = False
            lblFontStyle.Visible = False
            cmbFontName.Visible = False
            cmbFontSize.Visible = False
            cmbFontStyle.Visible = False
        End If
    End Sub

    Private Sub chkStartUpMaximized_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStartUpMaximized.CheckedChanged
        ' When maximized is ticked, the size boxes are only disabled; their text is still saved.
        If chkStartUpMaximized.Checked = True Then
            lblStartUpHeight.Enabled = False
            lblStartUpWidth.Enabled = False
            txtStartUpHeight.Enabled = False
            txtStartUpWidth.Enabled = False
        Else
            lblStartUpHeight.Enabled = True
            lblStartUpWidth.Enabled = True
            txtStartUpHeight.Enabled = True
            txtStartUpWidth.Enabled = True
        End If

    End Sub

    Private Sub btnSetToCurrentSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetToCurrentSize.Click
        ' The main form's current pixel width and height are converted to text for the boxes.
        txtStartUpWidth.Text = WRSI.mainform.Width
        txtStartUpHeight.Text = WRSI.mainform.Height
    End Sub

    Private Sub btnBrowseOutputDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutputDir.Click
        FolderBrowserDialog1.ShowNewFolderButton = True
        ' The browser opens at the folder already typed, and the box changes only when the user
        ' confirms with OK.
        FolderBrowserDialog1.SelectedPath = txtOutputFolder.Text
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtOutputFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub
End Class
