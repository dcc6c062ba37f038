<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUploadResults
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
        Me.chkUploadGeoCLIMproducts = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtInitialDirectory = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.grpWhen = New System.Windows.Forms.GroupBox()
        Me.rdoAutoUploadEachNewProduct = New System.Windows.Forms.RadioButton()
        Me.rdoUploadAtPresetTime = New System.Windows.Forms.RadioButton()
        Me.txtPresetTime = New System.Windows.Forms.TextBox()
        Me.grpWhat = New System.Windows.Forms.GroupBox()
        Me.rdoUploadGraphicsOnly = New System.Windows.Forms.RadioButton()
        Me.rdoUploadAllFiles = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lstProductsToUpload = New System.Windows.Forms.ListBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpWhen.SuspendLayout()
        Me.grpWhat.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkUploadGeoCLIMproducts
        '
        Me.chkUploadGeoCLIMproducts.AutoSize = True
        Me.chkUploadGeoCLIMproducts.Location = New System.Drawing.Point(12, 15)
        Me.chkUploadGeoCLIMproducts.Name = "chkUploadGeoCLIMproducts"
        Me.chkUploadGeoCLIMproducts.Size = New System.Drawing.Size(250, 17)
        Me.chkUploadGeoCLIMproducts.TabIndex = 0
        Me.chkUploadGeoCLIMproducts.Text = "Upload GeoCLIM products"
        Me.chkUploadGeoCLIMproducts.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Server"
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(108, 40)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(250, 20)
        Me.txtServer.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "User name"
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(108, 68)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(250, 20)
        Me.txtUserName.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 99)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Password"
        '
        'txtPassword
        '
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Location = New System.Drawing.Point(108, 96)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(250, 20)
        Me.txtPassword.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 127)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Initial directory"
        '
        'txtInitialDirectory
        '
        Me.txtInitialDirectory.Location = New System.Drawing.Point(108, 124)
        Me.txtInitialDirectory.Name = "txtInitialDirectory"
        Me.txtInitialDirectory.Size = New System.Drawing.Size(250, 20)
        Me.txtInitialDirectory.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 155)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "E-mail"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(108, 152)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(250, 20)
        Me.txtEmail.TabIndex = 10
        '
        'rdoAutoUploadEachNewProduct
        '
        Me.rdoAutoUploadEachNewProduct.AutoSize = True
        Me.rdoAutoUploadEachNewProduct.Location = New System.Drawing.Point(6, 22)
        Me.rdoAutoUploadEachNewProduct.Name = "rdoAutoUploadEachNewProduct"
        Me.rdoAutoUploadEachNewProduct.Size = New System.Drawing.Size(150, 17)
        Me.rdoAutoUploadEachNewProduct.TabIndex = 11
        Me.rdoAutoUploadEachNewProduct.Text = "Each new product"
        Me.rdoAutoUploadEachNewProduct.UseVisualStyleBackColor = True
        '
        'rdoUploadAtPresetTime
        '
        Me.rdoUploadAtPresetTime.AutoSize = True
        Me.rdoUploadAtPresetTime.Location = New System.Drawing.Point(6, 50)
        Me.rdoUploadAtPresetTime.Name = "rdoUploadAtPresetTime"
        Me.rdoUploadAtPresetTime.Size = New System.Drawing.Size(70, 17)
        Me.rdoUploadAtPresetTime.TabIndex = 12
        Me.rdoUploadAtPresetTime.Text = "At time"
        Me.rdoUploadAtPresetTime.UseVisualStyleBackColor = True
        '
        'txtPresetTime
        '
        Me.txtPresetTime.Location = New System.Drawing.Point(82, 47)
        Me.txtPresetTime.Name = "txtPresetTime"
        Me.txtPresetTime.Size = New System.Drawing.Size(60, 20)
        Me.txtPresetTime.TabIndex = 13
        '
        'grpWhen
        '
        Me.grpWhen.Controls.Add(Me.txtPresetTime)
        Me.grpWhen.Controls.Add(Me.rdoUploadAtPresetTime)
        Me.grpWhen.Controls.Add(Me.rdoAutoUploadEachNewProduct)
        Me.grpWhen.Location = New System.Drawing.Point(12, 180)
        Me.grpWhen.Name = "grpWhen"
        Me.grpWhen.Size = New System.Drawing.Size(170, 81)
        Me.grpWhen.TabIndex = 14
        Me.grpWhen.TabStop = False
        Me.grpWhen.Text = "When to upload"
        '
        'rdoUploadGraphicsOnly
        '
        Me.rdoUploadGraphicsOnly.AutoSize = True
        Me.rdoUploadGraphicsOnly.Location = New System.Drawing.Point(6, 22)
        Me.rdoUploadGraphicsOnly.Name = "rdoUploadGraphicsOnly"
        Me.rdoUploadGraphicsOnly.Size = New System.Drawing.Size(150, 17)
        Me.rdoUploadGraphicsOnly.TabIndex = 15
        Me.rdoUploadGraphicsOnly.Text = "Graphics only"
        Me.rdoUploadGraphicsOnly.UseVisualStyleBackColor = True
        '
        'rdoUploadAllFiles
        '
        Me.rdoUploadAllFiles.AutoSize = True
        Me.rdoUploadAllFiles.Location = New System.Drawing.Point(6, 50)
        Me.rdoUploadAllFiles.Name = "rdoUploadAllFiles"
        Me.rdoUploadAllFiles.Size = New System.Drawing.Size(150, 17)
        Me.rdoUploadAllFiles.TabIndex = 16
        Me.rdoUploadAllFiles.Text = "Graphics and data files"
        Me.rdoUploadAllFiles.UseVisualStyleBackColor = True
        '
        'grpWhat
        '
        Me.grpWhat.Controls.Add(Me.rdoUploadAllFiles)
        Me.grpWhat.Controls.Add(Me.rdoUploadGraphicsOnly)
        Me.grpWhat.Location = New System.Drawing.Point(188, 180)
        Me.grpWhat.Name = "grpWhat"
        Me.grpWhat.Size = New System.Drawing.Size(170, 81)
        Me.grpWhat.TabIndex = 17
        Me.grpWhat.TabStop = False
        Me.grpWhat.Text = "What to upload"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 272)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 13)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Products to upload"
        '
        'lstProductsToUpload
        '
        Me.lstProductsToUpload.FormattingEnabled = True
        Me.lstProductsToUpload.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstProductsToUpload.Items.AddRange(New Object() {"IRE rainfall", "All WRSI files", "SOS", "WRSI", "LGP", "Crop phenology", "SOS anomaly", "WRSI anomaly", "SWI", "Permanent wilting"})
        Me.lstProductsToUpload.Location = New System.Drawing.Point(12, 297)
        Me.lstProductsToUpload.Name = "lstProductsToUpload"
        Me.lstProductsToUpload.Size = New System.Drawing.Size(346, 134)
        Me.lstProductsToUpload.TabIndex = 19
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(172, 439)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 20
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(258, 439)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 21
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmUploadResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(370, 474)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lstProductsToUpload)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.grpWhat)
        Me.Controls.Add(Me.grpWhen)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtInitialDirectory)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtServer)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkUploadGeoCLIMproducts)
        Me.Name = "frmUploadResults"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Upload Options"
        Me.grpWhen.ResumeLayout(False)
        Me.grpWhen.PerformLayout()
        Me.grpWhat.ResumeLayout(False)
        Me.grpWhat.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkUploadGeoCLIMproducts As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtInitialDirectory As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents grpWhen As System.Windows.Forms.GroupBox
    Friend WithEvents rdoAutoUploadEachNewProduct As System.Windows.Forms.RadioButton
    Friend WithEvents rdoUploadAtPresetTime As System.Windows.Forms.RadioButton
    Friend WithEvents txtPresetTime As System.Windows.Forms.TextBox
    Friend WithEvents grpWhat As System.Windows.Forms.GroupBox
    Friend WithEvents rdoUploadGraphicsOnly As System.Windows.Forms.RadioButton
    Friend WithEvents rdoUploadAllFiles As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lstProductsToUpload As System.Windows.Forms.ListBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
