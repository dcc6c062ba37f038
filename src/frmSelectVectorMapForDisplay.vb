''' <summary>
''' Asks for a vector map and one style for all its features: line colour, width and opacity, fill
''' colour and opacity, point symbol and size (opacity 0 is clear, 255 solid). OK returns
''' DialogResult.OK; "By Classes..." returns DialogResult.Yes so that the caller colours the
''' features by the values of a field instead.
''' </summary>
Public Class frmSelectVectorMapForDisplay

    Public ReadOnly Property MapName As String
        Get
            Return txtVectorFile.Text
        End Get
    End Property

    Public ReadOnly Property PenColor As Color
        Get
            ' The swatch's BackColor is the only store of the pen colour, so PickColor changing it
            ' is all an edit needs.
            Return picPenColor.BackColor
        End Get
    End Property

    Public ReadOnly Property PenRed As Integer
        Get
            ' PenRed, PenGreen and PenBlue are 0 to 255 parts of PenColor. Its alpha is not used,
            ' and opacity comes from PenTransparency.
            Return PenColor.R
        End Get
    End Property

    Public ReadOnly Property PenGreen As Integer
        Get
            Return PenColor.G
        End Get
    End Property

    Public ReadOnly Property PenBlue As Integer
        Get
            Return PenColor.B
        End Get
    End Property

    Public ReadOnly Property PenWidth As Integer
        Get
            ' Value is Decimal, and CInt rounds it to a whole number.
            Return CInt(numPenWidth.Value)
        End Get
    End Property

    Public ReadOnly Property PenTransparency As Integer
        Get
            Return CInt(numPenTransparency.Value)
        End Get
    End Property

    Public ReadOnly Property BrushColor As Color
        Get
            Return picBrushColor.BackColor
        End Get
    End Property

    Public ReadOnly Property BrushTransparency As Integer
        Get
            Return CInt(numBrushTransparency.Value)
        End Get
    End Property

    Private Sub frmSelectVectorMapForDisplay_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Index 1 is chosen only when nothing is selected. A choice still held by this form
        ' instance is kept.
        If cmbPointSymbolType.SelectedIndex = -1 Then cmbPointSymbolType.SelectedIndex = 1
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select a vector file"
        OpenFileDialog1.Filter = "Vector files (*.shp;*.bna)|*.shp;*.bna|All files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtVectorFile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnPenColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPenColor.Click
        PickColor(picPenColor)
    End Sub

    Private Sub btnBrushColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrushColor.Click
        PickColor(picBrushColor)
    End Sub

    Private Sub PickColor(ByVal swatch As PictureBox)
        ' The dialog opens on the current colour, so cancelling leaves the swatch unchanged.
        ColorDialog1.Color = swatch.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            swatch.BackColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim size As Integer
        ' size serves only this check, and no property here returns it.
        If Not IO.File.Exists(txtVectorFile.Text) OrElse Not Integer.TryParse(txtPointSymbolSize.Text, size) Then
            MsgBox("Please select an existing vector file and enter a whole point size", MsgBoxStyle.Exclamation, "Display Vector Map")
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnClasses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClasses.Click
        ' Yes skips the checks of btnOK_Click, so the vector file may not exist.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub
End Class
