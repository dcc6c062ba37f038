' Adapts the form's From/To period selectors whenever the time-interval combo changes, so a
' rainfall summary range can be picked in days, pentads, dekads or months. Index 0 fills both
' lists with days "01" to "31". Index 1 fills them with pentads 1 to 6, and index 2 with dekads 1
' to 3. Index 3 (months) empties and disables them. Each branch renames the labels and the
' single-period checkbox to match. It then restores the selection from the shared FromDayGlobal
' and ToDayGlobal day values, mapping them into the new unit.
Partial Public Class frmViewBasicRainfallSummaries
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any SelectedIndex other than 0 to 3, such as -1, matches no branch and leaves the controls
    ''' as they were.
    ''' </summary>
    Private Sub cmbTimeInterval_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTimeInterval.SelectedIndexChanged
        If cmbTimeInterval.SelectedIndex = 0 Then
            chk1dekadOnly.Text = "1 day only"
            cmbDekadFrom.Enabled = True
            cmbDekadTo.Enabled = True
            Dim FronDekad As Integer = CInt(cmbDekadFrom.Text)
            Dim ToDekad As Integer = CInt(cmbDekadTo.Text)
            lblDekadFrom.Text = "Day"
            lblDekadTo.Text = "Day"
            lblnumDekads.Text = "days"
            ' Both lists are cleared before refilling, so items from the previously chosen
            ' interval never mix with the new ones.
            cmbDekadFrom.Items.Clear()
            cmbDekadTo.Items.Clear()

            Dim idk As Integer
            For idk = 1 To 31
                Dim tmpstr As String
                ' Days below 10 get a leading zero, so 7 becomes "07" and the items read "01"
                ' through "31".
                If idk < 10 Then
                    tmpstr = "0" & idk
                Else
                    tmpstr = CStr(idk)
                End If
                cmbDekadFrom.Items.Add(tmpstr)
                cmbDekadTo.Items.Add(tmpstr)
            Next idk
            ' The result of justify2digitstr must equal one of these "01" to "31" item strings,
            ' because the ComboBox only selects an item equal to the value assigned.
            cmbDekadFrom.SelectedItem = justify2digitstr(FromDayGlobal)
            cmbDekadTo.SelectedItem = justify2digitstr(ToDayGlobal)
        ElseIf cmbTimeInterval.SelectedIndex = 1 Then
            chk1dekadOnly.Text = "1 pentad only"
            cmbDekadFrom.Enabled = True
            cmbDekadTo.Enabled = True
            lblDekadFrom.Text = "Pentad"
            Dim FronDekad As Integer = CInt(cmbDekadFrom.Text)
            Dim ToDekad As Integer = CInt(cmbDekadTo.Text)
            lblDekadTo.Text = "Pentad"
            lblnumDekads.Text = "pentads"
            cmbDekadFrom.Items.Clear()
            cmbDekadTo.Items.Clear()

            Dim idk As Integer
            For idk = 1 To 6
                cmbDekadFrom.Items.Add(CStr(idk))
                cmbDekadTo.Items.Add(CStr(idk))
            Next idk
            ' Days map onto five-day pentads, so FromDayGlobal = 17 falls in 16 to 20 and selects
            ' "4".
            If (FromDayGlobal > 0 And FromDayGlobal <= 5) Then
                cmbDekadFrom.SelectedItem = "1"
            ElseIf (FromDayGlobal > 5 And FromDayGlobal <= 10) Then
                cmbDekadFrom.SelectedItem = "2"
            ElseIf (FromDayGlobal > 10 And FromDayGlobal <= 15) Then
                cmbDekadFrom.SelectedItem = "3"
            ElseIf (FromDayGlobal > 15 And FromDayGlobal <= 20) Then
                cmbDekadFrom.SelectedItem = "4"
            ElseIf (FromDayGlobal > 20 And FromDayGlobal <= 25) Then
                cmbDekadFrom.SelectedItem = "5"
            Else
                cmbDekadFrom.SelectedItem = "6"
            End If

            ' The To day is mapped with the same five-day bands, so ToDayGlobal = 3 selects "1".
            If (ToDayGlobal > 0 And ToDayGlobal <= 5) Then
                cmbDekadTo.SelectedItem = "1"
            ElseIf (ToDayGlobal > 5 And ToDayGlobal <= 10) Then
                cmbDekadTo.SelectedItem = "2"
            ElseIf (ToDayGlobal > 10 And ToDayGlobal <= 15) Then
                cmbDekadTo.SelectedItem = "3"
            ElseIf (ToDayGlobal > 15 And ToDayGlobal <= 20) Then
                cmbDekadTo.SelectedItem = "4"
            ElseIf (ToDayGlobal > 20 And ToDayGlobal <= 25) Then
                cmbDekadTo.SelectedItem = "5"
            Else
                cmbDekadTo.SelectedItem = "6"
            End If

        ElseIf cmbTimeInterval.SelectedIndex = 2 Then
            chk1dekadOnly.Text = "1 dekad only"
            cmbDekadFrom.Enabled = True
            cmbDekadTo.Enabled = True
            lblDekadFrom.Text = "Dekad"
            Dim FronDekad As Integer = CInt(cmbDekadFrom.Text)
            Dim ToDekad As Integer = CInt(cmbDekadTo.Text)
            lblDekadTo.Text = "Dekad"
            lblnumDekads.Text = "dekads"
            cmbDekadFrom.Items.Clear()
            cmbDekadTo.Items.Clear()
            Dim idk As Integer
            For idk = 1 To 3
                cmbDekadFrom.Items.Add(CStr(idk))
                cmbDekadTo.Items.Add(CStr(idk))
            Next idk
            ' Days map onto ten-day dekads, so FromDayGlobal = 17 falls in 11 to 20 and selects
            ' "2".
            If (FromDayGlobal > 0 And FromDayGlobal <= 10) Then
                cmbDekadFrom.SelectedItem = "1"
            ElseIf (FromDayGlobal > 10 And FromDayGlobal <= 20) Then
                cmbDekadFrom.SelectedItem = "2"
            Else
                cmbDekadFrom.SelectedItem = "3"
            End If

            ' The To day uses the same ten-day bands, so ToDayGlobal = 25 selects "3".
            If (ToDayGlobal > 0 And ToDayGlobal <= 10) Then
                cmbDekadTo.SelectedItem = "1"
            ElseIf (ToDayGlobal > 10 And ToDayGlobal <= 20) Then
                cmbDekadTo.SelectedItem = "2"
            Else
                cmbDekadTo.SelectedItem = "3"
            End If
        ElseIf cmbTimeInterval.SelectedIndex = 3 Then
            ' Months need no sub-period, so the labels are blanked rather than renamed.
            chk1dekadOnly.Text = "1 month only"
            lblDekadFrom.Text = ""
            Dim FronDekad As Integer = CInt(cmbDekadFrom.Text)
            Dim ToDekad As Integer = CInt(cmbDekadTo.Text)
            lblDekadTo.Text = ""
            lblnumDekads.Text = "months"
            cmbDekadFrom.Items.Clear()
            cmbDekadTo.Items.Clear()
            ' The day, pentad and dekad selectors are emptied and disabled, leaving nothing to
            ' choose.
            cmbDekadFrom.Enabled = False
            cmbDekadTo.Enabled = False
        End If
    End Sub
End Class
