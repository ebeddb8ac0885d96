' Hosts one step of a data-entry sequence as a grid whose columns are built from an InputForm's
' column definitions, one grid column per definition and in the same order, so a grid column index
' is also an index into FormColumns. Rows come from the public _DataTable through LoadDataOnForm,
' or from an XML dictionary list box, and SaveDataToTable writes them back; cell values are kept
' as text already formatted by ParseCell. Validation runs per cell, per row or over the whole grid
' through ValidateCell, which calls EvaluateConstraints to lock or unlock a dependent cell and
' EvaluateFormula to compute or check a value with the Eval3 evaluator. Shared flags such as
' _Redirected, _CancelClicked, _RowHeaderClick and _validatingDataSilent decide whether a check
' runs at all and whether its message is shown or collected. The Home, Next and Back buttons
' validate, hide the form and raise events so the caller can move between steps.
Imports System.Globalization
Imports System.Xml
Imports Eval3

Public Class DataForm

    ''' <summary>
    ''' Path of the XML dictionary file that feeds the list box on the first Show; an empty path
    ''' leaves the list box without data.
    ''' </summary>
    Private _DictionaryPath As String
    Private _InputData As String
    Private _OutputData As String
    Private _FormTitle As String
    Private _ShowListbox As Boolean
    Private _ColumnDefPath As String
    Private _DictionaryDataSet As DataSet
    ''' <summary>
    ''' Set by cell edits, row adds, deletes and list box picks; cleared by the constructor, Cancel,
    ''' LoadDataOnForm and SaveDataToTable. SaveDataToTable does nothing while it is False.
    ''' </summary>
    Private _IsDirty As Boolean
    Private _ColumnDefs As InputForm
    ''' <summary>
    ''' Options of a radio button column; a new list is made for each "rb" column, so every such
    ''' column keeps its own option list.
    ''' </summary>
    Private _RBList As List(Of String)
    ''' <summary>
    ''' Table that LoadDataOnForm reads and SaveDataToTable rewrites; the caller must assign it
    ''' before either runs. Its columns are matched to grid columns by position.
    ''' </summary>
    Public _DataTable As DataTable
    ''' <summary>
    ''' When positive, EvaluateFormula writes this count into slot 20 of the formula value array,
    ''' over whatever LoadColumnValues put there.
    ''' </summary>
    Private _MatureCows As Integer
    Private _AllowAdd As Boolean = True
    ''' <summary>
    ''' While True, ValidateCell and RowValidating pass everything, so a cancel or reload does not
    ''' raise validation messages for rows being discarded.
    ''' </summary>
    Private _CancelClicked As Boolean = False
    Private _Redirected As Boolean = False      'to set focus to error cell
    ''' <summary>
    ''' When True, validation messages are appended to message through AddErrorMessage instead of
    ''' being shown one by one; set around LoadDataOnForm(False) and ValidateData.
    ''' </summary>
    Private _validatingDataSilent As Boolean = False
    ''' <summary>
    ''' True only while the row header click handler runs, so the validation that CancelEdit
    ''' triggers does not block the click.
    ''' </summary>
    Private _RowHeaderClick As Boolean = False
    ''' <summary>
    ''' Guards CellValidating against being entered again from inside its own ValidateCell call.
    ''' </summary>
    Private _InCellValidating As Boolean = False
    ''' <summary>
    ''' Set when the user answers No to an override question in ValidateCell; cleared at the start
    ''' of ValidateData and read by CheckBeforeLeaving.
    ''' </summary>
    Private _OverrideDeclined As Boolean = False
    Private _MissingInput As String = Nothing   'message of a formula input found empty by ValidateData
    Private oldRowIndex As Integer = -1
    Private oldColIndex As Integer = -1


    Private Const ErrorTitle As String = "LANDADOR Data Input Error"
    ''' <summary>
    ''' Collects silent validation messages, each on its own "- " line; cleared by ValidateData and
    ''' returned through its ByRef argument.
    ''' </summary>
    Dim message As String = String.Empty

    Public Event OKClicked()
    ''' <summary>
    ''' The form is passed along with the dirty flag so the handler can decide whether to save
    ''' before showing another step.
    ''' </summary>
    Public Event NextClicked(ByRef Currentform As Form, ByVal IsDirty As Boolean)
    Public Event BackClicked(ByRef Currentform As Form, ByVal IsDirty As Boolean)
    Public Event CancelClicked()

    ''' <summary>
    ''' Setting the title also sets the window caption, which Show compares with "Farm Crop
    ''' Production" to decide the layout shift.
    ''' </summary>
    Public Property FormTitle() As String
        Get
            Return _FormTitle
        End Get
        Set(ByVal value As String)
            _FormTitle = value
            Me.Text = _FormTitle
        End Set
    End Property

    Public WriteOnly Property Notes() As String
        Set(ByVal value As String)
            LabelNotes.Text = value.Trim
        End Set
    End Property


    Public WriteOnly Property Instructions() As String
        Set(ByVal value As String)
            lblInstructions.Text = value.Trim
        End Set
    End Property

    Public WriteOnly Property ShowListbox() As Boolean
        Set(ByVal value As Boolean)
            _ShowListbox = value
        End Set
    End Property

    Public WriteOnly Property MatureCows() As Integer
        Set(ByVal value As Integer)
            _MatureCows = value
        End Set
    End Property

    ''' <summary>
    ''' Governs both adding and deleting rows; the row header click also reads it to enable the
    ''' delete button.
    ''' </summary>
    Public WriteOnly Property AllowAdd() As Boolean
        Set(ByVal value As Boolean)
            _AllowAdd = value
            If _AllowAdd Then
                dgv.AllowUserToAddRows = True
                dgv.AllowUserToDeleteRows = True
            Else
                dgv.AllowUserToAddRows = False
                dgv.AllowUserToDeleteRows = False
            End If
        End Set
    End Property

    Public ReadOnly Property IsDirty() As Boolean
        Get
            Return _IsDirty
        End Get
    End Property

    ''' <summary>
    ''' Shows the form first and then lays it out, styles the grid, fills the list box once and
    ''' makes sure a fixed grid has a row to type in.
    ''' </summary>
    Public Overloads Sub Show()
        MyBase.Show()

        'adjust size
        With Me
            ' The Top = 116 test makes the 64-pixel shift happen only once: after the first shift
            ' the grid sits at 52, so later Show calls leave it alone.
            If Me.Text <> "Farm Crop Production" And Me.dgv.Top = 116 Then
                Dim i As Integer = 64
                dgv.Top -= i
                dgv.Height += i
                ListBox1.Top -= i
                ListBox1.Height += i
            End If
        End With
        ' place the form in the middle of the parent form
        ''from http://stackoverflow.com/questions/5477964/net-fix-window-position-and-size
         With Me
            ' Centres on the parent and then maximizes; the maximized state decides the final
            ' size.
            .StartPosition = FormStartPosition.CenterParent
            .CenterToParent()
            .Dock = DockStyle.Fill
            .WindowState = FormWindowState.Maximized
            .AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
            .AutoSize = True
        End With

        With dgv
            .EditMode = DataGridViewEditMode.EditOnKeystroke
            .ShowCellErrors = False
            .ShowRowErrors = True
            .ShowCellToolTips = False
            .ShowEditingIcon = False

            .ColumnHeadersVisible = True
            .RowHeadersVisible = True

            ' set a new ColumnHeadersDefaultCellStyle
            Dim DGcellStyle As New DataGridViewCellStyle()
            With DGcellStyle
                .BackColor = Color.Beige
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .WrapMode = DataGridViewTriState.True
                .Alignment = DataGridViewContentAlignment.MiddleCenter
                .Padding = New Padding(3)
            End With
            .ColumnHeadersDefaultCellStyle = DGcellStyle
            .AutoResizeColumnHeadersHeight()

            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = True
            .AllowUserToResizeRows = True
            ' Column 0 is frozen so it stays in view while the other columns scroll; this needs
            ' the constructor to have created at least one column.
            .Columns(0).Frozen = True
            .Columns(0).DividerWidth = 2
            .AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders)

            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
            .AutoResizeColumns()

            .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

        End With

        ' The dictionary is loaded only while the list box is empty, so showing the form again
        ' does not read the file again.
        If ListBox1.Items.Count = 0 Then
            With ListBox1
                .Visible = True
                .Enabled = True
            End With

            If Not String.IsNullOrEmpty(_DictionaryPath) Then

                ' Create an XmlDocument object.
                Dim myXmlDocument As XmlDocument = New XmlDocument
                ' With no resolver, loading the XML does not fetch external DTDs or entities.
                myXmlDocument.XmlResolver = Nothing

                ' Load an XML file into the XmlDocument object.
                myXmlDocument.Load(_DictionaryPath)

                ' Create an XmlNodeReader object.
                Dim myNodeReader As XmlNodeReader = _
                  New System.Xml.XmlNodeReader(myXmlDocument)

                ' Create a DataSet object.
                _DictionaryDataSet = New DataSet()

                ' Read the XML document into the DataSet using the XmlNodeReader.
                _DictionaryDataSet.ReadXml(myNodeReader)

                'Furnish the listbox with data
                ListBox1.DataSource = _DictionaryDataSet.Tables(0)
                ' Items are shown by the first column of the first table; ListBox1_DoubleClick
                ' later copies every column of the selected row into a new grid row.
                ListBox1.DisplayMember = _DictionaryDataSet.Tables(0).Columns(0).ColumnName

            End If
        End If
        ' This overrides the Visible and Enabled set above, so the list box stays hidden when
        ' ShowListbox was set to False, even though its data is loaded.
        If _ShowListbox Then
            ListBox1.Visible = True
            ListBox1.Enabled = True
        Else
            ListBox1.Visible = False
            ListBox1.Enabled = False
        End If

        ' A grid that cannot add rows has no new-row line, so one empty row is added to give the
        ' user a row to enter data in.
        If Not dgv.AllowUserToAddRows Then
            ' comment the below statement if 'dgv.readonly' is set to true or else it adds duplicate row
            If dgv.Rows.Count = 0 Then dgv.Rows.Add()
        End If


    End Sub

    ''' <summary>
    ''' Yes closes and disposes the form and then raises CancelClicked for the caller. No stays on
    ''' the step and reloads the grid from _DataTable, dropping unsaved edits, with _CancelClicked
    ''' True during the reload so the validation handlers pass every row.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonCancel.Click

        Me._IsDirty = False
        If MsgBox("Do you want to return to the Home menu?", _
                  MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Cancel Action") = MsgBoxResult.Yes Then
            _CancelClicked = True
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Me.Dispose()
            RaiseEvent CancelClicked()
        Else
            _CancelClicked = True
            dgv.Rows.Clear()
            LoadDataOnForm(False)
            dgv.AutoResizeColumns()
            _CancelClicked = False
        End If

    End Sub

    ''' <summary>
    ''' ValidateChildren runs the Validating events of the child controls first; CheckBeforeLeaving
    ''' then checks a changed grid. The form is hidden, not closed, so the caller can show it again.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonHome.Click
        If Not Me.ValidateChildren OrElse Not CheckBeforeLeaving() Then
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
        RaiseEvent OKClicked()
    End Sub

    ''' <summary>
    ''' Same checks as Home, then hides the form and passes itself and the dirty flag to the
    ''' NextClicked handler.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonNext.Click
        If Not Me.ValidateChildren OrElse Not CheckBeforeLeaving() Then
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
        RaiseEvent NextClicked(Me, _IsDirty)
    End Sub

    ''' <summary>
    ''' Same checks as Home, then hides the form and passes itself and the dirty flag to the
    ''' BackClicked handler.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonPrevious.Click
        If Not Me.ValidateChildren OrElse Not CheckBeforeLeaving() Then
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
        RaiseEvent BackClicked(Me, _IsDirty)
    End Sub

    ' Mono's grid raises no RowValidating, where a row is checked and its formula columns are
    ' computed as it is left: a changed grid is checked as the step is left. A No to one of its
    ' override questions keeps the step, with that cell current, and so does an empty formula
    ' input, whose message is shown as RowValidating shows it.
    Private Function CheckBeforeLeaving() As Boolean
        ' An unchanged grid is not checked. The message text from ValidateData is dropped here;
        ' only the two flags it sets are used.
        If Not _IsDirty OrElse ValidateData(String.Empty) Then Return True
        If _MissingInput IsNot Nothing Then MsgBox(_MissingInput, MsgBoxStyle.Exclamation, "LANDADOR Formula Parser Error")
        ' A failure that sets neither flag, such as a number that does not parse, does not keep
        ' the step.
        Return Not _OverrideDeclined AndAlso _MissingInput Is Nothing
    End Function

    ''' <summary>
    ''' The new-row line cannot be deleted; after a confirmed delete the grid counts as changed so
    ''' SaveDataToTable rewrites the table.
    ''' </summary>
    Private Sub btnDeleteRow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonDeleteRow.Click

        If Not dgv.CurrentRow.IsNewRow Then
            ' Warn user you are going to delete the current row.
            Dim answer As MsgBoxResult = MsgBox("Are you sure you want to delete this row?", _
                                        MsgBoxStyle.YesNo, "Delete row?")

            ' If user selects Yes button, delete the current row and display the result.
            If answer = MsgBoxResult.Yes Then
                dgv.Rows.Remove(dgv.CurrentRow)
                _IsDirty = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the grid columns from the definitions in order, so grid column i always matches
    ''' FormColumns(i), which every other method relies on. Format "yes" gives a check box, "rb" a
    ''' radio button list, "combo" a drop-down, and any other format a text column.
    ''' </summary>
    Public Sub New(ByRef ColumnDefs As InputForm, ByVal path As String, ByVal FormTitle As String)

        ' This call is required by the designer.
        InitializeComponent()

        '' Add any initialization after the InitializeComponent() call.
        Me._FormTitle = FormTitle
        Me.Text = FormTitle
        _ShowListbox = True
        _DictionaryPath = path

        _InputData = String.Empty
        _OutputData = String.Empty
        _ColumnDefs = ColumnDefs
        _MatureCows = 0


        'create data columns

        Dim def As FormColumnInfo
        Dim sFormat As String
        Dim dgChkbox As DataGridViewCheckBoxColumn
        Dim dgRrb As DataGridViewRadioButtonElements.DataGridViewRadioButtonColumn
        Dim cbo As DataGridViewComboBoxColumn
        Dim dgText As DataGridViewTextBoxColumn

        ' The grid has exactly as many columns as FormColumns has entries; each method indexes
        ' both collections with the same number.
        For Each def In ColumnDefs.FormColumns
            sFormat = def.Format

            Select Case sFormat
                Case Is = "yes"
                    dgChkbox = New DataGridViewCheckBoxColumn
                    dgChkbox.ValueType = GetType(Boolean)
                    dgv.Columns.Add(dgChkbox)

                Case Is = "rb"
                    dgRrb = New DataGridViewRadioButtonElements.DataGridViewRadioButtonColumn
                    _RBList = New List(Of String)
                    ' The data list holds the options separated by "|", for example "A|B|C" gives
                    ' three options.
                    _RBList.AddRange(def.DataList.Split("|"c))
                    dgRrb.DataSource = _RBList
                    dgRrb.MaxDisplayedItems = 3
                    dgRrb.ValueType = GetType(String)
                    dgv.Columns.Add(dgRrb)
                    dgv.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
                Case Is = "combo"
                    cbo = New DataGridViewComboBoxColumn
                    cbo.MaxDropDownItems = 3
                    ' Items come from the same "|"-separated list; SaveDataToTable stores the
                    ' index of the chosen item, and LoadDataOnForm turns a numeric index back into
                    ' the item.
                    cbo.Items.AddRange(def.DataList.Split("|"c))
                    dgv.Columns.Add(cbo)
                    dgv.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
                Case Else  'text and numerics
                    dgText = New DataGridViewTextBoxColumn
                    dgText.ValueType = GetType(String)
                    dgv.Columns.Add(dgText)
            End Select


            ' The column just added is always the last one, so ColumnCount - 1 addresses it.
            With dgv.Columns(dgv.ColumnCount - 1)
                .Name = def.Heading
                If def.ColReadonly Then
                    .ReadOnly = True
                    ' Read-only columns are grey; EvaluateConstraints uses the same grey for cells
                    ' it disables.
                    .DefaultCellStyle.BackColor = Color.LightGray
                Else
                    .ReadOnly = False
                End If
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .MinimumWidth = def.MinWidth
                'set as per format, if required

                .DefaultCellStyle.Alignment = def.Alignment


                ' No display format is set on the column because ParseCell already stores each
                ' value as formatted text.
                .DefaultCellStyle.Format = String.Empty
                .DefaultCellStyle.WrapMode = DataGridViewTriState.False

            End With

        Next

        _IsDirty = False

    End Sub


    ''' <summary>
    ''' Adds a grid row filled from the selected dictionary entry, converting each value by its
    ''' column format, then parses every cell, applies constraints and puts the user in edit mode on
    ''' the first cell. Dictionary column i is copied into grid column i, so the dictionary must not
    ''' have more columns than the grid.
    ''' </summary>
    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        Dim col As FormColumnInfo
        Dim rowNew As New DataGridViewRow
        Dim sVal As String
        Dim sColFormat As String
        Dim newRowData As DataRowView
        Dim RowIndex As Integer
        _Redirected = False     'reset this to allow possible error due to validating events

        ' The new row is a copy of row 0 so it gets the same cell types and styles; its values are
        ' cleared next.
        RowIndex = dgv.Rows.AddCopy(0)
        ' Mono's copy keeps row 0's values; .NET's starts empty.
        For Each cell As DataGridViewCell In dgv.Rows(RowIndex).Cells
            cell.Value = Nothing
        Next

        rowNew = dgv.Rows(RowIndex)
        'load data in dictionary in row
        newRowData = ListBox1.SelectedItem
        Dim i As Integer
        For i = 0 To _DictionaryDataSet.Tables(0).Columns.Count - 1
            sVal = newRowData(i).ToString
            col = _ColumnDefs.FormColumns(i)
            sColFormat = col.Format
            ' Conversion by format: "3.5" under a format such as "0.00" becomes "3.50" in a
            ' culture with a "." separator, and an empty numeric value becomes zero under the
            ' column format.
            If String.IsNullOrEmpty(sColFormat) OrElse sColFormat = "s" Then
                rowNew.Cells(i).Value = sVal
            ElseIf sColFormat = "yes" Then
                ' An empty check box value is stored as the text "False".
                If String.IsNullOrEmpty(sVal) Then
                    rowNew.Cells(i).Value = CStr(False)
                Else
                    rowNew.Cells(i).Value = CBool(sVal)
                End If
            ElseIf sColFormat = "rb" Then
                If String.IsNullOrEmpty(sVal) Then
                    rowNew.Cells(i).Value = col.InitialValue
                Else
                    rowNew.Cells(i).Value = sVal
                End If
            ElseIf sColFormat.Contains(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator) Then
                If String.IsNullOrEmpty(sVal) Then
                    sVal = "0"
                End If
                'add precision
                Dim dValue As Single = Single.Parse(sVal)
                rowNew.Cells(i).Value = dValue.ToString(sColFormat)
            Else
                If String.IsNullOrEmpty(sVal) Then
                    sVal = "0"
                End If
                Dim dValue As Integer = Integer.Parse(sVal)
                rowNew.Cells(i).Value = dValue.ToString(sColFormat)

            End If
        Next

        ' Cells are first all filled and only then parsed and constrained, so a constraint sees
        ' the values of the columns it depends on.
        For i = 0 To dgv.ColumnCount - 1
            col = _ColumnDefs.FormColumns.Item(i)

            ParseCell(RowIndex, i, rowNew.Cells(i).Value)
            EvaluateConstraints(col, RowIndex, rowNew.Cells(i).Value, dgv.Columns(i).DefaultCellStyle)
        Next
        ' Moves to column 0 of the new row; CellEnter on column 0 then scrolls to column 1.
        dgv.CurrentCell = dgv.Item(0, RowIndex)
        dgv.BeginEdit(True)
        _IsDirty = True

    End Sub

    ''' <summary>
    ''' Check box clicks do not always end an edit, so the click itself marks the grid changed.
    ''' </summary>
    Private Sub dgv_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellContentClick
        If _ColumnDefs.FormColumns(e.ColumnIndex).Format = "yes" Then
            _IsDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Clears the row error text that RowValidating set, once the user has finished editing a cell.
    ''' </summary>
    Private Sub dgv_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellEndEdit
        dgv.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub

    ''' <summary>
    ''' Disables row deletion while a cell is active (only a row header click enables it), scrolls
    ''' one column to the right when the entered column ends past the grid's width, and skips
    ''' read-only cells.
    ''' </summary>
    Private Sub dgv_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellEnter
        ToolStripButtonDeleteRow.Enabled = False
        'handle lengthy columns, see if scrolling is required
        Dim curPosition As Integer        'width of grid as pictured by columns
        ' Sum of widths from column 0 to the entered one; for widths 100, 150 and 200 in a
        ' 400-pixel grid, entering column 2 gives 450, which scrolls by one column.
        For i As Integer = 0 To e.ColumnIndex
            curPosition += dgv.Columns(i).Width
        Next


        If dgv.Width < curPosition Then
            dgv.FirstDisplayedScrollingColumnIndex += 1
        End If


        Dim obj As DataGridViewCell
        obj = dgv.Item(e.ColumnIndex, e.RowIndex)
        ' Column 0 is frozen, so entering it resets the scroll to start at column 1 and skips the
        ' read-only check.
        If e.ColumnIndex = 0 Then   'new row #1
            dgv.FirstDisplayedScrollingColumnIndex = 1
            Exit Sub

        End If

        ' Read-only cells are skipped by sending Tab, so the user lands on an editable cell: past
        ' the last entry cell on the next row, or out of the grid after the last row.
        If obj.ReadOnly Then
            ' Tab is sent unless this is the last column of the last row, where sending Tab would
            ' land on the same cell again.
            If e.ColumnIndex < dgv.ColumnCount - 1 OrElse e.RowIndex < dgv.RowCount - 1 Then
                SendKeys.Send("{tab}")
                dgv.BeginEdit(True)
            Else
                ' Mono's grid keeps Tab on its last cell instead of passing the focus on.
                SelectNextControl(dgv, True, True, True, True)
            End If
        End If


    End Sub

    ''' <summary>
    ''' When the toolstrip Cancel control has focus as a cell is left, the edit is dropped and
    ''' validation is switched off so leaving the cell does not raise messages.
    ''' </summary>
    Private Sub dgv_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellLeave
        For Each ctrl As Control In ToolStrip1.Controls
            If ctrl.Focused Then
                If ctrl.Text = "Cancel" Then
                    dgv.CancelEdit()
                    _CancelClicked = True
                End If
            End If
        Next
    End Sub

    'need this to convert entered string input to column defined format
    Private Sub dgv_CellParsing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellParsingEventArgs) Handles dgv.CellParsing
        ' ParseCell replaces e.Value with the formatted text; returning True tells the grid that
        ' parsing is done and to store that text.
        e.ParsingApplied = ParseCell(e.RowIndex, e.ColumnIndex, e.Value)

    End Sub

    ''' <summary>
    ''' Converts a numeric cell value to text in the column's format and writes it back through the
    ''' ByRef value. Text, check box, radio and combo formats are left as they are. For format "0.0"
    ''' in a culture with "," groups, "1,234.56" loses the group separator, parses as 1234.56 and
    ''' comes back as "1234.6". An empty value becomes zero in the format. On a parse error a
    ''' message is shown and False is returned, leaving the value unchanged.
    ''' </summary>
    Private Function ParseCell(ByVal row As Integer, ByVal col As Integer, ByRef value As Object) As Boolean
        'default false
        Dim b As Boolean

        Dim colData As FormColumnInfo
        Dim sVal As String
        Dim iVal As Integer
        Dim dblVal As Double

        ' The column index must be valid for FormColumns, which holds because the grid columns are
        ' built from it.
        colData = _ColumnDefs.FormColumns(col)


        If String.IsNullOrEmpty(colData.Format) Then Return True

        Select Case colData.Format
            Case "s"
                Return True
            Case "yes", "rb", "combo"
                Return True
            Case Else
                ' Empty input in a numeric column is taken as zero, so a blank numeric cell is
                ' stored as a formatted zero.
                If value Is Nothing Or String.IsNullOrEmpty(value) Then value = "0"
                Try

                    sVal = CStr(value)
                    'remove possible group separators,
                    'Note that the entered data is as per the current culture
                    sVal = sVal.Replace(CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator, String.Empty)

                    ' A format containing a decimal point, which a format string writes as "." in
                    ' every culture, means a Double column. Any other numeric format is parsed as
                    ' Integer, so "1.5" fails in an integer column.
                    If colData.Format.Contains(".") Then
                        dblVal = Double.Parse(sVal)
                        value = dblVal.ToString(colData.Format)
                        b = True
                    Else
                        ' Integer columns use Integer.Parse, so a value beyond the Integer range
                        ' also goes to the error message.
                        iVal = Integer.Parse(sVal)
                        value = iVal.ToString(colData.Format)
                        b = True
                    End If


                Catch
                    MsgBox("Invalid number in column " & colData.Heading & ".", _
                             MsgBoxStyle.Exclamation, ErrorTitle)

                    b = False
                End Try

        End Select

        Return b
    End Function

    ''' <summary>
    ''' Row header clicks pass without checking; otherwise the edited cell is checked by
    ''' ValidateCell with the text the user typed, and a failure keeps the user in the cell.
    ''' </summary>
    Private Sub dgv_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgv.CellValidating
        'note ParentForm and FindForm methods are unable to find proper Datagridview1 ...

        If _RowHeaderClick Then
            e.Cancel = False
            Exit Sub
        End If

        ' Mono's grid, unlike .NET's, validates the cell again when ValidateCell ends the edit
        ' from inside this handler; that inner call passes.
        If _InCellValidating Then Exit Sub
        _InCellValidating = True
        Try
            ' The Finally resets the guard even when ValidateCell throws, so later validations
            ' still run.
            e.Cancel = Not ValidateCell(e.ColumnIndex, e.RowIndex, e.FormattedValue)
        Finally
            _InCellValidating = False
        End Try

    End Sub

    ''' <summary>
    ''' Checks one cell and returns False to reject it. The order is: skip flags and new rows; skip
    ''' empty optional cells and plain read-only cells; compute a required read-only Compute formula
    ''' first; ask about empty required cells; check that numeric text parses; check the Min to Max
    ''' range; apply constraints; and finally evaluate the column formula. Silent mode sends
    ''' messages to the collected list, but override questions are always asked.
    ''' </summary>
    Private Function ValidateCell(ByVal ColumnIndex As Integer, ByVal RowIndex As Integer, ByRef FormattedValue As Object) As Boolean
        '
        Dim bln As Boolean = True
        ' _Redirected is set by EvaluateFormula while the focus moves to a missing input; until a
        ' reset, every cell passes.
        If _Redirected Then Return bln    'bypass validation
        'Skip validation when Current colume readonly previously filled by formulas
        '       and the new row is added, too
        If _CancelClicked Then Return True
        If dgv.Rows(RowIndex).IsNewRow Then Return bln

        Dim curCellStyle As DataGridViewCellStyle
        curCellStyle = dgv.Columns(ColumnIndex).DefaultCellStyle
        Dim str As String = FormattedValue

        Dim col As FormColumnInfo     'column being touched
        Dim cell As DataGridViewCell 'current cell

        col = _ColumnDefs.FormColumns(ColumnIndex)
        cell = dgv.Item(ColumnIndex, RowIndex)

        'trap empty columns no validation required
        If Not col.Required And String.IsNullOrEmpty(str) Then Return bln

        'readonly cell
        If cell.ReadOnly And Not col.Formula And Not col.Constrains Then Return bln


        'First evaluate if this is a target of another column.
        If col.ColReadonly And col.Required And col.Formula And col.FormulaAction = FormulaActionEnum.Compute Then
            'get constringing value

            If Not EvaluateFormula(col, RowIndex, ColumnIndex) Then
                Return False
            End If

        End If

        ' Only editable required cells ask this; read-only required cells are filled by formulas
        ' instead.
        If col.Required AndAlso String.IsNullOrEmpty(str) And Not col.ColReadonly Then
            Dim msg As String  'show final message
            msg = "A value must be entered in this column (" & col.Heading & ")."
            'check first if there was an override 
            If MsgBox(msg & " Do you wish to override?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                If Not _validatingDataSilent Then
                    MsgBox(msg, MsgBoxStyle.OkOnly, ErrorTitle)
                Else
                    AddErrorMessage(msg)

                End If
                _OverrideDeclined = True
                dgv.CurrentCell = cell
                Return False
            End If

        End If

        Dim iVal As Integer
        Dim dVal As Single

        ' parse the column using the format specified
        ' Handle error if parsing does not accurately parse certain data types... likely
        ' numerical.


        Dim sMessage As String
        ' For Compute columns the check uses the value stored in the cell, which EvaluateFormula
        ' has just written, instead of the text passed in.
        If col.FormulaAction = FormulaActionEnum.Compute Then str = cell.Value.ToString

        Try
            'remove possible group separators,
            'Note that the entered data is as per the current culture
            str = str.Replace(CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator, String.Empty)

            ' A format containing "." means a decimal column, so "12.5" passes; any other numeric
            ' format needs a whole number, so "12.5" fails. Text and check box formats end the
            ' check here with success.
            If col.Format.Contains(".") Then
                dVal = Single.Parse(str)  'will throw exception for a bad value

            Else
                If col.Format = "s" OrElse col.Format = "yes" Then
                    Return bln
                ElseIf col.Format = "rb" Or col.Format = "combo" Then
                Else
                    iVal = Integer.Parse(str)
                End If

            End If

        Catch ex As Exception ' Did not parse
            ' The whole editor text is selected so the user can retype the value at once; there is
            ' no editor during whole-grid validation, so this is skipped then.
            Dim editor As DataGridViewTextBoxEditingControl = CType(dgv.EditingControl, DataGridViewTextBoxEditingControl)
            If editor IsNot Nothing Then
                editor.SelectionStart = 0
                editor.SelectionLength = editor.Text.Length
            End If
            sMessage = "Value entered is either blank or not a numeric value. Please enter a numeric value in column " & col.Heading & "."
            If Not _validatingDataSilent Then
                MsgBox(sMessage, MsgBoxStyle.OkOnly, ErrorTitle)
            Else
                AddErrorMessage(sMessage)
            End If

            bln = False
            Return bln

        End Try


        'MinMax check
        If col.MinMax Then
            ' The range test reads the value as passed in, not the value stored for Compute
            ' columns. With Min 0 and Max 100, an entry of 150 asks whether to override; Yes
            ' accepts it.
            str = FormattedValue  'handle original entered value and not by datagrid
            Dim enteredValue As Single = Single.Parse(str)

            If enteredValue < col.Min Or enteredValue > col.Max Then
                Dim editor As DataGridViewTextBoxEditingControl = CType(dgv.EditingControl, DataGridViewTextBoxEditingControl)
                If editor IsNot Nothing Then
                    editor.SelectionStart = 0
                    editor.SelectionLength = editor.Text.Length
                End If

                ' Min and Max are shown in the column format, so with format "0.0" the message
                ' reads "between 0.0 and 100.0".
                sMessage = "Entered value must be between " _
                                     & col.Min.ToString(col.Format) & " and " & col.Max.ToString(col.Format) _
                                     & " for column " & col.Heading & "."

                If MsgBox(sMessage & " Do you wish to override?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    If Not _validatingDataSilent Then
                        MsgBox(sMessage, MsgBoxStyle.OkOnly, ErrorTitle)
                    Else
                        AddErrorMessage(sMessage)
                    End If
                    _OverrideDeclined = True
                    dgv.CurrentCell = cell
                    Return False
                End If

            End If
        End If


        'evaluate constraints
        If col.Constrains Then EvaluateConstraints(col, RowIndex, FormattedValue, curCellStyle)


        'evaluate Formula, temeporarily allow  error on same cell coordinate
        'level 2
        If col.Formula Then
            If Not EvaluateFormula(col, RowIndex, ColumnIndex) Then
                Return False
            End If
        End If

        Return bln
    End Function


    ''' <summary>
    ''' Evaluates the column's formula for one row. Column references are written as "column" plus a
    ''' zero-based grid column index; each referenced cell must hold a value, else the message is
    ''' shown or collected and focus moves to the empty input. Compute writes the result into this
    ''' cell in the column format; Validate treats the result as a Boolean and reports a failure. An
    ''' empty formula always passes.
    ''' </summary>
    Private Function EvaluateFormula(ByRef cd As FormColumnInfo, ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Boolean
        'read each formula line in turn, start with only level 1 formula (no recursion), parse the formula
        'return false if errors in Formulas or Constraints

        'Eval3 parser as the parser engine
        'column#(code) returns <column name>(code)

        'Beware, the column used must contain data
        Dim FormulaParser As Evaluator
        Dim ValidatorParser As Evaluator
        Dim refColumn As Integer
        Dim columnValues As New ColumnData
        Dim varName() As String
        Dim errstr As String 'error string


        ' Ends any open edit first so the typed value is committed and LoadColumnValues reads it.
        If dgv.EditingControl IsNot Nothing Then dgv.EndEdit()

        If String.IsNullOrEmpty(cd.FormulaString) Then Return True

        ' The values of the row go into an array indexed by column, which the evaluator's
        ' environment functions read.
        LoadColumnValues(columnValues, RowIndex)
        If _MatureCows > 0 Then
            Try
                ' The count overrides slot 20 whatever column is there; if the array has no slot
                ' 20, zero is written there instead.
                columnValues.ValueArray.SetValue(CDbl(_MatureCows), 20)
            Catch
                columnValues.ValueArray.SetValue(0.0, 20)
            End Try

        End If

        'find variables
        varName = cd.FormulaString.Split(New String() {"column"}, StringSplitOptions.RemoveEmptyEntries)
        'remove number
        For i As Integer = 0 To varName.Count - 1
            For j As Integer = 0 To varName(i).Length - 1
                Dim c As Char = varName(i).Chars(j)
                ' The piece is cut at the first non-digit; a piece that starts with a non-digit
                ' becomes empty and is skipped below.
                If c < "0"c Or c > "9"c Then
                    varName(i) = varName(i).Substring(0, j)
                    Exit For
                End If

            Next

        Next

        'read for zeros
        Dim str As String
        For k As Integer = 0 To varName.Count - 1
            ' Text before the first column reference, such as a function name, leaves no number.
            If varName(k).Length = 0 Then Continue For
            Try
                refColumn = Integer.Parse(varName(k))

                ' A cell holding Nothing makes ToString throw, so an unset cell reaches the Catch
                ' branch with the same message as an empty one.
                str = dgv.Item(refColumn, RowIndex).Value.ToString

                If str Is Nothing OrElse String.IsNullOrEmpty(str) Then
                    ' The column number in the message is one-based, while the formula's numbers
                    ' are zero-based grid indexes.
                    errstr = "Column " & ColumnIndex + 1 & " (" & dgv.Columns(ColumnIndex).HeaderText & ") requires data to be entered in other columns. Formula is " & cd.FormulaString & ". Please enter all data."
                    If Not _validatingDataSilent Then
                        MsgBox(errstr, MsgBoxStyle.Exclamation, "LANDADOR Formula Parser Error")
                    Else
                        AddErrorMessage(errstr)
                        ' Recorded for CheckBeforeLeaving, which shows this message and keeps the
                        ' step.
                        _MissingInput = errstr
                    End If

                    ' _Redirected makes ValidateCell pass everything while focus jumps to the
                    ' missing input cell. Without it, that move would validate again and raise the
                    ' same error in a loop. It is reset on Shown, UserAddedRow, a list box
                    ' double-click and each row in LoadDataOnForm and ValidateData.
                    _Redirected = True
                    dgv.CurrentCell = dgv.Item(refColumn, RowIndex)

                    Return False
                End If
            Catch  'exception for empty data
                errstr = "Column " & ColumnIndex + 1 & " (" & dgv.Columns(ColumnIndex).HeaderText & ") requires data to be entered in other columns. Formula is " & cd.FormulaString & ". Please enter all data."
                If Not _validatingDataSilent Then
                    MsgBox(errstr, MsgBoxStyle.Exclamation, "LANDADOR Formula Parser Error")
                Else
                    AddErrorMessage(errstr)
                    _MissingInput = errstr
                End If
                _Redirected = True
                dgv.CurrentCell = dgv.Item(refColumn, RowIndex)

                Return False
            End Try

        Next

        If cd.FormulaAction = FormulaActionEnum.Compute Then
            ' A new evaluator in VB syntax is made on each call, so each evaluation sees only the
            ' values just loaded for this row.
            FormulaParser = New Evaluator(eParserSyntax.Vb, False)
            '      allow eval3.vb compute.vb function refer to base data
            FormulaParser.AddEnvironmentFunctions(columnValues)

            ' The result is converted to Double and stored as text in the column format, for
            ' example 12.345 with "0.00" becomes "12.35".
            dgv.Item(ColumnIndex, RowIndex).Value = CDbl(FormulaParser.Parse(cd.FormulaString).value).ToString(cd.Format)

        ElseIf cd.FormulaAction = FormulaActionEnum.Validate Then
            ValidatorParser = New Evaluator(eParserSyntax.Vb, False)
            '      allow eval3.vb compute.vb function refer to base data
            ValidatorParser.AddEnvironmentFunctions(columnValues)

            ' A False result rejects the cell and appends the column's own action text to the
            ' message.
            If Not CBool(ValidatorParser.Parse(cd.FormulaString).value) Then
                errstr = "Value entered in Column: [" & cd.Heading & "] on row: " & (RowIndex + 1).ToString & " has failed validation. " & cd.FormulaActionText

                If Not _validatingDataSilent Then
                    MsgBox(errstr, MsgBoxStyle.Exclamation, "Cell Validation Error")
                Else
                    AddErrorMessage(errstr)

                End If
                Return False
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Compares this column's value with its constraint value and applies the constraint action to
    ''' the cell in column ThisColConstrainsCol of the same row. On a match, Disable clears that
    ''' cell by its type, locks it and colours it grey, while Enable unlocks it; without a match the
    ''' cell gets back its column's read-only state and the back colour passed in.
    ''' </summary>
    Private Sub EvaluateConstraints(ByRef cd As FormColumnInfo, ByVal rowindex As Integer, ByVal FormattedValue As Object, ByRef curCellStyle As DataGridViewCellStyle)
        'based on column data, assess if target cell is disaabled or enabled
        Dim str As String

        Dim cell As DataGridViewCell 'targetted cell
        Dim iVal As Integer
        Dim fVal As Single

        Dim blValueMatch As Boolean = True


        ' Ends any edit so the target cell can be changed and locked.
        dgv.EndEdit() 'exit edit mode


        ' Type "s" compares text, "d" Single values and "i" Integer values; with any other type no
        ' comparison runs and the action is applied as a match.
        If cd.ConstraintValueType = "s"c Then
            str = DirectCast(FormattedValue, String)
            ' An empty text value leaves the target cell exactly as it is.
            If String.IsNullOrEmpty(str) Then Exit Sub

            ' The value is trimmed and lower-cased before the compare, while the constraint value
            ' is compared as stored, so it must be lower case to match.
            str = str.Trim.ToLower
            Select Case cd.ConstraintCheck
                Case Is = ConstraintCheckEnum.EqualTo
                    If str <> cd.ConstraintValue Then blValueMatch = False
                Case Is = ConstraintCheckEnum.GreaterEqual
                    If str < cd.ConstraintValue Then blValueMatch = False
                Case Is = ConstraintCheckEnum.GreaterThan
                    If str <= cd.ConstraintValue Then blValueMatch = False
                Case Is = ConstraintCheckEnum.LessEqual
                    If str > cd.ConstraintValue Then blValueMatch = False
                Case Is = ConstraintCheckEnum.LessThan
                    If str >= cd.ConstraintValue Then blValueMatch = False
                Case Is = ConstraintCheckEnum.NotEqual
                    If str = cd.ConstraintValue Then blValueMatch = False

            End Select

        ElseIf cd.ConstraintValueType = "d"c Then
            ' For example with GreaterThan and a constraint value "0", a value of 5 matches and 0
            ' does not.
            fVal = CSng(FormattedValue)
            Dim fConstraintVal As Single
            fConstraintVal = Single.Parse(cd.ConstraintValue)
            Select Case cd.ConstraintCheck
                Case Is = ConstraintCheckEnum.EqualTo
                    If fVal <> fConstraintVal Then blValueMatch = False
                Case Is = ConstraintCheckEnum.GreaterEqual
                    If fVal < fConstraintVal Then blValueMatch = False
                Case Is = ConstraintCheckEnum.GreaterThan
                    If fVal <= fConstraintVal Then blValueMatch = False
                Case Is = ConstraintCheckEnum.LessEqual
                    If fVal > fConstraintVal Then blValueMatch = False
                Case Is = ConstraintCheckEnum.LessThan
                    If fVal >= fConstraintVal Then blValueMatch = False
                Case Is = ConstraintCheckEnum.NotEqual
                    If fVal = fConstraintVal Then blValueMatch = False

            End Select
        ElseIf cd.ConstraintValueType = "i"c Then
            iVal = CInt(FormattedValue)
            Dim iConstraintVal As Integer
            iConstraintVal = Integer.Parse(cd.ConstraintValue)
            Select Case cd.ConstraintCheck
                Case Is = ConstraintCheckEnum.EqualTo
                    If iVal <> iConstraintVal Then blValueMatch = False
                Case Is = ConstraintCheckEnum.GreaterEqual
                    If iVal < iConstraintVal Then blValueMatch = False
                Case Is = ConstraintCheckEnum.GreaterThan
                    If iVal <= iConstraintVal Then blValueMatch = False
                Case Is = ConstraintCheckEnum.LessEqual
                    If iVal > iConstraintVal Then blValueMatch = False
                Case Is = ConstraintCheckEnum.LessThan
                    If iVal >= iConstraintVal Then blValueMatch = False
                Case Is = ConstraintCheckEnum.NotEqual
                    If iVal = iConstraintVal Then blValueMatch = False

            End Select
        End If

        ' The target is always in the same row, in the column whose index the definition names.
        cell = dgv.Item(cd.ThisColConstrainsCol, rowindex)

        If blValueMatch Then
            ' A target in a read-only column stays read-only; Enable below unlocks the cell
            ' regardless.
            If Not dgv.Columns(cd.ThisColConstrainsCol).ReadOnly Then cell.ReadOnly = False
            'decrease dependency column constraints
            If cd.ConstraintAction = ConstraintActionEnum.Disable Then
                If TypeOf (cell) Is DataGridViewTextBoxCell Then
                    ' Disabling clears the target so a value entered before the lock is not kept;
                    ' text and radio cells become empty, check boxes False.
                    cell.Value = String.Empty
                ElseIf TypeOf (cell) Is DataGridViewCheckBoxCell Then
                    cell.Value = False
                ElseIf TypeOf (cell) Is DataGridViewRadioButtonElements.DataGridViewRadioButtonCell Then
                    cell.Value = String.Empty
                End If
                cell.ReadOnly = True
                cell.Style.BackColor = Color.LightGray
            ElseIf cd.ConstraintAction = ConstraintActionEnum.Enable Then
                cell.ReadOnly = False
                ' The back colour comes from the style passed in, which callers take from the
                ' constraining column's default style.
                cell.Style.BackColor = curCellStyle.BackColor
            End If


        Else
            If Not dgv.Columns(cd.ThisColConstrainsCol).ReadOnly Then
                cell.ReadOnly = False
            Else
                cell.ReadOnly = True
            End If

            cell.Style.BackColor = curCellStyle.BackColor
        End If

    End Sub

    ''' <summary>
    ''' Fills the formula value array with each numeric cell of the row as a Double, at the index of
    ''' its column. Check box, radio and text columns are skipped; a combo column converts only when
    ''' its text is numeric. A value that does not convert, including an empty cell, is stored as 0.
    ''' </summary>
    Private Sub LoadColumnValues(ByRef colval As ColumnData, ByVal row As Integer)

        Dim sFormat As String
        For Each col As DataGridViewColumn In dgv.Columns
            sFormat = _ColumnDefs.FormColumns(col.Index).Format
            If sFormat = "yes" Or sFormat = "rb" Or sFormat = "s" Then Continue For
            Try
                colval.ValueArray.SetValue(CDbl(dgv.Item(col.Index, row).Value), col.Index)
            Catch
                colval.ValueArray.SetValue(0.0, col.Index)
            End Try

        Next
    End Sub

    ''' <summary>
    ''' Detect changes in cell values
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>assume a cell has changed.
    ''' </remarks>
    ''' <history> 05 Jan 2011
    ''' </history>

    ' Mono's grid raises no CurrentCellDirtyStateChanged; it raises CellValueChanged.
    Private Sub dgv_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgv.CurrentCellDirtyStateChanged, dgv.CellValueChanged
        ' CellValueChanged also fires when code sets a value, so loading marks the grid changed;
        ' LoadDataOnForm clears the flag at its end.
        _IsDirty = True

    End Sub

    ''' <summary>
    ''' The row number in the message is the zero-based grid index.
    ''' </summary>
    Private Sub dgv_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgv.DataError
        MsgBox("The data entry grid has intercepted a data error on row " & e.RowIndex.ToString & _
               " at Column " & _ColumnDefs.FormColumns(e.ColumnIndex).Heading & "." & vbCrLf & vbCrLf & _
               "Please correct the data." & vbCrLf & vbCrLf & e.Exception.Message, MsgBoxStyle.Exclamation, ErrorTitle)

        ' The error is handled here, so the grid does not raise it further.
        e.Cancel = True
    End Sub

    ' Mono's grid raises no DefaultValuesNeeded; it raises UserAddedRow as the new row is entered.
    Private Sub dgv_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgv.DefaultValuesNeeded, dgv.UserAddedRow
        ' Fills a new row with each column's initial value: radio columns get it as text, check
        ' boxes as Boolean, and other columns get it formatted, so "2.5" with format "0.00"
        ' becomes "2.50". Empty initial values leave the cell empty.
        Dim col As FormColumnInfo

        For idx As Integer = 0 To dgv.ColumnCount - 1
            col = _ColumnDefs.FormColumns(idx)
            If col.Format = "rb" Then  'set only for radio button
                e.Row.Cells(idx).Value = col.InitialValue
            ElseIf col.Format = "yes" Then
                e.Row.Cells(idx).Value = CBool(col.InitialValue)
            Else
                If Not String.IsNullOrEmpty(col.InitialValue) Then
                    If col.Format.Contains(".") Then
                        Dim dblVal As Double = CDbl(col.InitialValue)
                        e.Row.Cells(idx).Value = dblVal.ToString(col.Format)
                    Else
                        Dim iVal As Integer = CInt(col.InitialValue)
                        e.Row.Cells(idx).Value = iVal.ToString(col.Format)

                    End If
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Text editors are reused between cells, so the key handler is removed before it is added
    ''' again to keep exactly one subscription; text columns ("s") get no handler.
    ''' </summary>
    Private Sub dgv_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgv.EditingControlShowing
        Dim i As Integer = dgv.CurrentCell.ColumnIndex

        Dim curCol As FormColumnInfo

        curCol = _ColumnDefs.FormColumns(i)

        If curCol.Format <> "s" Then
            If TypeOf (e.Control) Is TextBox Then
                RemoveHandler CType(e.Control, TextBox).KeyPress, AddressOf CellKeyPress
                AddHandler CType(e.Control, TextBox).KeyPress, AddressOf CellKeyPress

            End If
        End If
    End Sub


    ''' <summary>
    ''' Only the group separator key is suppressed in numeric cells; digits, signs and the decimal
    ''' separator pass through, and ParseCell and ValidateCell reject bad text later.
    ''' </summary>
    Private Sub CellKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = False
        If Not Char.IsDigit(e.KeyChar) Then
            If CStr(e.KeyChar) = CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator Then
                e.Handled = True
                e.KeyChar = Chr(32)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enables row deletion (when adds are allowed) and drops any open edit. _RowHeaderClick is
    ''' True only while CancelEdit runs, so the validation it triggers passes.
    ''' </summary>
    Private Sub dgv_RowHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgv.RowHeaderMouseClick
        _RowHeaderClick = True
        If _AllowAdd Then ToolStripButtonDeleteRow.Enabled = True
        If dgv.EditingControl IsNot Nothing AndAlso dgv.EditingControl.Visible Then
            dgv.CancelEdit()
            dgv.EditingControl.Visible = False
        End If
        _RowHeaderClick = False
    End Sub

    ' Mono's grid raises no RowHeaderMouseClick and leaves the clicked row as it was; the header
    ' click comes as a MouseClick on a row header.
    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles dgv.MouseClick
        Dim hit As DataGridView.HitTestInfo = dgv.HitTest(e.X, e.Y)
        If hit.Type <> DataGridViewHitTestType.RowHeader Then Exit Sub
        ' Selecting column 0 of the clicked row makes it the current row, so the delete button
        ' removes the row that was clicked.
        dgv.CurrentCell = dgv(0, hit.RowIndex)
        dgv_RowHeaderMouseClick(sender, New DataGridViewCellMouseEventArgs(-1, hit.RowIndex, e.X, e.Y, e))
    End Sub

    ''' <summary>
    ''' Checks every cell of a row as it is left, using the stored cell values. The first failing
    ''' cell sets the row's error text and keeps the user in the row; header clicks and cancels
    ''' pass.
    ''' </summary>
    Private Sub dgv_RowValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgv.RowValidating
        Dim row As DataGridViewRow = Me.dgv.Rows(e.RowIndex)
        If _RowHeaderClick Then
            e.Cancel = False
            Exit Sub
        End If

        If _CancelClicked Then
            e.Cancel = False
            Exit Sub
        End If

        'validate entire row
        For Each cell As DataGridViewCell In row.Cells
            ' The error text is cleared before each cell so a row that now passes shows no stale
            ' error.
            dgv.Rows(e.RowIndex).ErrorText = ""
            If Not ValidateCell(cell.ColumnIndex, e.RowIndex, cell.Value) Then
                dgv.Rows(e.RowIndex).ErrorText = "Validation error. Please check data."
                e.Cancel = True
                Exit Sub
            End If
        Next


    End Sub
    ''' <summary>
    ''' UserAddedRow runs both this handler and the default value handler; _Redirected is reset so
    ''' the new row is checked normally.
    ''' </summary>
    Private Sub dgv_UserAddedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgv.UserAddedRow
        _IsDirty = True
        _Redirected = False
    End Sub

    ''' <summary>
    ''' Each time the form is shown, the skip flags left from a previous use are reset so validation
    ''' runs again.
    ''' </summary>
    Private Sub DataForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        _CancelClicked = False
        _Redirected = False
    End Sub


    ''' <summary>
    ''' Replaces every row of _DataTable with the grid rows, up to the new-row line, and clears the
    ''' dirty flag; an unchanged grid leaves the table as it was. Grid column i is written to table
    ''' column i. Combo cells are stored as the item index (-1 if the text is not an item), check
    ''' boxes as "True" or "False", and numbers with group separators removed, so "1,234.50" is
    ''' saved as "1234.50".
    ''' </summary>
    Public Sub SaveDataToTable()
        If Not _IsDirty Then Exit Sub
        'load table, clear previous data

        Dim row As DataRow
        If _DataTable.Rows.Count > 0 Then _DataTable.Rows.Clear()
        Dim sval As String
        Dim rowData As DataGridViewRow
        Dim dgvCell As DataGridViewCell
        Dim cboCell As DataGridViewComboBoxCell
        Dim iIdx As Integer

        If dgv.RowCount > 0 Then
            For Each rowData In dgv.Rows
                ' The new-row line is always last, so reaching it ends the copy.
                If rowData.IsNewRow Then Exit For
                'save current row
                row = _DataTable.NewRow

                For Each dgvCell In rowData.Cells
                    ' Empty cells are not assigned and keep the table column's default in the new
                    ' row.
                    If dgvCell.Value Is Nothing Then Continue For
                    sval = dgvCell.Value.ToString.Trim
                    If Not String.IsNullOrEmpty(sval) Then
                        If TypeOf (dgvCell) Is DataGridViewRadioButtonElements.DataGridViewRadioButtonCell Then
                            row(dgvCell.ColumnIndex) = sval
                        ElseIf TypeOf (dgvCell) Is DataGridViewComboBoxCell Then
                            cboCell = DirectCast(dgvCell, DataGridViewComboBoxCell)
                            iIdx = cboCell.Items.IndexOf(sval)
                            row(dgvCell.ColumnIndex) = iIdx.ToString
                        ElseIf TypeOf (dgvCell) Is DataGridViewCheckBoxCell Then
                            row(dgvCell.ColumnIndex) = sval
                        Else
                            If _ColumnDefs.FormColumns(dgvCell.ColumnIndex).Format <> "s" Then
                                'remove possible group separators,
                                'Note that the entered data is as per the current culture
                                row(dgvCell.ColumnIndex) = sval.Replace(CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator, "")
                            Else
                                row(dgvCell.ColumnIndex) = sval
                            End If
                        End If
                    End If

                Next
                _DataTable.Rows.Add(row)

            Next
        End If

        _IsDirty = False

    End Sub


    ''' <summary>
    ''' Fills the grid from _DataTable, converting each stored value by its column format, then
    ''' parses each cell and runs constraints and formulas per column. Showit False collects
    ''' messages instead of showing them. With adds allowed each table row becomes a new grid row;
    ''' otherwise every table row is written into row 0, which ends up holding the last one read.
    ''' </summary>
    Public Sub LoadDataOnForm(ByVal Showit As Boolean)

        Dim col As FormColumnInfo
        Dim sColFormat As String
        Dim newRowData As DataRow
        Dim rowNew As New DataGridViewRow
        Dim sVal As String
        Dim RowIndex As Integer
        Dim cbocol As DataGridViewComboBoxColumn
        Dim dVal As Single
        Dim iVal As Integer

        _validatingDataSilent = Not Showit

        'load data on form from datatable
        If _DataTable.Rows.Count = 0 Then
            ' An empty table still leaves a fixed grid with one row to type in.
            If _AllowAdd = False Then
                dgv.Rows.Add(1)
            End If
            _validatingDataSilent = False
            Exit Sub
        End If

        Dim curCursor As Windows.Forms.Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        For Each newRowData In _DataTable.Rows  'get row from datatable
            ' Rows are read up to the first one whose first column is null or empty; rows after it
            ' are not loaded.
            If IsDBNull(newRowData(0)) Then Exit For 'nothin in 1st column means no more data
            If newRowData(0).ToString = String.Empty Then Exit For  ' an empty 1st column also ends the data

            _Redirected = False 'reset this to allow possible error due to validating events

            If _AllowAdd = False Then
                If dgv.Rows.Count = 0 Then dgv.Rows.Add(1)
                RowIndex = 0
            Else
                ' A copy of row 0 gives the new row the same cell types; its values are all
                ' overwritten below.
                RowIndex = dgv.Rows.AddCopy(0)
            End If
            dgv.AllowUserToAddRows = _AllowAdd
            rowNew = dgv.Rows(RowIndex)

            For idx As Integer = 0 To _ColumnDefs.FormColumns.Count - 1
                'load each column ..only...value -- parsing applied only for non-empty cells
                sVal = newRowData(idx).ToString  'row data
                col = _ColumnDefs.FormColumns(idx)
                sColFormat = col.Format
                If String.IsNullOrEmpty(sColFormat) OrElse sColFormat = "s" Then
                    rowNew.Cells(idx).Value = sVal
                ElseIf sColFormat = "yes" Then
                    If String.IsNullOrEmpty(sVal) Then
                        rowNew.Cells(idx).Value = CStr(False)
                    Else
                        rowNew.Cells(idx).Value = CBool(sVal)
                    End If
                ElseIf sColFormat = "combo" Then
                    If String.IsNullOrEmpty(sVal) Then
                        rowNew.Cells(idx).Value = col.InitialValue
                    ElseIf IsNumeric(sVal) Then
                        cbocol = DirectCast(dgv.Columns(idx), DataGridViewComboBoxColumn)
                        rowNew.Cells(idx).Value = cbocol.Items.Item(CInt(sVal))
                    Else
                        rowNew.Cells(idx).Value = sVal
                    End If
                    'ComboBox

                ElseIf sColFormat = "rb" Then
                    If String.IsNullOrEmpty(sVal) Then
                        rowNew.Cells(idx).Value = col.InitialValue
                    Else
                        ' A stored "Concentrate" is shown as "Grain", one of the radio options.
                        If sVal = "Concentrate" Then sVal = "Grain"
                        rowNew.Cells(idx).Value = sVal
                    End If
                ElseIf sColFormat.Contains(".") Then
                    If String.IsNullOrEmpty(sVal) Then
                        sVal = "0"
                    End If
                    'add precision
                    dVal = Single.Parse(sVal)
                    rowNew.Cells(idx).Value = dVal.ToString(sColFormat)
                Else
                    If String.IsNullOrEmpty(sVal) Then
                        sVal = "0"
                    End If
                    iVal = Integer.Parse(sVal)
                    rowNew.Cells(idx).Value = iVal.ToString(sColFormat)

                End If
            Next
            ' All cells are parsed before any constraint or formula runs, so those see formatted
            ' values for the whole row.
            For i As Integer = 0 To dgv.ColumnCount - 1
                ParseCell(RowIndex, i, rowNew.Cells(i).Value)
            Next
            ' Constraints and formulas run column by column from left to right, so a formula that
            ' reads another formula column sees its new value only if that column is to its left.
            ' Formula failures are not acted on here; in silent mode their messages go to the
            ' collected list.
            For i As Integer = 0 To dgv.ColumnCount - 1
                col = _ColumnDefs.FormColumns.Item(i)
                'below fills the formula cells
                EvaluateConstraints(col, RowIndex, rowNew.Cells(i).Value, dgv.Columns(i).DefaultCellStyle)

                EvaluateFormula(col, RowIndex, i)

            Next
        Next
        dgv.AllowUserToAddRows = _AllowAdd
        dgv.AllowUserToDeleteRows = _AllowAdd
        Me.Cursor = curCursor
        _validatingDataSilent = False
        ' The values set above raised CellValueChanged and marked the grid changed; a fresh load
        ' counts as unchanged.
        _IsDirty = False

    End Sub


    Private Sub dgv_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dgv.Validating

    End Sub

    ''' <summary>
    ''' Checks every cell of every row silently and returns False if any fails; it goes on after a
    ''' failure so all messages are collected and returned through errorMessages. An empty grid
    ''' passes. The override and missing-input flags are reset first so CheckBeforeLeaving reads
    ''' only this run's results.
    ''' </summary>
    Public Function ValidateData(ByRef errorMessages As String) As Boolean
        Dim blRetVal As Boolean = True

        message = String.Empty
        _OverrideDeclined = False
        _MissingInput = Nothing

        If dgv.Rows.Count = 0 Then
            Return True
        End If

        _validatingDataSilent = True
        Dim row As DataGridViewRow


        For Each row In dgv.Rows
            If row.IsNewRow Then Continue For
            ' Reset per row because a missing formula input sets _Redirected, which would make the
            ' rest of the grid pass; the remaining cells of the same row still pass.
            _Redirected = False 'reset this to allow possible error due to validating events
            For Each cel As DataGridViewCell In row.Cells
                ' The displayed text is checked here, while RowValidating checks the stored
                ' values.
                If Not ValidateCell(cel.ColumnIndex, cel.RowIndex, cel.FormattedValue) Then
                    blRetVal = False
                End If
            Next

        Next

        errorMessages = message
        _validatingDataSilent = False


        Return blRetVal


    End Function

    ''' <summary>
    ''' Each message goes on a new line starting with "- ", so two messages A and B give a line
    ''' break, "- A", a line break and "- B".
    ''' </summary>
    Public Sub AddErrorMessage(ByVal str As String)

        message &= vbCrLf & "- " & str

    End Sub

    Public Sub PrintTheForm()

    End Sub

End Class
