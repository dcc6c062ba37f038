<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTextEditor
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
        Me.components = New System.ComponentModel.Container()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitAfterRunToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunBatchFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertCodeTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertValidateRFELoopTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertIRETemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertiregeoclimTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertMultiStationFileDetailsTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertExtraMultistationFileDetailsTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertExtraIRELoopOpTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertInterpolateLoopTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertAlgebraTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertUnbiasRFELoopTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertDownloadDataTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertImportPPTPETTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertMakeGraphicTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsertExistingRegionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsertExistingFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertExistingFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsertDekadalDateFormatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertDekadalDateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertMapLimitsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetWorkingFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TimerAutoSave = New System.Windows.Forms.Timer(Me.components)
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 24)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(632, 422)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.RunToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(632, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ExitToolStripMenuItem, Me.ExitAfterRunToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.NewToolStripMenuItem.Text = "New"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save As"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ExitAfterRunToolStripMenuItem
        '
        Me.ExitAfterRunToolStripMenuItem.Name = "ExitAfterRunToolStripMenuItem"
        Me.ExitAfterRunToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ExitAfterRunToolStripMenuItem.Text = "Exit after Run"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.UndoToolStripMenuItem.Text = "Undo"
        '
        'RedoToolStripMenuItem
        '
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.RedoToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.RedoToolStripMenuItem.Text = "Redo"
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CutToolStripMenuItem.Text = "Cut"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'RunToolStripMenuItem
        '
        Me.RunToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RunBatchFileToolStripMenuItem})
        Me.RunToolStripMenuItem.Name = "RunToolStripMenuItem"
        Me.RunToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.RunToolStripMenuItem.Text = "Run"
        '
        'RunBatchFileToolStripMenuItem
        '
        Me.RunBatchFileToolStripMenuItem.Name = "RunBatchFileToolStripMenuItem"
        Me.RunBatchFileToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.RunBatchFileToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.RunBatchFileToolStripMenuItem.Text = "Run Batch File"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsertCodeTemplateToolStripMenuItem, Me.ToolStripMenuItem1, Me.InsertExistingRegionToolStripMenuItem, Me.ToolStripMenuItem2, Me.InsertExistingFileToolStripMenuItem, Me.InsertExistingFolderToolStripMenuItem, Me.ToolStripMenuItem3, Me.InsertDekadalDateFormatToolStripMenuItem, Me.InsertDekadalDateToolStripMenuItem, Me.InsertMapLimitsToolStripMenuItem, Me.ToolStripMenuItem4, Me.SetWorkingFolderToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'InsertCodeTemplateToolStripMenuItem
        '
        Me.InsertCodeTemplateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsertValidateRFELoopTemplateToolStripMenuItem, Me.InsertIRETemplateToolStripMenuItem, Me.InsertiregeoclimTemplateToolStripMenuItem, Me.InsertMultiStationFileDetailsTemplateToolStripMenuItem, Me.InsertExtraMultistationFileDetailsTemplateToolStripMenuItem, Me.InsertExtraIRELoopOpTemplateToolStripMenuItem, Me.InsertInterpolateLoopTemplateToolStripMenuItem, Me.InsertAlgebraTemplateToolStripMenuItem, Me.InsertUnbiasRFELoopTemplateToolStripMenuItem, Me.InsertDownloadDataTemplateToolStripMenuItem, Me.InsertImportPPTPETTemplateToolStripMenuItem, Me.InsertMakeGraphicTemplateToolStripMenuItem})
        Me.InsertCodeTemplateToolStripMenuItem.Name = "InsertCodeTemplateToolStripMenuItem"
        Me.InsertCodeTemplateToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.InsertCodeTemplateToolStripMenuItem.Text = "Insert Code Template"
        '
        'InsertValidateRFELoopTemplateToolStripMenuItem
        '
        Me.InsertValidateRFELoopTemplateToolStripMenuItem.Name = "InsertValidateRFELoopTemplateToolStripMenuItem"
        Me.InsertValidateRFELoopTemplateToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.InsertValidateRFELoopTemplateToolStripMenuItem.Text = "Insert ValidateRFE Loop Template"
        '
        'InsertIRETemplateToolStripMenuItem
        '
        Me.InsertIRETemplateToolStripMenuItem.Name = "InsertIRETemplateToolStripMenuItem"
        Me.InsertIRETemplateToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.InsertIRETemplateToolStripMenuItem.Text = "Insert IRE Loop Template"
        '
        'InsertiregeoclimTemplateToolStripMenuItem
        '
        Me.InsertiregeoclimTemplateToolStripMenuItem.Name = "InsertiregeoclimTemplateToolStripMenuItem"
        Me.InsertiregeoclimTemplateToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.InsertiregeoclimTemplateToolStripMenuItem.Text = "Insert IREgeoclim Loop Template"
        '
        'InsertMultiStationFileDetailsTemplateToolStripMenuItem
        '
        Me.InsertMultiStationFileDetailsTemplateToolStripMenuItem.Name = "InsertMultiStationFileDetailsTemplateToolStripMenuItem"
        Me.InsertMultiStationFileDetailsTemplateToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.InsertMultiStationFileDetailsTemplateToolStripMenuItem.Text = "Insert MultiStation FileDetails Template"
        '
        'InsertExtraMultistationFileDetailsTemplateToolStripMenuItem
        '
        Me.InsertExtraMultistationFileDetailsTemplateToolStripMenuItem.Name = "InsertExtraMultistationFileDetailsTemplateToolStripMenuItem"
        Me.InsertExtraMultistationFileDetailsTemplateToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.InsertExtraMultistationFileDetailsTemplateToolStripMenuItem.Text = "Insert Extra Multistation FileDetail options Template"
        '
        'InsertExtraIRELoopOpTemplateToolStripMenuItem
        '
        Me.InsertExtraIRELoopOpTemplateToolStripMenuItem.Name = "InsertExtraIRELoopOpTemplateToolStripMenuItem"
        Me.InsertExtraIRELoopOpTemplateToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.InsertExtraIRELoopOpTemplateToolStripMenuItem.Text = "Insert Extra IRE Loop options Template"
        '
        'InsertInterpolateLoopTemplateToolStripMenuItem
        '
        Me.InsertInterpolateLoopTemplateToolStripMenuItem.Name = "InsertInterpolateLoopTemplateToolStripMenuItem"
        Me.InsertInterpolateLoopTemplateToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.InsertInterpolateLoopTemplateToolStripMenuItem.Text = "Insert Interpolate Loop Template"
        '
        'InsertAlgebraTemplateToolStripMenuItem
        '
        Me.InsertAlgebraTemplateToolStripMenuItem.Name = "InsertAlgebraTemplateToolStripMenuItem"
        Me.InsertAlgebraTemplateToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.InsertAlgebraTemplateToolStripMenuItem.Text = "Insert Algebra Template"
        '
        'InsertUnbiasRFELoopTemplateToolStripMenuItem
        '
        Me.InsertUnbiasRFELoopTemplateToolStripMenuItem.Name = "InsertUnbiasRFELoopTemplateToolStripMenuItem"
        Me.InsertUnbiasRFELoopTemplateToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.InsertUnbiasRFELoopTemplateToolStripMenuItem.Text = "Insert Unbias RFE Loop Template"
        '
        'InsertDownloadDataTemplateToolStripMenuItem
        '
        Me.InsertDownloadDataTemplateToolStripMenuItem.Name = "InsertDownloadDataTemplateToolStripMenuItem"
        Me.InsertDownloadDataTemplateToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.InsertDownloadDataTemplateToolStripMenuItem.Text = "Insert Download Data Template"
        '
        'InsertImportPPTPETTemplateToolStripMenuItem
        '
        Me.InsertImportPPTPETTemplateToolStripMenuItem.Name = "InsertImportPPTPETTemplateToolStripMenuItem"
        Me.InsertImportPPTPETTemplateToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.InsertImportPPTPETTemplateToolStripMenuItem.Text = "Insert Import PPT/PET Template"
        '
        'InsertMakeGraphicTemplateToolStripMenuItem
        '
        Me.InsertMakeGraphicTemplateToolStripMenuItem.Name = "InsertMakeGraphicTemplateToolStripMenuItem"
        Me.InsertMakeGraphicTemplateToolStripMenuItem.Size = New System.Drawing.Size(345, 22)
        Me.InsertMakeGraphicTemplateToolStripMenuItem.Text = "Insert MakeGraphic Template"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(184, 6)
        '
        'InsertExistingRegionToolStripMenuItem
        '
        Me.InsertExistingRegionToolStripMenuItem.Name = "InsertExistingRegionToolStripMenuItem"
        Me.InsertExistingRegionToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.InsertExistingRegionToolStripMenuItem.Text = "Insert Existing Region"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(184, 6)
        '
        'InsertExistingFileToolStripMenuItem
        '
        Me.InsertExistingFileToolStripMenuItem.Name = "InsertExistingFileToolStripMenuItem"
        Me.InsertExistingFileToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.InsertExistingFileToolStripMenuItem.Text = "Insert Existing File"
        '
        'InsertExistingFolderToolStripMenuItem
        '
        Me.InsertExistingFolderToolStripMenuItem.Name = "InsertExistingFolderToolStripMenuItem"
        Me.InsertExistingFolderToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.InsertExistingFolderToolStripMenuItem.Text = "Insert Existing Folder"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(184, 6)
        '
        'InsertDekadalDateFormatToolStripMenuItem
        '
        Me.InsertDekadalDateFormatToolStripMenuItem.Name = "InsertDekadalDateFormatToolStripMenuItem"
        Me.InsertDekadalDateFormatToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.InsertDekadalDateFormatToolStripMenuItem.Text = "Insert Date Format"
        '
        'InsertDekadalDateToolStripMenuItem
        '
        Me.InsertDekadalDateToolStripMenuItem.Name = "InsertDekadalDateToolStripMenuItem"
        Me.InsertDekadalDateToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.InsertDekadalDateToolStripMenuItem.Text = "Insert Dekadal Date"
        '
        'InsertMapLimitsToolStripMenuItem
        '
        Me.InsertMapLimitsToolStripMenuItem.Name = "InsertMapLimitsToolStripMenuItem"
        Me.InsertMapLimitsToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.InsertMapLimitsToolStripMenuItem.Text = "Insert Map Limits"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(184, 6)
        '
        'SetWorkingFolderToolStripMenuItem
        '
        Me.SetWorkingFolderToolStripMenuItem.Name = "SetWorkingFolderToolStripMenuItem"
        Me.SetWorkingFolderToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.SetWorkingFolderToolStripMenuItem.Text = "Set Working Folder"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem1})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'HelpToolStripMenuItem1
        '
        Me.HelpToolStripMenuItem1.Name = "HelpToolStripMenuItem1"
        Me.HelpToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.HelpToolStripMenuItem1.Text = "Help"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TimerAutoSave
        '
        Me.TimerAutoSave.Interval = 30000
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(394, -19)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(120, 43)
        Me.ListBox1.TabIndex = 2
        Me.ListBox1.Visible = False
        '
        'frmTextEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(632, 446)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmTextEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GeoCLIM Batch Text Editor"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunBatchFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitAfterRunToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertExistingRegionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertDekadalDateFormatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertCodeTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertIRETemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertiregeoclimTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertMultiStationFileDetailsTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InsertExistingFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertExistingFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents InsertDekadalDateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InsertExtraMultistationFileDetailsTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertExtraIRELoopOpTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertInterpolateLoopTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertAlgebraTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertMapLimitsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertValidateRFELoopTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertUnbiasRFELoopTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerAutoSave As System.Windows.Forms.Timer
    Friend WithEvents InsertDownloadDataTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertImportPPTPETTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SetWorkingFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertMakeGraphicTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
