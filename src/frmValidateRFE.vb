' Collects a station file, a rainfall estimate raster, an output path, a delimiter and a
' missing-value range, then runs validation in a console window. The Load handler fills the
' delimiter table whose positions match the combo box items. OK checks the inputs in a fixed
' order, reports only the first that fails and opens the matching browse dialog. Only when every
' check passes does it copy the values into the shared anIREstr and IREstruct fields and show
' ConsoleWindow modally.
Imports System.IO

Public Class frmValidateRFE
    ''' <summary>
    ''' Filled by the Load handler; each index must match the item at the same position in
    ''' cmbDelimiter.
    ''' </summary>
    Dim delimiters As String()

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If Not File.Exists(txtstnfile.Text) Then
            MsgBox("Please specify a valid text file with station data before proceeding", MsgBoxStyle.Exclamation, "Missing Parameters")
            txtstnfile.Focus()
            btnbrowsecsv.PerformClick()
        ElseIf Not File.Exists(txtBgFile.Text) Then
            MsgBox("Please specify a valid rainfall estimate file before proceeding", MsgBoxStyle.Exclamation, "Missing Parameters")
            txtBgFile.Focus()
            btnbrowsebil.PerformClick()
        ElseIf txtOutput.Text = "" Then
            MsgBox("Please specify a valid output file before proceeding", MsgBoxStyle.Exclamation, "Missing Parameters")
            txtOutput.Focus()
            btnBrowseOutput.PerformClick()
        ElseIf cmbDelimiter.SelectedIndex = -1 Then
            MsgBox("Please specify a delimitier before proceeding", MsgBoxStyle.Exclamation, "Missing Parameters")
            cmbDelimiter.DroppedDown = True
        ElseIf Not IsNumeric(txtMissingFrom.Text) OrElse Not IsNumeric(txtMissingTo.Text) Then
            MsgBox("Please specify numeric missing values before proceeding", MsgBoxStyle.Exclamation, "Missing Parameters")
            txtMissingFrom.Focus()
        Else
            Dim newform As New ConsoleWindow
            newform.processfunction = "validate1rfe"
            newform.wrapper.theProcess = "validate1rfe"

            anIREstr.STATION = txtstnfile.Text 'Rainfall Station File
            anIREstr.GRID = txtBgFile.Text 'background file 

            anIREstr.OUTPUT = txtOutput.Text
            ' The delimiter is looked up by combo position, so index 3 yields a tab character.
            IREstruct.STATIONDELIMITER = delimiters(cmbDelimiter.SelectedIndex)
            anIREstr.MISSINGVALUEFROM = CInt(txtMissingFrom.Text)
            anIREstr.MISSINGVALUETO = CInt(txtMissingTo.Text)

            ' The dialog blocks until the console closes, so all settings must be assigned before
            ' this call.
            newform.ShowDialog()
        End If
    End Sub

    Private Sub frmValidateRFE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' ReDim with upper bound 3 gives four slots, indices 0 to 3.
        ReDim delimiters(3)
        delimiters(0) = ","
        delimiters(1) = ";"
        delimiters(2) = " "
        delimiters(3) = vbTab
        ' Comma is the default, so the delimiter check on OK passes unless the user clears the
        ' selection.
        cmbDelimiter.SelectedIndex = 0
    End Sub

    Private Sub btnbrowsecsv_Click(sender As Object, e As EventArgs) Handles btnbrowsecsv.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please Rainfall Station File"
        OpenFileDialog1.Filter = "Rainfall Station files (*.csv)|*.csv|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        ' Clearing FileName stops the previous selection from prefilling the dialog.
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtstnfile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnbrowsebil_Click(sender As Object, e As EventArgs) Handles btnbrowsebil.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select Rainfall Estimate File"
        OpenFileDialog1.Filter = "RFE Rainfall Raster files (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtBgFile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnBrowseOutput_Click(sender As Object, e As EventArgs) Handles btnBrowseOutput.Click
        ' Allows a file that does not exist yet, but asks before replacing one that does.
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.Title = "Please select Output File"
        SaveFileDialog1.Filter = "CSV Text File (*.csv)|*.csv|All files (*.*)|*.*"
        SaveFileDialog1.AddExtension = True
        OpenFileDialog1.FileName = ""
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtOutput.Text = SaveFileDialog1.FileName
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim dirs As String
        Dim retval As Integer

        ' The Windows folder, e.g. C:\Windows\.
        dirs = Environment.GetFolderPath(Environment.SpecialFolder.Windows) & "\"
        ' Starts the Windows HTML Help viewer on the help file under the application folder,
        ' passing -mapid to open a specific topic; Shell returns the viewer's process id.
        retval = Shell(dirs & "HH.EXE -mapid 12046 """ & System.AppDomain.CurrentDomain.BaseDirectory + "help\geoclim.chm""", AppWinStyle.NormalFocus)
    End Sub
End Class
