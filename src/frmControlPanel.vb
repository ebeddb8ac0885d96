Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Xml

''' <summary>
''' The home screen. It holds the farm's data set, opens and saves the data file, leads through the
''' data-entry steps and produces the reports.
''' </summary>
Public Class frmControlPanel

    ' The data-entry steps after the contact form, in the order of the entered-data report: the
    ' column-definition file of each and the reference list shown beside its grid.
    Private ReadOnly _DefinitionFiles() As String = {"FarmCropProductionColumns.xml", "FeedPurchasesColumns.xml", _
        "FertilizerPurchasesColumns.xml", "AnimalsImportColumns.xml", "BeddingImportsColumns.xml", "MilkSoldColumns.xml", _
        "AnimalsExportColumns.xml", "CropExportsColumns.xml", "ManureExportsColumns.xml"}
    Private ReadOnly _ReferenceLists() As String = {"FarmCropProductionList.xml", "FeedPurchasesList.xml", _
        "FertilizerPurchasesList.xml", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing}

    Private _Definitions As New List(Of InputForm)
    Private _DataFile As String = String.Empty
    Private _BatchFile As String
    Private _ContactForm As ContactForm
    Private _DataForms(8) As DataForm

    Public _DataSet As DataSet
    ' True when the program was started with /DATA=file: Exit then saves, reports and closes.
    Public _BatchOperation As Boolean = False

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        For Each fileName As String In _DefinitionFiles
            _Definitions.Add(ReadDefinition(fileName))
        Next
        ResetData(BuildDataSet(), String.Empty)
    End Sub

    ''' <summary>
    ''' A data file to open when the panel is shown, in batch mode.
    ''' </summary>
    Public Property BatchFile() As String
        Get
            Return _BatchFile
        End Get
        Set(ByVal value As String)
            _BatchFile = value
        End Set
    End Property

    ''' <summary>
    ''' True once the data in the tables changed since the last New, Open or Save.
    ''' </summary>
    Public ReadOnly Property HasAnythingChanged() As Boolean
        Get
            Return _DataSet.HasChanges
        End Get
    End Property

