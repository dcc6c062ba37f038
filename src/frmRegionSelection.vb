''' <summary>
''' Lets the user pick one of the regions in the workspace regions folder. When none fits, the
''' default regions of a geographic area can be written into that folder first.
''' </summary>
Public Class frmRegionSelection

    ''' <summary>
    ''' When True the window cannot be closed until a region has been picked.
    ''' </summary>
    Public ForceSelection As Boolean
    ''' <summary>
    ''' The picked region name; empty when the window was closed without a choice.
    ''' </summary>
    Public SelectedRegion As String = ""

    Private Sub frmRegionSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnCancel.Enabled = Not ForceSelection
        cmbArea.SelectedIndex = 0
        LoadRegionList()
    End Sub

    Private Sub LoadRegionList()
        lstRegions.Items.Clear()
        If WRSI.readRegions() Then
            For Each de As DictionaryEntry In WRSI.regionList
                lstRegions.Items.Add(de.Key)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes the area's default region files (replacing files of the same name) and lists them.
    ''' </summary>
    Private Sub btnAddRegions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRegions.Click
        IO.Directory.CreateDirectory(WRSI.ProgramApplicationDataDirectory & "regions")
        WRSI.MakeDefaultRegions(cmbArea.Text)
        LoadRegionList()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If lstRegions.SelectedIndex < 0 Then
            MsgBox("Please select a region.", MsgBoxStyle.Exclamation, "Select Region")
            Exit Sub
        End If
        SelectedRegion = CStr(lstRegions.SelectedItem)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmRegionSelection_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If ForceSelection AndAlso SelectedRegion = "" Then
            MsgBox("Please select a region before continuing.", MsgBoxStyle.Exclamation, "Select Region")
            e.Cancel = True
        End If
    End Sub
End Class
