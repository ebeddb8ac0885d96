' A form that shows up to five HTML reports, each in its own tab with a WebBrowser control. The
' caller sets the Show flags and report paths through the write-only properties and then calls
' Show. Show builds a tab for each flagged report, points its browser at the path, and tags the
' tab with its title minus spaces. The toolbar handlers find the right browser from the selected
' tab's Tag, or from each tab's Text when printing all. The browser fields stay Nothing until Show
' creates them, and FormClosing disposes whichever ones exist.
Imports Microsoft.Win32

Public Class ReportForm
    ''' <summary>
    ''' Each path is passed unchanged to WebBrowser.Navigate in Show, so it must be set before Show
    ''' is called; setting it afterwards has no effect on a tab that is already built.
    ''' </summary>
    Private _AnnualLANDADORReportPath As String
    Private _DistributionReportPath As String
    Private _EnteredDataReportPath As String
    Private _ItemizedPerCentReportPath As String
    Private _ItemizedPoundsReportPath As String
    ''' <summary>
    ''' These flags are read only in Show; the constructor sets them all False, so a report appears
    ''' only when the caller opts in.
    ''' </summary>
    Private _ShowDistribution As Boolean
    Private _ShowEnteredData As Boolean
    Private _ShowItemizedPerCent As Boolean
    Private _ShowItemizedPounds As Boolean
    Private _ShowAnnualLANDADOR As Boolean
    ''' <summary>
    ''' Show creates these pages and browsers only for flagged reports; for any other report they
    ''' stay Nothing.
    ''' </summary>
    Private tpDistribution As TabPage
    Private tpItemizedPC As TabPage
    Private tpItemizedLbs As TabPage
    Private wbEnteredData As WebBrowser
    Private wbAnnualLANDADOR As WebBrowser
    Private wbDistribution As WebBrowser
    Private wbItemizedPC As WebBrowser
    Private wbItemizedLbs As WebBrowser
    ' Public properties to hold reports to RptForm
    ' Also sets which tabs are shown. This is what
    ' tells what tabs to set up in Show.
    Public WriteOnly Property ShowEnteredData() As Boolean
        Set(ByVal value As Boolean)
            _ShowEnteredData = value
        End Set
    End Property
    Public WriteOnly Property ShowAnnualLANDADOR() As Boolean
        Set(ByVal value As Boolean)
            _ShowAnnualLANDADOR = value
        End Set
    End Property
    Public WriteOnly Property ShowDistribution() As Boolean
        Set(ByVal value As Boolean)
            _ShowDistribution = value
        End Set
    End Property
    Public WriteOnly Property ShowItemizedPerCent() As Boolean
        Set(ByVal value As Boolean)
            _ShowItemizedPerCent = value
        End Set
    End Property
    Public WriteOnly Property ShowItemizedPounds() As Boolean
        Set(ByVal value As Boolean)
            _ShowItemizedPounds = value
        End Set
    End Property
    Public WriteOnly Property EnteredDataReportPath() As String
        Set(ByVal value As String)
            _EnteredDataReportPath = value
        End Set
    End Property
    Public WriteOnly Property AnnualLANDADORReportPath() As String
        Set(ByVal value As String)
            _AnnualLANDADORReportPath = value
        End Set
    End Property
    Public WriteOnly Property DistributionReportPath() As String
        Set(ByVal value As String)
            _DistributionReportPath = value
        End Set
    End Property
    Public WriteOnly Property ItemizedPerCentReportPath() As String
        Set(ByVal value As String)
            _ItemizedPerCentReportPath = value
        End Set
    End Property

    Public WriteOnly Property ItemizedPoundsReportPath() As String
        Set(ByVal value As String)
            _ItemizedPoundsReportPath = value
        End Set
    End Property
    ''' <summary>
    ''' Shadows the base Show. The form is made visible first and the tabs are then added in this
    ''' fixed order. Each call creates new pages and browsers, so a second call adds another set of
    ''' tabs and repoints the fields at the newest ones.
    ''' </summary>
    Public Overloads Sub Show()
        MyBase.Show()
        'Create a backing variable for the Report's tabPage
        'Also, why Web Browser control? I'm prefering to use
        'the Virtual Report Database and a small
        'program which returns query results as HMTL. See the
        'ExcelToHTML.net project in the SVN repository.
        If _ShowEnteredData Then
            tpEnteredData = New TabPage
            wbEnteredData = New WebBrowser
            tpEnteredData.Text = "Entered Data"
            ' The tag is the title with spaces removed, e.g. "Entered Data" becomes "EnteredData",
            ' and the print handlers lowercase it to "entereddata". A changed title must also be
            ' changed in both Select Case lists and in PrintAll.
            tpEnteredData.Tag = tpEnteredData.Text.Replace(" ", "")
            wbEnteredData.Dock = DockStyle.Fill
            wbEnteredData.Navigate(_EnteredDataReportPath)
            tpEnteredData.Controls.Add(wbEnteredData)
            Me.TabControl.Controls.Add(tpEnteredData)
        End If
        If _ShowAnnualLANDADOR Then
            tpAnnualLANDADOR = New TabPage
            wbAnnualLANDADOR = New WebBrowser
            tpAnnualLANDADOR.Text = "Annual Nutrient Mass Balance"
            tpAnnualLANDADOR.Tag = tpAnnualLANDADOR.Text.Replace(" ", "")
            wbAnnualLANDADOR.Dock = DockStyle.Fill
            wbAnnualLANDADOR.Navigate(_AnnualLANDADORReportPath)
            tpAnnualLANDADOR.Controls.Add(wbAnnualLANDADOR)
            Me.TabControl.Controls.Add(tpAnnualLANDADOR)
        End If
        If _ShowDistribution Then
            tpDistribution = New TabPage
            wbDistribution = New WebBrowser
            ' For example, this title gives the tag "DistributionofNutrientImports&Exports", which
            ' the print handlers match as "distributionofnutrientimports&exports"; the "&" is
            ' kept.
            tpDistribution.Text = "Distribution of Nutrient Imports & Exports"
            tpDistribution.Tag = tpDistribution.Text.Replace(" ", "")
            wbDistribution.Dock = DockStyle.Fill
            wbDistribution.Navigate(_DistributionReportPath)
            tpDistribution.Controls.Add(wbDistribution)
            Me.TabControl.Controls.Add(tpDistribution)
        End If
        If _ShowItemizedPerCent Then
            tpItemizedPC = New TabPage
            wbItemizedPC = New WebBrowser
            tpItemizedPC.Text = "Itemized Nutrient Imports & Exports (%)"
            tpItemizedPC.Tag = tpItemizedPC.Text.Replace(" ", "")
            wbItemizedPC.Dock = DockStyle.Fill
            wbItemizedPC.Navigate(_ItemizedPerCentReportPath)
            tpItemizedPC.Controls.Add(wbItemizedPC)
            Me.TabControl.Controls.Add(tpItemizedPC)
        End If
        If _ShowItemizedPounds Then
            tpItemizedLbs = New TabPage
            wbItemizedLbs = New WebBrowser
            tpItemizedLbs.Text = "Itemized Nutrient Imports & Exports (lbs/acre)"
            tpItemizedLbs.Tag = tpItemizedLbs.Text.Replace(" ", "")
            wbItemizedLbs.Dock = DockStyle.Fill
            wbItemizedLbs.Navigate(_ItemizedPoundsReportPath)
            tpItemizedLbs.Controls.Add(wbItemizedLbs)
            Me.TabControl.Controls.Add(tpItemizedLbs)
        End If
        ' The form is maximized only after all flagged tabs have been added.
        Me.WindowState = FormWindowState.Maximized
    End Sub
    ''' <summary>
    ''' Call this only after Show with ShowAnnualLANDADOR set; otherwise wbAnnualLANDADOR is Nothing and the
    ''' Print call throws.
    ''' </summary>
    Public Sub PrintAnnualLANDADORReport()
        ' The Internet Explorer page setup under HKEY_CURRENT_USER holds the margins, header and
        ' footer that WebBrowser printing uses.
        Dim keyPath As String = "Software\\Microsoft\\Internet Explorer\\PageSetup"

        Dim IsWritable As Boolean = True
        Dim keyHeader As String = "header"
        ' Empty header and footer values mean the page prints without a header or footer line.
        Dim valueHeader As Object = ""
        Dim keyFooter As String = "footer"
        Dim valueFooter As Object = ""
        Dim keyMarginLeft As String = "margin_left"
        ' The margins are kept as strings and turned into Double with CDbl at write time. SetValue
        ' stores a Double as a string value.
        Const valueMarginLeft As String = "0.5"
        Dim keyMarginTop As String = "margin_top"
        Const valueMarginTop As String = "0.5"
        Dim keyMarginRight As String = "margin_right"
        Const valueMarginRight As String = "0.5"
        Dim keyMarginBottom As String = "margin_bottom"
        Const valueMarginBottom As String = "0.5"

        Dim regkey As RegistryKey
        ' OpenSubKey returns Nothing when the key does not exist. In that case every setting is
        ' skipped and printing goes ahead with whatever page setup is already there.
        regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyPath, IsWritable)

        If Not (regkey Is Nothing) Then
            regkey.SetValue(keyFooter, valueFooter)

            regkey.SetValue(keyHeader, valueHeader)

            'Change the values to your liking here
            regkey.SetValue(keyMarginTop, CDbl(valueMarginTop))

            regkey.SetValue(keyMarginBottom, CDbl(valueMarginBottom))

            regkey.SetValue(keyMarginRight, CDbl(valueMarginRight))

            regkey.SetValue(keyMarginLeft, CDbl(valueMarginLeft))

            ' The new values stay in the user's registry after printing. They are never put back,
            ' so later printing from the same page setup uses them too.
            regkey.Close()
        End If

        ' Print sends the page straight to the default printer without a dialog.
        wbAnnualLANDADOR.Print()
    End Sub
    ''' <summary>
    ''' These print straight away without a dialog and without changing the page setup. Each one
    ''' needs Show to have run with the matching flag set, otherwise its browser is Nothing.
    ''' </summary>
    Public Sub PrintEnteredData()
        wbEnteredData.Print()
    End Sub
    Public Sub PrintDistribution()
        wbDistribution.Print()
    End Sub
    Public Sub PrintItemizedPerCent()
        wbItemizedPC.Print()
    End Sub
    Public Sub PrintItemizedLbs()
        wbItemizedLbs.Print()
    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Every report starts hidden, so the caller must set each wanted flag to True before Show.
        _ShowDistribution = False
        _ShowEnteredData = False
        _ShowItemizedPerCent = False
        _ShowItemizedPounds = False
        _ShowAnnualLANDADOR = False
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The lowercased Tag of the selected tab chooses the browser. Only tabs built by Show carry
    ''' these tags, so any tab whose tag is not listed falls through and nothing is printed.
    ''' </summary>
    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        'Code to only print the current tab
        Select Case CStr(TabControl.SelectedTab.Tag).ToLower
            Case "entereddata"
                wbEnteredData.ShowPrintDialog()
            Case "annualnutrientmassbalance"
                wbAnnualLANDADOR.ShowPrintDialog()
            Case "distributionofnutrientimports&exports"
                wbDistribution.ShowPrintDialog()
            Case "itemizednutrientimports&exports(%)"
                wbItemizedPC.ShowPrintDialog()
            Case "itemizednutrientimports&exports(lbs/acre)"
                wbItemizedLbs.ShowPrintDialog()
        End Select
    End Sub

    ''' <summary>
    ''' This uses the same tag dispatch as the print button, but opens the preview dialog of the
    ''' selected report instead of the print dialog.
    ''' </summary>
    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        ' Code to only preview the current tab
        Select Case CStr(TabControl.SelectedTab.Tag).ToLower
            Case "entereddata"
                wbEnteredData.ShowPrintPreviewDialog()
            Case "annualnutrientmassbalance"
                wbAnnualLANDADOR.ShowPrintPreviewDialog()
            Case "distributionofnutrientimports&exports"
                wbDistribution.ShowPrintPreviewDialog()
            Case "itemizednutrientimports&exports(%)"
                wbItemizedPC.ShowPrintPreviewDialog()
            Case "itemizednutrientimports&exports(lbs/acre)"
                wbItemizedLbs.ShowPrintPreviewDialog()
        End Select
    End Sub

    ''' <summary>
    ''' Only the browsers that Show actually created are disposed; the Nothing checks skip reports
    ''' that were never shown.
    ''' </summary>
    Private Sub ReportForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not wbAnnualLANDADOR Is Nothing Then wbAnnualLANDADOR.Dispose()
        If Not wbDistribution Is Nothing Then wbDistribution.Dispose()
        If Not wbItemizedLbs Is Nothing Then wbItemizedLbs.Dispose()
        If Not wbItemizedPC Is Nothing Then wbItemizedPC.Dispose()
        If Not wbEnteredData Is Nothing Then wbEnteredData.Dispose()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Every tab is printed in tab order, without dialogs. The match here is on the exact Text with
    ''' spaces, not on the Tag, so it depends on the titles in Show being unchanged.
    ''' </summary>
    Private Sub PrintAllToolstripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintAllToolstripButton.Click
        Dim i As Integer
        Dim howMany As Integer = TabControl.TabPages.Count
        ' With no tabs, howMany is 0 and the loop never runs. Any tab whose Text matches no case
        ' is skipped.
        For i = 0 To howMany - 1
            Select Case TabControl.TabPages(i).Text
                Case "Entered Data"
                    wbEnteredData.Print()
                Case "Annual Nutrient Mass Balance"
                    ' This does not go through PrintAnnualLANDADORReport, so the margins, header and
                    ' footer are not set here.
                    wbAnnualLANDADOR.Print()
                Case "Distribution of Nutrient Imports & Exports"
                    wbDistribution.Print()
                Case "Itemized Nutrient Imports & Exports (%)"
                    wbItemizedPC.Print()
                Case "Itemized Nutrient Imports & Exports (lbs/acre)"
                    wbItemizedLbs.Print()
            End Select
        Next
    End Sub
End Class
