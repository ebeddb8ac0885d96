' Validates the contact form's fields, keeps two email link labels in step with their text boxes,
' sets the form's layout when it is shown, and copies control values into a two-column data table.
' ValidateDataFields is one Validating handler shared by many controls: it picks its checks by the
' sender's name and sets e.Cancel on any failure. It then either marks the control (ErrorProvider
' or a message box) or, when _validatingDataSilent is set, passes the text to AddErrorMessage.
' Cross-field checks on acreage and livestock run only while _ValidatingChildren is True, which
' the Shown handler resets to False. SaveDataToTable runs only when _IsDirty is set, clears the
' table and walks the control tree, adding one row per input control.
Imports System.ComponentModel

Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

#Region "Form Event Handlers"

#Region "Input Validation"

    ''' <summary>
    ''' Has no Handles clause and serves every field it checks, so the sender decides which blocks
    ''' run. Each block compares sender's name without regard to case (third argument True), so at
    ''' most one field's block matches, although several checks inside it may fire. In WinForms,
    ''' setting e.Cancel to True keeps focus in the control during a normal focus change and makes
    ''' ValidateChildren report failure.
    ''' </summary>
    Private Sub ValidateDataFields(sender As Object, e As CancelEventArgs)
        ' The cast throws InvalidCastException if the sender is not a Control, so the handler can
        ' only be attached to controls.
        Dim ctl As Control = CType(sender, Control)
        Dim ErrMsg As String = String.Empty
        ' These four acre values stay at zero unless the acreage block below loads them. That
        ' block runs only while _ValidatingChildren is True, and the comparisons that use them are
        ' gated the same way.
        Dim TotalFarmAcres As Single
        Dim CropAcres As Single
        Dim LegumeAcres As Single
        Dim ManureAcres As Single

        ' Starts as passing; each failed check below sets it to True, and no later check turns it
        ' back to False.
        e.Cancel = False

        ' An empty or whitespace-only farm name fails, so the name is required.
        If String.Compare(ctl.Name, "txtFarmName", True) = 0 Then
            If String.IsNullOrEmpty(ctl.Text.Trim) Then
                e.Cancel = True
                ErrMsg = "Farm name entry required."
                ' In silent mode the message goes to AddErrorMessage instead of the ErrorProvider
                ' icon; every branch below follows this same either/or pattern.
                If Not _validatingDataSilent Then
                    ErrorProvider.SetError(ctl, ErrMsg)
                Else
                    AddErrorMessage(ErrMsg)
                End If
            Else
                'farm name is used to store files regarding the farm and therefore
                'needs to be a valid windows file name
                Dim farmName As String = txtFarmName.Text.Replace(" ", (String.Empty))
                If Not IsValidFileName(farmName, False) Then
                    ErrMsg = "The farm name is used to store data and it contains an illegal file name character. " & _
                             "Please correct the farm name and restrict characters to A-Z, a-z, 0-9, comma, period, underscore and dash."
                    ' This branch cancels only when it shows the message box; in silent mode it
                    ' records the message and leaves e.Cancel as it is.
                    If Not _validatingDataSilent Then
                        MsgBox(ErrMsg, MsgBoxStyle.Exclamation)
                        e.Cancel = True
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If
      
        If String.Compare(ctl.Name, "txtPhone", True) = 0 Then
            ' A blank phone entry is allowed; only non-blank text is passed to isValidPhoneNumber.
            If ctl.Text.Trim().Length > 0 Then
                If Not isValidPhoneNumber(ctl.Text) Then
                    e.Cancel = True
                    ErrMsg = "Invalid phone number format."
                    If Not _validatingDataSilent Then
                        ErrorProvider.SetError(ctl, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If


        ' Both email boxes share one rule. It uses Or, not OrElse, so both comparisons are
        ' evaluated, which makes no difference to the result.
        If String.Compare(ctl.Name, "txtDataCollectionEmail", True) = 0 Or _
                   String.Compare(ctl.Name, "txtEmail", True) = 0 Then
            ' AndAlso short-circuits, so IsValidEmail is never called on blank text and a blank
            ' address passes.
            If Not String.IsNullOrEmpty(ctl.Text.Trim) AndAlso Not IsValidEmail(ctl.Text) Then
                'send this error message only if the email entry doesn't pass validation and it 
                'is not empty or null
                e.Cancel = True
                ErrMsg = "Invalid e-mail format"
                If Not _validatingDataSilent Then
                    ErrorProvider.SetError(ctl, ErrMsg)
                Else
                    AddErrorMessage(ErrMsg)
                End If
            End If
        End If

        If String.Compare(ctl.Name, "ntbBalanceYear", True) = 0 Then
            ' The year is read from NumericValue as a string, so its digit count can be checked
            ' before parsing. For example, 2025 gives "2025" and passes, 95 gives "95" and fails
            ' the four-digit rule, and 2050 passes the length check but fails the range check.
            Dim balanceYear As String = ntbBalanceYear.NumericValue.ToString.Trim
            If String.IsNullOrEmpty(balanceYear) Then
                e.Cancel = True
                ErrMsg = "Balance year entry required."
                If Not _validatingDataSilent Then
                    ntbBalanceYear.Focus()
                    ErrorProvider.SetError(ctl, ErrMsg)
                Else
                    AddErrorMessage(ErrMsg)
                End If
            ElseIf balanceYear.Length <> 4 Then
                e.Cancel = True
                ErrMsg = "Balance year must be entered as 4 digits."
                If Not _validatingDataSilent Then
                    ntbBalanceYear.Focus()
                    ErrorProvider.SetError(ctl, ErrMsg)
                Else
                    AddErrorMessage(ErrMsg)
                End If
            Else
                ' Clears any earlier message on the year field before the range test, so a year
                ' that was fixed loses its error icon. This call is made whatever the silent flag
                ' is.
                ErrorProvider.SetError(ctl, String.Empty)
                Dim byear As Integer = Integer.Parse(balanceYear)
                ' Or, not OrElse, but both sides are simple comparisons. The bounds are inclusive,
                ' so 2004 and 2040 both pass.
                If byear < 2004 Or byear > 2040 Then
                    e.Cancel = True
                    ErrMsg = "Balance year must be between 2004 and 2040."
                    If Not _validatingDataSilent Then
                        ntbBalanceYear.Focus()
                        ErrorProvider.SetError(ctl, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                Else
                    ErrorProvider.SetError(ctl, String.Empty)
                End If
            End If
        End If

        ' Loads all four acre fields at once, whichever of them is being validated, because the
        ' crop, legume and manure checks compare against the other fields. Values go through
        ' ToString and Single.Parse to turn NumericValue into a Single.
        If _ValidatingChildren AndAlso (String.Compare(ctl.Name, "ntbTotalFarmAcres", True) = 0 Or
                String.Compare(ctl.Name, "ntbCropAcres", True) = 0 Or
                String.Compare(ctl.Name, "ntbLegumeAcres", True) = 0 Or
                String.Compare(ctl.Name, "ntbManureAcres", True) = 0) Then
            TotalFarmAcres = Single.Parse(ntbTotalFarmAcres.NumericValue.ToString)
            CropAcres = Single.Parse(ntbCropAcres.NumericValue.ToString)
            LegumeAcres = Single.Parse(ntbLegumeAcres.NumericValue.ToString)
            ManureAcres = Single.Parse(ntbManureAcres.NumericValue.ToString)
        End If

        If (String.Compare(ctl.Name, "ntbTotalFarmAcres", True) = 0) Then
            ' A zero total asks the user. Answering Yes accepts zero with no error; No cancels and
            ' records the message. The prompt is shown whether or not silent mode is on.
            If (Single.Parse(ntbTotalFarmAcres.NumericValue.ToString) = 0) Then
                If (MsgBox("The Total Farm Acres field requires a value. Do you wish to override?", MsgBoxStyle.YesNo, "Override Form Value")) = MsgBoxResult.No Then
                    e.Cancel = True
                    ErrMsg = "Total farm acres entry is required."
                    If Not _validatingDataSilent Then
                        ErrorProvider.SetError(ctl, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If

        ' The crop field runs two checks in order: first the zero-value prompt, then the
        ' comparison with total acres.
        If (String.Compare(ctl.Name, "ntbCropAcres", True) = 0) Then
            If (Single.Parse(ntbCropAcres.NumericValue.ToString) = 0) Then
                If (MsgBox("The Crop Acres field requires a value. Do you wish to override?", MsgBoxStyle.YesNo, "Override Form Value")) = MsgBoxResult.No Then
                    e.Cancel = True
                    ErrMsg = "Crop acres entry is required."
                    If Not _validatingDataSilent Then
                        ErrorProvider.SetError(ctl, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If

            ' The comparison runs only if the control has no error showing, so a "required"
            ' message set just above is not replaced. GetError returns an empty string when the
            ' control has no error. The And evaluates both sides.
            If (_ValidatingChildren And ErrorProvider.GetError(ctl) = String.Empty) Then
                ' Uses the values loaded above. For example, a total of 100 and crop of 120 fails,
                ' while crop equal to total (100) passes even though the message says "less than".
                If (CropAcres > TotalFarmAcres) Then
                    e.Cancel = True
                    ErrMsg = "Crop acres must be less than total acres."
                    If Not _validatingDataSilent Then
                        ErrorProvider.SetError(ntbCropAcres, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbLegumeAcres", True) = 0) Then
            If _ValidatingChildren Then
                ' Legume acres are checked against both total and crop acres, and both checks can
                ' fire. For example, with total 100 and crop 50, a legume entry of 60 fails only
                ' the crop rule, while 120 fails both. In popup mode the second SetError replaces
                ' the first text on the same control.
                If (LegumeAcres > TotalFarmAcres) Then
                    e.Cancel = True
                    ErrMsg = "Legume acres must be less than total acres."
                    If Not _validatingDataSilent Then
                        ErrorProvider.SetError(ntbLegumeAcres, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If

                If (LegumeAcres > CropAcres) Then
                    e.Cancel = True
                    ErrMsg = "Legume acres must be less than or equal to crop acres."
                    If Not _validatingDataSilent Then
                        ErrorProvider.SetError(ntbLegumeAcres, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbManureAcres", True) = 0) Then
            If _ValidatingChildren Then
                ' Manure acres are checked only against the total; equal values pass.
                If (ManureAcres > TotalFarmAcres) Then
                    e.Cancel = True
                    ErrMsg = "Manure acres must be less than total acres."
                    If Not _validatingDataSilent Then
                        ErrorProvider.SetError(ntbManureAcres, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbCowsCount", True) = 0) Then
            If _ValidatingChildren Then
                ' A cow weight with no cow count fails, and the error is placed on the count
                ' field. And, not AndAlso, so both values are always parsed.
                If (Integer.Parse(ntbCowsCount.NumericValue.ToString) = 0 And (Integer.Parse(ntbCowsWeight.NumericValue.ToString) > 0)) Then
                    e.Cancel = True
                    ErrMsg = "Milking and dry cow number entry is required."
                    If Not _validatingDataSilent Then
                        ErrorProvider.SetError(ntbCowsCount, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbCowsWeight", True) = 0) Then
            If _ValidatingChildren Then
                ' The weight rules apply only when cows are counted. A count of 50 with weight 0
                ' asks for a weight, and a count of 50 with weight 3200 fails the 3000 lb limit;
                ' the ElseIf keeps the two messages from both firing.
                If (Integer.Parse(ntbCowsCount.NumericValue.ToString) > 0) Then
                    If (Integer.Parse(ntbCowsWeight.NumericValue.ToString) = 0) Then
                        e.Cancel = True
                        ErrMsg = "Milking and dry cow weight entry is required."
                        If Not _validatingDataSilent Then
                            ErrorProvider.SetError(ntbCowsWeight, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    ElseIf (Integer.Parse(ntbCowsWeight.NumericValue.ToString) > 3000) Then
                        e.Cancel = True
                        ErrMsg = "Milking and dry cow weight must be 3000 lbs or less."
                        If Not _validatingDataSilent Then
                            ErrorProvider.SetError(ntbCowsWeight, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbHeifers1Count", True) = 0) Then
            If _ValidatingChildren Then
                ' Heifer group 1: a count with no weight puts the error on the weight field and,
                ' in popup mode, moves focus there. This differs from the cow block, which marks
                ' the field being validated.
                If (Integer.Parse(ntbHeifers1Count.NumericValue.ToString) > 0 AndAlso (Integer.Parse(ntbHeifers1Weight.NumericValue.ToString) = 0)) Then
                    e.Cancel = True
                    ErrMsg = "Heifers weight entry is required."
                    If Not _validatingDataSilent Then
                        ntbHeifers1Weight.Focus()
                        ErrorProvider.SetError(ntbHeifers1Weight, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbHeifers1Weight", True) = 0) Then
            If _ValidatingChildren Then
                ' The two checks below are independent, so a weight of 3500 with a count of 0
                ' records both messages. In popup mode focus goes to the count field first and
                ' then back to the weight field, which keeps it.
                If (Integer.Parse(ntbHeifers1Weight.NumericValue.ToString) > 0) Then
                    If (Integer.Parse(ntbHeifers1Count.NumericValue.ToString) = 0) Then
                        e.Cancel = True
                        ErrMsg = "Heifers count entry is required."
                        If Not _validatingDataSilent Then
                            ntbHeifers1Count.Focus()
                            ErrorProvider.SetError(ntbHeifers1Count, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If
                    ' The limit is inclusive: 3000 passes and 3001 fails.
                    If (Integer.Parse(ntbHeifers1Weight.NumericValue.ToString) > 3000) Then
                        e.Cancel = True
                        ErrMsg = "Heifers weight must be 3000 lbs. or less."
                        If Not _validatingDataSilent Then
                            ErrorProvider.SetError(ntbHeifers1Weight, ErrMsg)
                            ntbHeifers1Weight.Focus()
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If

                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbHeifers2Count", True) = 0) Then
            If _ValidatingChildren Then
                ' Heifer group 2 repeats group 1's rules against its own count and weight fields.
                If (Integer.Parse(ntbHeifers2Count.NumericValue.ToString) > 0 AndAlso (Integer.Parse(ntbHeifers2Weight.NumericValue.ToString) = 0)) Then
                    e.Cancel = True
                    ErrMsg = "Heifers weight entry is required."
                    If Not _validatingDataSilent Then
                        ntbHeifers2Weight.Focus()
                        ErrorProvider.SetError(ntbHeifers2Weight, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbHeifers2Weight", True) = 0) Then
            If _ValidatingChildren Then
                ' The weight side of group 2 uses the same independent count and limit checks as
                ' group 1, so both messages can be recorded together.
                If (Integer.Parse(ntbHeifers2Weight.NumericValue.ToString) > 0) Then
                    If (Integer.Parse(ntbHeifers2Count.NumericValue.ToString) = 0) Then
                        e.Cancel = True
                        ErrMsg = "Heifers count entry is required."
                        If Not _validatingDataSilent Then
                            ntbHeifers2Count.Focus()
                            ErrorProvider.SetError(ntbHeifers2Count, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If

                    If (Integer.Parse(ntbHeifers2Weight.NumericValue.ToString) > 3000) Then
                        e.Cancel = True
                        ErrMsg = "Heifers weight must be 3000 lbs. or less."
                        If Not _validatingDataSilent Then
                            ntbHeifers2Weight.Focus()
                            ErrorProvider.SetError(ntbHeifers2Weight, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbHeifers3Count", True) = 0) Then
            If _ValidatingChildren Then
                ' Heifer group 3 repeats the same count-needs-weight rule on its own fields.
                If (Integer.Parse(ntbHeifers3Count.NumericValue.ToString) > 0 AndAlso (Integer.Parse(ntbHeifers3Weight.NumericValue.ToString) = 0)) Then
                    e.Cancel = True
                    ErrMsg = "Heifers weight entry is required."
                    If Not _validatingDataSilent Then
                        ntbHeifers3Weight.Focus()
                        ErrorProvider.SetError(ntbHeifers3Weight, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbHeifers3Weight", True) = 0) Then
            If _ValidatingChildren Then
                ' The weight side of group 3 uses the same pair of independent checks and the same
                ' 3000 lb limit.
                If (Integer.Parse(ntbHeifers3Weight.NumericValue.ToString) > 0) Then
                    If (Integer.Parse(ntbHeifers3Count.NumericValue.ToString) = 0) Then
                        e.Cancel = True
                        ErrMsg = "Heifers count entry is required."
                        If Not _validatingDataSilent Then
                            ntbHeifers3Count.Focus()
                            ErrorProvider.SetError(ntbHeifers3Count, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If

                    If (Integer.Parse(ntbHeifers3Weight.NumericValue.ToString) > 3000) Then
                        e.Cancel = True
                        ErrMsg = "Heifers weight must be 3000 lbs. or less."
                        If Not _validatingDataSilent Then
                            ntbHeifers3Weight.Focus()
                            ErrorProvider.SetError(ntbHeifers3Weight, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbBullsCount", True) = 0) Then
            If _ValidatingChildren Then
                ' Bulls follow the heifer pattern: a count with a zero weight marks the weight
                ' field and focuses it.
                If (Integer.Parse(ntbBullsCount.NumericValue.ToString) > 0 AndAlso (Integer.Parse(ntbBullsWeight.NumericValue.ToString) = 0)) Then
                    e.Cancel = True
                    ErrMsg = "Bulls weight entry is required."
                    If Not _validatingDataSilent Then
                        ntbBullsWeight.Focus()
                        ErrorProvider.SetError(ntbBullsWeight, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbBullsWeight", True) = 0) Then
            If _ValidatingChildren Then
                ' Bull weight needs a count and is capped at 3000 lb; both checks can fire
                ' together.
                If (Integer.Parse(ntbBullsWeight.NumericValue.ToString) > 0) Then
                    If (Integer.Parse(ntbBullsCount.NumericValue.ToString) = 0) Then
                        e.Cancel = True
                        ErrMsg = "Bulls count entry is required."
                        If Not _validatingDataSilent Then
                            ntbBullsCount.Focus()
                            ErrorProvider.SetError(ntbBullsCount, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If

                    If (Integer.Parse(ntbBullsWeight.NumericValue.ToString) > 3000) Then
                        e.Cancel = True
                        ErrMsg = "Bulls weight must be 3000 lbs. or less."
                        If Not _validatingDataSilent Then
                            ntbBullsWeight.Focus()
                            ErrorProvider.SetError(ntbBullsWeight, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbOthersCount", True) = 0) Then
            If _ValidatingChildren Then
                ' The others row checks only that count and weight appear together, each side
                ' marking the missing field; no weight limit is applied here.
                If (Integer.Parse(ntbOthersCount.NumericValue.ToString) > 0 AndAlso (Integer.Parse(ntbOthersWeight.NumericValue.ToString) = 0)) Then
                    e.Cancel = True
                    ErrMsg = "Others weight entry is required."
                    If Not _validatingDataSilent Then
                        ntbOthersWeight.Focus()
                        ErrorProvider.SetError(ntbOthersWeight, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbOthersWeight", True) = 0) Then
            If _ValidatingChildren Then
                If (Integer.Parse(ntbOthersWeight.NumericValue.ToString) > 0 AndAlso (Integer.Parse(ntbOthersCount.NumericValue.ToString) = 0)) Then
                    e.Cancel = True
                    ErrMsg = "Others count entry is required."
                    If Not _validatingDataSilent Then
                        ntbOthersCount.Focus()
                        ErrorProvider.SetError(ntbOthersCount, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "txtAnimal1", True) = 0) Then
            ' Custom animal row 1 is keyed by its description. IsNullOrEmpty is used without Trim,
            ' so a description of spaces counts as present and then requires both count and
            ' weight.
            If (_ValidatingChildren AndAlso Not String.IsNullOrEmpty(txtAnimal1.Text)) Then
                If (Integer.Parse(ntbCount1.NumericValue.ToString) = 0) Then
                    e.Cancel = True
                    ErrMsg = "Animal count entry is required."
                    If Not _validatingDataSilent Then
                        ntbCount1.Focus()
                        ErrorProvider.SetError(ntbCount1, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If

                ' This check is separate from the count check above, so a description with neither
                ' number records two messages. In popup mode focus ends on the weight field.
                If Integer.Parse(ntbWeight1.NumericValue.ToString) = 0 Then
                    e.Cancel = True
                    ErrMsg = "Animal weight entry is required."
                    If Not _validatingDataSilent Then
                        ntbWeight1.Focus()
                        ErrorProvider.SetError(ntbWeight1, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbCount1", True) = 0) Then
            If _ValidatingChildren Then
                ' A count above zero requires both a description and a weight. For example, count
                ' 10 with no description and weight 0 records both messages.
                If Integer.Parse(ntbCount1.NumericValue.ToString) > 0 Then
                    If (String.IsNullOrEmpty(txtAnimal1.Text)) Then
                        e.Cancel = True
                        ErrMsg = "Animal description entry is required."
                        If Not _validatingDataSilent Then
                            txtAnimal1.Focus()
                            ErrorProvider.SetError(txtAnimal1, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If

                    If Integer.Parse(ntbWeight1.NumericValue.ToString) = 0 Then
                        e.Cancel = True
                        ErrMsg = "Animal weight entry is required."
                        If Not _validatingDataSilent Then
                            ntbWeight1.Focus()
                            ErrorProvider.SetError(ntbWeight1, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbWeight1", True) = 0) Then
            If _ValidatingChildren Then
                ' A weight above zero requires a description and a count, mirroring the count
                ' field's rule so that either number can start the check.
                If Integer.Parse(ntbWeight1.NumericValue.ToString) > 0 Then
                    If (String.IsNullOrEmpty(txtAnimal1.Text)) Then
                        e.Cancel = True
                        ErrMsg = "Animal description entry is required."
                        If Not _validatingDataSilent Then
                            txtAnimal1.Focus()
                            ErrorProvider.SetError(txtAnimal1, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If

                    If Integer.Parse(ntbCount1.NumericValue.ToString) = 0 Then
                        e.Cancel = True
                        ErrMsg = "Animal count entry is required."
                        If Not _validatingDataSilent Then
                            ntbCount1.Focus()
                            ErrorProvider.SetError(ntbCount1, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "txtAnimal2", True) = 0) Then
            ' Row 2 applies the same description-needs-numbers rule to its own controls.
            If (_ValidatingChildren AndAlso Not String.IsNullOrEmpty(txtAnimal2.Text)) Then
                If (Integer.Parse(ntbCount2.NumericValue.ToString) = 0) Then
                    e.Cancel = True
                    ErrMsg = "Animal count entry is required."
                    If Not _validatingDataSilent Then
                        ntbCount2.Focus()
                        ErrorProvider.SetError(ntbCount2, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If

                If Integer.Parse(ntbWeight2.NumericValue.ToString) = 0 Then
                    e.Cancel = True
                    ErrMsg = "Animal weight entry is required."
                    If Not _validatingDataSilent Then
                        ntbWeight2.Focus()
                        ErrorProvider.SetError(ntbWeight2, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbCount2", True) = 0) Then
            If _ValidatingChildren Then
                ' Row 2's count requires a description and a weight, as in row 1.
                If Integer.Parse(ntbCount2.NumericValue.ToString) > 0 Then
                    If (String.IsNullOrEmpty(txtAnimal2.Text)) Then
                        e.Cancel = True
                        ErrMsg = "Animal description entry is required."
                        If Not _validatingDataSilent Then
                            txtAnimal2.Focus()
                            ErrorProvider.SetError(txtAnimal2, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If

                    If Integer.Parse(ntbWeight2.NumericValue.ToString) = 0 Then
                        e.Cancel = True
                        ErrMsg = "Animal weight entry is required."
                        If Not _validatingDataSilent Then
                            ntbWeight2.Focus()
                            ErrorProvider.SetError(ntbWeight2, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbWeight2", True) = 0) Then
            If _ValidatingChildren Then
                ' Row 2's weight requires a description and a count, as in row 1.
                If (Integer.Parse(ntbWeight2.NumericValue.ToString) > 0) Then
                    If (String.IsNullOrEmpty(txtAnimal2.Text)) Then
                        e.Cancel = True
                        ErrMsg = "Animal description entry is required."
                        If Not _validatingDataSilent Then
                            txtAnimal2.Focus()
                            ErrorProvider.SetError(txtAnimal2, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If

                    If (Integer.Parse(ntbCount2.NumericValue.ToString) = 0) Then
                        e.Cancel = True
                        ErrMsg = "Animal count entry is required."
                        If Not _validatingDataSilent Then
                            ntbCount2.Focus()
                            ErrorProvider.SetError(ntbCount2, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "txtAnimal3", True) = 0) Then
            ' Row 3 applies the same description-needs-numbers rule to its own controls.
            If (_ValidatingChildren AndAlso Not String.IsNullOrEmpty(txtAnimal3.Text)) Then
                If (Integer.Parse(ntbCount3.NumericValue.ToString) = 0) Then
                    e.Cancel = True
                    ErrMsg = "Animal count entry is required."
                    If Not _validatingDataSilent Then
                        ntbCount3.Focus()
                        ErrorProvider.SetError(ntbCount3, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If

                If Integer.Parse(ntbWeight3.NumericValue.ToString) = 0 Then
                    e.Cancel = True
                    ErrMsg = "Animal weight entry is required."
                    If Not _validatingDataSilent Then
                        ntbWeight3.Focus()
                        ErrorProvider.SetError(ntbWeight3, ErrMsg)
                    Else
                        AddErrorMessage(ErrMsg)
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbCount3", True) = 0) Then
            If _ValidatingChildren Then
                ' Row 3's count requires a description and a weight, as in row 1.
                If Integer.Parse(ntbCount3.NumericValue.ToString) > 0 Then
                    If (String.IsNullOrEmpty(txtAnimal3.Text)) Then
                        e.Cancel = True
                        ErrMsg = "Animal description entry is required."
                        If Not _validatingDataSilent Then
                            txtAnimal3.Focus()
                            ErrorProvider.SetError(txtAnimal3, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If

                    If Integer.Parse(ntbWeight3.NumericValue.ToString) = 0 Then
                        e.Cancel = True
                        ErrMsg = "Animal weight entry is required."
                        If Not _validatingDataSilent Then
                            ntbWeight3.Focus()
                            ErrorProvider.SetError(ntbWeight3, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If
                End If
            End If
        End If

        If (String.Compare(ctl.Name, "ntbWeight3", True) = 0) Then
            If _ValidatingChildren Then
                ' Row 3's weight requires a description and a count, as in row 1.
                If Integer.Parse(ntbWeight3.NumericValue.ToString) > 0 Then
                    If (String.IsNullOrEmpty(txtAnimal3.Text)) Then
                        e.Cancel = True
                        ErrMsg = "Animal description entry is required."
                        If Not _validatingDataSilent Then
                            txtAnimal3.Focus()
                            ErrorProvider.SetError(txtAnimal3, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If

                    If (Integer.Parse(ntbCount3.NumericValue.ToString) = 0) Then
                        e.Cancel = True
                        ErrMsg = "Animal count entry is required."
                        If Not _validatingDataSilent Then
                            ntbCount3.Focus()
                            ErrorProvider.SetError(ntbCount3, ErrMsg)
                        Else
                            AddErrorMessage(ErrMsg)
                        End If
                    End If
                End If
            End If
        End If
    End Sub
#End Region
#Region "email link creation event handlers"
    ''' <summary>
    ''' Runs only after txtEmail passes validation (e.Cancel left False), so the link label shows
    ''' only accepted addresses.
    ''' </summary>
    Private Sub txtEmail_Validated(sender As Object, e As EventArgs) Handles txtEmail.Validated
        BuildEmailLink()
    End Sub

    ''' <summary>
    ''' Rebuilds the link label from the text box. Old links are cleared first, so repeated edits
    ''' never leave more than one link on the label.
    ''' </summary>
    Private Sub BuildEmailLink()
        If Not String.IsNullOrEmpty(llEmail.Text) Then llEmail.Links.Clear()
        llEmail.Text = txtEmail.Text

        'add link to alert user of a clickable link
        ' Mono throws when Length is set on a link made without a start and length.
        Dim link As New LinkLabel.Link(0, txtEmail.Text.Length)
        ' The description holds the address, but the click handler below reads the text box rather
        ' than the link.
        link.Description = txtEmail.Text

        ' The new link covers the whole label text, from 0 to the address length, so any part of
        ' it can be clicked.
        llEmail.Links.Add(link)
    End Sub

    Private Sub llEmail_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llEmail.LinkClicked
        ' Builds a mailto: URI from the text box's current contents. Process.Start passes it to
        ' the shell, which opens the default mail handler.
        Dim sTo As String = "mailto:" + txtEmail.Text
        Process.Start(sTo)
    End Sub
#End Region
#Region "Data Collection Email Link Creation Event Handlers"
    ''' <summary>
    ''' Mirrors the txtEmail handler for the data collection address and runs only after that box
    ''' passes validation.
    ''' </summary>
    Private Sub txtDataCollectionEmail_Validated(sender As Object, e As EventArgs) Handles txtDataCollectionEmail.Validated
        BuildDataCollectionEmailLink()
    End Sub

    ''' <summary>
    ''' Same steps as BuildEmailLink, applied to the data collection label: clear the old links,
    ''' copy the text, add one link spanning it.
    ''' </summary>
    Private Sub BuildDataCollectionEmailLink()
        If Not String.IsNullOrEmpty(llDataCollectionEmail.Text) Then llDataCollectionEmail.Links.Clear()
        llDataCollectionEmail.Text = txtDataCollectionEmail.Text

        'add link to alert user of a clickable link
        Dim link As New LinkLabel.Link(0, txtDataCollectionEmail.Text.Length)
        link.Description = txtDataCollectionEmail.Text

        llDataCollectionEmail.Links.Add(link)
    End Sub

    Private Sub llDataCollectionEmail_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llDataCollectionEmail.LinkClicked
        ' Opens the data collection address the same way, from the text box's current text.
        Dim sTo As String = "mailto:" + txtDataCollectionEmail.Text
        Process.Start(sTo)
    End Sub
#End Region
#Region "Form Loading"
    ''' <summary>
    ''' Overloads hides the base Show, so these layout settings apply only when the call is made
    ''' through a ContactForm reference. The base Show runs first, and the position, docking,
    ''' maximized state and sizing are set afterwards.
    ''' </summary>
    Public Overloads Sub Show()
        MyBase.Show()
        StartPosition = FormStartPosition.CenterParent
        CenterToParent()
        Dock = DockStyle.Fill
        WindowState = FormWindowState.Maximized
        AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
        AutoSize = True
    End Sub


    ' Mono moves a group box's child that is anchored to no side up at each of the group's
    ' layouts; anchored to the top left, it stays where the designer puts it, scaled with the form.
    Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
        ' The base call runs first so the normal ControlAdded handling happens before the children
        ' are re-anchored.
        MyBase.OnControlAdded(e)
        ' Only group boxes added straight to the form are handled, and only the children they hold
        ' at that moment. A control added to a group box later keeps its own anchor.
        If TypeOf e.Control Is GroupBox Then
            For Each ctl As Control In e.Control.Controls
                ctl.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            Next
        End If
    End Sub

    Private Sub ContactForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Turns off the cross-field checks once the form is on screen, so focus changes while the
        ' user edits run only the single-field rules. Code that needs the cross-field rules has to
        ' set the flag to True again.
        _ValidatingChildren = False

        ' Filled-in addresses have not raised Validated yet, so their link labels are built here.
        ' Empty boxes are skipped to leave the labels blank.
        If txtEmail.Text.Length > 0 Then BuildEmailLink()
        If txtDataCollectionEmail.Text.Length > 0 Then BuildDataCollectionEmailLink()
    End Sub
#End Region
#End Region

#Region "Datatable related functions"
    ''' <summary>
    ''' Does nothing unless _IsDirty is set. Otherwise it replaces the table's contents with a fresh
    ''' row for each input control.
    ''' </summary>
    Public Sub SaveDataToTable()
        If Not _IsDirty Then Exit Sub

        ' Clearing first means every save rebuilds the whole table, so no row is left over from an
        ' earlier save.
        If _Datatable.Rows.Count > 0 Then _Datatable.Rows.Clear()

        ' Starts at the form's own controls; the recursive walk resets _IsDirty when it finishes.
        SaveDataToTableRecursive(Me.Controls)
    End Sub
    ''' <summary>
    ''' The first matching branch wins. LinkLabel derives from Label, so the Label branch already
    ''' catches it. Controls that match no branch add no row, and a TableLayoutPanel's children are
    ''' not visited; only GroupBox contents are walked.
    ''' </summary>
    Private Sub SaveDataToTableRecursive(ByRef container As System.Windows.Forms.Control.ControlCollection)
        Dim r As DataRow
        For Each ctl As Control In container
            If TypeOf ctl Is Label Then
            ElseIf TypeOf ctl Is Button Then
            ElseIf TypeOf ctl Is TableLayoutPanel Then
            ElseIf TypeOf ctl Is LinkLabel Then
            ElseIf TypeOf ctl Is TextBox Then
                ' Column 0 takes the control's Tag as the field key and column 1 takes the value
                ' as text. Controls sharing a Tag produce duplicate keys.
                r = _Datatable.NewRow
                r.Item(0) = ctl.Tag
                r.Item(1) = ctl.Text
                _Datatable.Rows.Add(r)
            ElseIf TypeOf ctl Is CheckBox Then
                Dim ckb As CheckBox = DirectCast(ctl, CheckBox)
                r = _Datatable.NewRow
                r.Item(0) = ctl.Tag
                ' Booleans are stored as their string form, "True" or "False".
                r.Item(1) = ckb.Checked.ToString
                _Datatable.Rows.Add(r)
            ElseIf TypeOf ctl Is ComboBox Then
                Dim cb As ComboBox = CType(ctl, ComboBox)
                r = _Datatable.NewRow
                r.Item(0) = ctl.Tag
                ' GetItemText returns the display text of the selected item, and an empty string
                ' when nothing is selected.
                r.Item(1) = cb.GetItemText(cb.SelectedItem)
                _Datatable.Rows.Add(r)
            ElseIf TypeOf ctl Is GroupBox Then
                Dim grb As GroupBox = CType(ctl, GroupBox)
                ' Recurses into the group box so controls nested in it are saved in the same
                ' table.
                SaveDataToTableRecursive(grb.Controls)
            End If
        Next

        ' Runs at the end of every call, nested ones included, so the flag is already False when
        ' the outer loop finishes.
        _IsDirty = False
    End Sub
#End Region
End Class
