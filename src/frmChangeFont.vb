''' <summary>
''' Offers the installed font families and a fixed size list (8 to 12, then 14 to 20 by 2, then 24
''' to 40 by 4), and shows whatever name, size and style the caller put in the public fields before
''' the form loaded.
''' </summary>
Public Class frmChangeFont
    Public Font_Name As String
    Public Font_Size As Single
    Public Font_Bold As Boolean
    Public Font_Italic As Boolean
    Public Font_Underline As Boolean

    Private Sub frmChangeFont_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbFontName.Items.Clear()
        cmbSize.Items.Clear()
        Dim fnt As System.Drawing.Text.InstalledFontCollection = New System.Drawing.Text.InstalledFontCollection()
        Dim j As Integer
        For j = 0 To fnt.Families.GetUpperBound(0) Step 1
            cmbFontName.Items.Add(fnt.Families(j).Name)
        Next j

        Dim i As Integer
        For i = 8 To 12 Step 1
            cmbSize.Items.Add(i)
        Next i
        For i = 14 To 20 Step 2
            cmbSize.Items.Add(i)
        Next i
        For i = 24 To 40 Step 4
            cmbSize.Items.Add(i)
        Next i

        cmbFontName.SelectedItem = Font_Name
        ' Comparing a Single with Nothing tests for 0, so an unset or zero size shows as 12.
        If Font_Size = Nothing Then
            Font_Size = 12
        End If
        ' Implicitly converts the Single to text, so sizes outside the list still display.
        cmbSize.Text = Font_Size
        btnBold.Checked = Font_Bold
        btnItalic.Checked = Font_Italic
        btnUnderline.Checked = Font_Underline
    End Sub

    Private Sub btnUnderline_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnderline.CheckedChanged

    End Sub
End Class
