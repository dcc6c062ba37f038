Imports gisfunctions.gisTypes

''' <summary>
''' Asks which field of a vector map's table labels its features, and the font and colour of the
''' labels. The caller passes the table in Fields and, when labels were set before, the earlier
''' settings in PreLoadingLabelInfo with PreLoaded set.
''' </summary>
Public Class frmDefineLabels
    ''' <summary>
    ''' The columns of this table fill the field list on load; when it is Nothing the list stays
    ''' empty, so OK cannot pass its check.
    ''' </summary>
    Public Fields As DataTable
    Public PreLoaded As Boolean
    ''' <summary>
    ''' Read only when PreLoaded is True; otherwise the load picks the first field, the form's own
    ''' font family and size 8.
    ''' </summary>
    Public PreLoadingLabelInfo As LabelGraphics

    Public ReadOnly Property FieldName As String
        Get
            Return cmbField.Text
        End Get
    End Property

    Public ReadOnly Property FontColor As Color
        Get
            Return picFontColor.BackColor
        End Get
    End Property

    Public ReadOnly Property FontStyle As Drawing.FontStyle
        Get
            ' Regular is the zero flag, so each ticked box ORs its flag in and no ticks leaves
            ' Regular; bold and italic ticked give Bold Or Italic.
            Dim style As Drawing.FontStyle = Drawing.FontStyle.Regular
            If chkBold.Checked Then style = style Or Drawing.FontStyle.Bold
            If chkItalics.Checked Then style = style Or Drawing.FontStyle.Italic
            If chkUnderline.Checked Then style = style Or Drawing.FontStyle.Underline
            If chkStrikeThrough.Checked Then style = style Or Drawing.FontStyle.Strikeout
            Return style
        End Get
    End Property

    Private Sub frmDefineLabels_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsNothing(Fields) Then
            For Each col As DataColumn In Fields.Columns
                cmbField.Items.Add(col.ColumnName)
            Next
        End If
        ' Fonts are listed by family name, so the saved FontType and the form's font name can be
        ' matched against these entries by their text.
        For Each family As FontFamily In New Drawing.Text.InstalledFontCollection().Families
            cmbFontName.Items.Add(family.Name)
        Next
        For Each size As Integer In New Integer() {6, 7, 8, 9, 10, 11, 12, 14, 16, 18, 20, 24}
            cmbFontSize.Items.Add(size)
        Next
        If PreLoaded Then
            With PreLoadingLabelInfo
                ' A saved field or font name that is not in the list leaves that box unselected,
                ' and OK then asks for it again.
                cmbField.SelectedItem = .LabelFieldName
                cmbFontName.SelectedItem = .FontType
                ' The size goes in through Text because the list items are Integers and OK reads
                ' the size back from Text with Single.TryParse.
                cmbFontSize.Text = CStr(.FontSize)
                chkBold.Checked = .IsBold
                chkItalics.Checked = .IsItalic
                chkUnderline.Checked = .IsUnderLined
                chkStrikeThrough.Checked = .IsStrikeOut
                picFontColor.BackColor = .FontColor
            End With
        Else
            If cmbField.Items.Count > 0 Then cmbField.SelectedIndex = 0
            ' If the form's font family is not among the installed families, no font is selected
            ' and OK refuses until one is chosen.
            cmbFontName.SelectedItem = Me.Font.FontFamily.Name
            cmbFontSize.Text = "8"
        End If
    End Sub

    Private Sub btnFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFontColor.Click
        ' The dialog opens on the current label colour, so Cancel keeps it unchanged.
        ColorDialog1.Color = picFontColor.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            picFontColor.BackColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim size As Single
        ' Field and font must be chosen from their lists and the size must parse as a number above
        ' zero: "10.5" passes, while "0" or "abc" fails.
        If cmbField.SelectedIndex < 0 OrElse cmbFontName.SelectedIndex < 0 OrElse Not Single.TryParse(cmbFontSize.Text, size) OrElse size <= 0 Then
            MsgBox("Please select the label field and the font, and enter a font size", MsgBoxStyle.Exclamation, "Define Labels")
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
