' Drives the contact form's toolbar navigation and keeps its dirty flag and animal-unit total
' current. The OK (Home), Previous and Next buttons each run ValidateChildren over tab-stop
' controls with _ValidatingChildren raised. When validation passes, each hides the form and raises
' its own event, and Previous and Next also pass _IsDirty. Cancel clears _IsDirty and asks for
' confirmation, then either disposes the form or reloads its data. The constructor fills both
' watershed combo boxes from XML files beside the executable before it wires the change and
' validation handlers, so the setup itself does not mark the form dirty.
Imports System.Xml
Imports Shorty.Windows.Forms
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    Private _validatingDataSilent As Boolean = False

    Private message As String = String.Empty

    '--------------------------------------------------------------------------
    Public ReadOnly Property Title() As String
        Get
            Return Me.Text
        End Get
    End Property

    ''' <summary>
    ''' Wired to the Home toolbar button. OKClicked is raised only when every tab-stop child passes
    ''' validation; otherwise the form stays visible with whatever errors the Validating handlers
    ''' set.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HomeToolStripButton.Click
        _ValidatingChildren = True
        ' Clearing first means only fields that fail in this pass show an error icon, not ones
        ' left over from an earlier attempt.
        ClearErrorProvidersOnForm()
        If ValidateChildren(ValidationConstraints.TabStop) Then
            _ValidatingChildren = False

            ' DialogResult is set before Hide and before the event, so a listener already sees OK
            ' when OKClicked arrives.
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()

            RaiseEvent OKClicked()
        End If
        ' Repeated after the If so the flag is also lowered when validation fails.
        _ValidatingChildren = False 'validation fired child focus events to set light on appropriately
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelToolStripButton.Click
        ' Cleared before the prompt, so it is false whichever answer the user gives.
        _IsDirty = False      'don't do a "save" prompt on cancel
        ' DefaultButton2 makes No the default, so pressing Enter keeps the form open and reloads
        ' it.
        If MsgBox("Do you want to return to the Home menu?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Cancel Action") = MsgBoxResult.Yes Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            ' Unlike the other buttons, which only Hide, this disposes the form, and CancelClicked
            ' is raised after that, so listeners get it from an already disposed form.
            Me.Dispose()
            RaiseEvent CancelClicked()
        Else
            'Reload Form
            ClearDataOnForm()
            ' Answering No discards edits by clearing every field and loading the stored data
            ' again.
            LoadDataOnForm()
            'Set the default Balance year based on current day date
            If CInt(ntbBalanceYear.NumericValue) = 0 Then ntbBalanceYear.Text = Now.Year.ToString
        End If
    End Sub

    ''' <summary>
    ''' Same validate-then-hide sequence as OK, but BackClicked passes the form and whether any
    ''' tracked field changed since the flag was last cleared.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PreviousToolStripButton.Click
        _ValidatingChildren = True
        ClearErrorProvidersOnForm()

        If ValidateChildren(ValidationConstraints.TabStop) Then
            _ValidatingChildren = False

            DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()

            RaiseEvent BackClicked(Me, _IsDirty)
        End If
        _ValidatingChildren = False 'validation fired child focus events to set light on appropriately
    End Sub
    ''' <summary>
    ''' Mirror of btnPrevious_Click that raises NextClicked instead.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextToolStripButton.Click
        _ValidatingChildren = True
        ClearErrorProvidersOnForm()

        If ValidateChildren(ValidationConstraints.TabStop) Then
            _ValidatingChildren = False

            DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()

            RaiseEvent NextClicked(Me, _IsDirty)
        End If
        _ValidatingChildren = False 'validation fired child focus events to set light on appropriately
    End Sub

    ''' <summary>
    ''' Shared by text boxes, combo boxes and check boxes. It only ever sets the flag; in this file
    ''' it is cleared only by Cancel.
    ''' </summary>
    Private Sub TrackTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        _IsDirty = True
    End Sub

    ''' <summary>
    ''' Recomputes the total from nine count and weight rows, each contributing count times weight,
    ''' with the sum divided by 1000. For example, 100 cows at 1400 and 20 bulls at 1800 give 140000
    ''' + 36000 = 176000, shown as 176.0.
    ''' </summary>
    Private Sub TrackAnimalsChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Calc animal units here
        'Animal Units = head * weight/1000.0
        Try
            ' Each NumericValue is turned into a string and parsed back as Single using the
            ' current culture. Any parse failure jumps to the Catch, leaving the label at its
            ' previous value.
            Dim ausCows As Single = Single.Parse(ntbCowsCount.NumericValue.ToString) * Single.Parse(ntbCowsWeight.NumericValue.ToString)
            Dim ausHeifers1 As Single = Single.Parse(ntbHeifers1Count.NumericValue.ToString) * Single.Parse(ntbHeifers1Weight.NumericValue.ToString)
            Dim ausHeifers2 As Single = Single.Parse(ntbHeifers2Count.NumericValue.ToString) * Single.Parse(ntbHeifers2Weight.NumericValue.ToString)
            Dim ausHeifers3 As Single = Single.Parse(ntbHeifers3Count.NumericValue.ToString) * Single.Parse(ntbHeifers3Weight.NumericValue.ToString)
            Dim ausBulls As Single = Single.Parse(ntbBullsCount.NumericValue.ToString) * Single.Parse(ntbBullsWeight.NumericValue.ToString)
            Dim ausOthers As Single = Single.Parse(ntbOthersCount.NumericValue.ToString) * Single.Parse(ntbOthersWeight.NumericValue.ToString)

            Dim ausOther1 As Single = Single.Parse(ntbCount1.NumericValue.ToString) * Single.Parse(ntbWeight1.NumericValue.ToString)
            Dim ausOther2 As Single = Single.Parse(ntbCount2.NumericValue.ToString) * Single.Parse(ntbWeight2.NumericValue.ToString)
            Dim ausOther3 As Single = Single.Parse(ntbCount3.NumericValue.ToString) * Single.Parse(ntbWeight3.NumericValue.ToString)


            Dim animalUnits As Single = (ausCows + ausHeifers1 + ausHeifers2 + ausHeifers3 + ausBulls + ausOthers + ausOther1 + ausOther2 + ausOther3) / 1000.0F

            ' "#,##0.0" gives one decimal place and group separators, so 1000 cows at 1400 display
            ' as 1,400.0 after the _AnimalUnits prefix.
            lblAnimalUnits.Text = _AnimalUnits & animalUnits.ToString("#,##0.0")
        Catch ex As Exception
            ' This runs from a TextChanged handler, so the box can appear while the user is still
            ' typing.
            MsgBox("An invalid number has been encountered for an animal count or wieght. Please check your input values.", MsgBoxStyle.Exclamation, "Animal count error")
        End Try
        ' Placed after the Try so the form is marked dirty even when the total could not be
        ' computed.
        _IsDirty = True
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        primary = New List(Of String)
        secondary = New List(Of String)


        ' With XmlResolver set to Nothing, the document loads without resolving external DTDs or
        ' entities. A missing file makes Load throw, and the form is not constructed.
        Dim xDoc As New XmlDocument
        xDoc.XmlResolver = Nothing
        xDoc.Load(Application.StartupPath + "\watersheds-primary.xml")
        Dim watershed As String
        Dim objReader As New XmlNodeReader(xDoc)

        ' Walks every node in document order at any depth. Each element named Watershed adds its
        ' name attribute; an element without one adds Nothing.
        While objReader.Read
            If (objReader.NodeType = XmlNodeType.Element) Then     'Parse the Elements out of the XML file
                If (objReader.Name = "Watershed") Then
                    watershed = objReader.GetAttribute("name")
                    primary.Add(watershed)

                End If
            End If
        End While

        ' The secondary list is read the same way, using a fresh document and reader.
        xDoc = New XmlDocument
        xDoc.XmlResolver = Nothing
        xDoc.Load(Application.StartupPath + "\watersheds-secondary.xml")
        objReader = New XmlNodeReader(xDoc)

        While objReader.Read
            If (objReader.NodeType = XmlNodeType.Element) Then     'Parse the Elements out of the XML file
                If (objReader.Name = "Watershed") Then
                    watershed = objReader.GetAttribute("name")
                    secondary.Add(watershed)

                End If
            End If
        End While

        'Set the link label text to be empty, since we can't set this in the property window

        llDataCollectionEmail.Text = String.Empty
        llEmail.Text = String.Empty


        ' Starting text shown until a count or weight changes.
        lblAnimalUnits.Text = "Animal Units (au) = 0.0"
        'Populate the Primary Watershed combo box
        cbPrimaryWatersheds.DataSource = primary
        ' SelectedIndex 0 throws if the XML held no Watershed elements, since the bound list is
        ' empty.
        cbPrimaryWatersheds.SelectedIndex = 0


        'Populate the secondary Watershed combo box
        cbSecondaryWatersheds.DataSource = secondary
        cbSecondaryWatersheds.SelectedIndex = 0

        ' Change tracking is attached only after binding and the initial selection, so those
        ' assignments do not set _IsDirty.
        AddHandler txtProducerName.TextChanged, AddressOf TrackTextChanged
        AddHandler txtFarmName.TextChanged, AddressOf TrackTextChanged
        AddHandler txtAddress.TextChanged, AddressOf TrackTextChanged
        AddHandler txtCityStateZip.TextChanged, AddressOf TrackTextChanged
        AddHandler txtPhone.TextChanged, AddressOf TrackTextChanged
        AddHandler txtEmail.TextChanged, AddressOf TrackTextChanged
        AddHandler txtDataCollectionName.TextChanged, AddressOf TrackTextChanged
        AddHandler txtDataCollectionEmail.TextChanged, AddressOf TrackTextChanged
        AddHandler cbPrimaryWatersheds.SelectedIndexChanged, AddressOf TrackTextChanged
        AddHandler cbSecondaryWatersheds.SelectedIndexChanged, AddressOf TrackTextChanged
        AddHandler ntbBalanceYear.TextChanged, AddressOf TrackTextChanged
        AddHandler ntbTotalFarmAcres.TextChanged, AddressOf TrackTextChanged
        AddHandler ntbCropAcres.TextChanged, AddressOf TrackTextChanged
        AddHandler ntbLegumeAcres.TextChanged, AddressOf TrackTextChanged
        AddHandler ntbManureAcres.TextChanged, AddressOf TrackTextChanged
        AddHandler ntbBalanceYear.TextChanged, AddressOf TrackTextChanged
        AddHandler Me.chkCNMP.CheckedChanged, AddressOf TrackTextChanged
        AddHandler Me.chkCropware.CheckedChanged, AddressOf TrackTextChanged
        AddHandler Me.chkDFBS.CheckedChanged, AddressOf TrackTextChanged
        AddHandler Me.chkFarmSummary.CheckedChanged, AddressOf TrackTextChanged
        AddHandler Me.chkIntensiveGraze.CheckedChanged, AddressOf TrackTextChanged
        AddHandler Me.chkOrganic.CheckedChanged, AddressOf TrackTextChanged

        ' Both the count and the weight of every row trigger a recalculation, since either one
        ' changes that row's product.
        AddHandler ntbCowsCount.TextChanged, AddressOf TrackAnimalsChanged
        AddHandler ntbCowsWeight.TextChanged, AddressOf TrackAnimalsChanged

        AddHandler ntbHeifers1Count.TextChanged, AddressOf TrackAnimalsChanged
        AddHandler ntbHeifers1Weight.TextChanged, AddressOf TrackAnimalsChanged

        AddHandler ntbHeifers2Count.TextChanged, AddressOf TrackAnimalsChanged
        AddHandler ntbHeifers2Weight.TextChanged, AddressOf TrackAnimalsChanged

        AddHandler ntbHeifers3Count.TextChanged, AddressOf TrackAnimalsChanged
        AddHandler ntbHeifers3Weight.TextChanged, AddressOf TrackAnimalsChanged

        AddHandler ntbBullsCount.TextChanged, AddressOf TrackAnimalsChanged
        AddHandler ntbBullsWeight.TextChanged, AddressOf TrackAnimalsChanged


        AddHandler ntbOthersCount.TextChanged, AddressOf TrackAnimalsChanged
        AddHandler ntbOthersWeight.TextChanged, AddressOf TrackAnimalsChanged

        AddHandler ntbCount1.TextChanged, AddressOf TrackAnimalsChanged
        AddHandler ntbCount2.TextChanged, AddressOf TrackAnimalsChanged
        AddHandler ntbCount3.TextChanged, AddressOf TrackAnimalsChanged

        AddHandler ntbWeight1.TextChanged, AddressOf TrackAnimalsChanged
        AddHandler ntbWeight2.TextChanged, AddressOf TrackAnimalsChanged
        AddHandler ntbWeight3.TextChanged, AddressOf TrackAnimalsChanged


        'Add handlers for the validating event
        AddHandler txtEmail.Validating, AddressOf Me.ValidateDataFields
        AddHandler txtDataCollectionEmail.Validating, AddressOf Me.ValidateDataFields
        AddHandler txtProducerName.Validating, AddressOf Me.ValidateDataFields
        AddHandler txtFarmName.Validating, AddressOf Me.ValidateDataFields
        AddHandler txtAddress.Validating, AddressOf Me.ValidateDataFields
        AddHandler txtCityStateZip.Validating, AddressOf Me.ValidateDataFields
        AddHandler txtPhone.Validating, AddressOf Me.ValidateDataFields
        AddHandler txtDataCollectionName.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbBalanceYear.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbTotalFarmAcres.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbCropAcres.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbLegumeAcres.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbManureAcres.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbBalanceYear.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbCowsCount.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbCowsWeight.Validating, AddressOf Me.ValidateDataFields

        AddHandler ntbHeifers1Count.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbHeifers1Weight.Validating, AddressOf Me.ValidateDataFields

        AddHandler ntbHeifers2Count.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbHeifers2Weight.Validating, AddressOf Me.ValidateDataFields

        AddHandler ntbHeifers3Count.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbHeifers3Weight.Validating, AddressOf Me.ValidateDataFields

        AddHandler ntbBullsCount.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbBullsWeight.Validating, AddressOf Me.ValidateDataFields

        AddHandler ntbOthersCount.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbOthersWeight.Validating, AddressOf Me.ValidateDataFields

        AddHandler ntbCount1.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbCount2.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbCount3.Validating, AddressOf Me.ValidateDataFields

        AddHandler ntbWeight1.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbWeight2.Validating, AddressOf Me.ValidateDataFields
        AddHandler ntbWeight3.Validating, AddressOf Me.ValidateDataFields

        AddHandler txtAnimal1.Validating, AddressOf Me.ValidateDataFields
        AddHandler txtAnimal2.Validating, AddressOf Me.ValidateDataFields
        AddHandler txtAnimal3.Validating, AddressOf Me.ValidateDataFields

        'Watershed validation

        AddHandler cbPrimaryWatersheds.SelectedIndexChanged, AddressOf TrackTextChanged  'Flag that something has changed on the form
        AddHandler cbSecondaryWatersheds.SelectedIndexChanged, AddressOf TrackTextChanged 'Flag that something has changed on the form

        AddHandler cbPrimaryWatersheds.Validating, AddressOf Me.ValidateDataFields  'Validate the combo box selections
        AddHandler cbSecondaryWatersheds.Validating, AddressOf Me.ValidateDataFields 'Validate the combo box selections
    End Sub

    Private Sub ContactForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form starts each load with no result, so only a button handler sets OK or Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.None
        ' A BlinkRate of 0 keeps the error icon from blinking, whatever the BlinkStyle.
        ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.BlinkIfDifferentError
        ErrorProvider.BlinkRate = 0

        'Set the default Balance year based on current day date
        If String.IsNullOrEmpty(ntbBalanceYear.Text) Or (ntbBalanceYear.Text = "0") Then
            ' Uses Or, so both tests run; comparing a Nothing Text to "0" in VB gives False rather
            ' than throwing. Assigning the year raises TextChanged, which marks the form dirty on
            ' load.
            ntbBalanceYear.Text = Year(Now).ToString
        End If

    End Sub
End Class
