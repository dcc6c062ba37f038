<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegressSingleModel
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstModelParameters = New System.Windows.Forms.ListBox()
        Me.btnAddToModel = New System.Windows.Forms.Button()
        Me.btnRemoveFromModel = New System.Windows.Forms.Button()
        Me.rtxModelOutput = New System.Windows.Forms.RichTextBox()
        Me.lvwVariables = New System.Windows.Forms.ListView()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblVectorFeature = New System.Windows.Forms.Label()
        Me.btnTryModel = New System.Windows.Forms.Button()
        Me.btnGraph = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.btnClearScreen = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbDependentVariable = New System.Windows.Forms.ComboBox()
        Me.btnDeleteModel = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblPredictantName = New System.Windows.Forms.Label()
        Me.btnCrossValidate = New System.Windows.Forms.Button()
        Me.btnCrossValidationTable = New System.Windows.Forms.Button()
        Me.btnForecast = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lstModelParameters
        '
        Me.lstModelParameters.FormattingEnabled = True
        Me.lstModelParameters.Location = New System.Drawing.Point(273, 84)
        Me.lstModelParameters.Name = "lstModelParameters"
        Me.lstModelParameters.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstModelParameters.Size = New System.Drawing.Size(122, 134)
        Me.lstModelParameters.TabIndex = 0
        '
        'btnAddToModel
        '
        Me.btnAddToModel.Location = New System.Drawing.Point(219, 114)
        Me.btnAddToModel.Name = "btnAddToModel"
        Me.btnAddToModel.Size = New System.Drawing.Size(48, 22)
        Me.btnAddToModel.TabIndex = 1
        Me.btnAddToModel.Text = "-->"
        Me.btnAddToModel.UseVisualStyleBackColor = True
        '
        'btnRemoveFromModel
        '
        Me.btnRemoveFromModel.Location = New System.Drawing.Point(220, 160)
        Me.btnRemoveFromModel.Name = "btnRemoveFromModel"
        Me.btnRemoveFromModel.Size = New System.Drawing.Size(48, 22)
        Me.btnRemoveFromModel.TabIndex = 2
        Me.btnRemoveFromModel.Text = "<--"
        Me.btnRemoveFromModel.UseVisualStyleBackColor = True
        '
        'rtxModelOutput
        '
        Me.rtxModelOutput.Location = New System.Drawing.Point(12, 279)
        Me.rtxModelOutput.Name = "rtxModelOutput"
        Me.rtxModelOutput.Size = New System.Drawing.Size(383, 153)
        Me.rtxModelOutput.TabIndex = 3
        Me.rtxModelOutput.Text = ""
        '
        'lvwVariables
        '
        Me.lvwVariables.Location = New System.Drawing.Point(12, 84)
        Me.lvwVariables.Name = "lvwVariables"
        Me.lvwVariables.Size = New System.Drawing.Size(201, 134)
        Me.lvwVariables.TabIndex = 4
        Me.lvwVariables.UseCompatibleStateImageBehavior = False
        '
        'btnPrevious
        '
        Me.btnPrevious.Location = New System.Drawing.Point(13, 47)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(68, 22)
        Me.btnPrevious.TabIndex = 5
        Me.btnPrevious.Tag = ""
        Me.btnPrevious.Text = "Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(196, 478)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(82, 41)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(97, 478)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(82, 41)
        Me.btnSave.TabIndex = 7
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(129, 47)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(68, 22)
        Me.btnNext.TabIndex = 8
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(64, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Vector Feature"
        '
        'lblVectorFeature
        '
        Me.lblVectorFeature.AutoSize = True
        Me.lblVectorFeature.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVectorFeature.Location = New System.Drawing.Point(64, 29)
        Me.lblVectorFeature.Name = "lblVectorFeature"
        Me.lblVectorFeature.Size = New System.Drawing.Size(91, 13)
        Me.lblVectorFeature.TabIndex = 10
        Me.lblVectorFeature.Text = "Vector Feature"
        '
        'btnTryModel
        '
        Me.btnTryModel.Location = New System.Drawing.Point(104, 224)
        Me.btnTryModel.Name = "btnTryModel"
        Me.btnTryModel.Size = New System.Drawing.Size(86, 22)
        Me.btnTryModel.TabIndex = 14
        Me.btnTryModel.Text = "Try Model"
        Me.btnTryModel.UseVisualStyleBackColor = True
        '
        'btnGraph
        '
        Me.btnGraph.Location = New System.Drawing.Point(12, 223)
        Me.btnGraph.Name = "btnGraph"
        Me.btnGraph.Size = New System.Drawing.Size(86, 22)
        Me.btnGraph.TabIndex = 15
        Me.btnGraph.Text = "Graph"
        Me.btnGraph.UseVisualStyleBackColor = True
        '
        'btnClearScreen
        '
        Me.btnClearScreen.Location = New System.Drawing.Point(309, 224)
        Me.btnClearScreen.Name = "btnClearScreen"
        Me.btnClearScreen.Size = New System.Drawing.Size(86, 22)
        Me.btnClearScreen.TabIndex = 16
        Me.btnClearScreen.Text = "Clear Screen"
        Me.btnClearScreen.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(265, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Dependant Variable"
        '
        'cmbDependentVariable
        '
        Me.cmbDependentVariable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDependentVariable.FormattingEnabled = True
        Me.cmbDependentVariable.Location = New System.Drawing.Point(263, 29)
        Me.cmbDependentVariable.Name = "cmbDependentVariable"
        Me.cmbDependentVariable.Size = New System.Drawing.Size(102, 21)
        Me.cmbDependentVariable.TabIndex = 19
        '
        'btnDeleteModel
        '
        Me.btnDeleteModel.Location = New System.Drawing.Point(309, 251)
        Me.btnDeleteModel.Name = "btnDeleteModel"
        Me.btnDeleteModel.Size = New System.Drawing.Size(86, 22)
        Me.btnDeleteModel.TabIndex = 20
        Me.btnDeleteModel.Text = "Delete Model"
        Me.btnDeleteModel.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(12, 446)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 13)
        Me.lblStatus.TabIndex = 21
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPredictantName
        '
        Me.lblPredictantName.AutoSize = True
        Me.lblPredictantName.Location = New System.Drawing.Point(270, 458)
        Me.lblPredictantName.Name = "lblPredictantName"
        Me.lblPredictantName.Size = New System.Drawing.Size(10, 13)
        Me.lblPredictantName.TabIndex = 22
        Me.lblPredictantName.Text = ":"
        '
        'btnCrossValidate
        '
        Me.btnCrossValidate.Location = New System.Drawing.Point(12, 251)
        Me.btnCrossValidate.Name = "btnCrossValidate"
        Me.btnCrossValidate.Size = New System.Drawing.Size(86, 22)
        Me.btnCrossValidate.TabIndex = 23
        Me.btnCrossValidate.Text = "XVal Graph"
        Me.btnCrossValidate.UseVisualStyleBackColor = True
        '
        'btnCrossValidationTable
        '
        Me.btnCrossValidationTable.Location = New System.Drawing.Point(104, 252)
        Me.btnCrossValidationTable.Name = "btnCrossValidationTable"
        Me.btnCrossValidationTable.Size = New System.Drawing.Size(86, 22)
        Me.btnCrossValidationTable.TabIndex = 24
        Me.btnCrossValidationTable.Text = "Model Stats"
        Me.btnCrossValidationTable.UseVisualStyleBackColor = True
        '
        'btnForecast
        '
        Me.btnForecast.Location = New System.Drawing.Point(196, 251)
        Me.btnForecast.Name = "btnForecast"
        Me.btnForecast.Size = New System.Drawing.Size(86, 22)
        Me.btnForecast.TabIndex = 25
        Me.btnForecast.Text = "Forecast"
        Me.btnForecast.UseVisualStyleBackColor = True
        '
        'frmRegressSingleModel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(407, 530)
        Me.Controls.Add(Me.btnForecast)
        Me.Controls.Add(Me.btnCrossValidationTable)
        Me.Controls.Add(Me.btnCrossValidate)
        Me.Controls.Add(Me.lblPredictantName)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnDeleteModel)
        Me.Controls.Add(Me.cmbDependentVariable)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnClearScreen)
        Me.Controls.Add(Me.btnGraph)
        Me.Controls.Add(Me.btnTryModel)
        Me.Controls.Add(Me.lblVectorFeature)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.lvwVariables)
        Me.Controls.Add(Me.rtxModelOutput)
        Me.Controls.Add(Me.btnRemoveFromModel)
        Me.Controls.Add(Me.btnAddToModel)
        Me.Controls.Add(Me.lstModelParameters)
        Me.Name = "frmRegressSingleModel"
        Me.Text = "Regression Modeller"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstModelParameters As System.Windows.Forms.ListBox
    Friend WithEvents btnAddToModel As System.Windows.Forms.Button
    Friend WithEvents btnRemoveFromModel As System.Windows.Forms.Button
    Friend WithEvents rtxModelOutput As System.Windows.Forms.RichTextBox
    Friend WithEvents lvwVariables As System.Windows.Forms.ListView
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblVectorFeature As System.Windows.Forms.Label
    Friend WithEvents btnTryModel As System.Windows.Forms.Button
    Friend WithEvents btnGraph As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnClearScreen As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbDependentVariable As System.Windows.Forms.ComboBox
    Friend WithEvents btnDeleteModel As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblPredictantName As System.Windows.Forms.Label
    Friend WithEvents btnCrossValidate As System.Windows.Forms.Button
    Friend WithEvents btnCrossValidationTable As System.Windows.Forms.Button
    Friend WithEvents btnForecast As System.Windows.Forms.Button
End Class
