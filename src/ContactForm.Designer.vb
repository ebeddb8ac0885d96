Partial Class ContactForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ContactForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtProducerName = New System.Windows.Forms.TextBox()
        Me.txtFarmName = New System.Windows.Forms.TextBox()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.txtCityStateZip = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.llDataCollectionEmail = New System.Windows.Forms.LinkLabel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtDataCollectionEmail = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDataCollectionName = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbSecondaryWatersheds = New System.Windows.Forms.ComboBox()
        Me.cbPrimaryWatersheds = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ntbLegumeAcres = New Shorty.Windows.Forms.NumericTextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.ntbManureAcres = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbCropAcres = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbTotalFarmAcres = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbBalanceYear = New Shorty.Windows.Forms.NumericTextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txtAnimal3 = New System.Windows.Forms.TextBox()
        Me.txtAnimal2 = New System.Windows.Forms.TextBox()
        Me.txtAnimal1 = New System.Windows.Forms.TextBox()
        Me.ntbWeight3 = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbCount3 = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbWeight2 = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbCount2 = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbWeight1 = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbCount1 = New Shorty.Windows.Forms.NumericTextBox()
        Me.lblAnimalUnits = New System.Windows.Forms.Label()
        Me.ntbOthersWeight = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbBullsWeight = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbHeifers3Weight = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbHeifers2Weight = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbHeifers1Weight = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbCowsWeight = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbOthersCount = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbBullsCount = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbHeifers3Count = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbHeifers2Count = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbHeifers1Count = New Shorty.Windows.Forms.NumericTextBox()
        Me.ntbCowsCount = New Shorty.Windows.Forms.NumericTextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.chkDFBS = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.chkFarmSummary = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.chkOrganic = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.chkIntensiveGraze = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.chkCNMP = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.chkCropware = New System.Windows.Forms.CheckBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.llEmail = New System.Windows.Forms.LinkLabel()
        Me.txtPhone = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.ToolStripPanel1 = New System.Windows.Forms.ToolStripPanel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.PreviousToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.HomeToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.NextToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CancelToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripPanel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Producer Name"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "* Farm Name"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 110)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Address"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 137)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "City, State, Zip"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 164)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Phone"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 191)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "E-mail"
        '
        'txtProducerName
        '
        Me.txtProducerName.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtProducerName.Location = New System.Drawing.Point(95, 53)
        Me.txtProducerName.Name = "txtProducerName"
        Me.txtProducerName.Size = New System.Drawing.Size(260, 20)
        Me.txtProducerName.TabIndex = 0
        Me.txtProducerName.Tag = "ProducerName"
        '
        'txtFarmName
        '
        Me.txtFarmName.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtFarmName.Location = New System.Drawing.Point(95, 80)
        Me.txtFarmName.Name = "txtFarmName"
        Me.txtFarmName.Size = New System.Drawing.Size(260, 20)
        Me.txtFarmName.TabIndex = 1
        Me.txtFarmName.Tag = "FarmName"
        '
        'txtAddress
        '
        Me.txtAddress.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtAddress.Location = New System.Drawing.Point(95, 107)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(260, 20)
        Me.txtAddress.TabIndex = 2
        Me.txtAddress.Tag = "Address"
        '
        'txtCityStateZip
        '
        Me.txtCityStateZip.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtCityStateZip.Location = New System.Drawing.Point(95, 134)
        Me.txtCityStateZip.Name = "txtCityStateZip"
        Me.txtCityStateZip.Size = New System.Drawing.Size(260, 20)
        Me.txtCityStateZip.TabIndex = 3
        Me.txtCityStateZip.Tag = "CityStateZip"
        '
        'txtEmail
        '
        Me.txtEmail.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtEmail.Location = New System.Drawing.Point(95, 188)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(260, 20)
        Me.txtEmail.TabIndex = 5
        Me.txtEmail.Tag = "Email"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.GroupBox1.Controls.Add(Me.llDataCollectionEmail)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtDataCollectionEmail)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtDataCollectionName)
        Me.GroupBox1.Location = New System.Drawing.Point(387, 34)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(335, 101)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Data Collection By"
        '
        'llDataCollectionEmail
        '
        Me.llDataCollectionEmail.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.llDataCollectionEmail.Location = New System.Drawing.Point(58, 76)
        Me.llDataCollectionEmail.Name = "llDataCollectionEmail"
        Me.llDataCollectionEmail.Size = New System.Drawing.Size(239, 17)
        Me.llDataCollectionEmail.TabIndex = 40
        Me.llDataCollectionEmail.TabStop = True
        Me.llDataCollectionEmail.Text = "LinkLabel1"
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(15, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(36, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "E-Mail"
        '
        'txtDataCollectionEmail
        '
        Me.txtDataCollectionEmail.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtDataCollectionEmail.Location = New System.Drawing.Point(56, 46)
        Me.txtDataCollectionEmail.Name = "txtDataCollectionEmail"
        Me.txtDataCollectionEmail.Size = New System.Drawing.Size(241, 20)
        Me.txtDataCollectionEmail.TabIndex = 2
        Me.txtDataCollectionEmail.Tag = "DataCollectionEmail"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Name"
        '
        'txtDataCollectionName
        '
        Me.txtDataCollectionName.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtDataCollectionName.Location = New System.Drawing.Point(56, 19)
        Me.txtDataCollectionName.Name = "txtDataCollectionName"
        Me.txtDataCollectionName.Size = New System.Drawing.Size(241, 20)
        Me.txtDataCollectionName.TabIndex = 1
        Me.txtDataCollectionName.Tag = "DataCollectionName"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.GroupBox2.Controls.Add(Me.cbSecondaryWatersheds)
        Me.GroupBox2.Controls.Add(Me.cbPrimaryWatersheds)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Location = New System.Drawing.Point(387, 141)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(335, 105)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Watershed"
        '
        'cbSecondaryWatersheds
        '
        Me.cbSecondaryWatersheds.FormattingEnabled = True
        Me.cbSecondaryWatersheds.Location = New System.Drawing.Point(13, 76)
        Me.cbSecondaryWatersheds.Name = "cbSecondaryWatersheds"
        Me.cbSecondaryWatersheds.Size = New System.Drawing.Size(223, 21)
        Me.cbSecondaryWatersheds.TabIndex = 5
        Me.cbSecondaryWatersheds.Tag = "WatershedSecondary"
        '
        'cbPrimaryWatersheds
        '
        Me.cbPrimaryWatersheds.FormattingEnabled = True
        Me.cbPrimaryWatersheds.Location = New System.Drawing.Point(13, 35)
        Me.cbPrimaryWatersheds.Name = "cbPrimaryWatersheds"
        Me.cbPrimaryWatersheds.Size = New System.Drawing.Size(223, 21)
        Me.cbPrimaryWatersheds.TabIndex = 4
        Me.cbPrimaryWatersheds.Tag = "WatershedPrimary"
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(15, 60)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(58, 13)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Secondary"
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(15, 19)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 13)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Primary"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.GroupBox3.Controls.Add(Me.ntbLegumeAcres)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.Controls.Add(Me.ntbManureAcres)
        Me.GroupBox3.Controls.Add(Me.ntbCropAcres)
        Me.GroupBox3.Controls.Add(Me.ntbTotalFarmAcres)
        Me.GroupBox3.Controls.Add(Me.ntbBalanceYear)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 231)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(369, 132)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Farm Information"
        '
        'ntbLegumeAcres
        '
        Me.ntbLegumeAcres.AllowNegative = False
        Me.ntbLegumeAcres.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbLegumeAcres.Location = New System.Drawing.Point(290, 77)
        Me.ntbLegumeAcres.Name = "ntbLegumeAcres"
        Me.ntbLegumeAcres.NumericPrecision = 6
        Me.ntbLegumeAcres.NumericScaleOnFocus = 1
        Me.ntbLegumeAcres.NumericScaleOnLostFocus = 1
        Me.ntbLegumeAcres.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbLegumeAcres.ShowGrouping = False
        Me.ntbLegumeAcres.Size = New System.Drawing.Size(62, 20)
        Me.ntbLegumeAcres.TabIndex = 4
        Me.ntbLegumeAcres.Tag = "LegumeAcres"
        Me.ntbLegumeAcres.Text = "0"
        Me.ntbLegumeAcres.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbLegumeAcres.ZeroIsValid = True
        '
        'Label30
        '
        Me.Label30.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(45, 80)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(239, 13)
        Me.Label30.TabIndex = 5
        Me.Label30.Text = "# acres, perennial and annual with > 10% legume"
        '
        'ntbManureAcres
        '
        Me.ntbManureAcres.AllowNegative = False
        Me.ntbManureAcres.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbManureAcres.Location = New System.Drawing.Point(290, 103)
        Me.ntbManureAcres.Name = "ntbManureAcres"
        Me.ntbManureAcres.NumericPrecision = 6
        Me.ntbManureAcres.NumericScaleOnFocus = 1
        Me.ntbManureAcres.NumericScaleOnLostFocus = 1
        Me.ntbManureAcres.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbManureAcres.ShowGrouping = False
        Me.ntbManureAcres.Size = New System.Drawing.Size(62, 20)
        Me.ntbManureAcres.TabIndex = 5
        Me.ntbManureAcres.Tag = "ManureAcres"
        Me.ntbManureAcres.Text = "0"
        Me.ntbManureAcres.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbManureAcres.ZeroIsValid = True
        '
        'ntbCropAcres
        '
        Me.ntbCropAcres.AllowNegative = False
        Me.ntbCropAcres.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbCropAcres.Location = New System.Drawing.Point(290, 52)
        Me.ntbCropAcres.Name = "ntbCropAcres"
        Me.ntbCropAcres.NumericPrecision = 6
        Me.ntbCropAcres.NumericScaleOnFocus = 1
        Me.ntbCropAcres.NumericScaleOnLostFocus = 1
        Me.ntbCropAcres.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbCropAcres.ShowGrouping = False
        Me.ntbCropAcres.Size = New System.Drawing.Size(62, 20)
        Me.ntbCropAcres.TabIndex = 3
        Me.ntbCropAcres.Tag = "CropAcres"
        Me.ntbCropAcres.Text = "0"
        Me.ntbCropAcres.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbCropAcres.ZeroIsValid = True
        '
        'ntbTotalFarmAcres
        '
        Me.ntbTotalFarmAcres.AllowNegative = False
        Me.ntbTotalFarmAcres.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbTotalFarmAcres.Location = New System.Drawing.Point(290, 24)
        Me.ntbTotalFarmAcres.Name = "ntbTotalFarmAcres"
        Me.ntbTotalFarmAcres.NumericPrecision = 6
        Me.ntbTotalFarmAcres.NumericScaleOnFocus = 1
        Me.ntbTotalFarmAcres.NumericScaleOnLostFocus = 1
        Me.ntbTotalFarmAcres.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbTotalFarmAcres.ShowGrouping = False
        Me.ntbTotalFarmAcres.Size = New System.Drawing.Size(62, 20)
        Me.ntbTotalFarmAcres.TabIndex = 1
        Me.ntbTotalFarmAcres.Tag = "TotalFarmAcres"
        Me.ntbTotalFarmAcres.Text = "0"
        Me.ntbTotalFarmAcres.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbTotalFarmAcres.ZeroIsValid = True
        '
        'ntbBalanceYear
        '
        Me.ntbBalanceYear.AllowNegative = False
        Me.ntbBalanceYear.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbBalanceYear.Location = New System.Drawing.Point(83, 24)
        Me.ntbBalanceYear.MaxLength = 4
        Me.ntbBalanceYear.Name = "ntbBalanceYear"
        Me.ntbBalanceYear.NumericPrecision = 4
        Me.ntbBalanceYear.NumericScaleOnFocus = 0
        Me.ntbBalanceYear.NumericScaleOnLostFocus = 0
        Me.ntbBalanceYear.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbBalanceYear.ShowGrouping = False
        Me.ntbBalanceYear.Size = New System.Drawing.Size(62, 20)
        Me.ntbBalanceYear.TabIndex = 0
        Me.ntbBalanceYear.Tag = "BalanceYear"
        Me.ntbBalanceYear.Text = "0"
        Me.ntbBalanceYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbBalanceYear.ZeroIsValid = False
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(166, 103)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(118, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Acres receiving manure"
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label11.Location = New System.Drawing.Point(6, 52)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(278, 20)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "*All tillable crop and pasture acres"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(190, 27)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(94, 13)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "* Total Farm Acres"
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(78, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "* Balance Year"
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.GroupBox5.Controls.Add(Me.txtAnimal3)
        Me.GroupBox5.Controls.Add(Me.txtAnimal2)
        Me.GroupBox5.Controls.Add(Me.txtAnimal1)
        Me.GroupBox5.Controls.Add(Me.ntbWeight3)
        Me.GroupBox5.Controls.Add(Me.ntbCount3)
        Me.GroupBox5.Controls.Add(Me.ntbWeight2)
        Me.GroupBox5.Controls.Add(Me.ntbCount2)
        Me.GroupBox5.Controls.Add(Me.ntbWeight1)
        Me.GroupBox5.Controls.Add(Me.ntbCount1)
        Me.GroupBox5.Controls.Add(Me.lblAnimalUnits)
        Me.GroupBox5.Controls.Add(Me.ntbOthersWeight)
        Me.GroupBox5.Controls.Add(Me.ntbBullsWeight)
        Me.GroupBox5.Controls.Add(Me.ntbHeifers3Weight)
        Me.GroupBox5.Controls.Add(Me.ntbHeifers2Weight)
        Me.GroupBox5.Controls.Add(Me.ntbHeifers1Weight)
        Me.GroupBox5.Controls.Add(Me.ntbCowsWeight)
        Me.GroupBox5.Controls.Add(Me.ntbOthersCount)
        Me.GroupBox5.Controls.Add(Me.ntbBullsCount)
        Me.GroupBox5.Controls.Add(Me.ntbHeifers3Count)
        Me.GroupBox5.Controls.Add(Me.ntbHeifers2Count)
        Me.GroupBox5.Controls.Add(Me.ntbHeifers1Count)
        Me.GroupBox5.Controls.Add(Me.ntbCowsCount)
        Me.GroupBox5.Controls.Add(Me.Label28)
        Me.GroupBox5.Controls.Add(Me.Label27)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.Label23)
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.Label26)
        Me.GroupBox5.Location = New System.Drawing.Point(387, 256)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(335, 275)
        Me.GroupBox5.TabIndex = 24
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Animal Information"
        '
        'txtAnimal3
        '
        Me.txtAnimal3.Location = New System.Drawing.Point(10, 230)
        Me.txtAnimal3.Name = "txtAnimal3"
        Me.txtAnimal3.Size = New System.Drawing.Size(120, 20)
        Me.txtAnimal3.TabIndex = 18
        Me.txtAnimal3.Tag = "Animal3Name"
        '
        'txtAnimal2
        '
        Me.txtAnimal2.Location = New System.Drawing.Point(10, 205)
        Me.txtAnimal2.Name = "txtAnimal2"
        Me.txtAnimal2.Size = New System.Drawing.Size(120, 20)
        Me.txtAnimal2.TabIndex = 15
        Me.txtAnimal2.Tag = "Animal2Name"
        '
        'txtAnimal1
        '
        Me.txtAnimal1.Location = New System.Drawing.Point(10, 180)
        Me.txtAnimal1.Name = "txtAnimal1"
        Me.txtAnimal1.Size = New System.Drawing.Size(120, 20)
        Me.txtAnimal1.TabIndex = 12
        Me.txtAnimal1.Tag = "Animal1Name"
        '
        'ntbWeight3
        '
        Me.ntbWeight3.AllowNegative = False
        Me.ntbWeight3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbWeight3.Location = New System.Drawing.Point(244, 231)
        Me.ntbWeight3.Name = "ntbWeight3"
        Me.ntbWeight3.NumericPrecision = 4
        Me.ntbWeight3.NumericScaleOnFocus = 0
        Me.ntbWeight3.NumericScaleOnLostFocus = 0
        Me.ntbWeight3.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbWeight3.ShowGrouping = False
        Me.ntbWeight3.Size = New System.Drawing.Size(62, 20)
        Me.ntbWeight3.TabIndex = 20
        Me.ntbWeight3.Tag = "Animal3Weight"
        Me.ntbWeight3.Text = "0"
        Me.ntbWeight3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbWeight3.ZeroIsValid = True
        '
        'ntbCount3
        '
        Me.ntbCount3.AllowNegative = False
        Me.ntbCount3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbCount3.Location = New System.Drawing.Point(142, 230)
        Me.ntbCount3.Name = "ntbCount3"
        Me.ntbCount3.NumericPrecision = 4
        Me.ntbCount3.NumericScaleOnFocus = 0
        Me.ntbCount3.NumericScaleOnLostFocus = 0
        Me.ntbCount3.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbCount3.ShowGrouping = False
        Me.ntbCount3.Size = New System.Drawing.Size(62, 20)
        Me.ntbCount3.TabIndex = 19
        Me.ntbCount3.Tag = "Animal3Number"
        Me.ntbCount3.Text = "0"
        Me.ntbCount3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbCount3.ZeroIsValid = True
        '
        'ntbWeight2
        '
        Me.ntbWeight2.AllowNegative = False
        Me.ntbWeight2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbWeight2.Location = New System.Drawing.Point(243, 205)
        Me.ntbWeight2.Name = "ntbWeight2"
        Me.ntbWeight2.NumericPrecision = 4
        Me.ntbWeight2.NumericScaleOnFocus = 0
        Me.ntbWeight2.NumericScaleOnLostFocus = 0
        Me.ntbWeight2.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbWeight2.ShowGrouping = False
        Me.ntbWeight2.Size = New System.Drawing.Size(62, 20)
        Me.ntbWeight2.TabIndex = 17
        Me.ntbWeight2.Tag = "Animal2Weight"
        Me.ntbWeight2.Text = "0"
        Me.ntbWeight2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbWeight2.ZeroIsValid = True
        '
        'ntbCount2
        '
        Me.ntbCount2.AllowNegative = False
        Me.ntbCount2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbCount2.Location = New System.Drawing.Point(142, 205)
        Me.ntbCount2.Name = "ntbCount2"
        Me.ntbCount2.NumericPrecision = 4
        Me.ntbCount2.NumericScaleOnFocus = 0
        Me.ntbCount2.NumericScaleOnLostFocus = 0
        Me.ntbCount2.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbCount2.ShowGrouping = False
        Me.ntbCount2.Size = New System.Drawing.Size(62, 20)
        Me.ntbCount2.TabIndex = 16
        Me.ntbCount2.Tag = "Animal2Number"
        Me.ntbCount2.Text = "0"
        Me.ntbCount2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbCount2.ZeroIsValid = True
        '
        'ntbWeight1
        '
        Me.ntbWeight1.AllowNegative = False
        Me.ntbWeight1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbWeight1.Location = New System.Drawing.Point(243, 180)
        Me.ntbWeight1.Name = "ntbWeight1"
        Me.ntbWeight1.NumericPrecision = 4
        Me.ntbWeight1.NumericScaleOnFocus = 0
        Me.ntbWeight1.NumericScaleOnLostFocus = 0
        Me.ntbWeight1.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbWeight1.ShowGrouping = False
        Me.ntbWeight1.Size = New System.Drawing.Size(62, 20)
        Me.ntbWeight1.TabIndex = 14
        Me.ntbWeight1.Tag = "Animal1Weight"
        Me.ntbWeight1.Text = "0"
        Me.ntbWeight1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbWeight1.ZeroIsValid = True
        '
        'ntbCount1
        '
        Me.ntbCount1.AllowNegative = False
        Me.ntbCount1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbCount1.Location = New System.Drawing.Point(142, 180)
        Me.ntbCount1.Name = "ntbCount1"
        Me.ntbCount1.NumericPrecision = 4
        Me.ntbCount1.NumericScaleOnFocus = 0
        Me.ntbCount1.NumericScaleOnLostFocus = 0
        Me.ntbCount1.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbCount1.ShowGrouping = False
        Me.ntbCount1.Size = New System.Drawing.Size(62, 20)
        Me.ntbCount1.TabIndex = 13
        Me.ntbCount1.Tag = "Animal1Number"
        Me.ntbCount1.Text = "0"
        Me.ntbCount1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbCount1.ZeroIsValid = True
        '
        'lblAnimalUnits
        '
        Me.lblAnimalUnits.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblAnimalUnits.AutoSize = True
        Me.lblAnimalUnits.Location = New System.Drawing.Point(33, 256)
        Me.lblAnimalUnits.Name = "lblAnimalUnits"
        Me.lblAnimalUnits.Size = New System.Drawing.Size(45, 13)
        Me.lblAnimalUnits.TabIndex = 21
        Me.lblAnimalUnits.Text = "Label30"
        '
        'ntbOthersWeight
        '
        Me.ntbOthersWeight.AllowNegative = False
        Me.ntbOthersWeight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbOthersWeight.Location = New System.Drawing.Point(243, 155)
        Me.ntbOthersWeight.Name = "ntbOthersWeight"
        Me.ntbOthersWeight.NumericPrecision = 4
        Me.ntbOthersWeight.NumericScaleOnFocus = 0
        Me.ntbOthersWeight.NumericScaleOnLostFocus = 0
        Me.ntbOthersWeight.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbOthersWeight.ShowGrouping = False
        Me.ntbOthersWeight.Size = New System.Drawing.Size(62, 20)
        Me.ntbOthersWeight.TabIndex = 11
        Me.ntbOthersWeight.Tag = "OtherWeight"
        Me.ntbOthersWeight.Text = "0"
        Me.ntbOthersWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbOthersWeight.ZeroIsValid = True
        '
        'ntbBullsWeight
        '
        Me.ntbBullsWeight.AllowNegative = False
        Me.ntbBullsWeight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbBullsWeight.Location = New System.Drawing.Point(243, 130)
        Me.ntbBullsWeight.Name = "ntbBullsWeight"
        Me.ntbBullsWeight.NumericPrecision = 4
        Me.ntbBullsWeight.NumericScaleOnFocus = 0
        Me.ntbBullsWeight.NumericScaleOnLostFocus = 0
        Me.ntbBullsWeight.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbBullsWeight.ShowGrouping = False
        Me.ntbBullsWeight.Size = New System.Drawing.Size(62, 20)
        Me.ntbBullsWeight.TabIndex = 9
        Me.ntbBullsWeight.Tag = "BullsWeight"
        Me.ntbBullsWeight.Text = "0"
        Me.ntbBullsWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbBullsWeight.ZeroIsValid = True
        '
        'ntbHeifers3Weight
        '
        Me.ntbHeifers3Weight.AllowNegative = False
        Me.ntbHeifers3Weight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbHeifers3Weight.Location = New System.Drawing.Point(243, 105)
        Me.ntbHeifers3Weight.Name = "ntbHeifers3Weight"
        Me.ntbHeifers3Weight.NumericPrecision = 4
        Me.ntbHeifers3Weight.NumericScaleOnFocus = 0
        Me.ntbHeifers3Weight.NumericScaleOnLostFocus = 0
        Me.ntbHeifers3Weight.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbHeifers3Weight.ShowGrouping = False
        Me.ntbHeifers3Weight.Size = New System.Drawing.Size(62, 20)
        Me.ntbHeifers3Weight.TabIndex = 7
        Me.ntbHeifers3Weight.Tag = "HeifersWeight"
        Me.ntbHeifers3Weight.Text = "0"
        Me.ntbHeifers3Weight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbHeifers3Weight.ZeroIsValid = True
        '
        'ntbHeifers2Weight
        '
        Me.ntbHeifers2Weight.AllowNegative = False
        Me.ntbHeifers2Weight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbHeifers2Weight.Location = New System.Drawing.Point(243, 80)
        Me.ntbHeifers2Weight.Name = "ntbHeifers2Weight"
        Me.ntbHeifers2Weight.NumericPrecision = 4
        Me.ntbHeifers2Weight.NumericScaleOnFocus = 0
        Me.ntbHeifers2Weight.NumericScaleOnLostFocus = 0
        Me.ntbHeifers2Weight.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbHeifers2Weight.ShowGrouping = False
        Me.ntbHeifers2Weight.Size = New System.Drawing.Size(62, 20)
        Me.ntbHeifers2Weight.TabIndex = 5
        Me.ntbHeifers2Weight.Tag = "Heifers0Weight"
        Me.ntbHeifers2Weight.Text = "0"
        Me.ntbHeifers2Weight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbHeifers2Weight.ZeroIsValid = True
        '
        'ntbHeifers1Weight
        '
        Me.ntbHeifers1Weight.AllowNegative = False
        Me.ntbHeifers1Weight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbHeifers1Weight.Location = New System.Drawing.Point(243, 55)
        Me.ntbHeifers1Weight.Name = "ntbHeifers1Weight"
        Me.ntbHeifers1Weight.NumericPrecision = 4
        Me.ntbHeifers1Weight.NumericScaleOnFocus = 0
        Me.ntbHeifers1Weight.NumericScaleOnLostFocus = 0
        Me.ntbHeifers1Weight.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbHeifers1Weight.ShowGrouping = False
        Me.ntbHeifers1Weight.Size = New System.Drawing.Size(62, 20)
        Me.ntbHeifers1Weight.TabIndex = 3
        Me.ntbHeifers1Weight.Tag = "Heifers1Weight"
        Me.ntbHeifers1Weight.Text = "0"
        Me.ntbHeifers1Weight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbHeifers1Weight.ZeroIsValid = True
        '
        'ntbCowsWeight
        '
        Me.ntbCowsWeight.AllowNegative = False
        Me.ntbCowsWeight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbCowsWeight.Location = New System.Drawing.Point(243, 30)
        Me.ntbCowsWeight.Name = "ntbCowsWeight"
        Me.ntbCowsWeight.NumericPrecision = 4
        Me.ntbCowsWeight.NumericScaleOnFocus = 0
        Me.ntbCowsWeight.NumericScaleOnLostFocus = 0
        Me.ntbCowsWeight.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbCowsWeight.ShowGrouping = False
        Me.ntbCowsWeight.Size = New System.Drawing.Size(62, 20)
        Me.ntbCowsWeight.TabIndex = 1
        Me.ntbCowsWeight.Tag = "MilkingWeight"
        Me.ntbCowsWeight.Text = "0"
        Me.ntbCowsWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbCowsWeight.ZeroIsValid = True
        '
        'ntbOthersCount
        '
        Me.ntbOthersCount.AllowNegative = False
        Me.ntbOthersCount.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbOthersCount.Location = New System.Drawing.Point(141, 155)
        Me.ntbOthersCount.Name = "ntbOthersCount"
        Me.ntbOthersCount.NumericPrecision = 4
        Me.ntbOthersCount.NumericScaleOnFocus = 0
        Me.ntbOthersCount.NumericScaleOnLostFocus = 0
        Me.ntbOthersCount.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbOthersCount.ShowGrouping = False
        Me.ntbOthersCount.Size = New System.Drawing.Size(62, 20)
        Me.ntbOthersCount.TabIndex = 10
        Me.ntbOthersCount.Tag = "OtherNumber"
        Me.ntbOthersCount.Text = "0"
        Me.ntbOthersCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbOthersCount.ZeroIsValid = True
        '
        'ntbBullsCount
        '
        Me.ntbBullsCount.AllowNegative = False
        Me.ntbBullsCount.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbBullsCount.Location = New System.Drawing.Point(141, 130)
        Me.ntbBullsCount.Name = "ntbBullsCount"
        Me.ntbBullsCount.NumericPrecision = 4
        Me.ntbBullsCount.NumericScaleOnFocus = 0
        Me.ntbBullsCount.NumericScaleOnLostFocus = 0
        Me.ntbBullsCount.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbBullsCount.ShowGrouping = False
        Me.ntbBullsCount.Size = New System.Drawing.Size(62, 20)
        Me.ntbBullsCount.TabIndex = 8
        Me.ntbBullsCount.Tag = "BullsNumber"
        Me.ntbBullsCount.Text = "0"
        Me.ntbBullsCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbBullsCount.ZeroIsValid = True
        '
        'ntbHeifers3Count
        '
        Me.ntbHeifers3Count.AllowNegative = False
        Me.ntbHeifers3Count.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbHeifers3Count.Location = New System.Drawing.Point(141, 105)
        Me.ntbHeifers3Count.Name = "ntbHeifers3Count"
        Me.ntbHeifers3Count.NumericPrecision = 4
        Me.ntbHeifers3Count.NumericScaleOnFocus = 0
        Me.ntbHeifers3Count.NumericScaleOnLostFocus = 0
        Me.ntbHeifers3Count.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbHeifers3Count.ShowGrouping = False
        Me.ntbHeifers3Count.Size = New System.Drawing.Size(62, 20)
        Me.ntbHeifers3Count.TabIndex = 6
        Me.ntbHeifers3Count.Tag = "HeifersNumber"
        Me.ntbHeifers3Count.Text = "0"
        Me.ntbHeifers3Count.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbHeifers3Count.ZeroIsValid = True
        '
        'ntbHeifers2Count
        '
        Me.ntbHeifers2Count.AllowNegative = False
        Me.ntbHeifers2Count.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbHeifers2Count.Location = New System.Drawing.Point(141, 80)
        Me.ntbHeifers2Count.Name = "ntbHeifers2Count"
        Me.ntbHeifers2Count.NumericPrecision = 4
        Me.ntbHeifers2Count.NumericScaleOnFocus = 0
        Me.ntbHeifers2Count.NumericScaleOnLostFocus = 0
        Me.ntbHeifers2Count.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbHeifers2Count.ShowGrouping = False
        Me.ntbHeifers2Count.Size = New System.Drawing.Size(62, 20)
        Me.ntbHeifers2Count.TabIndex = 4
        Me.ntbHeifers2Count.Tag = "Heifers0Number"
        Me.ntbHeifers2Count.Text = "0"
        Me.ntbHeifers2Count.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbHeifers2Count.ZeroIsValid = True
        '
        'ntbHeifers1Count
        '
        Me.ntbHeifers1Count.AllowNegative = False
        Me.ntbHeifers1Count.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbHeifers1Count.Location = New System.Drawing.Point(141, 55)
        Me.ntbHeifers1Count.Name = "ntbHeifers1Count"
        Me.ntbHeifers1Count.NumericPrecision = 4
        Me.ntbHeifers1Count.NumericScaleOnFocus = 0
        Me.ntbHeifers1Count.NumericScaleOnLostFocus = 0
        Me.ntbHeifers1Count.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbHeifers1Count.ShowGrouping = False
        Me.ntbHeifers1Count.Size = New System.Drawing.Size(62, 20)
        Me.ntbHeifers1Count.TabIndex = 2
        Me.ntbHeifers1Count.Tag = "Heifers1Number"
        Me.ntbHeifers1Count.Text = "0"
        Me.ntbHeifers1Count.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbHeifers1Count.ZeroIsValid = True
        '
        'ntbCowsCount
        '
        Me.ntbCowsCount.AllowNegative = False
        Me.ntbCowsCount.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ntbCowsCount.Location = New System.Drawing.Point(141, 30)
        Me.ntbCowsCount.Name = "ntbCowsCount"
        Me.ntbCowsCount.NumericPrecision = 4
        Me.ntbCowsCount.NumericScaleOnFocus = 0
        Me.ntbCowsCount.NumericScaleOnLostFocus = 0
        Me.ntbCowsCount.NumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ntbCowsCount.ShowGrouping = False
        Me.ntbCowsCount.Size = New System.Drawing.Size(62, 20)
        Me.ntbCowsCount.TabIndex = 0
        Me.ntbCowsCount.Tag = "MilkingNumber"
        Me.ntbCowsCount.Text = "0"
        Me.ntbCowsCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntbCowsCount.ZeroIsValid = True
        '
        'Label28
        '
        Me.Label28.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label28.Location = New System.Drawing.Point(243, 10)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(62, 15)
        Me.Label28.TabIndex = 49
        Me.Label28.Text = "weight (lbs)"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label27
        '
        Me.Label27.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label27.Location = New System.Drawing.Point(141, 12)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(62, 15)
        Me.Label27.TabIndex = 48
        Me.Label27.Text = "#"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(34, 108)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(39, 13)
        Me.Label21.TabIndex = 40
        Me.Label21.Text = "Calves"
        '
        'Label22
        '
        Me.Label22.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(34, 83)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(66, 13)
        Me.Label22.TabIndex = 38
        Me.Label22.Text = "Heifers < 1yr"
        '
        'Label23
        '
        Me.Label23.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(34, 158)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(82, 13)
        Me.Label23.TabIndex = 36
        Me.Label23.Text = "Other Livestock"
        '
        'Label24
        '
        Me.Label24.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(34, 133)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(71, 13)
        Me.Label24.TabIndex = 34
        Me.Label24.Text = "Bulls && Steers"
        '
        'Label25
        '
        Me.Label25.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(32, 59)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(72, 13)
        Me.Label25.TabIndex = 32
        Me.Label25.Text = "Heifers: 1-2 yr"
        '
        'Label26
        '
        Me.Label26.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(33, 33)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(97, 13)
        Me.Label26.TabIndex = 30
        Me.Label26.Text = "Milking && Dry Cows"
        '
        'chkDFBS
        '
        Me.chkDFBS.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkDFBS.AutoSize = True
        Me.chkDFBS.Location = New System.Drawing.Point(325, 381)
        Me.chkDFBS.Name = "chkDFBS"
        Me.chkDFBS.Size = New System.Drawing.Size(44, 17)
        Me.chkDFBS.TabIndex = 7
        Me.chkDFBS.Tag = "DFBS"
        Me.chkDFBS.Text = "Yes"
        Me.chkDFBS.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 367)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(308, 13)
        Me.Label15.TabIndex = 27
        Me.Label15.Text = "Have you completed a business summary for the balance year ?"
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 403)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(165, 13)
        Me.Label16.TabIndex = 29
        Me.Label16.Text = "  Farm Credit Dairy Farm Summary"
        '
        'chkFarmSummary
        '
        Me.chkFarmSummary.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkFarmSummary.AutoSize = True
        Me.chkFarmSummary.Location = New System.Drawing.Point(325, 403)
        Me.chkFarmSummary.Name = "chkFarmSummary"
        Me.chkFarmSummary.Size = New System.Drawing.Size(44, 17)
        Me.chkFarmSummary.TabIndex = 8
        Me.chkFarmSummary.Tag = "FCDFS"
        Me.chkFarmSummary.Text = "Yes"
        Me.chkFarmSummary.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 424)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(184, 13)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "Are you a Certified Organic producer?"
        '
        'chkOrganic
        '
        Me.chkOrganic.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkOrganic.AutoSize = True
        Me.chkOrganic.Location = New System.Drawing.Point(325, 424)
        Me.chkOrganic.Name = "chkOrganic"
        Me.chkOrganic.Size = New System.Drawing.Size(44, 17)
        Me.chkOrganic.TabIndex = 9
        Me.chkOrganic.Tag = "Organic"
        Me.chkOrganic.Text = "Yes"
        Me.chkOrganic.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label18.Location = New System.Drawing.Point(12, 445)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(308, 57)
        Me.Label18.TabIndex = 33
        Me.Label18.Text = "Do you practice intensive grazing (animals graze at least 3 months per year and m" & _
            "ove to new paddock every 3 days or more?"
        '
        'chkIntensiveGraze
        '
        Me.chkIntensiveGraze.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkIntensiveGraze.AutoSize = True
        Me.chkIntensiveGraze.Location = New System.Drawing.Point(325, 445)
        Me.chkIntensiveGraze.Name = "chkIntensiveGraze"
        Me.chkIntensiveGraze.Size = New System.Drawing.Size(44, 17)
        Me.chkIntensiveGraze.TabIndex = 10
        Me.chkIntensiveGraze.Tag = "Grazing"
        Me.chkIntensiveGraze.Text = "Yes"
        Me.chkIntensiveGraze.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label19.Location = New System.Drawing.Point(12, 487)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(308, 27)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "Do you have a Comprehensive Nutrient Management Plan (CNMP) for the balance year?"
        '
        'chkCNMP
        '
        Me.chkCNMP.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkCNMP.AutoSize = True
        Me.chkCNMP.Location = New System.Drawing.Point(325, 487)
        Me.chkCNMP.Name = "chkCNMP"
        Me.chkCNMP.Size = New System.Drawing.Size(44, 17)
        Me.chkCNMP.TabIndex = 11
        Me.chkCNMP.Tag = "CNMP"
        Me.chkCNMP.Text = "Yes"
        Me.chkCNMP.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(12, 519)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(286, 13)
        Me.Label20.TabIndex = 37
        Me.Label20.Text = "Do you have a Elrelor Cropware plan for the balance year?"
        '
        'chkCropware
        '
        Me.chkCropware.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkCropware.AutoSize = True
        Me.chkCropware.Location = New System.Drawing.Point(325, 519)
        Me.chkCropware.Name = "chkCropware"
        Me.chkCropware.Size = New System.Drawing.Size(44, 17)
        Me.chkCropware.TabIndex = 12
        Me.chkCropware.Tag = "Cropware"
        Me.chkCropware.Text = "Yes"
        Me.chkCropware.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(12, 382)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(226, 13)
        Me.Label29.TabIndex = 38
        Me.Label29.Text = "  Elrelor Dairy Farm Business Summary (DFBS)"
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'llEmail
        '
        Me.llEmail.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.llEmail.Location = New System.Drawing.Point(97, 211)
        Me.llEmail.Name = "llEmail"
        Me.llEmail.Size = New System.Drawing.Size(263, 17)
        Me.llEmail.TabIndex = 41
        Me.llEmail.TabStop = True
        Me.llEmail.Text = "LinkLabel1"
        '
        'txtPhone
        '
        Me.txtPhone.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtPhone.Location = New System.Drawing.Point(95, 161)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(260, 20)
        Me.txtPhone.TabIndex = 4
        Me.txtPhone.Tag = "Phone"
        '
        'Label31
        '
        Me.Label31.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(10, 34)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(258, 13)
        Me.Label31.TabIndex = 42
        Me.Label31.Text = "An asterisk (*) before a name signifies a required field."
        '
        'ToolStripPanel1
        '
        Me.ToolStripPanel1.Controls.Add(Me.ToolStrip1)
        Me.ToolStripPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToolStripPanel1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripPanel1.Name = "ToolStripPanel1"
        Me.ToolStripPanel1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.ToolStripPanel1.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripPanel1.Size = New System.Drawing.Size(734, 25)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PreviousToolStripButton, Me.ToolStripSeparator1, Me.HomeToolStripButton, Me.ToolStripSeparator2, Me.NextToolStripButton, Me.ToolStripSeparator3, Me.CancelToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(203, 25)
        Me.ToolStrip1.TabIndex = 0
        '
        'PreviousToolStripButton
        '
        Me.PreviousToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.PreviousToolStripButton.Image = CType(resources.GetObject("PreviousToolStripButton.Image"), System.Drawing.Image)
        Me.PreviousToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PreviousToolStripButton.Name = "PreviousToolStripButton"
        Me.PreviousToolStripButton.Size = New System.Drawing.Size(56, 22)
        Me.PreviousToolStripButton.Text = "Previous"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'HomeToolStripButton
        '
        Me.HomeToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.HomeToolStripButton.Image = CType(resources.GetObject("HomeToolStripButton.Image"), System.Drawing.Image)
        Me.HomeToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HomeToolStripButton.Name = "HomeToolStripButton"
        Me.HomeToolStripButton.Size = New System.Drawing.Size(44, 22)
        Me.HomeToolStripButton.Text = "Home"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'NextToolStripButton
        '
        Me.NextToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.NextToolStripButton.Image = CType(resources.GetObject("NextToolStripButton.Image"), System.Drawing.Image)
        Me.NextToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NextToolStripButton.Name = "NextToolStripButton"
        Me.NextToolStripButton.Size = New System.Drawing.Size(35, 22)
        Me.NextToolStripButton.Text = "Next"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'CancelToolStripButton
        '
        Me.CancelToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CancelToolStripButton.Image = CType(resources.GetObject("CancelToolStripButton.Image"), System.Drawing.Image)
        Me.CancelToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CancelToolStripButton.Name = "CancelToolStripButton"
        Me.CancelToolStripButton.Size = New System.Drawing.Size(47, 22)
        Me.CancelToolStripButton.Text = "Cancel"
        '
        'ContactForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(734, 555)
        Me.ControlBox = False
        Me.Controls.Add(Me.ToolStripPanel1)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.txtPhone)
        Me.Controls.Add(Me.llEmail)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.chkCropware)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.chkCNMP)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.chkIntensiveGraze)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.chkOrganic)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.chkFarmSummary)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.chkDFBS)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.txtCityStateZip)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.txtFarmName)
        Me.Controls.Add(Me.txtProducerName)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ContactForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Contact Information"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripPanel1.ResumeLayout(False)
        Me.ToolStripPanel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
