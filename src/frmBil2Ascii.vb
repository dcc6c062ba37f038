''' <summary>
''' Lets the user pick a BIL input file, an output file and a delimiter, then hands them to
''' gisfunctions.ConvertImgDataTypes.Bil2Ascii for conversion to delimited text. The browse buttons
''' only fill the text boxes, which cmdOK_Click reads when pressed. The Load handler fills the
''' delimiter tables that cmdOK_Click indexes by the combo box selection. If no output path is
''' given, one is built from the input path.
''' </summary>
Public Class frmBil2Ascii
    ''' <summary>
    ''' Quoted delimiter names, in the same index order as Delimiters2.
    ''' </summary>
    Dim Delimiters(5) As String
    ''' <summary>
    ''' The delimiter characters themselves; only indices 0 to 4 are filled, so the combo box order
    ''' must match them.
    ''' </summary>
    Dim Delimiters2(5) As String

    Private Sub cndBrowseVector_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cndBrowseBilFile.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please Select a Bil File (bil)"
        OpenFileDialog1.Filter = "Bil File (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        ' Clears any earlier pick so the dialog opens with no file name preselected.
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            txtBilFile.Text = OpenFileDialog1.FileName
        End If
    End Sub
    Private Sub cmdBrowseOutputFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseOutputFile.Click
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Title = "Please Specify an Output File \"
        SaveFileDialog1.Filter = "Comma Separated Values (*.csv)|*.csv|Text File(*.txt)|*.txt|All files (*.*)|*.*"
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.AddExtension = True
        ' Reuses the current output path to seed the dialog when one is already typed.
        If txtOutputFile.Text <> "" Then
            SaveFileDialog1.InitialDirectory = txtOutputFile.Text
            SaveFileDialog1.FileName = txtOutputFile.Text
        Else
            SaveFileDialog1.FileName = ""
        End If
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtOutputFile.Text = SaveFileDialog1.FileName
        End If

    End Sub

    Private Sub frmBil2Ascii_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Delimiters(0) = Chr(34) & "comma" & Chr(34)
        Delimiters(1) = Chr(34) & "semicolon" & Chr(34)
        Delimiters(2) = Chr(34) & "period" & Chr(34)
        Delimiters(3) = Chr(34) & "space" & Chr(34)
        Delimiters(4) = Chr(34) & "tab" & Chr(34)

        Delimiters2(0) = ","
        Delimiters2(1) = ";"
        Delimiters2(2) = "."
        Delimiters2(3) = " "
        ' Chr(9) is the tab character.
        Delimiters2(4) = Chr(9)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Without an existing input file and a chosen delimiter, the click does nothing and shows
        ' no message.
        If System.IO.File.Exists(txtBilFile.Text) = True And cmbDelimiter.SelectedIndex <> -1 Then
            Dim BilFileName As String
            Dim OutPutFileName As String
            Dim FileExtension As String
            Dim Delimiter As String
            BilFileName = txtBilFile.Text
            OutPutFileName = txtOutputFile.Text
            FileExtension = ""
            Delimiter = Delimiters2(cmbDelimiter.SelectedIndex)

            Dim objConvertImgDataTypes As New gisfunctions.ConvertImgDataTypes
            ' A comma gives a .csv output; every other delimiter gives .txt.
            If OutPutFileName = "" Then
                Select Case Delimiter
                    Case ","
                        FileExtension = "csv"
                    Case Else
                        FileExtension = "txt"
                End Select
                ' Replaces the file's extension (or adds one if none), so "C:\data\rain.bil"
                ' becomes "C:\data\rain.csv".
                OutPutFileName = System.IO.Path.ChangeExtension(BilFileName, FileExtension)
            End If
            ' The delimiter goes in as a string, so a tab arrives as Chr(9).
            objConvertImgDataTypes.Bil2Ascii(BilFileName, OutPutFileName, Delimiter)

        End If

    End Sub
End Class
