<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListBuilder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnbrowseRaster = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.cmdDeleteFiles = New System.Windows.Forms.Button
        Me.cmdListItemUp = New System.Windows.Forms.Button
        Me.cmdListItemDown = New System.Windows.Forms.Button
        Me.txtImageListFile = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdLoadImageListFile = New System.Windows.Forms.Button
        Me.cmdSaveImageListFile = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.cmdFixRowNames = New System.Windows.Forms.Button
        Me.cmbFixRowNames = New System.Windows.Forms.ComboBox
        Me.ColumnHeaderRow = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderFileName = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(244, 265)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 40)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(73, 265)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(97, 40)
        Me.btnOK.TabIndex = 23
        Me.btnOK.Text = "OK"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(132, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Select Raster Files For List"
        '
        'btnbrowseRaster
        '
        Me.btnbrowseRaster.Location = New System.Drawing.Point(415, 57)
        Me.btnbrowseRaster.Name = "btnbrowseRaster"
        Me.btnbrowseRaster.Size = New System.Drawing.Size(57, 19)
        Me.btnbrowseRaster.TabIndex = 22
        Me.btnbrowseRaster.Text = "Add"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderRow, Me.ColumnHeaderFileName})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(12, 43)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(397, 167)
        Me.ListView1.TabIndex = 25
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'cmdDeleteFiles
        '
        Me.cmdDeleteFiles.Location = New System.Drawing.Point(415, 153)
        Me.cmdDeleteFiles.Name = "cmdDeleteFiles"
        Me.cmdDeleteFiles.Size = New System.Drawing.Size(57, 19)
        Me.cmdDeleteFiles.TabIndex = 26
        Me.cmdDeleteFiles.Text = "Remove"
        '
        'cmdListItemUp
        '
        Me.cmdListItemUp.Location = New System.Drawing.Point(415, 92)
        Me.cmdListItemUp.Name = "cmdListItemUp"
        Me.cmdListItemUp.Size = New System.Drawing.Size(23, 19)
        Me.cmdListItemUp.TabIndex = 27
        Me.cmdListItemUp.Text = "^"
        '
        'cmdListItemDown
        '
        Me.cmdListItemDown.Location = New System.Drawing.Point(415, 117)
        Me.cmdListItemDown.Name = "cmdListItemDown"
        Me.cmdListItemDown.Size = New System.Drawing.Size(23, 19)
        Me.cmdListItemDown.TabIndex = 28
        Me.cmdListItemDown.Text = "v"
        Me.cmdListItemDown.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtImageListFile
        '
        Me.txtImageListFile.Enabled = False
        Me.txtImageListFile.Location = New System.Drawing.Point(12, 229)
        Me.txtImageListFile.Name = "txtImageListFile"
        Me.txtImageListFile.Size = New System.Drawing.Size(397, 20)
        Me.txtImageListFile.TabIndex = 33
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 213)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Raster Image List File"
        '
        'cmdLoadImageListFile
        '
        Me.cmdLoadImageListFile.Location = New System.Drawing.Point(415, 229)
        Me.cmdLoadImageListFile.Name = "cmdLoadImageListFile"
        Me.cmdLoadImageListFile.Size = New System.Drawing.Size(57, 21)
        Me.cmdLoadImageListFile.TabIndex = 31
        Me.cmdLoadImageListFile.Text = "Load"
        Me.cmdLoadImageListFile.UseVisualStyleBackColor = True
        '
        'cmdSaveImageListFile
        '
        Me.cmdSaveImageListFile.Location = New System.Drawing.Point(415, 189)
        Me.cmdSaveImageListFile.Name = "cmdSaveImageListFile"
        Me.cmdSaveImageListFile.Size = New System.Drawing.Size(57, 21)
        Me.cmdSaveImageListFile.TabIndex = 34
        Me.cmdSaveImageListFile.Text = "Save"
        Me.cmdSaveImageListFile.UseVisualStyleBackColor = True
        '
        'cmdFixRowNames
        '
        Me.cmdFixRowNames.Location = New System.Drawing.Point(415, 14)
        Me.cmdFixRowNames.Name = "cmdFixRowNames"
        Me.cmdFixRowNames.Size = New System.Drawing.Size(52, 23)
        Me.cmdFixRowNames.TabIndex = 35
        Me.cmdFixRowNames.Text = "Apply"
        '
        'cmbFixRowNames
        '
        Me.cmbFixRowNames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFixRowNames.FormattingEnabled = True
        Me.cmbFixRowNames.Items.AddRange(New Object() {"Auto-number Rows", "Auto-Label Rows with File Names"})
        Me.cmbFixRowNames.Location = New System.Drawing.Point(223, 16)
        Me.cmbFixRowNames.Name = "cmbFixRowNames"
        Me.cmbFixRowNames.Size = New System.Drawing.Size(186, 21)
        Me.cmbFixRowNames.TabIndex = 36
        '
        'ColumnHeaderRow
        '
        Me.ColumnHeaderRow.Text = "Row"
        Me.ColumnHeaderRow.Width = 50
        '
        'ColumnHeaderFileName
        '
        Me.ColumnHeaderFileName.Text = "FileName"
        Me.ColumnHeaderFileName.Width = 340
        '
        'frmListBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(487, 313)
        Me.Controls.Add(Me.cmbFixRowNames)
        Me.Controls.Add(Me.cmdFixRowNames)
        Me.Controls.Add(Me.cmdSaveImageListFile)
        Me.Controls.Add(Me.txtImageListFile)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdLoadImageListFile)
        Me.Controls.Add(Me.cmdListItemDown)
        Me.Controls.Add(Me.cmdListItemUp)
        Me.Controls.Add(Me.cmdDeleteFiles)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnbrowseRaster)
        Me.Name = "frmListBuilder"
        Me.Text = "Raster File List Builder"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnbrowseRaster As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents cmdDeleteFiles As System.Windows.Forms.Button
    Friend WithEvents cmdListItemUp As System.Windows.Forms.Button
    Friend WithEvents cmdListItemDown As System.Windows.Forms.Button
    Friend WithEvents txtImageListFile As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdLoadImageListFile As System.Windows.Forms.Button
    Friend WithEvents cmdSaveImageListFile As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmdFixRowNames As System.Windows.Forms.Button
    Friend WithEvents cmbFixRowNames As System.Windows.Forms.ComboBox
    Friend WithEvents ColumnHeaderRow As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderFileName As System.Windows.Forms.ColumnHeader
End Class
