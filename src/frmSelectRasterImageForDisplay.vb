Imports gisfunctions.gisTypes

''' <summary>
''' Asks for a raster to display and how to colour it: a colour table file, or a colour ramp with
''' a classification (cmbClassification index 0 equal intervals, 1 percentiles) and a number of
''' classes. When the caller fills CatGraphics and shows btnEditColorTable, the classes can be
''' edited here; ColorTableWasEdited then tells the caller to use the edited CatGraphics.
''' </summary>
Public Class frmSelectRasterImageForDisplay
    Public CatGraphics() As CategoryGraphics
    Public ColorTableWasEdited As Boolean

    Public ReadOnly Property ImageName As String
        Get
            Return txtRasterFile.Text
        End Get
    End Property

    ''' <summary>
    ''' 1 for a .bil file, 2 for any other file, which is read as a Windisp image.
    ''' </summary>
    Public ReadOnly Property ImageType As Integer
        Get
            Return If(IO.Path.GetExtension(txtRasterFile.Text).ToLower = ".bil", 1, 2)
        End Get
    End Property

    ''' <summary>
    ''' Empty when the raster is to be coloured by the ramp.
    ''' </summary>
    Public Property ColorTableName As String
        Get
            Return txtColorTable.Text
        End Get
        Set(ByVal value As String)
            txtColorTable.Text = value
        End Set
    End Property

    Public ReadOnly Property ColorRamp As String
        Get
            Return cmbColorRamp.Text
        End Get
    End Property

    Public ReadOnly Property NumColorClasses As Integer
        Get
            Return CInt(numClasses.Value)
        End Get
    End Property

    Private Sub frmSelectRasterImageForDisplay_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If cmbColorRamp.SelectedIndex = -1 Then cmbColorRamp.SelectedItem = "Brown to Yellow to Green"
        If cmbClassification.SelectedIndex = -1 Then cmbClassification.SelectedIndex = 0
    End Sub

    Private Sub btnbrowseRaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnbrowseRaster.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select a raster file"
        OpenFileDialog1.Filter = "BIL image files (*.bil)|*.bil|Windisp image files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtRasterFile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnBrowseColorTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseColorTable.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select a colour table file"
        OpenFileDialog1.Filter = "Colour table files (*.clr)|*.clr|All files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtColorTable.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnEditColorTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditColorTable.Click
        Dim editor As New frmColorTableEditor
        editor.CatGraphicsInfo = CatGraphics
        If editor.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CatGraphics = editor.CatGraphicsInfo
            ColorTableWasEdited = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not IO.File.Exists(txtRasterFile.Text) Then
            MsgBox("Please select an existing raster file", MsgBoxStyle.Exclamation, "Display Raster Image")
            Exit Sub
        End If
        If txtColorTable.Text <> "" AndAlso Not IO.File.Exists(txtColorTable.Text) Then
            MsgBox("The colour table file does not exist", MsgBoxStyle.Exclamation, "Display Raster Image")
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
