' Handles the batch form's browse buttons and reset, and reads a chosen station file to pre-fill
' its column settings. In single-file mode, picking a station file fires the TextChanged handler.
' That handler rejects files containing an apostrophe, shows the first 31 lines in
' frmDataTextFileDefiner so the user can describe the layout, then reads the header row and
' guesses the ID, latitude, longitude, year and first/last dekad columns. The click handler on the
' station-ID label relies on the names stored in StationFileColNames and cmbSelectColumn and on
' the StationFileHasBeenRead flag. ShowListViewForSelections separately rebuilds the shared
' WRSI.frmInput2 as a modal list with two text boxes and returns their contents.
Imports System.IO
Partial Public Class frmBatchAssist3
	Inherits System.Windows.Forms.Form

	Private Sub clearform()
		'resets all input controls for station, grid and parameters to initial default state
		txtGridFolder.Text = ""
		txtGridPrefix.Text = ""
		txtGridSuffix.Text = ""
		txtGridMissingValTo.Text = ""
		txtStationFolder.Text = ""
		' A SelectedIndex of -1 leaves each combo box with no selected item rather than picking
		' its first entry.
		cmbGridDateFormat.SelectedIndex = -1
		cmbOutputDateFormat.SelectedIndex = -1
		cmbClimateDatasets.SelectedIndex = -1

		txtOutputFolder.Text = ""
		txtOutputPrefix.Text = ""
		txtOutputSuffix.Text = ""

		txtSampleGridFile.Text = ""

		txtpow_wt.Text = ""
		txtMinStns.Text = ""
		txtMaxStns.Text = ""
		txtMaxDist.Text = ""
		txtfuzz_factor.Text = ""
		txtMaxeffectivedist.Text = ""
		txtForcedlongRangeValue.Text = ""

		txtMaxRatio.Text = ""
		cmbInt_Algorithm.SelectedIndex = -1

		txtULY.Text = ""
		txtULX.Text = ""
		txtLRX.Text = ""
		txtLRY.Text = ""

		cmbCointerpType.SelectedIndex = -1

		txtDefinePixelSize.Text = ""

		st1txtNumHeaderLines.Text = ""

		st1txtColYear.Text = ""
		st1txtColDek01.Text = ""
		st1txtColDek36.Text = ""
		st1txtColLong.Text = ""
		st1txtColLat.Text = ""
		st1txtColID.Text = ""
		txtStationSuffix.Text = ""
		txtMissingValue.Text = ""
		txtGridMissingValFrom.Text = ""
	End Sub


	Private Sub cmdBrowseStationFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowseStationFolder.Click
		' The checkbox switches between choosing one station file and choosing a folder; the file
		' path chosen here goes into txtStationFolder and fires its TextChanged handler.
		If chkst1file.Checked = True Then
			OpenFileDialog1.CheckFileExists = True
			OpenFileDialog1.FileName = ""
			OpenFileDialog1.Title = "Please select file with gauge station data"
			OpenFileDialog1.Filter = "CSV file(*.csv)|*.csv|Text Files (*.txt)|*.txt|All files (*.*)|*.*"
			' The starting folder is the application data directory with a fixed number of
			' trailing characters cut off: 16 here and 25 in the folder branch below.
			OpenFileDialog1.InitialDirectory = WRSI.ProgramApplicationDataDirectory.Substring(0, WRSI.ProgramApplicationDataDirectory.Length - 16)
			OpenFileDialog1.Multiselect = False
			If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
				txtStationFolder.Text = OpenFileDialog1.FileName
			End If
		Else
			FolderBrowserDialog1.ShowNewFolderButton = False
			FolderBrowserDialog1.SelectedPath = WRSI.ProgramApplicationDataDirectory.Substring(0, WRSI.ProgramApplicationDataDirectory.Length - 25) & "\"
			If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
				txtStationFolder.Text = FolderBrowserDialog1.SelectedPath
			End If

		End If
	End Sub

	Private Sub cmdBrowseOutputFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowseOutputFolder.Click
		FolderBrowserDialog1.ShowNewFolderButton = True
		' Starts in the "output\" folder under the same 16-character-trimmed base that the station
		' file dialog uses.
		FolderBrowserDialog1.SelectedPath = WRSI.ProgramApplicationDataDirectory.Substring(0, WRSI.ProgramApplicationDataDirectory.Length - 16) & "output\"
		If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
			txtOutputFolder.Text = FolderBrowserDialog1.SelectedPath
			' The statistics file path follows the chosen output folder, so re-browsing overwrites
			' any path typed there earlier.
			txtAllStatOutputs.Text = txtOutputFolder.Text & "\stats.csv"
		End If


	End Sub

	Private Sub cmdBrowseGridFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowseGridFolder.Click
		' Starts from whatever is already typed, so the dialog reopens at the last chosen grid
		' folder.
		FolderBrowserDialog1.SelectedPath = txtGridFolder.Text
		FolderBrowserDialog1.ShowNewFolderButton = False

		If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
			txtGridFolder.Text = FolderBrowserDialog1.SelectedPath
		End If
	End Sub

	''' <summary>
	''' Array indexing is 1-based: ColumnHeaders and ColumnWidths start at index 1, the first
	''' dimension of ArrayToDisplay is the column, and the second is the row. Nothing is returned
	''' from the list selection itself; the result is the two text boxes joined as "box1,box2", or
	''' "," if the dialog is not confirmed with OK. Highlighting applies only when HiLiteValue is
	''' non-empty and HiLiteComparer is exactly "=" or "&lt;&gt;".
	''' </summary>
	Public Function ShowListViewForSelections(ByVal frmTitle As String, ByRef ArrayToDisplay(,) As String, ByRef ColumnHeaders() As String, ByRef ColumnWidths() As Integer, ByVal textboxTitle1 As String, ByVal textboxTitle2 As String, Optional ByVal HiLiteColumn As Integer = -1, Optional ByVal HiLiteValue As String = "", Optional ByVal HiLiteComparer As String = "=", Optional ByVal HiLiteForeColor As Integer = 1, Optional ByVal HiLiteBackColor As Integer = 5) As String
		Dim ical, JCnt, TotWidth As Integer
		Dim HLiteForeRGBColor As System.Drawing.Color = GraphicFuncsFree.GetColorFromEnum(HiLiteForeColor)
		Dim HLiteBackRGBColor As System.Drawing.Color = GraphicFuncsFree.GetColorFromEnum(HiLiteBackColor)

		' frmInput2 is shared, so its controls are cleared before every rebuild.
		WRSI.frmInput2.Controls.Clear()

		Dim BtnOK As New System.Windows.Forms.Button
		Dim BtnCancel As New System.Windows.Forms.Button
		Dim listbox1 As New System.Windows.Forms.ListView
		Dim txtBox1 As New System.Windows.Forms.TextBox
		Dim txtBox2 As New System.Windows.Forms.TextBox
		Dim lblType1 As New System.Windows.Forms.Label
		Dim lblType2 As New System.Windows.Forms.Label

		TotWidth = 0

		'populate a listview
		Dim ListView1 As New ListView
		ListView1.GridLines = True
		'provide some properties to the listview
		ListView1.View = View.Details
		'Add columns to the listview
		Dim iy As Integer = 1
		' Column widths are totalled here to size both the list and the form, with a cap once the
		' total passes 600.
		For ical = iy To ColumnHeaders.GetUpperBound(0)
			ListView1.Columns.Add(ColumnHeaders(ical), ColumnWidths(ical), HorizontalAlignment.Center)
			TotWidth = TotWidth + ColumnWidths(ical)
		Next ical

		ListView1.FullRowSelect = True
		ListView1.Location = New Point(50, 100)
		ListView1.Anchor = AnchorStyles.Bottom
		ListView1.Anchor += AnchorStyles.Top
		ListView1.Anchor += AnchorStyles.Left
		ListView1.Anchor += AnchorStyles.Right
		ListView1.Width = TotWidth + 20
		' Example: widths of 100, 150 and 200 give a TotWidth of 450, a list 470 wide, a form 570
		' wide, and an OK button at x = 250.
		If TotWidth > 600 Then ListView1.Width = 620
		ListView1.Height = 300
		WRSI.frmInput2.Width = TotWidth + 120
		If TotWidth > 600 Then WRSI.frmInput2.Width = 720
		WRSI.frmInput2.Height = 500
		WRSI.frmInput2.Controls.Add(ListView1)

		'Add items to the listview
		ListView1.BeginUpdate()
		ListView1.Items.Clear()

		' The loop runs over all ColumnHeaders.GetUpperBound(0) added columns, whose indices start
		' at 0, so every column ends up left-aligned.
		For ical = 0 To ColumnHeaders.GetUpperBound(0) - 1
			ListView1.Columns(ical).TextAlign = HorizontalAlignment.Left
		Next

		For JCnt = 1 To ArrayToDisplay.GetUpperBound(1)
			' Column 1 of each row becomes the item text, and columns 2 onward become subitems.
			Dim listitem = New System.Windows.Forms.ListViewItem(ArrayToDisplay(1, JCnt))
			If ArrayToDisplay.GetUpperBound(1) >= 1 Then
				For ical = 2 To ArrayToDisplay.GetUpperBound(0)
					listitem.SubItems.Add(ArrayToDisplay(ical, JCnt))
				Next

				ListView1.Items.Add(listitem)
				If HiLiteColumn <> -1 And HiLiteValue <> "" Then
					If HiLiteColumn >= 0 And HiLiteColumn <= ArrayToDisplay.GetUpperBound(0) Then
						If HiLiteComparer = "=" Then
							If ArrayToDisplay(HiLiteColumn, JCnt).Equals(HiLiteValue) Then
								' Rows are added in JCnt order, so item index JCnt - 1 is the row
								' just added.
								ListView1.Items(JCnt - 1).ForeColor = HLiteForeRGBColor
								ListView1.Items(JCnt - 1).BackColor = HLiteBackRGBColor
							End If
						ElseIf HiLiteComparer = "<>" Then
							If Not (ArrayToDisplay(HiLiteColumn, JCnt).Equals(HiLiteValue)) Then
								ListView1.Items(JCnt - 1).ForeColor = HLiteForeRGBColor
								ListView1.Items(JCnt - 1).BackColor = HLiteBackRGBColor
							End If
						End If
					End If
				End If


			End If
		Next JCnt

		ListView1.EndUpdate()

		BtnOK.Text = "OK"
		BtnCancel.Text = "Cancel"
		listbox1.Location = New Point(30, 30)
		listbox1.Width = 280
		listbox1.Height = 100

		If TotWidth > 600 Then
			BtnOK.Location = New Point(325, 420)
		Else
			' Centres OK under the list; Cancel is then placed 90 pixels to its right.
			BtnOK.Location = New Point(CInt((TotWidth + 50) / 2), 420)
		End If

		WRSI.lblInput.Location = New Point(10, 10)
		WRSI.lblInput.Text = frmTitle
		WRSI.lblInput.Width = 390
		WRSI.frmInput2.MaximizeBox = False
		WRSI.frmInput2.MinimizeBox = False
		' Setting DialogResult lets OK close the modal form and report OK; the click handler below
		' also closes it.
		BtnOK.DialogResult = Windows.Forms.DialogResult.OK
		BtnCancel.Location = New Point(BtnOK.Left + 90, 420)
		WRSI.frmInput2.AcceptButton = BtnOK
		WRSI.frmInput2.CancelButton = BtnCancel

		WRSI.frmInput2.StartPosition = FormStartPosition.CenterScreen

		WRSI.frmInput2.Controls.Add(BtnOK)
		WRSI.frmInput2.Controls.Add(BtnCancel)
		WRSI.frmInput2.Controls.Add(WRSI.lblInput)
		AddHandler BtnOK.Click, AddressOf cmdListViewOK_Click

		'add the handler so that the controls are properly disposed of upon exit of form. We do this to prevent the form from remembering the selection
		'of previouly selected item in a listview any time it is reopened
		RemoveHandler WRSI.frmInput2.FormClosing, AddressOf frmInput2Closing_Click
		' Removing the handler first keeps it from being attached again on each call, which would
		' otherwise stack up duplicate handlers on the shared form.
		AddHandler WRSI.frmInput2.FormClosing, AddressOf frmInput2Closing_Click

		lblType1.Location = New Point(20, 40)
		lblType2.Location = New Point(320, 40)

		txtBox1.Location = New Point(20, 60)
		txtBox2.Location = New Point(320, 60)

		lblType1.AutoSize = True
		lblType2.AutoSize = True

		lblType1.Text = textboxTitle1
		lblType2.Text = textboxTitle2

		WRSI.frmInput2.Controls.Add(txtBox1)
		WRSI.frmInput2.Controls.Add(txtBox2)
		WRSI.frmInput2.Controls.Add(lblType1)
		WRSI.frmInput2.Controls.Add(lblType2)
		WRSI.frmInput2.Update()

		' Any close other than OK blanks both boxes, so the caller receives only the comma.
		If WRSI.frmInput2.ShowDialog() <> Windows.Forms.DialogResult.OK Then
			txtBox1.Text = ""
			txtBox2.Text = ""
		End If

		Dim nm As Object
		nm = txtBox1.Text & "," & txtBox2.Text
		' The controls are disposed only after the text has been copied into nm, because they are
		' read before disposal.
		ListView1.Dispose()
		listbox1.Dispose()
		BtnOK.Dispose()
		BtnCancel.Dispose()
		txtBox1.Dispose()
		txtBox2.Dispose()
		lblType1.Dispose()
		lblType2.Dispose()

		Return nm
	End Function

	Private Sub cmdListViewOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		'close this form and return to the calling form
		WRSI.frmInput2.Close()
	End Sub
	Private Sub frmInput2Closing_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
		' Empties the shared form on close, so the next ShowListViewForSelections call starts with
		' no leftover list or selection.
		WRSI.frmInput2.Controls.Clear()
	End Sub
	Private Sub txtStationFolder_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtStationFolder.TextChanged
		Dim lines() As String = Nothing
		' The flag is cleared on every path edit and set again further down only after the header
		' columns are loaded, so the column-label click stays disabled for a bad or unread file.
		StationFileHasBeenRead = False
		If chkst1file.Checked = True Then
			If System.IO.File.Exists(txtStationFolder.Text) = True Then
				If StationFileHasBeenRead = False Then

					Try
						Dim fs As New IO.FileStream(txtStationFolder.Text, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
						Dim r As New IO.StreamReader(fs)
						Dim MaxLenLine(2) As Integer
						MaxLenLine(1) = 70
						Dim s = r.ReadToEnd()
						r.Close()

						Dim ContainsBadCharacters As Boolean = False
						Dim BadCharacter As String = ""
						' The whole file is scanned, and the apostrophe is the only character
						' rejected.
						If s.Contains("'") Then
							BadCharacter = "'"
						End If
						If Not (BadCharacter = "") Then ContainsBadCharacters = True

						If ContainsBadCharacters = True Then
							MsgBox("This text file contains bad characters which cannot be processed, in particular the following character:" & vbNewLine & _
							   "Bad Character: " & BadCharacter & vbNewLine & _
							   "Please edit this file eg in a text editor and remove all instances of this character before proceeeding.", MsgBoxStyle.Critical, "Bad Characters in Text File")
							' Blanking the path fires this handler again, but File.Exists fails on
							' an empty path and nothing more runs.
							txtStationFolder.Text = ""
							Exit Sub
						End If

						fs = New IO.FileStream(txtStationFolder.Text, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
						r = New IO.StreamReader(fs)
						Dim i As Integer = 0
						' Collects up to the first 31 lines for the definer preview; if the file
						' is empty, lines stays Nothing.
						For i = 0 To 30
							If Not r.EndOfStream Then
								ReDim Preserve lines(i)
								lines(i) = r.ReadLine()
							End If
						Next i
						r.Close()

						Dim frmDataFileDef As New frmDataTextFileDefiner
						If IO.Path.GetExtension(txtStationFolder.Text).ToLower = ".csv" Then
							frmDataFileDef.IsCSV = True
							frmDataFileDef.HeaderRowIsFirst = True
						End If
						frmDataFileDef.FileLines = lines

						frmDataFileDef.ShowDialog()

						Try
							StationFileColHeaderRow = frmDataFileDef.HeaderRow
							' The header-line count is one less than the first data row; for
							' example, a first data row of 3 gives 2. Non-numeric input there
							' drops into the Catch and clears the path.
							st1txtNumHeaderLines.Text = CInt(frmDataFileDef.txtFirstDataRow.Text) - 1

						Catch ex As Exception
							txtStationFolder.Text = ""
							Exit Sub
						End Try

						fs = New IO.FileStream(txtStationFolder.Text, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
						r = New IO.StreamReader(fs)
						Dim delim = frmDataFileDef.Delimiter
						st1cmbDelimiter.SelectedIndex = frmDataFileDef.cmbDelimiter.SelectedIndex
						Dim ColHeadersRow As String = ""
						' Reads forward to the 1-based header row and keeps that line; if
						' HeaderRow is 0, ColHeadersRow stays "".
						For i = 1 To StationFileColHeaderRow
							If Not r.EndOfStream Then
								ColHeadersRow = r.ReadLine()
							End If
						Next i
						r.Close()

						StationFileColNames = ColHeadersRow.Split(delim)

						cmbSelectColumn.Items.Clear()
						For i = 0 To StationFileColNames.GetUpperBound(0)
							cmbSelectColumn.Items.Add(StationFileColNames(i))
						Next i

						st1txtColDek01.Text = ""
						st1txtColDek36.Text = ""
						st1txtColID.Text = ""
						st1txtColLat.Text = ""
						st1txtColLong.Text = ""
						st1txtColYear.Text = ""

						StationFileHasBeenRead = True

						' Column numbers are stored 1-based, as i + 1. Later columns overwrite
						' earlier ones, and any name containing "st" also counts as an ID
						' candidate. Example: "ID,Lat,Lon,Year" gives ID 1, Lat 2, Lon 3 and Year
						' 4.
						For i = 0 To StationFileColNames.GetUpperBound(0)
							If StationFileColNames(i).ToLower.Contains("st") Then
								st1txtColID.Text = i + 1
							End If
							Select Case StationFileColNames(i).ToLower
								Case "stn", "station", "stat", "name", "id", "stn_id", "station_id", "stat_id", "stn-id", "stn id, estacion, estacao"
									st1txtColID.Text = i + 1
								Case "latitude", "lat", "lati", "y"
									st1txtColLat.Text = i + 1
								Case "longitude", "long", "lon", "longi", "x"
									st1txtColLong.Text = i + 1
								Case "year", "yr", "years", "anho", "ano"
									st1txtColYear.Text = i + 1
								Case "dek1", "dekad1", "dek 1", "dekad 1", "jan1", "jan 1", "jan-1", "1-jan", "1 jan", "1 january", "1-january", "january 1", "january-1", "jan dek-1", "january", "jan"
									st1txtColDek01.Text = i + 1
								Case "dek36", "dekad36", "dek 36", "dekad 36", "dec3", "dec 3", "dec-3", "3-dec", "3 dec", "3 december", "3-december", "december 3", "december-3", "dec dek-3", "dec", "december"
									st1txtColDek36.Text = i + 1
							End Select
						Next i

						'try to estimate missing value from file
						Dim MissVal As Integer = gisfunctions.ProgrammingUtilities.EstimateMissingValueFromCSV(txtStationFolder.Text, True, 2, ",", True)
						' A result of 0 leaves any existing missing-value entry untouched.
						If Not MissVal = 0 Then
							txtMissingValue.Text = MissVal
						End If


					Catch ex As Exception
						' Any exception in the read, including a failure in the definer step,
						' lands here and clears the path.
						MsgBox("This file may be open in another program such as Excel. Please close the file before opening it in the GeoCLIM" & vbNewLine & _
							   "If the file is not open,  try closing GeoCLIM and opening it again", MsgBoxStyle.Exclamation, "Error on Opening File")
						txtStationFolder.Text = ""
						Exit Sub
					End Try

				End If
			End If
		End If

	End Sub

	Private Sub st1LblColStnID_Click(ByVal sender As Object, ByVal e As EventArgs) Handles st1LblColStnID.Click
		If chkst1file.Checked = True Then
			' Needs a readable file, a chosen delimiter and a completed header read before
			' offering the column list.
			If System.IO.File.Exists(txtStationFolder.Text) And Not st1cmbDelimiter.SelectedIndex = -1 Then
				If StationFileHasBeenRead = True Then
					' CallingSelect records which field the next pick from cmbSelectColumn is
					' meant for.
					CallingSelect = "id"
					cmbSelectColumn.SelectedIndex = -1
					' The drop-down is moved over the ID textbox and opened at once, with no prior
					' selection.
					cmbSelectColumn.Location = st1txtColID.Location
					cmbSelectColumn.Visible = True
					cmbSelectColumn.DroppedDown = True
				End If
			End If
		End If
	End Sub
End Class
