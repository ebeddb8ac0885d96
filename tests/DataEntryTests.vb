Imports LANDADOR

Public Class DataEntryTests

    ' Opens Contact Information from the panel and types the farm name and both required acreages.
    Private Shared Function ContactWithFarm(ByVal panel As frmControlPanel, ByVal farmName As String) As ContactForm
        ' Every caller gets a contact form already past the farm name and both acreages, so its
        ' own assertions concern only the fields it adds.
        panel.btnContactInformation.PerformClick()
        Dim contact = OpenForm(Of ContactForm)()
        contact.txtFarmName.Text = farmName
        contact.ntbTotalFarmAcres.Text = "300"
        contact.ntbCropAcres.Text = "200"
        Return contact
    End Function

    ' Raises a control's event through its protected On... method, as the user's click does.
    Private Shared Sub Raise(ByVal target As Control, ByVal onMethod As String, ByVal e As EventArgs)
        ' GetMethod needs NonPublic and Instance because the On... methods are protected. A
        ' misspelt name makes GetMethod return Nothing, and Invoke then throws, so the test fails
        ' rather than passing without raising anything.
        GetType(Control).GetMethod(onMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ''' <summary>
    ''' Typed fields must land as Item/Value rows of ContactInformation under the keys shown.
    ''' Leaving through Home must also hide the form and mark the panel changed.
    ''' </summary>
    <Fact>
    Public Sub ContactEntriesReachTheTableUnderTheKeysTheReportReads()
        Using main As frmMain = ShowMain()
            Dim contact = ContactWithFarm(main.frmControlPanel, "Hill Top Farm")
            contact.txtAnimal1.Text = "Goats"
            contact.ntbCount1.Text = "12"
            contact.ntbWeight1.Text = "150"
            ' The assertions run only after Home and DoEvents, so they check what leaving the form
            ' writes, not what typing alone does.
            contact.HomeToolStripButton.PerformClick()
            Application.DoEvents()

            Dim table = main.frmControlPanel._DataSet.Tables("ContactInformation")
            ' Single throws when a key has no row or more than one, so a missing or duplicated key
            ' fails here instead of yielding a wrong value.
            Dim value = Function(key As String) table.Select("Item='" & key & "'").Single()("Value").ToString
            Assert.Equal("Hill Top Farm", value("FarmName"))
            Assert.Equal("Goats", value("Animal1Name"))
            Assert.Equal("12", value("Animal1Number"))
            ' BalanceYear is never typed in this test, so the form must supply the current year by
            ' itself.
            Assert.Equal(Now.Year.ToString, value("BalanceYear"))
            Assert.True(main.frmControlPanel.HasAnythingChanged)
            Assert.False(contact.Visible)
        End Using
    End Sub

    ''' <summary>
    ''' Next from Feed Purchases must show Fertilizer Purchases and hide Feed. Previous must bring
    ''' Feed back and hide Fertilizer.
    ''' </summary>
    <Fact>
    Public Sub NextAndPreviousMoveThroughTheStepsInOrder()
        Using main As frmMain = ShowMain()
            main.frmControlPanel.btnFeedPurchases.PerformClick()
            Dim feed = OpenForm(Of DataForm)("Feed Purchases")
            feed.ToolStripButtonNext.PerformClick()
            Dim fertilizer = OpenForm(Of DataForm)("Fertilizer Purchases")
            Assert.True(fertilizer.Visible)
            Assert.False(feed.Visible)
            fertilizer.ToolStripButtonPrevious.PerformClick()
            Application.DoEvents()
            Assert.True(feed.Visible)
            Assert.False(fertilizer.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub CancelReturnsToAPanelThatSettles()
        Using main As frmMain = ShowMain()
            Dim panel = main.frmControlPanel
            panel.btnFeedPurchases.PerformClick()
            Dim feed = OpenForm(Of DataForm)("Feed Purchases")
            ' The confirmation comes up during the Cancel click, so its Yes answer has to be
            ' waiting before the click.
            AnswerMessageBox("Cancel Action", DialogResult.Yes)
            feed.ToolStripButtonCancel.PerformClick()
            Pump(1000)
            Dim layouts As Integer
            ' The handler is attached only after a first second of pumping, so layouts caused by
            ' the cancel itself are not counted. Any layout in the second second means the panel
            ' keeps laying itself out.
            AddHandler panel.Layout, Sub() layouts += 1
            Pump(1000)
            Assert.True(feed.IsDisposed)
            Assert.Equal(0, layouts)
        End Using
    End Sub

    <Fact>
    Public Sub AFeedRowTypedIntoTheGridGetsItsTotalAndNutrientsFromTheFormulas()
        Using main As frmMain = ShowMain()
            Dim panel = main.frmControlPanel
            panel.btnFeedPurchases.PerformClick()
            Dim feed = OpenForm(Of DataForm)("Feed Purchases")
            ' The values follow the FeedPurchases column order: Item, Tons/yr, % DM, % CP, % P, %
            ' K, Feed Type, % Forage and both inventories. Index 6, Feed Type, is skipped by the
            ' loop and left untyped.
            Dim values() As String = {"Corn grain", "100", "88", "9.0", "0.30", "0.40", "Grain", "0", "0", "0"}
            For i As Integer = 0 To values.Length - 1
                If i <> 6 Then TypeInto(feed.dgv, i, 0, values(i))
            Next
            ' Next leaves the step, and the computed Total, N, P and K are expected in the table
            ' after it.
            feed.ToolStripButtonNext.PerformClick()
            Application.DoEvents()

            Dim row = panel._DataSet.Tables("FeedPurchases").Rows(0)
            Assert.Equal("100.00", row("Total"))
            Assert.Equal("1.2672", row("N"))   ' 100 t x 88 % DM x 9 % CP / 6.25
            ' P is 100 × 0.88 × 0.30 % = 0.2640 and K is 100 × 0.88 × 0.40 % = 0.3520, each kept
            ' to four places, while Total repeats the 100 tons with two.
            Assert.Equal("0.2640", row("P"))
            Assert.Equal("0.3520", row("K"))
        End Using
    End Sub

    ' Fertilizer Purchases from the panel, with a new row's Item and Tons/yr typed.
    Private Shared Function FertilizerWithAmmoniumSulfate(ByVal panel As frmControlPanel) As DataForm
        ' Tons/yr is typed as 2, while % N and the later columns are left for the caller.
        panel.btnFertilizerPurchases.PerformClick()
        Dim fertilizer = OpenForm(Of DataForm)("Fertilizer Purchases")
        TypeInto(fertilizer.dgv, 0, 0, "Ammonium sulfate")
        TypeInto(fertilizer.dgv, 1, 0, "2")
        Return fertilizer
    End Function

    ''' <summary>
    ''' Only % N gets typed. The % P2O5 and % K2O cells the user never touched must still reach the
    ''' table as "0.0", and N works out as 2 tons × 21 % = 0.4200.
    ''' </summary>
    <Fact>
    Public Sub ATypedRowGetsTheInitialValuesOfTheCellsLeftAlone()
        Using main As frmMain = ShowMain()
            Dim panel = main.frmControlPanel
            Dim fertilizer = FertilizerWithAmmoniumSulfate(panel)
            TypeInto(fertilizer.dgv, 2, 0, "21")
            fertilizer.ToolStripButtonHome.PerformClick()
            Application.DoEvents()

            Dim row = panel._DataSet.Tables("FertilizerPurchases").Rows(0)
            Assert.Equal("0.0", row("% P2O5"))
            Assert.Equal("0.0", row("% K2O"))
            Assert.Equal("0.4200", row("N"))
        End Using
    End Sub

    ''' <summary>
    ''' Column 8 chooses how yield was entered and column 10 is Dry Matter %. A "Dry" row must lock
    ''' its Dry Matter cell and show it empty although the table holds 35.0. An "As Fed" row keeps
    ''' 40.0 editable.
    ''' </summary>
    <Fact>
    Public Sub EnteringDryDisablesTheDryMatterCellAndAsFedLeavesItOpen()
        Using panel = NewPanel()
            Dim crops = panel._DataSet.Tables("FarmCropProduction")
            AddRow(crops, "Corn silage", "0", "100", "True", "8.0", "0.23", "1.10", "Forage", "Dry", "7.00", "35.0", "0", "0")
            AddRow(crops, "Haylage", "60", "50", "True", "17.0", "0.26", "2.20", "Forage", "As Fed", "9.00", "40.0", "0", "0")
            ' Step 1 is Farm Crop Production, the table order following the step numbers (6 is
            ' Milk Sold, 2 Feed Purchases).
            panel.ShowStep(1)
            Dim grid = OpenForm(Of DataForm)("Farm Crop Production").dgv
            Assert.True(grid(10, 0).ReadOnly)
            Assert.Equal(String.Empty, grid(10, 0).Value)
            Assert.False(grid(10, 1).ReadOnly)
            Assert.Equal("40.0", grid(10, 1).Value)
        End Using
    End Sub

    ''' <summary>
    ''' Nothing is typed before validating, so the computed N has no inputs. The message counts
    ''' columns from 1, which makes N, the fourth column, Column 4.
    ''' </summary>
    <Fact>
    Public Sub AComputedCellLeftEmptyFailsTheCheckWithItsMessage()
        Using panel = NewPanel()
            panel.ShowStep(6)
            Dim milk = OpenForm(Of DataForm)("Milk Sold")
            Dim messages As String = Nothing
            Assert.False(milk.ValidateData(messages))
            Assert.Contains("Column 4 (N) requires data to be entered in other columns", messages)
        End Using
    End Sub

    ''' <summary>
    ''' The preloaded row passes with End Inventory 0, and answering No to the cancel keeps the form
    ''' open. Typing 200 into End Inventory, more than the 100 bought plus 0 at the start, must
    ''' still bring up the validation box; the test expects the answering timer to have stopped by
    ''' then.
    ''' </summary>
    <Fact>
    Public Sub AfterCancelAndNoAFailedCellStillShowsItsMessage()
        Using main As frmMain = ShowMain()
            Dim panel = main.frmControlPanel
            AddRow(panel._DataSet.Tables("FeedPurchases"), "Corn grain", "100", "88", "9.0", "0.30", "0.40", "Grain", "0", "0", "0", "100", "1.2672", "0.2640", "0.3520")
            panel.btnFeedPurchases.PerformClick()
            Dim feed = OpenForm(Of DataForm)("Feed Purchases")
            AnswerMessageBox("Cancel Action", DialogResult.No)
            feed.ToolStripButtonCancel.PerformClick()
            Using shown As Timer = AnswerMessageBox("Cell Validation Error", DialogResult.OK)
                TypeInto(feed.dgv, 9, 0, "200")
                Assert.False(shown.Enabled)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Under de-DE the decimal separator is a comma. "3,9" and "3,2" must be accepted with no
    ''' input-error box, the timer still running, and N must come back as "6,0188", the same 6.0188
    ''' as with a point culture.
    ''' </summary>
    <Fact>
    Public Sub DecimalsTypedUnderACommaCultureAreKept()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Using main As frmMain = ShowMain()
                Dim panel = main.frmControlPanel
                panel.btnMilkSold.PerformClick()
                Dim milk = OpenForm(Of DataForm)("Milk Sold")
                Using errors As Timer = AnswerMessageBox("LANDADOR Data Input Error", DialogResult.OK)
                    TypeInto(milk.dgv, 0, 0, "2400000")
                    TypeInto(milk.dgv, 1, 0, "3,9")
                    Assert.True(errors.Enabled)
                    TypeInto(milk.dgv, 2, 0, "3,2")
                    milk.ToolStripButtonHome.PerformClick()
                End Using
                Assert.Equal("6,0188", panel._DataSet.Tables("MilkSold").Rows(0)("N"))
            End Using
        Finally
            ' Restoring in Finally keeps a failed assertion from leaving de-DE on the thread for
            ' later tests.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    ''' <summary>
    ''' The sample farm passes every check, giving an empty string. Raising the first feed row's End
    ''' Inventory to 200 must then produce the feed table's validation-formula message, headed by
    ''' two line breaks and the step name.
    ''' </summary>
    <Fact>
    Public Sub TheChecksPassTheSampleFarmAndReportAFailedValidationFormula()
        Using panel = NewPanel()
            FillSampleFarm(panel._DataSet)
            Assert.Equal(String.Empty, panel.CheckEntries())

            panel._DataSet.Tables("FeedPurchases").Rows(0)("End Inventory (wet tons)") = "200"
            Dim messages As String = panel.CheckEntries()
            Assert.StartsWith(vbCrLf & vbCrLf & "Feed Purchases:", messages)
            Assert.Contains("has failed validation. The end inventory can not be more than the tons bought plus the beginning inventory.", messages)
        End Using
    End Sub

    ''' <summary>
    ''' CheckEntries returns the contact messages as text. "/" is rejected in the farm name, and
    ''' 2003 falls one below the allowed 2004 to 2040.
    ''' </summary>
    <Fact>
    Public Sub TheContactChecksGatherTheirMessagesSilently()
        Using panel = NewPanel()
            FillSampleFarm(panel._DataSet)
            Dim contact = panel._DataSet.Tables("ContactInformation")
            contact.Select("Item='FarmName'")(0)("Value") = "Hill/Top"
            Assert.StartsWith(vbCrLf & vbCrLf & "Contact Information:" & vbCrLf & "- The farm name is used to store data and it contains an illegal file name character.", panel.CheckEntries())

            ' The name is made valid again first, so that the year message is the one the second
            ' result starts with.
            contact.Select("Item='FarmName'")(0)("Value") = "Hill Top"
            contact.Select("Item='BalanceYear'")(0)("Value") = "2003"
            Assert.StartsWith(vbCrLf & vbCrLf & "Contact Information:" & vbCrLf & "- Balance year must be between 2004 and 2040.", panel.CheckEntries())
        End Using
    End Sub

    ''' <summary>
    ''' The address must show on the link label once Home is pressed, and again after the data is
    ''' saved and reopened from the same file.
    ''' </summary>
    <Fact>
    Public Sub AnEMailAddressIsShownAsALinkAndOpensAgainFromTheSavedFile()
        Dim dataFile As String = TempDataFile("mail.mnba")
        Using main As frmMain = ShowMain()
            Dim panel = main.frmControlPanel
            Dim contact = ContactWithFarm(panel, "Maple Ridge")
            contact.txtEmail.Text = "jo@mapleridge.com"
            contact.HomeToolStripButton.PerformClick()
            Assert.Equal("jo@mapleridge.com", contact.llEmail.Text)

            panel.SaveDataFile(dataFile)
            ' Opening the file just saved replaces the panel's data, so the reopened form shows
            ' only what the file kept.
            panel.OpenDataFile(dataFile)
            panel.btnContactInformation.PerformClick()
            Assert.Equal("jo@mapleridge.com", OpenForm(Of ContactForm)().llEmail.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AnEditedMilkRowReachesTheTableWithItsNutrients()
        Using main As frmMain = ShowMain()
            Dim panel = main.frmControlPanel
            panel.btnMilkSold.PerformClick()
            Dim milk = OpenForm(Of DataForm)("Milk Sold")
            TypeInto(milk.dgv, 0, 0, "2400000")
            TypeInto(milk.dgv, 1, 0, "3.9")
            TypeInto(milk.dgv, 2, 0, "3.2")
            milk.ToolStripButtonHome.PerformClick()

            Dim row = panel._DataSet.Tables("MilkSold").Rows(0)
            Assert.Equal("6.0188", row("N"))   ' 2,400,000 lbs x 3.2 % protein / 6.38 / 2000
            ' P and K are reckoned from the same 1,200 tons of milk, that is 2,400,000 lbs / 2000.
            Assert.Equal("1.2000", row("P"))
            Assert.Equal("1.8000", row("K"))
        End Using
    End Sub

    ''' <summary>
    ''' Column 4, % K2O, is the last column the user types, since N, P and K after it are computed.
    ''' Tab from it must land on column 0 of the new row and then stay there.
    ''' </summary>
    <Fact>
    Public Sub TabPastTheLastEntryCellSettlesOnACell()
        Using main As frmMain = ShowMain()
            Dim panel = main.frmControlPanel
            AddRow(panel._DataSet.Tables("FertilizerPurchases"), "Urea", "2.17", "46", "0", "0", "1.0", "0", "0")
            panel.btnFertilizerPurchases.PerformClick()
            Dim grid = OpenForm(Of DataForm)("Fertilizer Purchases").dgv
            ' The main form gets the keyboard and the grid gets focus so that the Tab from
            ' SendKeys reaches the grid.
            GiveKeyboardTo(main)
            grid.Focus()
            grid.CurrentCell = grid(4, 0)
            SendKeys.Send("{tab}")
            Pump(1000)
            Dim enters As Integer
            ' Counting starts after a first second of pumping, so only cell entries after the grid
            ' has settled count. Any such entry would mean the current cell keeps moving.
            AddHandler grid.CellEnter, Sub() enters += 1
            Pump(1000)
            Assert.Equal(0, enters)
            Assert.Equal(1, grid.CurrentCell.RowIndex)   ' the first cell of the new row
            Assert.Equal(0, grid.CurrentCell.ColumnIndex)
        End Using
    End Sub

    ''' <summary>
    ''' Column -1 is the row header, so the click lands 5 pixels inside the header of row 1, Alfalfa
    ''' hay. It must enable Delete, and after Yes and Next only that row is gone from the table.
    ''' </summary>
    <Fact>
    Public Sub ARowHeaderClickLetsDeleteRemoveThatRow()
        Using main As frmMain = ShowMain()
            Dim panel = main.frmControlPanel
            Dim crops = panel._DataSet.Tables("FarmCropProduction")
            For Each crop As String In {"Corn silage", "Alfalfa hay", "Grass hay"}
                AddRow(crops, crop, "0", "10", "False", "8.0", "0.23", "1.10", "Forage", "Dry", "7.00", Nothing, "0", "0")
            Next
            panel.btnFarmCropProduction.PerformClick()
            Dim step1 = OpenForm(Of DataForm)("Farm Crop Production")
            Dim header = step1.dgv.GetCellDisplayRectangle(-1, 1, False)
            Dim click As New MouseEventArgs(MouseButtons.Left, 1, header.X + 5, header.Y + 5, 0)
            Raise(step1.dgv, "OnMouseClick", click)
            Assert.True(step1.ToolStripButtonDeleteRow.Enabled)

            AnswerMessageBox("Delete row?", DialogResult.Yes)
            step1.ToolStripButtonDeleteRow.PerformClick()
            ' Next is pressed before reading crops, so the assertion sees the table as it stands
            ' after the step is left.
            step1.ToolStripButtonNext.PerformClick()
            Assert.Equal({"Corn silage", "Grass hay"}, crops.Rows.Cast(Of DataRow).Select(Function(r) r("Crop").ToString))
        End Using
    End Sub

    ''' <summary>
    ''' After the form is left and reopened, every control in each group box must lie inside the box
    ''' and clear of the strip holding its title.
    ''' </summary>
    <Fact>
    Public Sub TheContactFieldsStayInsideTheirGroupsAfterAVisit()
        Using main As frmMain = ShowMain()
            Dim contact = ContactWithFarm(main.frmControlPanel, "Hill Farm")
            contact.HomeToolStripButton.PerformClick()
            main.frmControlPanel.btnContactInformation.PerformClick()
            Pump(500)
            ' The designer sets the animal column headings beside the group's title, not below it.
            For Each box As GroupBox In contact.Controls.OfType(Of GroupBox)()
                ' The title strip runs from the box's left edge for the measured text width plus
                ' 10 pixels, down to where the display area starts.
                Dim title As New Drawing.Rectangle(0, 0, TextRenderer.MeasureText(box.Text, box.Font).Width + 10, box.DisplayRectangle.Top)
                For Each c As Control In box.Controls
                    Assert.True(box.ClientRectangle.Contains(c.Bounds) AndAlso Not title.IntersectsWith(c.Bounds), box.Text & ": " & c.Name & " at " & c.Bounds.ToString)
                Next
            Next
        End Using
    End Sub

    ' Animal Imports with one changed row whose required Type is left empty.
    Private Shared Function AnimalsWithoutType(ByVal panel As frmControlPanel) As DataForm
        ' Description, Number and Weight/hd are typed, but Type in column 0 stays empty.
        panel.btnAnimalImports.PerformClick()
        Dim animals = OpenForm(Of DataForm)("Animal Imports")
        TypeInto(animals.dgv, 1, 0, "Bull")
        TypeInto(animals.dgv, 2, 0, "1")
        TypeInto(animals.dgv, 3, 0, "1800")
        Return animals
    End Function

    ''' <summary>
    ''' The override question for the empty Type is answered Yes once, on Next. Later moves back and
    ''' forth must not ask again, which the still-running timer shows. After a save, moves without
    ''' edits must leave HasAnythingChanged false and Bull kept.
    ''' </summary>
    <Fact>
    Public Sub AnOverrideAnsweredOnceIsNotAskedAgainAndMovesWithoutChangeKeepTheSavedData()
        Using main As frmMain = ShowMain()
            Dim panel = main.frmControlPanel
            Dim animals = AnimalsWithoutType(panel)
            AnswerMessageBox("LANDADOR", DialogResult.Yes)
            animals.ToolStripButtonNext.PerformClick()
            Dim bedding = OpenForm(Of DataForm)("Purchased Bedding & Other Imports")
            Using again As Timer = AnswerMessageBox("LANDADOR", DialogResult.Yes)
                bedding.ToolStripButtonPrevious.PerformClick()
                Assert.True(again.Enabled)
                ' Saving clears the changed state, so the moves that follow are checked for not
                ' marking the data changed again.
                panel.SaveDataFile(TempDataFile("moves.mnba"))
                animals.ToolStripButtonNext.PerformClick()
                bedding.ToolStripButtonPrevious.PerformClick()
                Assert.True(again.Enabled)
            End Using
            Assert.False(panel.HasAnythingChanged)
            Assert.Equal("Bull", panel._DataSet.Tables("AnimalImports").Rows(0)("Description"))
        End Using
    End Sub

    ''' <summary>
    ''' Answering No must keep Animal Imports open with its first cell, the empty Type, current for
    ''' the user to fill.
    ''' </summary>
    <Fact>
    Public Sub NoToAnOverrideKeepsTheStepWithThatCellCurrent()
        Using main As frmMain = ShowMain()
            Dim animals = AnimalsWithoutType(main.frmControlPanel)
            AnswerMessageBox("LANDADOR", DialogResult.No)
            animals.ToolStripButtonNext.PerformClick()
            Application.DoEvents()
            Assert.True(animals.Visible)
            Assert.Same(animals.dgv(0, 0), animals.dgv.CurrentCell)
        End Using
    End Sub

    ''' <summary>
    ''' With % N emptied, Home must stop with the formula parser box and leave that cell current.
    ''' Typing 21 again lets Home leave the step, with N stored as 0.4200.
    ''' </summary>
    <Fact>
    Public Sub AnEmptiedFormulaInputKeepsTheStepWithItsMessageAndTheFilledRowIsComputedOnLeaving()
        Using main As frmMain = ShowMain()
            Dim panel = main.frmControlPanel
            Dim fertilizer = FertilizerWithAmmoniumSulfate(panel)
            TypeInto(fertilizer.dgv, 2, 0, String.Empty)
            Using shown As Timer = AnswerMessageBox("LANDADOR Formula Parser Error", DialogResult.OK)
                fertilizer.ToolStripButtonHome.PerformClick()
                Application.DoEvents()
                Assert.False(shown.Enabled)
            End Using
            Assert.True(fertilizer.Visible)
            Assert.Same(fertilizer.dgv(2, 0), fertilizer.dgv.CurrentCell)

            TypeInto(fertilizer.dgv, 2, 0, "21")
            fertilizer.ToolStripButtonHome.PerformClick()
            Application.DoEvents()
            Assert.False(fertilizer.Visible)
            Assert.Equal("0.4200", panel._DataSet.Tables("FertilizerPurchases").Rows(0)("N"))
        End Using
    End Sub

    ''' <summary>
    ''' ListBox index 1 is Ammonium nitrate, and double-clicking it adds row 1 with that name. Its
    ''' Tons/yr and N must start at zero rather than carry over from the Urea row above.
    ''' </summary>
    <Fact>
    Public Sub AListRowCopiedAfterARowWithValuesStartsEmpty()
        Using main As frmMain = ShowMain()
            Dim panel = main.frmControlPanel
            AddRow(panel._DataSet.Tables("FertilizerPurchases"), "Urea", "10", "46", "0", "0", "4.6", "0", "0")
            panel.btnFertilizerPurchases.PerformClick()
            Dim fertilizer = OpenForm(Of DataForm)("Fertilizer Purchases")
            fertilizer.ListBox1.SelectedIndex = 1
            Raise(fertilizer.ListBox1, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal("Ammonium nitrate", fertilizer.dgv(0, 1).Value)
            Assert.Equal("0.00", fertilizer.dgv(1, 1).Value)
            Assert.Equal("0.0000", fertilizer.dgv(5, 1).Value)
        End Using
    End Sub

End Class
