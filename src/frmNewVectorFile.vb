' Collects the settings for a new vector file (output path, geometry type, pen width and pen
' color) and leaves them in public fields once OK succeeds. The three radio handlers keep
' VectorFileType in line with the checked button. The red, green and blue text boxes clamp their
' own text and repaint a preview swatch, and the color picker writes into those boxes, so its
' choice goes through the same clamping. btnOK re-reads the width, color and transparency from the
' text boxes, and returns OK only when a file name is present.
Imports System.Windows.Forms.DialogResult
Imports gisfunctions
Public Class frmNewVectorFile

    ''' <summary>
    ''' Keeps its default enum value until one of the radio CheckedChanged handlers runs.
    ''' </summary>
    Public VectorFileType As gisTypes.ShapeType

    ''' <summary>
    ''' Rebuilt from the RGB text boxes on OK, so typed values override a color picked earlier; the
    ''' alpha is not set here and is held separately in PenTransparency.
    ''' </summary>
    Public PenColor As Color
    Public PenWidth As Single
    Public PenRed As Integer
    Public PenGreen As Integer
    Public PenBlue As Integer
    Public PenTransparency As Integer

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Turning off the existence check lets the user name a file that does not exist yet; only
        ' the path is stored, and its extension is not checked here.
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Title = "Please Select the Output Vector File"
        SaveFileDialog1.Filter = "Shapefiles (*.shp)|*.shp|BNA map files (*.bna)|*.bna|All files (*.*)|*.*"
        SaveFileDialog1.FileName = ""

        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim strPath As String = SaveFileDialog1.FileName

            txtOutputFileName.Text = strPath

        End If
    End Sub

    ''' <summary>
    ''' Each radio handler tests all three buttons, so whichever one raises the event, the result
    ''' matches the button that ends up checked.
    ''' </summary>
    Private Sub rdbPolygon_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbPolygon.CheckedChanged
        If rdbPoint.Checked Then
            VectorFileType = gisTypes.ShapeType.Points
        End If

        If rdbLine.Checked Then
            VectorFileType = gisTypes.ShapeType.PolyLine
        End If

        If rdbPolygon.Checked Then
            VectorFileType = gisTypes.ShapeType.Polygon
        End If

    End Sub

    Private Sub rdbLine_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbLine.CheckedChanged
        If rdbPoint.Checked Then
            VectorFileType = gisTypes.ShapeType.Points
        End If

        If rdbLine.Checked Then
            VectorFileType = gisTypes.ShapeType.PolyLine
        End If

        If rdbPolygon.Checked Then
            VectorFileType = gisTypes.ShapeType.Polygon
        End If
    End Sub

    Private Sub rdbPoint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbPoint.CheckedChanged
        If rdbPoint.Checked Then
            VectorFileType = gisTypes.ShapeType.Points
        End If

        If rdbLine.Checked Then
            VectorFileType = gisTypes.ShapeType.PolyLine
        End If

        If rdbPolygon.Checked Then
            VectorFileType = gisTypes.ShapeType.Polygon
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' An empty width falls back to 1, while non-numeric text stops OK with a message.
        If txtMapLineWidth.Text <> "" Then
            If Not Single.TryParse(txtMapLineWidth.Text, PenWidth) Then
                MsgBox("The line width specified is invalid", MsgBoxStyle.Exclamation, "Error")
                Exit Sub
            End If
        Else
            PenWidth = 1
        End If

        Try

            ' CByte throws on empty, non-numeric or out-of-range text such as "300", which lands
            ' in the Catch below.
            PenColor = Color.FromArgb(CByte(txtRedPen.Text), CByte(txtGreenPen.Text), CByte(txtBluePen.Text))
            PenRed = PenColor.R
            PenGreen = PenColor.G
            PenBlue = PenColor.B
            ' Accepts 0–255 like the color channels.
            PenTransparency = CByte(txtTransparencyPen.Text)
        Catch ex As Exception
            MsgBox("The colors specified are invalid", MsgBoxStyle.Exclamation, "Error")
            ' On a form opened with ShowDialog, setting DialogResult ends the dialog as Cancel
            ' even after the message.
            Me.DialogResult = Cancel
            Exit Sub
        End Try

        ' A missing name keeps the dialog open, though PenWidth and the color fields have already
        ' been written.
        If txtOutputFileName.Text <> "" Then
            Me.DialogResult = OK
            Me.Close()
        Else
            MsgBox("Please specify vector file name")
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Cancel
        Me.Close()
    End Sub

    Private Sub frmNewVectorFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtOutputFileName.Focus()

        txtOutputFileName.Focus()
    End Sub

    Private Sub btnSelectPenColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectPenColor.Click
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            PenColor = ColorDialog1.Color
            txtMapLineColor.BackColor = PenColor

            ' Each assignment raises that box's TextChanged handler, which clamps the value and
            ' repaints the preview.
            txtRedPen.Text = PenColor.R
            txtGreenPen.Text = PenColor.G
            txtBluePen.Text = PenColor.B
        End If
    End Sub

    Private Sub txtRedPen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRedPen.TextChanged
        Dim strPriorValue As String

        strPriorValue = txtRedPen.Text
        Dim tmmColor As Color

        Try
            ' Clamps the typed text before writing it back, e.g. "300" becomes "255", "-5" becomes
            ' "0", and "" or "abc" makes CInt throw and becomes "0".
            If CInt(strPriorValue) > 255 Then strPriorValue = "255"
            If CInt(strPriorValue) < 0 Then strPriorValue = "0"

        Catch ex As Exception
            strPriorValue = "0"
        End Try

        ' Writing the text back raises this handler again, but that pass finds the value already
        ' in range and leaves it the same.
        txtRedPen.Text = strPriorValue

        Try
            ' CByte throws for any box whose text is not a valid byte, so the empty Catch leaves
            ' the preview at its last color until all three boxes are valid.
            If CByte(txtRedPen.Text) >= 0 And CByte(txtRedPen.Text) <= 255 And CByte(txtGreenPen.Text) >= 0 And CByte(txtGreenPen.Text) <= 255 And CByte(txtBluePen.Text) >= 0 And CByte(txtBluePen.Text) <= 255 Then

                txtMapLineColor.BackColor = Color.FromArgb(CByte(txtRedPen.Text), CByte(txtGreenPen.Text), CByte(txtBluePen.Text))

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same clamping and preview repaint as the red handler, applied to the green box.
    ''' </summary>
    Private Sub txtGreenPen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGreenPen.TextChanged
        Dim strPriorValue As String

        strPriorValue = txtGreenPen.Text
        Dim tmmColor As Color

        Try
            If CInt(strPriorValue) > 255 Then strPriorValue = "255"
            If CInt(strPriorValue) < 0 Then strPriorValue = "0"

        Catch ex As Exception
            strPriorValue = "0"
        End Try

        txtGreenPen.Text = strPriorValue

        Try
            If CByte(txtRedPen.Text) >= 0 And CByte(txtRedPen.Text) <= 255 And CByte(txtGreenPen.Text) >= 0 And CByte(txtGreenPen.Text) <= 255 And CByte(txtBluePen.Text) >= 0 And CByte(txtBluePen.Text) <= 255 Then

                txtMapLineColor.BackColor = Color.FromArgb(CByte(txtRedPen.Text), CByte(txtGreenPen.Text), CByte(txtBluePen.Text))

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same clamping and preview repaint as the red handler, applied to the blue box.
    ''' </summary>
    Private Sub txtBluePen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBluePen.TextChanged
        Dim strPriorValue As String

        strPriorValue = txtBluePen.Text
        Dim tmmColor As Color

        Try
            If CInt(strPriorValue) > 255 Then strPriorValue = "255"
            If CInt(strPriorValue) < 0 Then strPriorValue = "0"

        Catch ex As Exception
            strPriorValue = "0"
        End Try

        txtBluePen.Text = strPriorValue

        Try
            If CByte(txtRedPen.Text) >= 0 And CByte(txtRedPen.Text) <= 255 And CByte(txtGreenPen.Text) >= 0 And CByte(txtGreenPen.Text) <= 255 And CByte(txtBluePen.Text) >= 0 And CByte(txtBluePen.Text) <= 255 Then

                txtMapLineColor.BackColor = Color.FromArgb(CByte(txtRedPen.Text), CByte(txtGreenPen.Text), CByte(txtBluePen.Text))

            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