#Region "Data set and data file"

    ''' <summary>
    ''' Reads one column-definition file. The root carries the form's title, table and
    ''' instructions; each Column element carries the FormColumnInfo settings as attributes named
    ''' after its properties in lower case, but for columnnumber, data and readonly.
    ''' </summary>
    Private Function ReadDefinition(ByVal fileName As String) As InputForm
        Dim doc As New XmlDocument
        doc.XmlResolver = Nothing
        doc.Load(Application.StartupPath & "\" & fileName)

        Dim def As New InputForm
        def.FormName = doc.DocumentElement.GetAttribute("FormName")
        def.DataTableName = doc.DocumentElement.GetAttribute("DataTableName")
        def.Instructions = doc.DocumentElement.GetAttribute("Instructions")

        For Each node As XmlElement In doc.GetElementsByTagName("Column")
            Dim fc As New FormColumnInfo
            For Each attr As XmlAttribute In node.Attributes
                Dim name As String = attr.Name
                Select Case name
                    Case "columnnumber" : name = "ColumnOrder"
                    Case "data" : name = "DataList"
                    Case "readonly" : name = "ColReadonly"
                End Select
                Dim prop As PropertyInfo = GetType(FormColumnInfo).GetProperty(name, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                If prop.PropertyType.IsEnum Then
                    prop.SetValue(fc, [Enum].Parse(prop.PropertyType, attr.Value, True), Nothing)
                Else
                    prop.SetValue(fc, Convert.ChangeType(attr.Value, prop.PropertyType, CultureInfo.InvariantCulture), Nothing)
                End If
            Next
            def.AddColumn(fc)
        Next
        Return def
    End Function

    ''' <summary>
    ''' One table per step with a column per heading, the contact items, and the Access table
    ''' that DumpDataForAccess fills.
    ''' </summary>
    Private Function BuildDataSet() As DataSet
        Dim ds As New DataSet("LANDADOR")
        For Each def As InputForm In _Definitions
            Dim tab As DataTable = ds.Tables.Add(def.DataTableName)
            For Each fc As FormColumnInfo In def.FormColumns
                tab.Columns.Add(fc.Heading)
            Next
        Next
        With ds.Tables.Add("ContactInformation")
            .Columns.Add("Item")
            .Columns.Add("Value")
        End With
        ds.Tables.Add("Access")
        Return ds
    End Function

    ' The open steps are closed so that each opens anew from the new tables.
    Private Sub ResetData(ByVal ds As DataSet, ByVal dataFile As String)
        CloseSteps()
        ds.AcceptChanges()
        _DataSet = ds
        SetDataFile(dataFile)
    End Sub

    Private Sub SetDataFile(ByVal dataFile As String)
        _DataFile = dataFile
        If String.IsNullOrEmpty(dataFile) Then
            lblDataFile.Text = "Data file: (not saved yet)"
        Else
            lblDataFile.Text = "Data file: " & dataFile
            My.Settings.LastDataFile = dataFile
        End If
    End Sub

    Public Sub OpenDataFile(ByVal path As String)
        Dim ds As DataSet = BuildDataSet()
        ds.ReadXml(path, XmlReadMode.IgnoreSchema)
        ResetData(ds, path)
    End Sub

    Public Sub SaveDataFile(ByVal path As String)
        SaveOpenSteps()
        _DataSet.WriteXml(path)
        _DataSet.AcceptChanges()
        SetDataFile(path)
    End Sub

    Private Function SaveDataAs() As Boolean
        If Not String.IsNullOrEmpty(_DataFile) Then SaveFileDialog1.FileName = _DataFile
        If SaveFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Return False
        SaveDataFile(SaveFileDialog1.FileName)
        Return True
    End Function

#End Region

#Region "Steps"

    Private Function IsOpen(ByVal f As Form) As Boolean
        Return f IsNot Nothing AndAlso Not f.IsDisposed
    End Function

    Private Sub SaveOpenSteps()
        If IsOpen(_ContactForm) Then _ContactForm.SaveDataToTable()
        For Each f As DataForm In _DataForms
            If IsOpen(f) Then f.SaveDataToTable()
        Next
    End Sub

    Private Sub CloseSteps()
        If IsOpen(_ContactForm) Then _ContactForm.Dispose()
        For Each f As DataForm In _DataForms
            If IsOpen(f) Then f.Dispose()
        Next
    End Sub

    Private Function LoadContactForm() As ContactForm
        Dim f As New ContactForm
        f._Datatable = _DataSet.Tables("ContactInformation")
        f.LoadDataOnForm()
        Return f
    End Function

    ' The milking cows of the open contact form, or of a copy loaded from the saved entries.
    Private Function MilkingCows() As Integer
        If IsOpen(_ContactForm) Then Return _ContactForm.MilkingCows
        Using contact As ContactForm = LoadContactForm()
            Return contact.MilkingCows
        End Using
    End Function

    Private Function LoadDataForm(ByVal i As Integer, ByVal showIt As Boolean, ByVal matureCows As Integer) As DataForm
        Dim def As InputForm = _Definitions(i)
        Dim listPath As String = Nothing
        If _ReferenceLists(i) IsNot Nothing Then listPath = Application.StartupPath & "\" & _ReferenceLists(i)

        Dim f As New DataForm(def, listPath, def.FormName)
        f._DataTable = _DataSet.Tables(def.DataTableName)
        f.Instructions = def.Instructions
        ' The reports read the first milk row only.
        f.AllowAdd = def.DataTableName <> "MilkSold"
        f.MatureCows = matureCows
        f.ShowListbox = listPath IsNot Nothing
        f.LoadDataOnForm(showIt)
        Return f
    End Function

    ''' <summary>
    ''' Shows step 0 (contact information) to 9 as a child of the main window; any other number
    ''' returns to the panel.
    ''' </summary>
    Public Sub ShowStep(ByVal stepIndex As Integer)
        If stepIndex = 0 Then
            If Not IsOpen(_ContactForm) Then
                _ContactForm = LoadContactForm()
                AddHandler _ContactForm.NextClicked, AddressOf Step_NextClicked
                AddHandler _ContactForm.BackClicked, AddressOf Step_BackClicked
                AddHandler _ContactForm.OKClicked, AddressOf Step_OKClicked
                AddHandler _ContactForm.CancelClicked, AddressOf Step_CancelClicked
                AddHandler _ContactForm.Load, AddressOf ContactForm_Load
            End If
            _ContactForm.MdiParent = Me.MdiParent
            _ContactForm.Show()
            KeepMaximizedOnly(_ContactForm)
        ElseIf stepIndex > 0 AndAlso stepIndex <= _DataForms.Length Then
            Dim i As Integer = stepIndex - 1
            If Not IsOpen(_DataForms(i)) Then
                _DataForms(i) = LoadDataForm(i, True, MilkingCows())
                AddHandler _DataForms(i).NextClicked, AddressOf Step_NextClicked
                AddHandler _DataForms(i).BackClicked, AddressOf Step_BackClicked
                AddHandler _DataForms(i).OKClicked, AddressOf Step_OKClicked
                AddHandler _DataForms(i).CancelClicked, AddressOf Step_CancelClicked
            End If
            _DataForms(i).MdiParent = Me.MdiParent
            _DataForms(i).Show()
            KeepMaximizedOnly(_DataForms(i))
        Else
            Me.Activate()
        End If
    End Sub

    ' Mono lays out a maximized child window that is also docked or sized to its contents again
    ' and again without end; maximized, the step fills the main window all the same.
    Private Sub KeepMaximizedOnly(ByVal f As Form)
        f.AutoSize = False
        f.Dock = DockStyle.None
    End Sub

    ' Runs after the contact form's own Load. Mono's ErrorProvider throws when it shows an error
    ' at the blink rate of 0 that the form sets; the error icons blink instead.
    Private Sub ContactForm_Load(ByVal sender As Object, ByVal e As EventArgs)
        _ContactForm.ErrorProvider.BlinkRate = 250
    End Sub

    Private Function StepIndexOf(ByVal f As Form) As Integer
        If f Is _ContactForm Then Return 0
        Return Array.IndexOf(_DataForms, f) + 1
    End Function

    Private Sub Step_NextClicked(ByRef Currentform As Form, ByVal IsDirty As Boolean)
        SaveOpenSteps()
        ShowStep(StepIndexOf(Currentform) + 1)
    End Sub

    Private Sub Step_BackClicked(ByRef Currentform As Form, ByVal IsDirty As Boolean)
        SaveOpenSteps()
        ShowStep(StepIndexOf(Currentform) - 1)
    End Sub

    Private Sub Step_OKClicked()
        SaveOpenSteps()
        ShowStep(-1)
    End Sub

    ' The step has disposed itself; it is made anew the next time it opens.
    Private Sub Step_CancelClicked()
        ShowStep(-1)
    End Sub

    Private Sub StepButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnContactInformation.Click, _
            btnFarmCropProduction.Click, btnFeedPurchases.Click, btnFertilizerPurchases.Click, btnAnimalImports.Click, _
            btnBeddingImports.Click, btnMilkSold.Click, btnAnimalExports.Click, btnCropExports.Click, btnManureExports.Click
        ShowStep(CInt(CType(sender, Button).Tag))
    End Sub

#End Region

#Region "Reports"

    ''' <summary>
    ''' Checks every step's entries, loading a step that is not open silently, and returns the
    ''' gathered messages, or an empty string.
    ''' </summary>
    Public Function CheckEntries() As String
        Dim messages As String = String.Empty
        Dim msg As String = String.Empty
        ' The contact form keeps every message it ever gathered, so a copy loaded from the saved
        ' entries is checked. Some of its checks report without failing.
        Using contact As ContactForm = LoadContactForm()
            If Not contact.ValidateData(msg) OrElse msg.Length > 0 Then messages &= vbCrLf & vbCrLf & contact.Title & ":" & msg

            For i As Integer = 0 To _DataForms.Length - 1
                Dim f As DataForm = If(IsOpen(_DataForms(i)), _DataForms(i), LoadDataForm(i, False, contact.MilkingCows))
                msg = String.Empty
                If Not f.ValidateData(msg) Then messages &= vbCrLf & vbCrLf & f.FormTitle & ":" & msg
                If f IsNot _DataForms(i) Then f.Dispose()
            Next
        End Using
        Return messages
    End Function

    ''' <summary>
    ''' Writes the five reports beside the data file and returns the report window that shows
    ''' them, or Nothing when the report data could not be built.
    ''' </summary>
    Public Function MakeReports() As ReportForm
        If Not BuildReportData(_DataSet) Then Return Nothing
        ' DumpDataForAccess adds its columns, so it gets a table without any each time.
        _DataSet.Tables.Remove("Access")
        _DataSet.Tables.Add("Access")
        DumpDataForAccess(_DataSet)

        Dim reports As New ReportForm
        With reports
            .AnnualLANDADORReportPath = BuildAnnualLANDADORReport(_DataSet, _DataFile)
            .ShowAnnualLANDADOR = True
            .EnteredDataReportPath = BuildEnteredDataReport(_DataSet, _DataFile)
            .ShowEnteredData = True
            .DistributionReportPath = BuildDistributionReport(_DataSet, _DataFile)
            .ShowDistribution = True
            .ItemizedPerCentReportPath = BuildItemizedPerCentReport(_DataSet, _DataFile)
            .ShowItemizedPerCent = True
            Dim lbsReport As String = BuildItemizedLbsReport(_DataSet, _DataFile)
            .ItemizedPoundsReportPath = lbsReport
            .ShowItemizedPounds = Not String.IsNullOrEmpty(lbsReport)
        End With
        Return reports
    End Function

    Private Function GenerateReports(ByVal showReports As Boolean) As Boolean
        SaveOpenSteps()
        Dim messages As String = CheckEntries()
        If messages.Length > 0 AndAlso MsgBox("Please check these entries:" & messages & vbCrLf & vbCrLf & _
                "Do you want to produce the reports anyway? Answer No to go back and correct them.", _
                MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "LANDADOR Data Validation") = MsgBoxResult.No Then
            Return False
        End If
        If String.IsNullOrEmpty(_DataFile) AndAlso Not SaveDataAs() Then Return False

        Dim reports As ReportForm = MakeReports()
        If reports Is Nothing Then Return False
        If showReports Then
            reports.MdiParent = Me.MdiParent
            reports.Show()
        Else
            reports.Dispose()
        End If
        Return True
    End Function

    Private Sub GenerateReports_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGenerateReports.Click, GenerateReportsToolStripMenuItem.Click
        GenerateReports(True)
    End Sub

#End Region

#Region "Menu"

    Private Sub frmControlPanel_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' The main window maximizes the panel when an active maximized child closes; docked as
        ' well, it would lay itself out without end on Mono. Maximized, it fills the window.
        KeepMaximizedOnly(Me)
        WindowState = FormWindowState.Maximized
        If Not String.IsNullOrEmpty(_BatchFile) Then
            OpenDataFile(_BatchFile)
            _BatchOperation = True
        End If
    End Sub

    Private Sub NewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NewToolStripMenuItem.Click
        ResetData(BuildDataSet(), String.Empty)
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenToolStripMenuItem.Click
        Dim lastFile As String = My.Settings.LastDataFile
        If Not String.IsNullOrEmpty(lastFile) Then
            OpenFileDialog1.InitialDirectory = Path.GetDirectoryName(lastFile)
            OpenFileDialog1.FileName = Path.GetFileName(lastFile)
        End If
        If OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then OpenDataFile(OpenFileDialog1.FileName)
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveToolStripMenuItem.Click
        If String.IsNullOrEmpty(_DataFile) Then
            SaveDataAs()
        Else
            SaveDataFile(_DataFile)
        End If
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveAsToolStripMenuItem.Click
        SaveDataAs()
    End Sub

    ' Open steps are closed after an import, so that they open anew from the tables.
    Private Sub ImportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ImportToolStripMenuItem.Click
        If ImportFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            SaveOpenSteps()
            If ImportPreviousFile(_DataSet, ImportFileDialog.FileName) Then CloseSteps()
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click
        If _BatchOperation Then
            ' The reports fill the Access row, which the saved file keeps.
            If Not GenerateReports(False) Then Exit Sub
            SaveDataFile(_DataFile)
            CloseSteps()
        End If
        Me.MdiParent.Close()
    End Sub

    Private Sub Instructions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles InstructionsToolStripMenuItem.Click, btnInstructions.Click
        Dim f As New InstructionsForm
        f.MdiParent = Me.MdiParent
        f.Show()
    End Sub

#End Region

End Class
