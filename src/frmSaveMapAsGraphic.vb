''' <summary>
''' Lets the user pick a PNG output path and a size, kept in pixels in WidthPixels and HeightPixels,
''' which the caller sets before showing the form and reads back afterwards. The unit radio buttons
''' only change how those stored pixels are shown, using fixed factors and rounding. Typing in a
''' focused size box converts the entry back to pixels and can scale the other side by the previous
''' height/width ratio. Both boxes are then rewritten from the stored pixels. OK closes with
''' DialogResult.OK only once a path is set.
''' </summary>
Public Class frmSaveMapAsGraphic
    Public WidthPixels As Double
    Public HeightPixels As Double
    Public AspectRatio As Double
    Public WidthIsChanging As Boolean

    ''' <summary>
    ''' Shows the pixel values as they stand, unrounded and unconverted.
    ''' </summary>
    Private Sub frmSaveMapAsGraphic_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtWidth.Text = WidthPixels
        txtHeight.Text = HeightPixels
    End Sub

    Private Sub btnBrowseOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutput.Click
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.Title = "Please specify Output File"
        SaveFileDialog1.Filter = "Portable Network Graphics (*.png)|*.png"
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.FileName = ""
        ' Only OK updates the path; Cancel leaves any earlier path in place.
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtOutputFile.Text = SaveFileDialog1.FileName
        End If
    End Sub

    Dim dialogOutputText As String

    Private Sub BrowseOutput()
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.Title = "Please specify Output File"
        SaveFileDialog1.Filter = "Portable Network Graphics (*.png)|*.png"
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.FileName = ""
        ' The result is ignored here; a confirmed file name still reaches txtOutputFile through
        ' the FileOk handler.
        SaveFileDialog1.ShowDialog()
    End Sub

    Private Sub DisplaySelectionInTextbox()
        txtOutputFile.Text = dialogOutputText
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' With an empty path the form stays open and shows no message.
        If Not txtOutputFile.Text = "" Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub rdoCM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCM.CheckedChanged
        If rdoCM.Checked Then
            ' The boxes are rebuilt from the stored pixels rather than from the displayed text, so
            ' switching units back and forth adds no rounding drift. For example, 1000 pixels
            ' shows as 35.28.
            txtWidth.Text = Math.Round(WidthPixels * 0.03528, 2)
            txtHeight.Text = Math.Round(HeightPixels * 0.03528, 2)
        End If
    End Sub

    Private Sub rdoInches_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoInches.CheckedChanged
        If rdoInches.Checked Then
            txtWidth.Text = Math.Round(WidthPixels * 0.01389, 2)
            txtHeight.Text = Math.Round(HeightPixels * 0.01389, 2)
        End If
    End Sub

    Private Sub rdoPixels_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoPixels.CheckedChanged
        If rdoPixels.Checked Then
            ' CInt rounds to the nearest whole number, with halves going to the even neighbour.
            txtWidth.Text = CInt(WidthPixels)
            txtHeight.Text = CInt(HeightPixels)
        End If
    End Sub

    Private Sub txtWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWidth.TextChanged
        ' The guard limits this handler to a box the user is typing in. When the Finally block
        ' rewrites txtHeight, that box is not focused, so its handler does nothing.
        If txtWidth.Focused Then
            Dim oldHeightPixels As Double = HeightPixels
            Dim oldWidthPixels As Double = WidthPixels
            Try
                ' The ratio is taken from the old sizes before the width is replaced. For example,
                ' 800x600 gives 0.75, so typing 1000 sets the height to 750.
                AspectRatio = HeightPixels / WidthPixels
                ' The string is converted to Double implicitly. Empty or non-numeric text throws
                ' and is handled by the Catch block.
                WidthPixels = txtWidth.Text
                If rdoCM.Checked Then
                    WidthPixels = WidthPixels / 0.03528
                ElseIf rdoInches.Checked Then
                    WidthPixels = WidthPixels / 0.01389
                End If

                If chkPreserveAspect.Checked = True Then
                    HeightPixels = WidthPixels * AspectRatio
                End If

            Catch ex As Exception
                ' Restores the old pixel sizes, so bad input leaves the stored size unchanged.
                HeightPixels = oldHeightPixels
                WidthPixels = oldWidthPixels
                AspectRatio = HeightPixels / WidthPixels
            Finally
                ' This runs after both success and failure. It replaces the text being typed with
                ' the rounded value in the current unit.
                If rdoCM.Checked Then
                    txtWidth.Text = Math.Round(WidthPixels * 0.03528, 2)
                    txtHeight.Text = Math.Round(HeightPixels * 0.03528, 2)
                ElseIf rdoInches.Checked Then
                    txtWidth.Text = Math.Round(WidthPixels * 0.01389, 2)
                    txtHeight.Text = Math.Round(HeightPixels * 0.01389, 2)
                Else
                    txtWidth.Text = Math.Round(WidthPixels, 0)
                    txtHeight.Text = Math.Round(HeightPixels, 0)
                End If
            End Try
        End If

    End Sub

    Private Sub txtHeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHeight.TextChanged
        If txtHeight.Focused Then
            Dim oldHeightPixels As Double = HeightPixels
            Dim oldWidthPixels As Double = WidthPixels
            Try
                ' Same ratio rule, applied from the height side.
                AspectRatio = HeightPixels / WidthPixels
                HeightPixels = txtHeight.Text
                If rdoCM.Checked Then
                    HeightPixels = HeightPixels / 0.03528
                ElseIf rdoInches.Checked Then
                    HeightPixels = HeightPixels / 0.01389
                End If

                If chkPreserveAspect.Checked = True Then
                    ' The width is the height divided by the old ratio. For example, with a ratio
                    ' of 0.75, a height of 300 gives a width of 400.
                    WidthPixels = HeightPixels / AspectRatio
                End If

            Catch ex As Exception
                HeightPixels = oldHeightPixels
                WidthPixels = oldWidthPixels
                AspectRatio = HeightPixels / WidthPixels
            Finally
                If rdoCM.Checked Then
                    txtWidth.Text = Math.Round(WidthPixels * 0.03528, 2)
                    txtHeight.Text = Math.Round(HeightPixels * 0.03528, 2)
                ElseIf rdoInches.Checked Then
                    txtWidth.Text = Math.Round(WidthPixels * 0.01389, 2)
                    txtHeight.Text = Math.Round(HeightPixels * 0.01389, 2)
                Else
                    txtWidth.Text = Math.Round(WidthPixels, 0)
                    txtHeight.Text = Math.Round(HeightPixels, 0)
                End If
            End Try

        End If
    End Sub


    Private Sub SaveFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        ' Fires only when the user confirms a file, whichever method opened the dialog.
        txtOutputFile.Text = SaveFileDialog1.FileName
    End Sub
End Class
