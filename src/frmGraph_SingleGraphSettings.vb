''' <summary>
''' Holds an array of single-graph settings and a graph count, and on load makes sure the graph list
''' starts with one selected entry.
''' </summary>
Public Class frmGraph_SingleGraphSettings

    Public SingleGraphs() As SingleGraphSettings

    Public NumberOfGraphs As Integer

    Private Sub frmGraphListsSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only an empty list is seeded, so any entries already present keep their current
        ' selection.
        If (cmbGraph.Items.Count = 0) Then
            cmbGraph.Items.Add("Graph 1")
            cmbGraph.SelectedIndex = 0
        End If
        Dim strDefaultFile As String = ProgramApplicationDataDirectory & "defaultGraphs.graph"
    End Sub

    Private Sub btnAddGraph_Click(sender As Object, e As EventArgs) Handles btnAddGraph.Click

    End Sub
End Class
