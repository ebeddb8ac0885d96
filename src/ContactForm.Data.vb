' Moves name/value rows from _Datatable onto the form's input controls, resets those controls and
' their error marks, and gathers validation messages. Controls are looked up only one level deep:
' directly on the form or inside a GroupBox, and each is identified by its Tag. LoadDataOnForm
' keys the controls by Tag, copies each row's value into the matching control, then calls
' TrackAnimalsChanged so that dependent state follows the loaded values. ValidateData runs the
' form's child validation with two flags raised and hands back the text that AddErrorMessage has
' built up in message.
Imports Shorty.Windows.Forms

Partial Public Class ContactForm
  Inherits System.Windows.Forms.Form

#Region "Var"

#Region "Delegates"
  ''' <summary>
  ''' Currentform is passed ByRef, so a handler can replace the form reference the caller holds;
  ''' IsDirty reports whether the form has changed.
  ''' </summary>
  Public Delegate Sub NextClickedEventHandler(ByRef Currentform As Form, ByVal IsDirty As Boolean)
  Public Delegate Sub BackClickedEventHandler(ByRef Currentform As Form, ByVal IsDirty As Boolean)
  ''' <summary>
  ''' OK and Cancel carry no arguments, unlike the navigation delegates.
  ''' </summary>
  Public Delegate Sub OKClickedEventHandler()
  Public Delegate Sub CancelClickedEventHandler()
#End Region

#End Region

#Region "Methods"

  'laad de data
  Public Sub LoadDataOnForm()
    ' An empty table leaves the controls untouched and skips TrackAnimalsChanged entirely.
    If _Datatable.Rows.Count = 0 Then
      Return
    End If

    'make a dictionary with all controls
    Dim ListOfControls As New Dictionary(Of String, Control)
    ' Only direct children and GroupBox children are scanned, so an input inside a
    ' TableLayoutPanel or a deeper container never gets a key.
    For Each ctrl As Control In Me.Controls
      If TypeOf ctrl Is Label OrElse TypeOf ctrl Is Button OrElse TypeOf ctrl Is TableLayoutPanel OrElse TypeOf ctrl Is LinkLabel Then
        'do nothing
      ElseIf TypeOf ctrl Is GroupBox Then
        Dim groupbox As GroupBox = ctrl
        If groupbox.Controls.Count > 0 Then
          For Each groupboxCtrl As Control In groupbox.Controls
            If TypeOf groupboxCtrl Is TextBox Then
              ' The Tag becomes the dictionary key. A second control with the same Tag makes Add
              ' throw, and a control whose Tag is Nothing fails on ToString.
              ListOfControls.Add(groupboxCtrl.Tag.ToString, groupboxCtrl)
            ElseIf TypeOf groupboxCtrl Is NumericTextBox Then
              ListOfControls.Add(groupboxCtrl.Tag.ToString, groupboxCtrl)
            ElseIf TypeOf groupboxCtrl Is CheckBox Then
              ListOfControls.Add(groupboxCtrl.Tag.ToString, groupboxCtrl)
            ElseIf TypeOf groupboxCtrl Is ComboBox Then
              ListOfControls.Add(groupboxCtrl.Tag.ToString, groupboxCtrl)
            End If
          Next
        End If
      ElseIf TypeOf ctrl Is TextBox Then
        ListOfControls.Add(ctrl.Tag.ToString, ctrl)
      ElseIf TypeOf ctrl Is NumericTextBox Then
        ListOfControls.Add(ctrl.Tag.ToString, ctrl)
      ElseIf TypeOf ctrl Is CheckBox Then
        ListOfControls.Add(ctrl.Tag.ToString, ctrl)
      ElseIf TypeOf ctrl Is ComboBox Then
        ListOfControls.Add(ctrl.Tag.ToString, ctrl)
      End If
    Next

    'walk the datatable and load the data
    For Each row As DataRow In _Datatable.Rows
      ' Column 0 holds the control's Tag and column 1 holds its value as text.
      Dim dataname As String = row.Item(0).ToString
      Dim datavalue As String = row.Item(1).ToString
      Try
        ' A name with no matching control raises KeyNotFoundException here. The empty Catch below
        ' swallows it, so that row is skipped. A bad conversion is handled the same way, for
        ' example CBool("abc") on a CheckBox.
        Dim ctrl As Control = ListOfControls.Item(dataname)
        'special case for selectcontrols
        If TypeOf ctrl Is TextBox Then
          If ctrl.Tag.ToString = dataname Then
            ctrl.Text = datavalue
          End If
        ElseIf TypeOf ctrl Is NumericTextBox Then
          If ctrl.Tag.ToString = dataname Then
            ctrl.Text = datavalue
          End If
        ElseIf TypeOf ctrl Is CheckBox Then
          If ctrl.Tag.ToString = dataname Then
            Dim chk As CheckBox = ctrl
            chk.Checked = CBool(datavalue)
          End If
        ElseIf TypeOf ctrl Is ComboBox Then
          If ctrl.Tag.ToString = dataname Then
            Dim cb As ComboBox = CType(ctrl, ComboBox)
            ' A numeric value is taken as a position: "2" selects the third item. Any other text
            ' selects the item equal to it, and nothing changes if no item matches.
            If IsNumeric(datavalue) Then
              cb.SelectedIndex = CInt(datavalue)
            Else
              cb.SelectedItem = datavalue
            End If
          End If
        End If
      Catch
      End Try
    Next

    'track animalpanels changed
    Call TrackAnimalsChanged(Nothing, Nothing)

  End Sub

  ''' <summary>
  ''' Resets each value to its blank state: empty text, NumericValue 0, unchecked, and SelectedIndex
  ''' -1 for no selection. Error marks are cleared only on TextBox and NumericTextBox.
  ''' </summary>
  Private Sub ClearDataOnForm()
    For Each ctrl As Control In Me.Controls
      If TypeOf ctrl Is LinkLabel Then
        Dim ll As LinkLabel = ctrl
        ' Drops the label's first link before blanking its text.
        ll.Links.RemoveAt(0)
        ll.Text = String.Empty
      ElseIf TypeOf ctrl Is GroupBox Then
        Dim groupbox As GroupBox = ctrl
        If groupbox.Controls.Count > 0 Then
          For Each groupboxCtrl As Control In groupbox.Controls
            If TypeOf groupboxCtrl Is TextBox Then
              Dim txt As TextBox = groupboxCtrl
              txt.Text = String.Empty
              Me.ErrorProvider.SetError(txt, String.Empty)
            ElseIf TypeOf groupboxCtrl Is NumericTextBox Then
              Dim num As NumericTextBox = groupboxCtrl
              num.NumericValue = 0
              Me.ErrorProvider.SetError(num, String.Empty)
            ElseIf TypeOf groupboxCtrl Is CheckBox Then
              Dim chk As CheckBox = groupboxCtrl
              chk.Checked = False
            ElseIf TypeOf groupboxCtrl Is ComboBox Then
              Dim cb As ComboBox = groupboxCtrl
              cb.SelectedIndex = -1
            ElseIf TypeOf groupboxCtrl Is LinkLabel Then
              Dim ll As LinkLabel = groupboxCtrl
              ll.Links.RemoveAt(0)
              ll.Text = String.Empty
            End If
          Next
        End If
      ElseIf TypeOf ctrl Is TextBox Then
        Dim txt As TextBox = ctrl
        txt.Text = String.Empty
        Me.ErrorProvider.SetError(txt, String.Empty)
      ElseIf TypeOf ctrl Is NumericTextBox Then
        Dim num As NumericTextBox = ctrl
        num.NumericValue = 0
        Me.ErrorProvider.SetError(num, String.Empty)
      ElseIf TypeOf ctrl Is CheckBox Then
        Dim chk As CheckBox = ctrl
        chk.Checked = False
      ElseIf TypeOf ctrl Is ComboBox Then
        Dim cb As ComboBox = ctrl
        cb.SelectedIndex = -1
      End If
    Next
  End Sub

  ''' <summary>
  ''' Removes the error icon from every input type and LinkLabel, both on the form and one level
  ''' inside GroupBoxes, while leaving all values as they are.
  ''' </summary>
  Private Sub ClearErrorProvidersOnForm()
    For Each ctrl As Control In Me.Controls
      If TypeOf ctrl Is LinkLabel Then
        Dim ll As LinkLabel = ctrl
        Me.ErrorProvider.SetError(ll, String.Empty)
      ElseIf TypeOf ctrl Is GroupBox Then
        Dim groupbox As GroupBox = ctrl
        If groupbox.Controls.Count > 0 Then
          For Each groupboxCtrl As Control In groupbox.Controls
            If TypeOf groupboxCtrl Is TextBox Then
              Dim txt As TextBox = groupboxCtrl
              Me.ErrorProvider.SetError(txt, String.Empty)
            ElseIf TypeOf groupboxCtrl Is NumericTextBox Then
              Dim num As NumericTextBox = groupboxCtrl
              Me.ErrorProvider.SetError(num, String.Empty)
            ElseIf TypeOf groupboxCtrl Is CheckBox Then
              Dim chk As CheckBox = groupboxCtrl
              Me.ErrorProvider.SetError(chk, String.Empty)
            ElseIf TypeOf groupboxCtrl Is ComboBox Then
              Dim cb As ComboBox = groupboxCtrl
              Me.ErrorProvider.SetError(cb, String.Empty)
            ElseIf TypeOf groupboxCtrl Is LinkLabel Then
              Dim ll As LinkLabel = groupboxCtrl
              Me.ErrorProvider.SetError(ll, String.Empty)
            End If
          Next
        End If
      ElseIf TypeOf ctrl Is TextBox Then
        Dim txt As TextBox = ctrl
        Me.ErrorProvider.SetError(txt, String.Empty)
      ElseIf TypeOf ctrl Is NumericTextBox Then
        Dim num As NumericTextBox = ctrl
        Me.ErrorProvider.SetError(num, String.Empty)
      ElseIf TypeOf ctrl Is CheckBox Then
        Dim chk As CheckBox = ctrl
        Me.ErrorProvider.SetError(chk, String.Empty)
      ElseIf TypeOf ctrl Is ComboBox Then
        Dim cb As ComboBox = ctrl
        Me.ErrorProvider.SetError(cb, String.Empty)
      End If
    Next
  End Sub

  'valideerd alle controls. Geeft
  Public Function ValidateData(ByRef str As String) As Boolean
    Dim b As Boolean = True
    ' Both flags stay raised only while ValidateChildren runs and are lowered again before the
    ' function returns.
    _ValidatingChildren = True
    _validatingDataSilent = True
    ' Raises validation only on children that can take focus. The call returns False if any
    ' handler cancels validation.
    If ValidateChildren(ValidationConstraints.Selectable) = False Then
      b = False
    End If
    ' The caller receives the accumulated message text through the ByRef parameter, whether or not
    ' validation passed.
    str = message
    _ValidatingChildren = False
    _validatingDataSilent = False
    Return b
  End Function
  Public Sub AddErrorMessage(ByVal str As String)
    ' Each call appends a new line and a dash. Starting from an empty message, adding "x" and then
    ' "y" gives vbCrLf & "- x" & vbCrLf & "- y".
    message = message & vbCrLf & "- " + str
  End Sub

#End Region


End Class
