<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmControlPanel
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
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenerateReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstructionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblDataFile = New System.Windows.Forms.Label()
        Me.btnContactInformation = New System.Windows.Forms.Button()
        Me.btnFarmCropProduction = New System.Windows.Forms.Button()
        Me.btnFeedPurchases = New System.Windows.Forms.Button()
        Me.btnFertilizerPurchases = New System.Windows.Forms.Button()
        Me.btnAnimalImports = New System.Windows.Forms.Button()
        Me.btnBeddingImports = New System.Windows.Forms.Button()
        Me.btnMilkSold = New System.Windows.Forms.Button()
        Me.btnAnimalExports = New System.Windows.Forms.Button()
        Me.btnCropExports = New System.Windows.Forms.Button()
        Me.btnManureExports = New System.Windows.Forms.Button()
        Me.btnGenerateReports = New System.Windows.Forms.Button()
        Me.btnInstructions = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ImportFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(784, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Visible = False
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripSeparator1, Me.ImportToolStripMenuItem, Me.GenerateReportsToolStripMenuItem, Me.ToolStripSeparator2, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Text = "&New"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Text = "&Open..."
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Text = "&Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Text = "Save &As..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Text = "&Import Previous Data..."
        '
        'GenerateReportsToolStripMenuItem
        '
        Me.GenerateReportsToolStripMenuItem.Name = "GenerateReportsToolStripMenuItem"
        Me.GenerateReportsToolStripMenuItem.Text = "&Generate Reports"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InstructionsToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'InstructionsToolStripMenuItem
        '
        Me.InstructionsToolStripMenuItem.Name = "InstructionsToolStripMenuItem"
        Me.InstructionsToolStripMenuItem.Text = "&Instructions"
        '
        'lblDataFile
        '
        Me.lblDataFile.AutoSize = True
        Me.lblDataFile.Location = New System.Drawing.Point(24, 16)
        Me.lblDataFile.Name = "lblDataFile"
        Me.lblDataFile.TabIndex = 1
        '
        'btnContactInformation
        '
        Me.btnContactInformation.Location = New System.Drawing.Point(24, 48)
        Me.btnContactInformation.Name = "btnContactInformation"
        Me.btnContactInformation.Size = New System.Drawing.Size(260, 30)
        Me.btnContactInformation.TabIndex = 2
        Me.btnContactInformation.Tag = "0"
        Me.btnContactInformation.Text = "Contact Information"
        Me.btnContactInformation.UseVisualStyleBackColor = True
        '
        'btnFarmCropProduction
        '
        Me.btnFarmCropProduction.Location = New System.Drawing.Point(24, 84)
        Me.btnFarmCropProduction.Name = "btnFarmCropProduction"
        Me.btnFarmCropProduction.Size = New System.Drawing.Size(260, 30)
        Me.btnFarmCropProduction.TabIndex = 3
        Me.btnFarmCropProduction.Tag = "1"
        Me.btnFarmCropProduction.Text = "Farm Crop Production"
        Me.btnFarmCropProduction.UseVisualStyleBackColor = True
        '
        'btnFeedPurchases
        '
        Me.btnFeedPurchases.Location = New System.Drawing.Point(24, 120)
        Me.btnFeedPurchases.Name = "btnFeedPurchases"
        Me.btnFeedPurchases.Size = New System.Drawing.Size(260, 30)
        Me.btnFeedPurchases.TabIndex = 4
        Me.btnFeedPurchases.Tag = "2"
        Me.btnFeedPurchases.Text = "Feed Purchases"
        Me.btnFeedPurchases.UseVisualStyleBackColor = True
        '
        'btnFertilizerPurchases
        '
        Me.btnFertilizerPurchases.Location = New System.Drawing.Point(24, 156)
        Me.btnFertilizerPurchases.Name = "btnFertilizerPurchases"
        Me.btnFertilizerPurchases.Size = New System.Drawing.Size(260, 30)
        Me.btnFertilizerPurchases.TabIndex = 5
        Me.btnFertilizerPurchases.Tag = "3"
        Me.btnFertilizerPurchases.Text = "Fertilizer Purchases"
        Me.btnFertilizerPurchases.UseVisualStyleBackColor = True
        '
        'btnAnimalImports
        '
        Me.btnAnimalImports.Location = New System.Drawing.Point(24, 192)
        Me.btnAnimalImports.Name = "btnAnimalImports"
        Me.btnAnimalImports.Size = New System.Drawing.Size(260, 30)
        Me.btnAnimalImports.TabIndex = 6
        Me.btnAnimalImports.Tag = "4"
        Me.btnAnimalImports.Text = "Animal Imports"
        Me.btnAnimalImports.UseVisualStyleBackColor = True
        '
        'btnBeddingImports
        '
        Me.btnBeddingImports.Location = New System.Drawing.Point(24, 228)
        Me.btnBeddingImports.Name = "btnBeddingImports"
        Me.btnBeddingImports.Size = New System.Drawing.Size(260, 30)
        Me.btnBeddingImports.TabIndex = 7
        Me.btnBeddingImports.Tag = "5"
        Me.btnBeddingImports.Text = "Purchased Bedding && Other Imports"
        Me.btnBeddingImports.UseVisualStyleBackColor = True
        '
        'btnMilkSold
        '
        Me.btnMilkSold.Location = New System.Drawing.Point(24, 264)
        Me.btnMilkSold.Name = "btnMilkSold"
        Me.btnMilkSold.Size = New System.Drawing.Size(260, 30)
        Me.btnMilkSold.TabIndex = 8
        Me.btnMilkSold.Tag = "6"
        Me.btnMilkSold.Text = "Milk Sold"
        Me.btnMilkSold.UseVisualStyleBackColor = True
        '
        'btnAnimalExports
        '
        Me.btnAnimalExports.Location = New System.Drawing.Point(24, 300)
        Me.btnAnimalExports.Name = "btnAnimalExports"
        Me.btnAnimalExports.Size = New System.Drawing.Size(260, 30)
        Me.btnAnimalExports.TabIndex = 9
        Me.btnAnimalExports.Tag = "7"
        Me.btnAnimalExports.Text = "Animal Exports"
        Me.btnAnimalExports.UseVisualStyleBackColor = True
        '
        'btnCropExports
        '
        Me.btnCropExports.Location = New System.Drawing.Point(24, 336)
        Me.btnCropExports.Name = "btnCropExports"
        Me.btnCropExports.Size = New System.Drawing.Size(260, 30)
        Me.btnCropExports.TabIndex = 10
        Me.btnCropExports.Tag = "8"
        Me.btnCropExports.Text = "Crop Exports"
        Me.btnCropExports.UseVisualStyleBackColor = True
        '
        'btnManureExports
        '
        Me.btnManureExports.Location = New System.Drawing.Point(24, 372)
        Me.btnManureExports.Name = "btnManureExports"
        Me.btnManureExports.Size = New System.Drawing.Size(260, 30)
        Me.btnManureExports.TabIndex = 11
        Me.btnManureExports.Tag = "9"
        Me.btnManureExports.Text = "Manure && Other Exports"
        Me.btnManureExports.UseVisualStyleBackColor = True
        '
        'btnGenerateReports
        '
        Me.btnGenerateReports.Location = New System.Drawing.Point(24, 420)
        Me.btnGenerateReports.Name = "btnGenerateReports"
        Me.btnGenerateReports.Size = New System.Drawing.Size(260, 30)
        Me.btnGenerateReports.TabIndex = 12
        Me.btnGenerateReports.Text = "Generate Reports"
        Me.btnGenerateReports.UseVisualStyleBackColor = True
        '
        'btnInstructions
        '
        Me.btnInstructions.Location = New System.Drawing.Point(24, 456)
        Me.btnInstructions.Name = "btnInstructions"
        Me.btnInstructions.Size = New System.Drawing.Size(260, 30)
        Me.btnInstructions.TabIndex = 13
        Me.btnInstructions.Text = "Instructions"
        Me.btnInstructions.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "LANDADOR data files (*.mnba)|*.mnba|All files (*.*)|*.*"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "mnba"
        Me.SaveFileDialog1.Filter = "LANDADOR data files (*.mnba)|*.mnba"
        '
        'ImportFileDialog
        '
        Me.ImportFileDialog.Filter = "Spreadsheet files (*.xls;*.xlsx)|*.xls;*.xlsx"
        '
        'frmControlPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(784, 540)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnContactInformation)
        Me.Controls.Add(Me.btnFarmCropProduction)
        Me.Controls.Add(Me.btnFeedPurchases)
        Me.Controls.Add(Me.btnFertilizerPurchases)
        Me.Controls.Add(Me.btnAnimalImports)
        Me.Controls.Add(Me.btnBeddingImports)
        Me.Controls.Add(Me.btnMilkSold)
        Me.Controls.Add(Me.btnAnimalExports)
        Me.Controls.Add(Me.btnCropExports)
        Me.Controls.Add(Me.btnManureExports)
        Me.Controls.Add(Me.btnGenerateReports)
        Me.Controls.Add(Me.btnInstructions)
        Me.Controls.Add(Me.lblDataFile)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmControlPanel"
        Me.ShowInTaskbar = False
        Me.Text = "Control Panel"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GenerateReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InstructionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblDataFile As System.Windows.Forms.Label
    Friend WithEvents btnContactInformation As System.Windows.Forms.Button
    Friend WithEvents btnFarmCropProduction As System.Windows.Forms.Button
    Friend WithEvents btnFeedPurchases As System.Windows.Forms.Button
    Friend WithEvents btnFertilizerPurchases As System.Windows.Forms.Button
    Friend WithEvents btnAnimalImports As System.Windows.Forms.Button
    Friend WithEvents btnBeddingImports As System.Windows.Forms.Button
    Friend WithEvents btnMilkSold As System.Windows.Forms.Button
    Friend WithEvents btnAnimalExports As System.Windows.Forms.Button
    Friend WithEvents btnCropExports As System.Windows.Forms.Button
    Friend WithEvents btnManureExports As System.Windows.Forms.Button
    Friend WithEvents btnGenerateReports As System.Windows.Forms.Button
    Friend WithEvents btnInstructions As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ImportFileDialog As System.Windows.Forms.OpenFileDialog
End Class
