' Runs a text editor for batch command files: the user edits text in RichTextBox1, opens or saves
' it, and runs it through a console window that is given a file path. A run first compares the
' whole text with a few single command words that open a tool form or create or remove a settings
' marker file. Any other text goes to ConsoleWindow, which gets a temporary copy when the text has
' unsaved edits. UnsavedChanges, currentFile and the caption change together: TextChanged sets the
' flag and adds an asterisk, while open, new and save clear it. Insert menus append block
' templates to the end of the text or paste a picked value at the caret through the clipboard, and
' each picker builds a small modal dialog on frmInput2 that shares one combo box and one closing
' handler.
Imports System.IO
Public Class frmTextEditor
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Form that is handed to ConsoleWindow.FromForm just before each batch run; in this class it
    ''' is only stored here and read there.
    ''' </summary>
    Public callingForm As GeoCLIMmainForm
    ''' <summary>
    ''' Full path of the file being edited, or empty for an untitled text. Empty makes Save ask for
    ''' a name and makes the caption read Untitled. A run with no unsaved edits passes this path to
    ''' the console unchanged.
    ''' </summary>
    Public currentFile As String
    ''' <summary>
    ''' Built once when the form is constructed by joining WRSITempDir and a fixed file name with a
    ''' backslash. The auto-save timer and every run with unsaved edits write this one file, so the
    ''' copy a run reads is whatever the latest write left there.
    ''' </summary>
    Public tempFile As String = WRSITempDir & "\tempbatchfile.gbl"
    ''' <summary>
    ''' Set by every TextChanged, including the ones fired when code assigns RichTextBox1.Text, and
    ''' cleared by open, new, save and a Load with a file. It decides whether leaving asks to save
    ''' and whether a run uses the temp copy or currentFile.
    ''' </summary>
    Public UnsavedChanges As Boolean = False
    ''' <summary>
    ''' Lets FormClosing skip its prompt once the user has already answered it, as the Exit menu
    ''' does before calling Close.
    ''' </summary>
    Public ExitNow As Boolean = False

    ''' <summary>
    ''' One combo box shared by the crop, region and date-format pickers. Each picker clears and
    ''' refills it, the OK handlers read its selection, and frmInput2.Controls.Clear only detaches
    ''' it, so the same instance can be added to the dialog again on the next pick.
    ''' </summary>
    Public cmbComboBox As New ComboBox
    ''' <summary>
    ''' Folder that the shortcut dialogs start in; empty leaves each dialog at its own last folder.
    ''' It is always stored with a trailing backslash, so a pick of a folder named out under drive D
    ''' is kept as D:\out\.
    ''' </summary>
    Public WorkingFolder As String

    Private Sub RunBatchFileToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RunBatchFileToolStripMenuItem.Click
        ' The F5 shortcut fires this Click while the menu's key handling holds its lock. The run
        ' shows its console modally and a picture's viewer disposed on the batch thread waits for
        ' that lock, so the run starts only after the key handling has returned.
        BeginInvoke(New MethodInvoker(AddressOf RunTextAsBatchFile))
    End Sub

    ''' <summary>
    ''' Decides what a run does by comparing the whole editor text, lower-cased, with fixed command
    ''' words. An exact match opens a tool form or writes or removes a marker file; anything else is
    ''' treated as batch commands. Because the comparison covers the whole text, Kriging matches the
    ''' kriging case, but the same word followed by a line break or a space falls through to the
    ''' batch case.
    ''' </summary>
    Private Sub RunTextAsBatchFile()
        ' Empty text is rejected here, so neither the tool cases nor the temp-file write, which
        ' skips empty text, ever run on nothing.
        If RichTextBox1.Text = "" Then
            MsgBox("There is nothing in this batch file, it will not run.", MsgBoxStyle.Exclamation, "Empty Batch File")
        Else
            ' This word replaces the editor text with the six tool command words, one per line,
            ' and nothing is run. Assigning Text fires TextChanged, so the editor is marked
            ' unsaved. To use one of the listed tools the text must be reduced to that single word
            ' before running again.
            If RichTextBox1.Text.ToLower = "show hidden commands" Then
                RichTextBox1.Text = "split envi file" & vbCrLf
                RichTextBox1.Text &= "fit variogram" & vbCrLf
                RichTextBox1.Text &= "kriging" & vbCrLf
                RichTextBox1.Text &= "bil2ascii" & vbCrLf
                RichTextBox1.Text &= "view rainfall" & vbCrLf
                RichTextBox1.Text &= "grid list statistics" & vbCrLf
            Else
                ' Creates or overwrites the marker file and writes True into it. The path is
                ' joined with no separator, so ProgramSettingsFilesDirectory must already end with
                ' one or the file lands beside that folder under a different name.
                If RichTextBox1.Text.ToLower = "activate pps correction" Then
                    Dim ShowPhotoPeriodMenuPath As String = ProgramSettingsFilesDirectory & "ShowPhotoPeriodMenu"
                    Dim theShowPhotoPeriodStream As New FileStream(ShowPhotoPeriodMenuPath, FileMode.Create, FileAccess.Write, FileShare.Read)
                    Dim ShowPhotoPeriodWriter As New StreamWriter(theShowPhotoPeriodStream)
                    ShowPhotoPeriodWriter.WriteLine("True")
                    'Close the current file.
                    ShowPhotoPeriodWriter.Close()
                End If

                ' Removes the marker file only if it is there; when it is already absent nothing
                ' happens, so repeating this command changes nothing.
                If RichTextBox1.Text.ToLower = "deactivate pps correction" Then
                    Dim ShowPhotoPeriodMenuPath As String = ProgramSettingsFilesDirectory & "ShowPhotoPeriodMenu"
                    If System.IO.File.Exists(ShowPhotoPeriodMenuPath) Then
                        System.IO.File.Delete(ShowPhotoPeriodMenuPath)
                    End If
                End If

                ' Both pps commands have an empty Case below, so after the marker file is
                ' written or removed nothing else runs.
                Select Case RichTextBox1.Text.ToLower
                    Case "activate pps correction", "deactivate pps correction"
                    ' Each tool case below creates a new form. All of them except kriging use
                    ' ShowDialog, so this method does not return until that form is closed.
                    Case "split envi file"
                        Dim SplitEnviForm As New frmReadandsplitenvi
                        SplitEnviForm.ShowDialog()
                    Case "fit variogram"
                        Dim VariogramForm As New frmVariogramBuilder
                        VariogramForm.ShowDialog()
                    Case "kriging"
                        Dim KrigingForm As New frmKrigingInterpolation
                        ' Show returns at once, so the kriging form stays open beside the editor
                        ' and this method ends while it is still on screen.
                        KrigingForm.Show()
                    Case "bil2ascii"
                        Dim Bil2asciiForm As New frmBil2Ascii
                        Bil2asciiForm.ShowDialog()
                    Case "grid list statistics"
                        Dim ExtractStatsform As New frmExtractStats
                        ' The flag is set before ShowDialog so the form already has it when it is
                        ' first shown.
                        ExtractStatsform.PerformGridOperations = True
                        ExtractStatsform.ShowDialog()
                    Case "view rainfall"
                        Dim LatestPrompt As String = "Select the dates for generating rainfall summaries"
                        Dim LatestTitle As String = "Rainfall Data Selection"
                        Dim theForm As New frmViewBasicRainfallSummaries
                        ' The new form is not shown here; it is handed with the prompt and title
                        ' to ShowRainfallLatestFilesDialog.
                        Dim selectedDate As String = ShowRainfallLatestFilesDialog(theForm, LatestPrompt, LatestTitle)
                    Case Else
                        ' With unsaved edits the text is written to tempFile and that copy is run,
                        ' leaving the named file on disk as it was. With none, currentFile already
                        ' holds exactly the editor text and is run directly.
                        Dim TextHasBeenChanged As Boolean = SaveCurrentTextToTempFileIfNecessary()
                        Dim frmConsoleWindow As New ConsoleWindow
                        Dim filetorun As String
                        If TextHasBeenChanged Then
                            filetorun = tempFile
                        Else
                            filetorun = currentFile
                        End If
                        ' The same process name goes to the console window and to its wrapper, and
                        ' the wrapper also gets the path of the commands file it is to read.
                        frmConsoleWindow.processfunction = "WRSIbatch"
                        frmConsoleWindow.wrapper.theProcess = "WRSIbatch"
                        frmConsoleWindow.wrapper.batchcommandsfile = filetorun
                        ' FromForm is assigned through the ConsoleWindow name rather than on the
                        ' instance created just above.
                        ConsoleWindow.FromForm = callingForm
                        frmConsoleWindow.ShowDialog()

                        ' ShowDialog returns only after the console window closes, so this close
                        ' waits for the run. Running from the temp copy does not clear
                        ' UnsavedChanges, so closing still asks to save.
                        If ExitAfterRunToolStripMenuItem.Checked Then Me.Close()
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts that type batch keywords and quoted paths at the caret. KeyData is
    ''' compared as a whole value, so Ctrl+F and Ctrl+Shift+F are separate cases and a key with any
    ''' extra modifier matches none of them. Text goes in through SelectedText, which replaces any
    ''' selection.
    ''' </summary>
    Private Sub RichTextBox1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles RichTextBox1.KeyDown
        If e.KeyData = (Keys.F Or Keys.Control Or Keys.Shift) Then
            ' The keyword is typed before the folder dialog opens, so cancelling leaves
            ' SETOUTPUTFOLDER in the text with no folder after it.
            RichTextBox1.SelectedText = "SETOUTPUTFOLDER "
            ' FolderBrowserDialog1 and OpenFileDialog1 are shared by many handlers and keep their
            ' settings between uses, which is why each case sets its own start folder, title and
            ' filter before showing.
            If Not WorkingFolder = "" Then
                FolderBrowserDialog1.SelectedPath = WorkingFolder
            End If
            FolderBrowserDialog1.Description = "Set Output Folder"
            If (FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                Dim mydir As String = FolderBrowserDialog1.SelectedPath
                ' A trailing backslash is added and the result is wrapped in double quotes, so a
                ' folder picked as D:\out is typed as "D:\out\" and the quotes hold paths that
                ' contain spaces together.
                If Not mydir.EndsWith("\") Then
                    mydir &= "\"
                End If
                RichTextBox1.SelectedText = """" & mydir & """"
                ' Remembering the pick makes the next shortcut dialog start in this folder.
                WorkingFolder = mydir
            End If
        End If
        ' Works like the output-folder shortcut but types SETWORKINGFOLDER; both shortcuts update
        ' WorkingFolder, so either one moves the start folder of later dialogs.
        If e.KeyData = (Keys.W Or Keys.Control) Then
            FolderBrowserDialog1.Description = "Set Working Folder"
            RichTextBox1.SelectedText = "SETWORKINGFOLDER "
            If Not WorkingFolder = "" Then
                FolderBrowserDialog1.SelectedPath = WorkingFolder
            End If
            If (FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                Dim mydir As String = FolderBrowserDialog1.SelectedPath
                If Not mydir.EndsWith("\") Then
                    mydir &= "\"
                End If
                RichTextBox1.SelectedText = """" & mydir & """"
                WorkingFolder = mydir
            End If
        End If

        ' Types only the quoted path of the chosen file, with no keyword. These shortcuts always
        ' quote, whereas the Insert Existing File menu quotes only paths that contain a space.
        If e.KeyData = (Keys.F Or Keys.Control) Then
            OpenFileDialog1.Title = "Select File"
            If Not WorkingFolder = "" Then
                OpenFileDialog1.InitialDirectory = WorkingFolder
            End If
            OpenFileDialog1.Filter = "Bil Files|*.bil|All Files|*.*"
            OpenFileDialog1.Multiselect = False
            If (OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                Dim myfile As String = OpenFileDialog1.FileName
                RichTextBox1.SelectedText = """" & myfile & """"
            End If
        End If
        ' SETANALYSISIMAGE is typed before the dialog, so cancelling leaves the keyword alone.
        ' FileName is not cleared in this case, so the dialog may offer the file picked last time.
        If e.KeyData = (Keys.A Or Keys.Control Or Keys.Shift) Then
            RichTextBox1.SelectedText = "SETANALYSISIMAGE "
            OpenFileDialog1.Title = "Select Analysis Image File"
            If Not WorkingFolder = "" Then
                OpenFileDialog1.InitialDirectory = WorkingFolder
            End If
            OpenFileDialog1.Filter = "Bil Files|*.bil|All Files|*.*"
            OpenFileDialog1.Multiselect = False
            If (OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                Dim myfile As String = OpenFileDialog1.FileName
                RichTextBox1.SelectedText = """" & myfile & """"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs for typing and for every assignment to RichTextBox1.Text, so it also fires during open,
    ''' new and the template handlers. Open and new must therefore clear UnsavedChanges and rewrite
    ''' the caption after assigning the text, or the freshly loaded text would show as edited.
    ''' </summary>
    Private Sub RichTextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles RichTextBox1.TextChanged
        UnsavedChanges = True
        ' The asterisk marks unsaved edits; every save path rewrites the caption without it.
        If currentFile = "" Then
            Me.Text = "GeoCLIM Batch Text Editor - Untitled*"
        Else
            Me.Text = "GeoCLIM Batch Text Editor - " & System.IO.Path.GetFileName(currentFile) & "*"
        End If
    End Sub

    ''' <summary>
    ''' Save writes straight to currentFile when one is set and asks for a name only for an untitled
    ''' text.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        SaveCurrentFile()
    End Sub

    ''' <summary>
    ''' Asks about unsaved edits first; only Cancel, either from the question or from the name
    ''' dialog behind a Yes, stops the open. Answering No discards the edits once the new file
    ''' loads.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Dim ok As Integer = PromptToSaveIfNecessary()
        If Not ok = vbCancel Then
            OpenFileDialog1.CheckFileExists = True
            OpenFileDialog1.Title = "Open Batch File"
            OpenFileDialog1.Filter = "GeoCLIM Batch Files (*.gbl)|*.gbl|Text files (*.txt)|*.txt|All files (*.*)|*.*"
            ' Starts the dialog in the current file's folder; for an untitled text the dialog
            ' keeps whatever folder it last used.
            If Not currentFile = "" Then
                OpenFileDialog1.InitialDirectory = Path.GetDirectoryName(currentFile)
            End If
            OpenFileDialog1.Multiselect = False
            ' The shared dialog would otherwise offer the file name picked in some earlier use.
            OpenFileDialog1.FileName = ""
            If (OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                Dim selectedfile As String = OpenFileDialog1.FileName
                ' The file is read whole, with StreamReader's default encoding detection, and
                ' closed before its text goes into the editor.
                Dim streamin As New FileStream(selectedfile, FileMode.Open, FileAccess.Read, FileShare.Read)
                Dim textin As New StreamReader(streamin)
                Dim textstring As String
                textstring = textin.ReadToEnd()
                textin.Close()
                ' This assignment fires TextChanged and marks the editor unsaved; the lines after
                ' it reset the flag and caption so an opened file starts clean.
                RichTextBox1.Text = textstring
                currentFile = selectedfile
                UnsavedChanges = False
                Me.Text = "GeoCLIM Batch Text Editor - " & System.IO.Path.GetFileName(currentFile)
            End If
        End If
    End Sub

    ''' <summary>
    ''' ExitNow is set only when the prompt was not cancelled, so the FormClosing that Close raises
    ''' does not ask a second time.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Dim ok As Integer = PromptToSaveIfNecessary()
        If Not ok = vbCancel Then
            ExitNow = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes the whole editor text to currentFile, asking for a path first only when currentFile
    ''' is empty. If that dialog is cancelled the method returns without writing and without telling
    ''' its caller, and UnsavedChanges stays True.
    ''' </summary>
    Private Sub SaveCurrentFile()
        If currentFile = "" Then
            SaveFileDialog1.CheckFileExists = False
            SaveFileDialog1.Title = "Save Batch File As..."
            SaveFileDialog1.Filter = "GeoCLIM Batch Files (*.gbl)|*.gbl|Text files (*.txt)|*.txt|All files (*.*)|*.*"
            ' An untitled text is first offered the output folder from Settings4Outputs.
            SaveFileDialog1.InitialDirectory = Settings4Outputs.OutputFolder
            SaveFileDialog1.OverwritePrompt = True
            SaveFileDialog1.AddExtension = True
            SaveFileDialog1.FileName = ""
            If (SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                currentFile = SaveFileDialog1.FileName
            Else
                Exit Sub
            End If
        End If
        ' FileMode.Create truncates an existing file, so afterwards it holds exactly the editor
        ' text; the StreamWriter writes it as UTF-8, its default.
        Dim streamout As New FileStream(currentFile, FileMode.Create, FileAccess.Write, FileShare.Read)
        Dim textout As New StreamWriter(streamout)
        Dim textstring As String
        textstring = RichTextBox1.Text
        textout.Write(textstring)
        textout.Close()
        ' Writing does not touch RichTextBox1.Text, so no TextChanged follows and the cleared flag
        ' and the caption without an asterisk both stay.
        UnsavedChanges = False
        Me.Text = "GeoCLIM Batch Text Editor - " & System.IO.Path.GetFileName(currentFile)
    End Sub

    ''' <summary>
    ''' Writes the editor text over tempFile. Empty text writes nothing, so the file keeps its
    ''' previous contents; the run path never arrives here with empty text, but the auto-save timer
    ''' can.
    ''' </summary>
    Private Sub SaveCurrentTextToTempFile()
        Dim textstring As String
        textstring = RichTextBox1.Text
        If Not textstring = "" Then
            Dim streamout As New FileStream(tempFile, FileMode.Create, FileAccess.Write, FileShare.Read)
            Dim textout As New StreamWriter(streamout)
            textout.Write(textstring)
            textout.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns the MsgBoxResult that callers test against vbCancel: No when there are no unsaved
    ''' edits, so the caller goes on without asking; Yes after saving; No when the user declines;
    ''' Cancel when the user cancels the question or the name dialog. Example: an untitled text with
    ''' edits, answer Yes, then cancel the name dialog; Cancel comes back and nothing is written.
    ''' </summary>
    Private Function PromptToSaveIfNecessary() As Integer
        Dim result As Integer = MsgBoxResult.No
        If UnsavedChanges Then
            result = MsgBox("Do you want to save the file", MsgBoxStyle.YesNoCancel, "Save File")
            If result = MsgBoxResult.Yes Then
                If currentFile = "" Then
                    SaveFileDialog1.CheckFileExists = False
                    SaveFileDialog1.Title = "Save Batch File As..."
                    SaveFileDialog1.Filter = "GeoCLIM Batch Files (*.gbl)|*.gbl|Text files (*.txt)|*.txt|All files (*.*)|*.*"
                    SaveFileDialog1.InitialDirectory = Settings4Outputs.OutputFolder
                    SaveFileDialog1.OverwritePrompt = True
                    SaveFileDialog1.AddExtension = True
                    ' For an untitled text the name is asked here, so SaveCurrentFile then finds
                    ' currentFile set and writes without showing a second dialog.
                    If (SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                        currentFile = SaveFileDialog1.FileName
                    Else
                        Return MsgBoxResult.Cancel
                    End If
                End If
                SaveCurrentFile()
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Returns True only when it has just written tempFile, which tells the run to use that copy
    ''' instead of currentFile.
    ''' </summary>
    Private Function SaveCurrentTextToTempFileIfNecessary() As Boolean
        If UnsavedChanges Then
            SaveCurrentTextToTempFile()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Clears the text only when the prompt was not cancelled. UnsavedChanges is reset after the
    ''' Text assignment because that assignment fires TextChanged and sets it.
    ''' </summary>
    Private Sub NewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NewToolStripMenuItem.Click
        Dim ok As Integer = PromptToSaveIfNecessary()
        If Not ok = vbCancel Then
            currentFile = ""
            RichTextBox1.Text = ""
            UnsavedChanges = False
            Me.Text = "GeoCLIM Batch Text Editor - Untitled"
        End If
    End Sub

    ''' <summary>
    ''' Flips the check mark by hand; the run reads Checked after its console window closes to
    ''' decide whether to close the editor too.
    ''' </summary>
    Private Sub ExitAfterRunToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitAfterRunToolStripMenuItem.Click
        If ExitAfterRunToolStripMenuItem.Checked Then
            ExitAfterRunToolStripMenuItem.Checked = False
        Else
            ExitAfterRunToolStripMenuItem.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Always asks for a name, offering the current file's name and folder, or the output folder
    ''' for an untitled text. Setting currentFile before calling SaveCurrentFile makes that method
    ''' write directly instead of asking again. Cancelling leaves currentFile and the file on disk
    ''' unchanged.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Title = "Save Batch File As..."
        SaveFileDialog1.Filter = "GeoCLIM Batch Files (*.gbl)|*.gbl|Text files (*.txt)|*.txt|All files (*.*)|*.*"
        SaveFileDialog1.FileName = ""
        If Not currentFile = "" Then
            SaveFileDialog1.InitialDirectory = Path.GetDirectoryName(currentFile)
        Else
            SaveFileDialog1.InitialDirectory = Settings4Outputs.OutputFolder
        End If
        ' For an untitled text GetFileName of the empty currentFile gives an empty name, so no
        ' name is offered.
        SaveFileDialog1.FileName = Path.GetFileName(currentFile)
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.AddExtension = True
        If (SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            currentFile = SaveFileDialog1.FileName
            SaveCurrentFile()
        End If
    End Sub

    ''' <summary>
    ''' Asks about unsaved edits on any close that has not already been confirmed. Yes or No lets
    ''' the close go on and sets ExitNow; Cancel, including a cancelled name dialog, sets e.Cancel
    ''' and keeps the editor open. Without unsaved edits the prompt returns No and the form closes
    ''' with no question.
    ''' </summary>
    Private Sub frmTextEditor_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If ExitNow Then Exit Sub
        Dim result As Integer
        result = PromptToSaveIfNecessary()
        If result = vbYes Or result = vbNo Then
            ExitNow = True
        Else
            ExitNow = False
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Builds a CALCWRSI block and sets the editor text to the old text with the block added at the
    ''' end, wherever the caret is. The ShowAllMenus marker file decides which optional lines
    ''' appear; without it only the single soil-moisture SOSDEF line is added after the rain-based
    ''' ones.
    ''' </summary>
    Private Sub InsertCalcWRSITemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN CALCWRSI" & vbCrLf
        x = x & "  STOPAT finaldekad (or_CURRENTDEKAD_or_SIMULATEDCURRENTDEKAD_value_or_DEKAD_value>" & vbCrLf
        x = x & "  REGION <put_existing_region_here>" & vbCrLf
        x = x & "  CROPTYPE <put_existing_crop_here_eg_maize>" & vbCrLf
        x = x & "  GROWINGPERIOD default <or_EXISTINGFILE_value_or_NUMBEROFDEKADS_value>" & vbCrLf
        x = x & "  SOSDEF CALCULATED rain DEKAD1THRESHOLD 25 DEKAD2PLUS3THRESHOLD 20 IGNORECLIMSOS false MAXDEKSEARLY 3 EXCLUDEINCOMPLETEAREAS True/False INCOMPLETENESSTHRESHOLD 90 <or_SOSOFFSET_value_or_SOSDEKAD_value_or_AVERAGE_or_EXISTINGFILE_filename>" & vbCrLf
        x = x & "  SOSDEF SOSDEKAD_value_or_AVERAGE_or_EXISTINGFILE_filename>" & vbCrLf
        x = x & "  or..." & vbCrLf
        ' Only the presence of the marker file is tested, not its contents, so an empty file also
        ' turns on the longer template.
        If IO.File.Exists(ProgramSettingsFilesDirectory & "ShowAllMenus") Then
            x = x & "  SOSDEF CALCULATED SOILMOISTURETHRESHOLD 30 IGNORECLIMSOS false MAXDEKSEARLY 3 USENEARESTTODESIREDPRACTICALPLANTINGDEKAD True/False USEDESIREDPLANTINGDEKADONLY_IFVALID True/False DESIREDPLANTINGDEKAD 0" & vbCrLf
            x = x & "  or..." & vbCrLf
            x = x & "  SOSDEF CALCULATED TOP15CMSOILWATERTHRESHOLD 10 IGNORECLIMSOS false MAXDEKSEARLY 3 USENEARESTTODESIREDPRACTICALPLANTINGDEKAD True/False USEDESIREDPLANTINGDEKADONLY_IFVALID True/False DESIREDPLANTINGDEKAD 0" & vbCrLf
            x = x & "  CROPFAILURE WRSITHRESHOLD 30 <or_SOILMOISTURETHRESHOLD_5> RECALCSOSAFTERFAIL True/False PCLGPRESTARTLIMIT 40" & vbCrLf
            x = x & "  ENABLEPERMANENTWILTING True/False" & vbCrLf
            x = x & "  SIMULATECURRENTDEKAD True/False <value>" & vbCrLf
        Else
            x = x & "  SOSDEF CALCULATED SOILMOISTURETHRESHOLD 30 IGNORECLIMSOS false MAXDEKSEARLY 3" & vbCrLf
        End If

        ' These lines follow both branches, so every variant ends with the same WHCDEF, PETDEF,
        ' PRECIPDEF, year and output lines.
        x = x & "  WHCDEF default <or_EXISTINGFILE_filename_or_MILLIMETERS_value>" & vbCrLf
        x = x & "  PETDEF current <or_AVERAGE>" & vbCrLf
        x = x & "  PRECIPDEF current <or_AVERAGE>" & vbCrLf
        x = x & "  INITIALYEAR <put_year_here>" & vbCrLf
        x = x & "  OUTPUTFOLDER <put_output_folder_here>" & vbCrLf
        x = x & "  OUTPUTFILEPREFIX " & Chr(34) & "*" & Chr(34) & "<or_other_file_prefix>" & vbCrLf
        x = x & "END CALCWRSI" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Appends an IRE block with one placeholder line per setting. Like every template handler here
    ''' it rebuilds the whole text, which fires TextChanged and marks the editor unsaved.
    ''' </summary>
    Private Sub InsertIRETemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertIRETemplateToolStripMenuItem.Click
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN IRE" & vbCrLf
        x = x & "  STATIONFOLDER <put_station_folder_here>" & vbCrLf
        x = x & "  STATIONPREFIX <put_station_prefix_here>" & vbCrLf
        x = x & "  STATIONDATEFORMAT <put_station_date_format_here>" & vbCrLf
        x = x & "  STATIONSUFFIX <put_station_suffix_here>" & vbCrLf
        x = x & "  DELIMITER <put_delimiter_here>" & vbCrLf
        x = x & "  GRIDFOLDER <put_grid_folder_here>" & vbCrLf
        x = x & "  GRIDPREFIX <put_grid_prefix_here>" & vbCrLf
        x = x & "  GRIDDATEFORMAT <put_grid_date_format_here>" & vbCrLf
        x = x & "  GRIDSUFFIX <put_grid_suffix_here>" & vbCrLf
        x = x & "  DATEBRACKET FROM <put_1st_date_here> TO <put_last_date_here>" & vbCrLf
        x = x & "  OUTPUTFOLDER <put_output_folder_here>" & vbCrLf
        x = x & "  OUTPUTPREFIX <put_output_prefix_here>" & vbCrLf
        x = x & "  OUTPUTDATEFORMAT <put_output_date_here>" & vbCrLf
        x = x & "  OUTPUTSUFFIX <put_output_suffix_here>" & vbCrLf
        x = x & "  MISSINGVALUERANGE <put_smallest_missval_here> <put_largest_missval_here>" & vbCrLf
        x = x & "END IRE" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' The edit menu items pass straight through to RichTextBox1's own undo, cut, copy, paste and
    ''' redo.
    ''' </summary>
    Private Sub UndoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles UndoToolStripMenuItem.Click
        RichTextBox1.Undo()
    End Sub

    Private Sub CutToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CutToolStripMenuItem.Click
        RichTextBox1.Cut()
    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        RichTextBox1.Copy()
    End Sub

    Private Sub PasteToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        RichTextBox1.Paste()
    End Sub

    Private Sub RedoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RedoToolStripMenuItem.Click
        RichTextBox1.Redo()
    End Sub

    ''' <summary>
    ''' Appends the shortest CALCWRSI block, with only the INITIALYEAR line listing one or more
    ''' years.
    ''' </summary>
    Private Sub InsertCalcWRSIBasicTemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN CALCWRSI" & vbCrLf
        x = x & "  INITIALYEAR <put_year1_here> <put_year2_here> <put_year3_here> <put_year_etc_here>" & vbCrLf
        x = x & "END CALCWRSI" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Appends a CALCSOS block; the ShowAllMenus marker file, found here through
    ''' WRSI.ProgramSettingsFilesDirectory, adds the GO_BEYOND_DEK36 line.
    ''' </summary>
    Private Sub InsertCalcSOSTemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN CALCSOS" & vbCrLf
        x = x & "  REGION <put_existing_region_here>" & vbCrLf
        x = x & "  SOSDEF CALCULATED rain DEKAD1THRESHOLD 25 DEKAD2PLUS3THRESHOLD 20 IGNORECLIMSOS false MAXDEKSEARLY 3 <or_SOSOFFSET_value>" & vbCrLf
        x = x & "  or..." & vbCrLf
        x = x & "  SOSDEF CALCULATED SOILMOISTURETHRESHOLD 30 IGNORECLIMSOS false MAXDEKSEARLY 3 EXCLUDEINCOMPLETEAREAS True/False INCOMPLETENESSTHRESHOLD 90" & vbCrLf
        If System.IO.File.Exists(WRSI.ProgramSettingsFilesDirectory & "ShowAllMenus") Then
            x = x & "  GO_BEYOND_DEK36 True/False" & vbCrLf
        End If
        x = x & "  CROPFAILURE WRSITHRESHOLD 30 <or_SOILMOISTURETHRESHOLD_5> RECALCSOSAFTERFAIL True/False PCLGPRESTARTLIMIT 40" & vbCrLf
        x = x & "  WHCDEF default <or_EXISTINGFILE_filename_or_MILLIMETERS_value>" & vbCrLf
        x = x & "  INITIALYEAR <put_year1_here> <put_year2_here> <put_year3_here> <put_year_etc_here>" & vbCrLf
        x = x & "  OUTPUTFOLDER <put_output_folder_here>" & vbCrLf
        x = x & "  OUTPUTFILEPREFIX " & Chr(34) & "*" & Chr(34) & "<or_other_file_prefix>" & vbCrLf
        x = x & "END CALCSOS" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Appends an iregeoclim block holding the same station, grid and date lines as the IRE
    ''' template but no output or missing-value lines.
    ''' </summary>
    Private Sub InsertiregeoclimTemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertiregeoclimTemplateToolStripMenuItem.Click
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN iregeoclim" & vbCrLf
        x = x & "  STATIONFOLDER <put_station_folder_here>" & vbCrLf
        x = x & "  STATIONPREFIX <put_station_prefix_here>" & vbCrLf
        x = x & "  STATIONDATEFORMAT <put_station_date_format_here>" & vbCrLf
        x = x & "  STATIONSUFFIX <put_station_suffix_here>" & vbCrLf
        x = x & "  DELIMITER <put_delimiter_here>" & vbCrLf
        x = x & "  GRIDFOLDER <put_grid_folder_here>" & vbCrLf
        x = x & "  GRIDPREFIX <put_grid_prefix_here>" & vbCrLf
        x = x & "  GRIDDATEFORMAT <put_grid_date_format_here>" & vbCrLf
        x = x & "  GRIDSUFFIX <put_grid_suffix_here>" & vbCrLf
        x = x & "  DATEBRACKET FROM <put_1st_date_here> TO <put_last_date_here>" & vbCrLf
        x = x & "END iregeoclim" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Appends a MULTISTATIONFILE line and a FILEDETAILS block indented by two spaces, so the lines
    ''' sit inside an outer block whose BEGIN and END the user writes.
    ''' </summary>
    Private Sub InsertMultiStationFileDetailsTemplateToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles InsertMultiStationFileDetailsTemplateToolStripMenuItem.Click
        Dim x As String = RichTextBox1.Text
        x = x & "  MULTISTATIONFILE <put_multistation_File_here>" & vbCrLf
        x = x & "  BEGIN FILEDETAILS" & vbCrLf
        x = x & "    DELIMITER <put_delimiter_here>" & vbCrLf
        x = x & "    MISSINGVAL <put_stations_miss_val_here>" & vbCrLf
        x = x & "    NUMHDRLINES <put_number_hdr_lines_here>" & vbCrLf
        x = x & "    STNIDCOL <put_stn_id_column_here>" & vbCrLf
        x = x & "    LONGCOL <put_longitude_col_here>" & vbCrLf
        x = x & "    LATCOL <put_latitude_col_here>" & vbCrLf
        x = x & "    ALTCOL <put_altitude_col_here>" & vbCrLf
        x = x & "    YEARCOL <put_year_column_here>" & vbCrLf
        x = x & "    DEK01TO36COLS <put_dek1_column_here> <put_dek36_column_here>" & vbCrLf
        x = x & "    DAY01TO31COLS <put_day1_column_here> <put_day31_column_here>" & vbCrLf
        x = x & "    PENTAD01TO72COLS <put_pentad1_column_here> <put_pentad72_column_here>" & vbCrLf
        x = x & "    MONTH01TO12COLS <put_month1_column_here> <put_month36_column_here>" & vbCrLf
        x = x & "  END FILEDETAILS" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Appends the shortest CALCSOS block, with only the INITIALYEAR line.
    ''' </summary>
    Private Sub InsertCalcSOSBasicTemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN CALCSOS" & vbCrLf
        x = x & "  INITIALYEAR <put_year1_here> <put_year2_here> <put_year3_here> <put_year_etc_here>" & vbCrLf
        x = x & "END CALCSOS" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Builds a crop picker on frmInput2 from new buttons and a label plus the shared cmbComboBox,
    ''' then shows it modally; the OK handler pastes the choice. cropList is read from index 1 to
    ''' Count, and the combo starts on WRSI.cropType.
    ''' </summary>
    Private Sub InsertExistingCropToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Dim ok As New System.Windows.Forms.Button
        Dim cancel As New System.Windows.Forms.Button
        Dim SelectLabel As New System.Windows.Forms.Label
        SelectLabel.Width = 180
        SelectLabel.Text = "Select Crop"

        frmInput2.Width = 280
        frmInput2.Height = 280
        ok.Text = "OK"
        cancel.Text = "Cancel"
        ok.Location = New Point(40, 200)
        cancel.Location = New Point(140, 200)
        cmbComboBox.Width = 150
        cmbComboBox.Location = New Point(50, 50)
        SelectLabel.Location = New Point(20, 20)
        cmbComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        cmbComboBox.Items.Clear()
        For index As Integer = 1 To cropList.Count
            cmbComboBox.Items.Add(cropList.Item(index).Key)
        Next index
        cmbComboBox.SelectedItem = WRSI.cropType 'set an initial text item
        frmInput2.MaximizeBox = False
        frmInput2.MinimizeBox = False
        frmInput2.AcceptButton = ok
        frmInput2.CancelButton = cancel
        frmInput2.StartPosition = FormStartPosition.CenterScreen
        frmInput2.Controls.Add(ok)
        frmInput2.Controls.Add(cancel)
        frmInput2.Controls.Add(cmbComboBox)
        frmInput2.Controls.Add(SelectLabel)
        ' Fresh buttons get fresh Click handlers on each open. The closing handler is removed
        ' before it is added, so frmInput2 holds it once at most, even if an earlier close left it
        ' attached.
        AddHandler ok.Click, AddressOf cmdComboBoxSelectOK_Click
        AddHandler cancel.Click, AddressOf cmdComboBoxSelectCancel_Click
        RemoveHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
        AddHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
        frmInput2.Update()
        frmInput2.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shared OK handler for the crop and region pickers. A name containing a space is quoted, so a
    ''' region named Upper Basin is pasted as "Upper Basin". Pasting through the clipboard inserts
    ''' at the caret and replaces whatever the clipboard held. With nothing selected nothing is
    ''' pasted, but the dialog still closes.
    ''' </summary>
    Private Sub cmdComboBoxSelectOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myregion As String = cmbComboBox.SelectedItem
        If myregion IsNot Nothing Then
            If myregion.Contains(" ") Then
                myregion = Chr(34) & myregion & Chr(34)
            End If
            Clipboard.SetText(myregion)
            RichTextBox1.Paste()
        End If
        ' Detaching the controls leaves frmInput2 empty for the next picker, which adds its own
        ' set.
        frmInput2.Controls.Clear()
        frmInput2.Close()
    End Sub

    ''' <summary>
    ''' Format codes and their descriptions are kept in parallel arrays at indices 1 to 25; index 0
    ''' is left unused, so combo index i maps to array index i + 1.
    ''' </summary>
    Private DateFormatTypes(25) As String
    Private DateFormatDescriptions(25) As String

    ''' <summary>
    ''' Pastes the code behind the picked description; picking the first entry, combo index 0,
    ''' pastes YYYYMMK from DateFormatTypes(1).
    ''' </summary>
    Private Sub cmdComboBoxDateFormatSelectOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not cmbComboBox.SelectedIndex = -1 Then
            Clipboard.SetText(DateFormatTypes(cmbComboBox.SelectedIndex + 1))
            RichTextBox1.Paste()
        End If
        ' The format picker's 25 entries are removed here.
        cmbComboBox.Items.Clear()
        frmInput2.Controls.Clear()
        frmInput2.Close()
    End Sub

    ''' <summary>
    ''' Three combo boxes reused by the dekadal date picker, which clears and refills them on every
    ''' open.
    ''' </summary>
    Dim cmbYear As New ComboBox
    Dim cmbMonth As New ComboBox
    Dim cmbDekad As New ComboBox


    ''' <summary>
    ''' Pastes year, month and dekad joined by slashes, so the current year with month 03 and dekad
    ''' 2 gives that year followed by /03/2. All three lists must have a selection; the picker
    ''' preselects index 0 in each, so normally they do. The lists are cleared afterwards either
    ''' way.
    ''' </summary>
    Private Sub cmdDateSelectOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not cmbYear.SelectedIndex = -1 And Not cmbMonth.SelectedIndex = -1 And Not cmbDekad.SelectedIndex = -1 Then
            Clipboard.SetText(cmbYear.SelectedItem & "/" & cmbMonth.SelectedItem & "/" & cmbDekad.SelectedItem)
            RichTextBox1.Paste()
        End If
        cmbYear.Items.Clear()
        cmbMonth.Items.Clear()
        cmbDekad.Items.Clear()
        frmInput2.Controls.Clear()
        frmInput2.Close()
    End Sub

    ''' <summary>
    ''' Shared Cancel handler for every picker: detaches the controls and closes without pasting
    ''' anything.
    ''' </summary>
    Private Sub cmdComboBoxSelectCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        frmInput2.Controls.Clear()
        frmInput2.Close()
    End Sub

    ''' <summary>
    ''' Same picker as the crop one, filled from regionList starting at index 1 and preselecting
    ''' WRSI.UserModelSettings.AnalysisRegion; it uses the same OK, Cancel and closing handlers.
    ''' </summary>
    Private Sub InsertExistingRegionToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertExistingRegionToolStripMenuItem.Click

        Dim ok As New System.Windows.Forms.Button
        Dim cancel As New System.Windows.Forms.Button
        Dim SelectLabel As New System.Windows.Forms.Label
        SelectLabel.Width = 180
        SelectLabel.Text = "Select Region"

        frmInput2.Width = 280
        frmInput2.Height = 280
        ok.Text = "OK"
        cancel.Text = "Cancel"
        ok.Location = New Point(40, 200)
        cancel.Location = New Point(140, 200)
        cmbComboBox.Width = 150
        cmbComboBox.Location = New Point(50, 50)
        SelectLabel.Location = New Point(20, 20)
        cmbComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        cmbComboBox.Items.Clear()
        For index As Integer = 1 To regionList.Count
            cmbComboBox.Items.Add(regionList.Item(index).Key)
        Next index
        cmbComboBox.SelectedItem = WRSI.UserModelSettings.AnalysisRegion 'set an initial text item
        frmInput2.MaximizeBox = False
        frmInput2.MinimizeBox = False
        frmInput2.AcceptButton = ok
        frmInput2.CancelButton = cancel
        frmInput2.StartPosition = FormStartPosition.CenterScreen
        frmInput2.Controls.Add(ok)
        frmInput2.Controls.Add(cancel)
        frmInput2.Controls.Add(cmbComboBox)
        frmInput2.Controls.Add(SelectLabel)
        AddHandler ok.Click, AddressOf cmdComboBoxSelectOK_Click
        AddHandler cancel.Click, AddressOf cmdComboBoxSelectCancel_Click
        RemoveHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
        AddHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
        frmInput2.Update()
        frmInput2.ShowDialog()

    End Sub
    ''' <summary>
    ''' Runs on any close of frmInput2, including the title-bar close, and detaches the controls so
    ''' none remain for the next picker. It then unsubscribes itself, and every picker subscribes it
    ''' again before showing.
    ''' </summary>
    Private Sub frmInput2Closing_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        frmInput2.Controls.Clear()
        RemoveHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
    End Sub

    ''' <summary>
    ''' Pastes the chosen file's full path at the caret, quoted only when it contains a space.
    ''' FileName is cleared first so the shared dialog offers no earlier pick, and the insertion
    ''' goes through the clipboard, replacing its earlier content.
    ''' </summary>
    Private Sub InsertExistingFileToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertExistingFileToolStripMenuItem.Click

        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Select File"
        OpenFileDialog1.Filter = "All files (*.*)|*.*|Bil Files (*.bil)|*.bil|csv Files (*.csv)|*.csv|Text files (*.txt)|*.txt"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""
        If (OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            Dim fileName As String = OpenFileDialog1.FileName
            If fileName.Contains(" ") Then
                fileName = Chr(34) & fileName & Chr(34)
            End If
            Clipboard.SetText(fileName)
            RichTextBox1.Paste()
        End If
    End Sub

    ''' <summary>
    ''' Starts in the dialog's last selection rather than in WorkingFolder, quotes only paths with a
    ''' space and adds no trailing backslash, unlike the keyboard shortcuts.
    ''' </summary>
    Private Sub InsertExistingFolderToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertExistingFolderToolStripMenuItem.Click
        FolderBrowserDialog1.ShowNewFolderButton = True

        If (FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            Dim foldername As String = FolderBrowserDialog1.SelectedPath
            If foldername.Contains(" ") Then
                foldername = Chr(34) & foldername & Chr(34)
            End If
            Clipboard.SetText(foldername)
            RichTextBox1.Paste()
        End If
    End Sub

    ''' <summary>
    ''' Refills the format arrays on every open, lists the 25 descriptions with the first one
    ''' preselected, and hands OK to the handler that maps the chosen index back to a code.
    ''' </summary>
    Private Sub InsertDekadalDateFormatToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertDekadalDateFormatToolStripMenuItem.Click
        Dim ok As New System.Windows.Forms.Button
        Dim cancel As New System.Windows.Forms.Button
        Dim SelectLabel As New System.Windows.Forms.Label
        SelectLabel.Width = 180
        SelectLabel.Text = "Select Date Format"
        Dim index As Integer
        frmInput2.Width = 280
        frmInput2.Height = 280
        ok.Text = "OK"
        cancel.Text = "Cancel"
        ok.Location = New Point(40, 200)
        cancel.Location = New Point(140, 200)
        cmbComboBox.Width = 220
        cmbComboBox.Location = New Point(50, 50)
        SelectLabel.Location = New Point(20, 20)
        cmbComboBox.DropDownStyle = ComboBoxStyle.DropDownList

        DateFormatTypes(1) = "YYYYMMK"
        DateFormatTypes(2) = "YYYYEK"
        DateFormatTypes(3) = "YYMMK"
        DateFormatTypes(4) = "YYEK"
        DateFormatTypes(5) = "MMK"
        DateFormatTypes(6) = "EK"
        DateFormatTypes(7) = "K"
        DateFormatTypes(8) = "YYYYMM"
        DateFormatTypes(9) = "YYYYM"
        DateFormatTypes(10) = "YYMM"
        DateFormatTypes(11) = "YYM"
        DateFormatTypes(12) = "MM"
        DateFormatTypes(13) = "M"
        DateFormatTypes(14) = "YYYYMMDD"
        DateFormatTypes(15) = "YYYYMMD"
        DateFormatTypes(16) = "YYYYJJJ"
        DateFormatTypes(17) = "YYYYJ"
        DateFormatTypes(18) = "YYMMDD"
        DateFormatTypes(19) = "YYMMD"
        DateFormatTypes(20) = "YYJJJ"
        DateFormatTypes(21) = "YYJ"
        DateFormatTypes(22) = "MMDD"
        DateFormatTypes(23) = "MMD"
        DateFormatTypes(24) = "JJJ"
        DateFormatTypes(25) = "J"

        DateFormatDescriptions(1) = "4-digit year; 2-digit month; 1-digit dekad"
        DateFormatDescriptions(2) = "4-digit year; 2-digit dekad (01-36)"
        DateFormatDescriptions(3) = "2-digit year; 2-digit month; 1-digit dekad"
        DateFormatDescriptions(4) = "2-digit year; 2-digit dekad (01-36)"
        DateFormatDescriptions(5) = "2-digit month; 1-digit dekad [Averages]"
        DateFormatDescriptions(6) = "2-digit dekad (01-36) [Averages]"
        DateFormatDescriptions(7) = "1-or-2-digit dekad (1-36) [Averages]"
        DateFormatDescriptions(8) = "4-digit year; 2-digit month"
        DateFormatDescriptions(9) = "4-digit year; 1-or-2-digit month"
        DateFormatDescriptions(10) = "2-digit year; 2-digit month"
        DateFormatDescriptions(11) = "2-digit year; 1-or-2-digit month"
        DateFormatDescriptions(12) = "2-digit month [Averages]"
        DateFormatDescriptions(13) = "1-or-2-digit month [Averages]"
        DateFormatDescriptions(14) = "4-digit year; 2-digit month; 2-digit day"
        DateFormatDescriptions(15) = "4-digit year; 2-digit month; 1-digit day"
        DateFormatDescriptions(16) = "4-digit year; 3-digit Julian day (001-366)"
        DateFormatDescriptions(17) = "4-digit year; 1-to-3-digit Julian day (1-366)"
        DateFormatDescriptions(18) = "2-digit year; 2-digit month; 2-digit day"
        DateFormatDescriptions(19) = "2-digit year; 2-digit month; 1-digit day"
        DateFormatDescriptions(20) = "2-digit year; 3-digit Julian day (001-366)"
        DateFormatDescriptions(21) = "2-digit year; 1-to-3-digit Julian day (1-366)"
        DateFormatDescriptions(22) = "2-digit month; 2-digit day [Averages]"
        DateFormatDescriptions(23) = "2-digit month; 1-digit day [Averages]"
        DateFormatDescriptions(24) = "3-digit Julian day (001-366) [Averages]"
        DateFormatDescriptions(25) = "1-to-3-digit Julian day (1-366) [Averages]"

        cmbComboBox.Items.Clear()
        ' GetUpperBound(0) is 25, so entries 1 to 25 are added and combo index 0 shows description
        ' 1.
        For index = 1 To DateFormatDescriptions.GetUpperBound(0)
            cmbComboBox.Items.Add(DateFormatDescriptions(index))
        Next index
        cmbComboBox.SelectedIndex = 0
        frmInput2.MaximizeBox = False
        frmInput2.MinimizeBox = False
        frmInput2.AcceptButton = ok
        frmInput2.CancelButton = cancel
        frmInput2.StartPosition = FormStartPosition.CenterScreen
        frmInput2.Controls.Add(ok)
        frmInput2.Controls.Add(cancel)
        frmInput2.Controls.Add(cmbComboBox)
        frmInput2.Controls.Add(SelectLabel)
        AddHandler ok.Click, AddressOf cmdComboBoxDateFormatSelectOK_Click
        AddHandler cancel.Click, AddressOf cmdComboBoxSelectCancel_Click
        RemoveHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
        AddHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
        frmInput2.Update()
        frmInput2.ShowDialog()
    End Sub

    ''' <summary>
    ''' Fills the year list from the current year downwards over 100 years, so index 0 is Now.Year
    ''' and index 99 is 99 years earlier. Months are zero-padded and dekads run 1 to 3. Each list
    ''' starts on index 0, so the OK handler finds all three selected unless the user changes
    ''' nothing else.
    ''' </summary>
    Private Sub InsertDekadalDateToolStripMenuItem_Click_(sender As System.Object, e As System.EventArgs) Handles InsertDekadalDateToolStripMenuItem.Click
        Dim ok As New System.Windows.Forms.Button
        Dim cancel As New System.Windows.Forms.Button
        cmbYear.Items.Clear()
        cmbMonth.Items.Clear()
        cmbDekad.Items.Clear()
        Dim myyear(100) As String
        Dim mymonth(12) As String
        Dim mydekad(3) As String
        Dim currentYear As Integer = Now.Year
        Dim i As Integer = 1
        For i = 1 To 100
            cmbYear.Items.Add(CStr(currentYear - i + 1))
        Next i
        For i = 1 To 12
            Dim j As String
            ' Zero-pads single-digit months: 3 becomes 03, while 11 stays 11.
            If i < 10 Then
                j = "0" & i
            Else
                j = CStr(i)
            End If
            cmbMonth.Items.Add(j)
        Next i

        For i = 1 To 3
            cmbDekad.Items.Add(CStr(i))
        Next i
        cmbYear.SelectedIndex = 0
        cmbMonth.SelectedIndex = 0
        cmbDekad.SelectedIndex = 0

        Dim SelectLabel As New System.Windows.Forms.Label
        Dim YearLabel As New System.Windows.Forms.Label
        Dim MonthLabel As New System.Windows.Forms.Label
        Dim DekadLabel As New System.Windows.Forms.Label

        YearLabel.Text = "Year"
        MonthLabel.Text = "Month"
        DekadLabel.Text = "Dekad"
        SelectLabel.Width = 180
        SelectLabel.Text = "Select Date"

        frmInput2.Width = 280
        frmInput2.Height = 280
        ok.Text = "OK"
        cancel.Text = "Cancel"
        ok.Location = New Point(40, 200)
        cancel.Location = New Point(140, 200)
        cmbYear.Location = New Point(10, 70)
        cmbMonth.Location = New Point(90, 70)
        cmbDekad.Location = New Point(170, 70)
        SelectLabel.Location = New Point(10, 20)
        YearLabel.Location = New Point(10, 50)
        MonthLabel.Location = New Point(90, 50)
        DekadLabel.Location = New Point(170, 50)
        cmbYear.Width = 70
        cmbMonth.Width = 70
        cmbDekad.Width = 40
        YearLabel.Width = 70
        MonthLabel.Width = 70
        DekadLabel.Width = 40
        cmbYear.DropDownStyle = ComboBoxStyle.DropDownList
        cmbMonth.DropDownStyle = ComboBoxStyle.DropDownList
        cmbDekad.DropDownStyle = ComboBoxStyle.DropDownList

        frmInput2.MaximizeBox = False
        frmInput2.MinimizeBox = False
        frmInput2.AcceptButton = ok
        frmInput2.CancelButton = cancel
        frmInput2.StartPosition = FormStartPosition.CenterScreen
        frmInput2.Controls.Add(ok)
        frmInput2.Controls.Add(cancel)
        frmInput2.Controls.Add(cmbYear)
        frmInput2.Controls.Add(cmbMonth)
        frmInput2.Controls.Add(cmbDekad)
        frmInput2.Controls.Add(YearLabel)
        frmInput2.Controls.Add(MonthLabel)
        frmInput2.Controls.Add(DekadLabel)
        frmInput2.Controls.Add(SelectLabel)
        AddHandler ok.Click, AddressOf cmdDateSelectOK_Click
        AddHandler cancel.Click, AddressOf cmdComboBoxSelectCancel_Click
        RemoveHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
        AddHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
        frmInput2.Update()
        frmInput2.ShowDialog()
    End Sub

    ''' <summary>
    ''' Appends optional station-location and dekad-column lines indented four spaces, matching the
    ''' lines inside a FILEDETAILS block.
    ''' </summary>
    Private Sub InsertExtraMultistationFileDetailsTemplateToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles InsertExtraMultistationFileDetailsTemplateToolStripMenuItem.Click
        Dim x As String = RichTextBox1.Text
        x = x & "    STNLOCNFILE <put_multistation_File_here>" & vbCrLf
        x = x & "    STNLOCNDELIMITER <put_delimiter_here>" & vbCrLf
        x = x & "    STNLOCNMISSINGVAL <put_stations_miss_val_here>" & vbCrLf
        x = x & "    STNLOCNNUMHDRLINES <put_number_hdr_lines_here>" & vbCrLf
        x = x & "    STNLOCNIDCOL <put_stn_id_column_here>" & vbCrLf
        x = x & "    STNLOCNIGNORECASE <True/False>" & vbCrLf
        x = x & "    DEK01TO18COLS <put_dek1_column_here> <put_dek18_column_here>" & vbCrLf
        x = x & "    DEK19TO36COLS <put_dek19_column_here> <put_dek36_column_here>" & vbCrLf
        x = x & "    DEK01COL <put_dek1_column_here>" & vbCrLf
        x = x & "    DEK07COL <put_dek7_column_here>" & vbCrLf
        x = x & "    DEK34COL <put_dek34_column_here>" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Appends optional interpolation settings indented two spaces, the same indent as the lines
    ''' inside the IRE and INTERPOLATE blocks.
    ''' </summary>
    Private Sub InsertExtraIRELoopOpTemplateToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles InsertExtraIRELoopOpTemplateToolStripMenuItem.Click
        Dim x As String = RichTextBox1.Text
        x = x & "  SEARCHRADIUS <value_in_km>" & vbCrLf
        x = x & "  WEIGHTPOWER <value_eg_2_is_recommended>" & vbCrLf
        x = x & "  MINSTNS <min_num_stations_for_calculating_interpolated_value>" & vbCrLf
        x = x & "  MAXSTNS <max_num_stations_for_calculating_interpolated_value>" & vbCrLf
        x = x & "  MAXEFFECTIVEDIST <value_in_km>" & vbCrLf
        x = x & "  MAXRATIO <value_3_is_recommended>" & vbCrLf
        x = x & "  INTERPOLATIONALGORITHM <idw_o or idw_s>" & vbCrLf
        x = x & "  COINTERPOLATIONTYPE <ratio or ratio_and_anom or regression>" & vbCrLf
        x = x & "  FUZZFACTOR <value_1_is_recommended>" & vbCrLf
        x = x & "  UNBIASRFE <True/False>" & vbCrLf
        x = x & "  FORCEDLONGRANGEVAL <value>" & vbCrLf
        x = x & "  OUTPIXELSIZE <OutputPixelSizeInDegrees>" & vbCrLf
        x = x & "  DIAGNOSTICOUTPUTS <True/False>" & vbCrLf
        x = x & "  OUTPUTSTATSFILE <put_output_file_for_statistics_here>" & vbCrLf
        x = x & "  UPPERLEFT_XY <x_value> <y_value>" & vbCrLf
        x = x & "  LOWERRIGHT_XY <x_value> <y_value>" & vbCrLf
        x = x & "  GETMAPLIMITS_FROMVECTORFILE <vector_file>" & vbCrLf
        x = x & "  ALLOWNEGATIVESTATIONVALUES <True_Or_False>" & vbCrLf
        x = x & "  MINPERMISSIBLEVALUE <value>" & vbCrLf
        x = x & "  MAXPERMISSIBLEVALUE <value>" & vbCrLf
        x = x & "  MINCROSSVALDIST <value>" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Appends an INTERPOLATE block: station input lines, date bracket, output pixel size and
    ''' sample grid, output naming and missing-value range.
    ''' </summary>
    Private Sub InsertInterpolateLoopTemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertInterpolateLoopTemplateToolStripMenuItem.Click
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN INTERPOLATE" & vbCrLf
        x = x & "  STATIONFOLDER <put_station_folder_here>" & vbCrLf
        x = x & "  STATIONPREFIX <put_station_prefix_here>" & vbCrLf
        x = x & "  STATIONDATEFORMAT <put_station_date_format_here>" & vbCrLf
        x = x & "  STATIONSUFFIX <put_station_suffix_here>" & vbCrLf
        x = x & "  DELIMITER <put_delimiter_here>" & vbCrLf
        x = x & "  DATEBRACKET FROM <put_1st_date_here> TO <put_last_date_here>" & vbCrLf
        x = x & "  OUTPIXELSIZE <put_output_pixel_size_here>" & vbCrLf
        x = x & "  OUTSAMPLEGRID <put_output_sample_grid_here>" & vbCrLf
        x = x & "  OUTPUTFOLDER <put_output_folder_here>" & vbCrLf
        x = x & "  OUTPUTPREFIX <put_output_prefix_here>" & vbCrLf
        x = x & "  OUTPUTDATEFORMAT <put_output_date_here>" & vbCrLf
        x = x & "  OUTPUTSUFFIX <put_output_suffix_here>" & vbCrLf
        x = x & "  MISSINGVALUERANGE <put_smallest_missval_here> <put_largest_missval_here>" & vbCrLf
        x = x & "END INTERPOLATE" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Appends a GRIDALGEBRA block followed by plain explanatory text listing functions, operators
    ''' and the If form. The text after END GRIDALGEBRA has to be deleted before a run, as its own
    ''' first line says. The last line names three of the KeyDown shortcuts and ends with no line
    ''' break.
    ''' </summary>
    Private Sub InsertAlgebraTemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertAlgebraTemplateToolStripMenuItem.Click
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN GRIDALGEBRA" & vbCrLf
        x = x & "  SETOUTPUTFOLDER <folder>" & vbCrLf
        x = x & "  SETANALYSISIMAGE <filename>" & vbCrLf
        x = x & "  SETFILENAME <variable> <filename>" & vbCrLf
        x = x & "  MISSINGVALUERANGE <fromvalue> <tovalue>" & vbCrLf
        x = x & "  SAVE <variable> [<filename>]" & vbCrLf
        x = x & "  SAVEAS16BIT <variable> [<filename>]" & vbCrLf
        x = x & "  SAVEAS8BIT <variable> [<filename>]" & vbCrLf
        x = x & "  SAVEASOPTIMUM <variable> [<filename>]" & vbCrLf
        x = x & "  SAVEASOPTIMUMINT <variable> [<filename>]" & vbCrLf
        x = x & "  avar=aconstant " & vbCrLf
        x = x & "  avar=" & Chr(34) & "<afilename>" & Chr(34) & vbCrLf
        x = x & "  avar=<an_expression> " & vbCrLf
        x = x & "  SHOW " & Chr(34) & "<afilename>" & Chr(34) & vbCrLf
        x = x & "  SHOW avar" & vbCrLf
        x = x & "END GRIDALGEBRA" & vbCrLf
        x = x & "" & vbCrLf
        x = x & "" & vbCrLf
        x = x & "The following text is for explanation purposes only and should be removed from the final batch filr to be processed" & vbCrLf
        x = x & "" & vbCrLf
        x = x & "Available Algebra Functions are as follows:" & vbCrLf
        x = x & "Usage: Variable2=Function(Variable1)" & vbCrLf
        x = x & " and the functions are..." & vbCrLf
        x = x & "  abs" & vbCrLf
        x = x & "  acos" & vbCrLf
        x = x & "  asin" & vbCrLf
        x = x & "  atan" & vbCrLf
        x = x & "  ceiling" & vbCrLf
        x = x & "  cos" & vbCrLf
        x = x & "  cosh" & vbCrLf
        x = x & "  exp" & vbCrLf
        x = x & "  floor" & vbCrLf
        x = x & "  log" & vbCrLf
        x = x & "  log10" & vbCrLf
        x = x & "  round" & vbCrLf
        x = x & "  sign" & vbCrLf
        x = x & "  sin" & vbCrLf
        x = x & "  sinh" & vbCrLf
        x = x & "  sqrt" & vbCrLf
        x = x & "  tan" & vbCrLf
        x = x & "  tanh" & vbCrLf
        x = x & "  truncate" & vbCrLf
        x = x & "  deg2rad" & vbCrLf
        x = x & "  rad2deg" & vbCrLf
        x = x & vbCrLf
        x = x & "Usage: Variable3=Function(Variable1, Variable2)" & vbCrLf
        x = x & " and the functions are..." & vbCrLf
        x = x & "  atan2" & vbCrLf
        x = x & "  bigmul" & vbCrLf
        x = x & "  ieeeremainder" & vbCrLf
        x = x & "  log" & vbCrLf
        x = x & "  max" & vbCrLf
        x = x & "  min" & vbCrLf
        x = x & "  pow" & vbCrLf
        x = x & "  round" & vbCrLf
        x = x & "  divrem" & vbCrLf
        x = x & vbCrLf
        x = x & "Usage: Variable3=Variable1<>Variable2, where <> represents a mathematical operation" & vbCrLf
        x = x & " and the mathematical operations are..." & vbCrLf
        x = x & "  /" & vbCrLf
        x = x & "  *" & vbCrLf
        x = x & "  +" & vbCrLf
        x = x & "  -" & vbCrLf
        x = x & vbCrLf
        x = x & "You can also use the 'If' Conditional statement" & vbCrLf
        x = x & "Usage: Variable3=If(Condition, Variable1, Variable2)" & vbCrLf
        x = x & "e.g.: Var3=If(Var2>Var1, 0, Var2*3)" & vbCrLf
        x = x & "With the If condition, you can use the following conditional operators" & vbCrLf
        x = x & "  >" & vbCrLf
        x = x & "  <" & vbCrLf
        x = x & "  >=" & vbCrLf
        x = x & "  <=" & vbCrLf
        x = x & "  <> (not equal to)" & vbCrLf
        x = x & "  == (equal to)" & vbCrLf
        x = x & vbCrLf
        x = x & vbCrLf
        x = x & "Use special commands Ctrl+Shift+F, Ctrl+F, Ctrl+Shift+A for some quick shortcuts"
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Asks frmGetSpatialExtent for an extent and pastes UPPERLEFT_XY and LOWERRIGHT_XY lines at
    ''' the caret through the clipboard. Nothing is pasted unless that dialog returns OK.
    ''' </summary>
    Private Sub InsertMapLimitsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertMapLimitsToolStripMenuItem.Click
        Dim x As String = ""
        Dim theform As New frmGetSpatialExtent
        If theform.ShowDialog() = DialogResult.OK Then
            Dim ULx As String
            Dim ULy As String
            Dim LRx As String
            Dim LRy As String
            ' Five decimals are kept only for a raster extent without the 5 percent margin;
            ' otherwise two, so 12.3456789 becomes 12.34568 in the first case and 12.35 in the
            ' second.
            If theform.optRaster.Checked And Not theform.chkAdd5pct.Checked Then
                ULx = Math.Round(theform.ext_ULxGeo, 5)
                ULy = Math.Round(theform.ext_ULyGeo, 5)
                LRx = Math.Round(theform.ext_LRxGeo, 5)
                LRy = Math.Round(theform.ext_LRyGeo, 5)
            Else
                ULx = Math.Round(theform.ext_ULxGeo, 2)
                ULy = Math.Round(theform.ext_ULyGeo, 2)
                LRx = Math.Round(theform.ext_LRxGeo, 2)
                LRy = Math.Round(theform.ext_LRyGeo, 2)
            End If

            x = "  UPPERLEFT_XY " + ULx & " " & ULy & vbCrLf
            x = x & "  LOWERRIGHT_XY " + LRx & " " & LRy & vbCrLf
            Clipboard.SetText(x)
            RichTextBox1.Paste()

        End If
    End Sub

    ''' <summary>
    ''' Starts HH.EXE on the help file in the help folder under the application base directory,
    ''' passing -mapid with a fixed number; Shell returns the new process id, which is kept in
    ''' programid.
    ''' </summary>
    Private Sub HelpToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles HelpToolStripMenuItem1.Click
        Dim programid As Integer
        ' HH.EXE is looked for in the Windows folder.
        Dim sispath As String = Environment.GetFolderPath(Environment.SpecialFolder.Windows) & "\"
        programid = Shell(sispath & "HH.EXE -mapid 12042 """ & System.AppDomain.CurrentDomain.BaseDirectory & "help\geoclim.chm""", AppWinStyle.NormalFocus)
    End Sub

    ''' <summary>
    ''' Appends a VALIDATERFE block: station and grid input lines, date bracket, statistics output
    ''' file and missing-value range.
    ''' </summary>
    Private Sub InsertValidateRFELoopTemplateToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles InsertValidateRFELoopTemplateToolStripMenuItem.Click
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN VALIDATERFE" & vbCrLf
        x = x & "  STATIONFOLDER <put_station_folder_here>" & vbCrLf
        x = x & "  STATIONPREFIX <put_station_prefix_here>" & vbCrLf
        x = x & "  STATIONDATEFORMAT <put_station_date_format_here>" & vbCrLf
        x = x & "  STATIONSUFFIX <put_station_suffix_here>" & vbCrLf
        x = x & "  DELIMITER <put_delimiter_here>" & vbCrLf
        x = x & "  GRIDFOLDER <put_grid_folder_here>" & vbCrLf
        x = x & "  GRIDPREFIX <put_grid_prefix_here>" & vbCrLf
        x = x & "  GRIDDATEFORMAT <put_grid_date_format_here>" & vbCrLf
        x = x & "  GRIDSUFFIX <put_grid_suffix_here>" & vbCrLf
        x = x & "  DATEBRACKET FROM <put_1st_date_here> TO <put_last_date_here>" & vbCrLf
        x = x & "  OUTPUTSTATSFILE <put_output_file_for_statistics_here>" & vbCrLf
        x = x & "  MISSINGVALUERANGE <put_smallest_missval_here> <put_largest_missval_here>" & vbCrLf
        x = x & "END VALIDATERFE" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Appends an UNBIASRFE block in three groups separated by blank lines: the RFE input and
    ''' output lines, the rainfall climatology lines and the RFE averages lines.
    ''' </summary>
    Private Sub InsertUnbiasRFELoopTemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertUnbiasRFELoopTemplateToolStripMenuItem.Click
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN UNBIASRFE" & vbCrLf
        x = x & "  RFEFOLDER <put_rfe_folder_here>" & vbCrLf
        x = x & "  RFEPREFIX <put_rfe_prefix_here>" & vbCrLf
        x = x & "  RFEDATEFORMAT <put_rfe_date_format_here>" & vbCrLf
        x = x & "  RFESUFFIX <put_rfe_suffix_here>" & vbCrLf
        x = x & "  OUTPUTFOLDER <put_output_folder_here>" & vbCrLf
        x = x & "  OUTPUTPREFIX <put_output_prefix_here>" & vbCrLf
        x = x & "  OUTPUTDATEFORMAT <put_output_date_here>" & vbCrLf
        x = x & "  OUTPUTSUFFIX <put_output_suffix_here>" & vbCrLf
        x = x & "  DATEBRACKET FROM <put_1st_date_here> TO <put_last_date_here>" & vbCrLf
        x = x & "  MISSINGVALUERANGE <put_smallest_missval_here> <put_largest_missval_here>" & vbCrLf
        x = x & "" & vbCrLf
        x = x & "  RAINCLIMFOLDER <put_rainfallclimatology_folder_here>" & vbCrLf
        x = x & "  RAINCLIMPREFIX <put_rainfallclimatology_prefix_here>" & vbCrLf
        x = x & "  RAINCLIMDATEFORMAT <put_rainfallclimatology_date_format_here>" & vbCrLf
        x = x & "  RAINCLIMSUFFIX <put_rainfallclimatology_suffix_here>" & vbCrLf
        x = x & "" & vbCrLf
        x = x & "  RFEAVGFOLDER <put_rfeaverages_folder_here>" & vbCrLf
        x = x & "  RFEAVGPREFIX <put_rfeaverages_prefix_here>" & vbCrLf
        x = x & "  RFEAVGDATEFORMAT <put_rfeaverages_date_format_here>" & vbCrLf
        x = x & "  RFEAVGSUFFIX <put_rfeaverages_suffix_here>" & vbCrLf
        x = x & "END UNBIASRFE" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Writes the editor text to tempFile on every tick, whether or not there are unsaved edits. It
    ''' leaves currentFile and UnsavedChanges alone, so auto-save does not count as saving and
    ''' leaving still asks.
    ''' </summary>
    Private Sub TimerAutoSave_Tick(sender As System.Object, e As System.EventArgs) Handles TimerAutoSave.Tick
        SaveCurrentTextToTempFile()
    End Sub

    ''' <summary>
    ''' Sets a fixed-width font. When currentFile is already set at load, the form starts clean with
    ''' the file's name as caption, clearing any UnsavedChanges an earlier assignment of the text
    ''' would have set.
    ''' </summary>
    Private Sub frmTextEditor_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        RichTextBox1.Font = New Font("Courier New", 10)
        If Not currentFile = "" Then
            UnsavedChanges = False
            Me.Text = "GeoCLIM Batch Text Editor - " & System.IO.Path.GetFileName(currentFile)
        End If
    End Sub

    ''' <summary>
    ''' Appends a DOWNLOAD block offering two forms of DATEBRACKET, a fixed range or a count of
    ''' dekads counted back.
    ''' </summary>
    Private Sub InsertDownloadDataTemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertDownloadDataTemplateToolStripMenuItem.Click
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN DOWNLOAD" & vbCrLf
        x = x & "  DATAREGION <put_existing_dataregion_here>" & vbCrLf
        x = x & "  DATAPARAMETERS <Paameter1> <Parameter2> <etc>" & vbCrLf
        x = x & "  DATEBRACKET FROM <put_1st_date_here> TO <put_last_date_here>" & vbCrLf
        x = x & "  DATEBRACKET FROM NOWDEKAD$ SUBTRACT <number_of_dekads>" & vbCrLf
        x = x & "  DATADURATION <Day, Dekad etc>" & vbCrLf
        x = x & "END DOWNLOAD" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Appends a CALCENHANCEDWRSIFORECAST block. With the ShowAllMenus marker file it also adds
    ''' crop-failure, wilting, simulated-dekad and analog-year lines, including a nested
    ''' AREAANALOGFILES block that takes one file per line.
    ''' </summary>
    Private Sub InsertCalcEnhancedWRSIForecastTemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN CALCENHANCEDWRSIFORECAST" & vbCrLf
        x = x & "  REGION <put_existing_region_here>" & vbCrLf
        x = x & "  CROPTYPE <put_existing_crop_here_eg_maize>" & vbCrLf
        x = x & "  GROWINGPERIOD default <or_EXISTINGFILE_value_or_NUMBEROFDEKADS_value>" & vbCrLf
        x = x & "  SOSDEF CALCULATED rain DEKAD1THRESHOLD 25 DEKAD2PLUS3THRESHOLD 20 IGNORECLIMSOS false MAXDEKSEARLY 3 EXCLUDEINCOMPLETEAREAS True/False INCOMPLETENESSTHRESHOLD 90 <or_SOSOFFSET_value_or_SOSDEKAD_value_or_AVERAGE_or_EXISTINGFILE_filename>" & vbCrLf
        x = x & "  or..." & vbCrLf
        x = x & "  SOSDEF CALCULATED SOILMOISTURETHRESHOLD 30 IGNORECLIMSOS false MAXDEKSEARLY 3" & vbCrLf
        If IO.File.Exists(ProgramSettingsFilesDirectory & "ShowAllMenus") Then
            x = x & "  CROPFAILURE WRSITHRESHOLD 30 <or_SOILMOISTURETHRESHOLD_5> RECALCSOSAFTERFAIL True/False PCLGPRESTARTLIMIT 40" & vbCrLf
            x = x & "  ENABLEPERMANENTWILTING True/False" & vbCrLf
            x = x & "  SIMULATECURRENTDEKAD True/False <value>" & vbCrLf
            x = x & "  ENHANCEDFORECAST True/False" & vbCrLf
            x = x & "  USEANALOGSTOCALCSOS True/False" & vbCrLf
            x = x & "  USELAST5YEARS True/False" & vbCrLf
            x = x & "  ANALOGYEARS <put_year_here>" & vbCrLf
            x = x & "  USEAREASPECIFICANALOGS True/False" & vbCrLf
            x = x & "  BEGIN AREAANALOGFILES" & vbCrLf
            x = x & "    <put_files_here_one_line_per_file>" & vbCrLf
            x = x & "  END AREAANALOGFILES" & vbCrLf
        End If

        x = x & "  WHCDEF default <or_EXISTINGFILE_filename_or_MILLIMETERS_value>" & vbCrLf
        x = x & "  INITIALYEAR <put_year_here>" & vbCrLf
        x = x & "  OUTPUTFOLDER <put_output_folder_here>" & vbCrLf
        x = x & "  OUTPUTFILEPREFIX " & Chr(34) & "*" & Chr(34) & "<or_other_file_prefix>" & vbCrLf
        x = x & "END CALCWRSI" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Appends a CALCBESTWRSI block; the ShowAllMenus marker file adds crop-failure, wilting,
    ''' simulated-dekad and PLANTINGWINDOW lines.
    ''' </summary>
    Private Sub InsertCalcBestWRSIForecastTemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN CALCBESTWRSI" & vbCrLf
        x = x & "  REGION <put_existing_region_here>" & vbCrLf
        x = x & "  CROPTYPE <put_existing_crop_here_eg_maize>" & vbCrLf
        x = x & "  GROWINGPERIOD default <or_EXISTINGFILE_value_or_NUMBEROFDEKADS_value>" & vbCrLf
        x = x & "  SOSDEF CALCULATED rain DEKAD1THRESHOLD 25 DEKAD2PLUS3THRESHOLD 20 IGNORECLIMSOS false MAXDEKSEARLY 3 EXCLUDEINCOMPLETEAREAS True/False INCOMPLETENESSTHRESHOLD 90 <or_SOSOFFSET_value_or_SOSDEKAD_value_or_AVERAGE_or_EXISTINGFILE_filename>" & vbCrLf
        x = x & "  or..." & vbCrLf
        x = x & "  SOSDEF CALCULATED SOILMOISTURETHRESHOLD 30 IGNORECLIMSOS false MAXDEKSEARLY 3" & vbCrLf
        If IO.File.Exists(ProgramSettingsFilesDirectory & "ShowAllMenus") Then
            x = x & "  CROPFAILURE WRSITHRESHOLD 30 <or_SOILMOISTURETHRESHOLD_5> RECALCSOSAFTERFAIL True/False PCLGPRESTARTLIMIT 40" & vbCrLf
            x = x & "  ENABLEPERMANENTWILTING True/False" & vbCrLf
            x = x & "  SIMULATECURRENTDEKAD True/False <value>" & vbCrLf
            x = x & "  PLANTINGWINDOW <value_eg_15>" & vbCrLf
        End If

        x = x & "  WHCDEF default <or_EXISTINGFILE_filename_or_MILLIMETERS_value>" & vbCrLf
        x = x & "  INITIALYEAR <put_year_here>" & vbCrLf
        x = x & "  OUTPUTFOLDER <put_output_folder_here>" & vbCrLf
        x = x & "  OUTPUTFILEPREFIX " & Chr(34) & "*" & Chr(34) & "<or_other_file_prefix>" & vbCrLf
        x = x & "END CALCWRSI" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Appends the shortest CALCNEWWRSI block: the year list plus the ISDEKADALRUN line.
    ''' </summary>
    Private Sub InsertCalcNewWRSIBasicTemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN CALCNEWWRSI" & vbCrLf
        x = x & "  INITIALYEAR <put_year1_here> <put_year2_here> <put_year3_here> <put_year_etc_here>" & vbCrLf
        x = x & "  ISDEKADALRUN True/False <value>" & vbCrLf
        x = x & "END CALCWRSI" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Same layout as the full CALCWRSI template, plus SOSPENTAD and ISPENTADALRUN lines; the
    ''' ShowAllMenus marker file again chooses between the long and short SOSDEF sets.
    ''' </summary>
    Private Sub InsertCalcNewWRSICompleteTemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN CALCNEWWRSI" & vbCrLf
        x = x & "  REGION <put_existing_region_here>" & vbCrLf
        x = x & "  CROPTYPE <put_existing_crop_here_eg_maize>" & vbCrLf
        x = x & "  GROWINGPERIOD default <or_EXISTINGFILE_value_or_NUMBEROFDEKADS_value>" & vbCrLf
        x = x & "  SOSDEF CALCULATED rain DEKAD1THRESHOLD 25 DEKAD2PLUS3THRESHOLD 20 IGNORECLIMSOS false MAXDEKSEARLY 3 EXCLUDEINCOMPLETEAREAS True/False INCOMPLETENESSTHRESHOLD 90 <or_SOSOFFSET_value_or_SOSDEKAD_value_or_AVERAGE_or_EXISTINGFILE_filename>" & vbCrLf
        x = x & "  SOSDEF SOSDEKAD_value_or_AVERAGE_or_EXISTINGFILE_filename>" & vbCrLf
        x = x & "  SOSDEF SOSPENTAD_value_or_AVERAGE_or_EXISTINGFILE_filename>" & vbCrLf
        x = x & "  or..." & vbCrLf
        If IO.File.Exists(ProgramSettingsFilesDirectory & "ShowAllMenus") Then
            x = x & "  SOSDEF CALCULATED SOILMOISTURETHRESHOLD 30 IGNORECLIMSOS false MAXDEKSEARLY 3 USENEARESTTODESIREDPRACTICALPLANTINGDEKAD True/False USEDESIREDPLANTINGDEKADONLY_IFVALID True/False DESIREDPLANTINGDEKAD 0" & vbCrLf
            x = x & "  or..." & vbCrLf
            x = x & "  SOSDEF CALCULATED TOP15CMSOILWATERTHRESHOLD 10 IGNORECLIMSOS false MAXDEKSEARLY 3 USENEARESTTODESIREDPRACTICALPLANTINGDEKAD True/False USEDESIREDPLANTINGDEKADONLY_IFVALID True/False DESIREDPLANTINGDEKAD 0" & vbCrLf
            x = x & "  CROPFAILURE WRSITHRESHOLD 30 <or_SOILMOISTURETHRESHOLD_5> RECALCSOSAFTERFAIL True/False PCLGPRESTARTLIMIT 40" & vbCrLf
            x = x & "  ENABLEPERMANENTWILTING True/False" & vbCrLf
            x = x & "  SIMULATECURRENTDEKAD True/False <value>" & vbCrLf
        Else
            x = x & "  SOSDEF CALCULATED SOILMOISTURETHRESHOLD 30 IGNORECLIMSOS false MAXDEKSEARLY 3" & vbCrLf
        End If

        x = x & "  WHCDEF default <or_EXISTINGFILE_filename_or_MILLIMETERS_value>" & vbCrLf
        x = x & "  PETDEF current <or_AVERAGE>" & vbCrLf
        x = x & "  PRECIPDEF current <or_AVERAGE>" & vbCrLf
        x = x & "  INITIALYEAR <put_year_here>" & vbCrLf
        x = x & "  OUTPUTFOLDER <put_output_folder_here>" & vbCrLf
        x = x & "  OUTPUTFILEPREFIX " & Chr(34) & "*" & Chr(34) & "<or_other_file_prefix>" & vbCrLf
        x = x & "  ISDEKADALRUN True/False <value>" & vbCrLf
        x = x & "  ISPENTADALRUN True/False <value>" & vbCrLf
        x = x & "END CALCWRSI" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Appends the shortest CALCNEWSOS block: the year list plus the ISDEKADALRUN line.
    ''' </summary>
    Private Sub InsertCalcNewSOSBasicTemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN CALCNEWSOS" & vbCrLf
        x = x & "  INITIALYEAR <put_year1_here> <put_year2_here> <put_year3_here> <put_year_etc_here>" & vbCrLf
        x = x & "  ISDEKADALRUN True/False <value>" & vbCrLf
        x = x & "END CALCSOS" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Same layout as the full CALCSOS template under the CALCNEWSOS name, with GO_BEYOND_DEK36
    ''' added only when the ShowAllMenus marker file exists.
    ''' </summary>
    Private Sub InsertCalcNewSOSCompleteTemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Dim x As String = RichTextBox1.Text
        x = x & "BEGIN CALCNEWSOS" & vbCrLf
        x = x & "  REGION <put_existing_region_here>" & vbCrLf
        x = x & "  SOSDEF CALCULATED rain DEKAD1THRESHOLD 25 DEKAD2PLUS3THRESHOLD 20 IGNORECLIMSOS false MAXDEKSEARLY 3 <or_SOSOFFSET_value>" & vbCrLf
        x = x & "  or..." & vbCrLf
        x = x & "  SOSDEF CALCULATED SOILMOISTURETHRESHOLD 30 IGNORECLIMSOS false MAXDEKSEARLY 3 EXCLUDEINCOMPLETEAREAS True/False INCOMPLETENESSTHRESHOLD 90" & vbCrLf
        If System.IO.File.Exists(WRSI.ProgramSettingsFilesDirectory & "ShowAllMenus") Then
            x = x & "  GO_BEYOND_DEK36 True/False" & vbCrLf
        End If
        x = x & "  CROPFAILURE WRSITHRESHOLD 30 <or_SOILMOISTURETHRESHOLD_5> RECALCSOSAFTERFAIL True/False PCLGPRESTARTLIMIT 40" & vbCrLf
        x = x & "  WHCDEF default <or_EXISTINGFILE_filename_or_MILLIMETERS_value>" & vbCrLf
        x = x & "  INITIALYEAR <put_year1_here> <put_year2_here> <put_year3_here> <put_year_etc_here>" & vbCrLf
        x = x & "  OUTPUTFOLDER <put_output_folder_here>" & vbCrLf
        x = x & "  OUTPUTFILEPREFIX " & Chr(34) & "*" & Chr(34) & "<or_other_file_prefix>" & vbCrLf
        x = x & "END CALCSOS" & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Appends a single IMPORT line with a file-name placeholder.
    ''' </summary>
    Private Sub InsertImportPPTPETTemplateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertImportPPTPETTemplateToolStripMenuItem.Click
        Dim x As String = RichTextBox1.Text
        x = x & "IMPORT DEKADAL/PENTADAL PPT/PET FILE <FileName> " & vbCrLf
        RichTextBox1.Text = x
    End Sub

    ''' <summary>
    ''' Only changes WorkingFolder, adding a trailing backslash, and types nothing; later shortcut
    ''' dialogs start in the new folder.
    ''' </summary>
    Private Sub SetWorkingFolderToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SetWorkingFolderToolStripMenuItem.Click
        If Not WorkingFolder = "" Then
            FolderBrowserDialog1.SelectedPath = WorkingFolder
        End If
        If (FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            Dim mydir As String = FolderBrowserDialog1.SelectedPath
            If Not mydir.EndsWith("\") Then
                mydir &= "\"
            End If
            WorkingFolder = mydir
        End If
    End Sub

    ''' <summary>
    ''' Appends a single MAKEGRAPHIC line with placeholders for a raster file, a colour table or
    ''' ramp, and a vector file.
    ''' </summary>
    Private Sub InsertMakeGraphicTemplateToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles InsertMakeGraphicTemplateToolStripMenuItem.Click
        Dim x As String = RichTextBox1.Text
        x = x & "MAKEGRAPHIC <rasterfile> <colortable/ramp> <vectorfile> " & vbCrLf
        RichTextBox1.Text = x
    End Sub
End Class
