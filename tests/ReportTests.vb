Imports System.Text.RegularExpressions
Imports LANDADOR

Public Class ReportTests

    ''' <summary>
    ''' Reports sit beside the data file, named after it. The extension is dropped and the suffix
    ''' appended, so ...\hilltop.mnba and "_BR.htm" give ...\hilltop_BR.htm.
    ''' </summary>
    Private Shared Function Report(ByVal dataFile As String, ByVal suffix As String) As String
        Return File.ReadAllText(Path.ChangeExtension(dataFile, Nothing) & suffix)
    End Function

    <Fact>
    Public Sub TheReportsShowTheEnteredFarm()
        Dim dataFile As String = TempDataFile("hilltop.mnba")
        Using panel = NewPanel()
            FillSampleFarm(panel._DataSet)
            ' The data file is saved before MakeReports, and the Report helper later reads the
            ' reports from that same path.
            panel.SaveDataFile(dataFile)
            ' MakeReports returns a disposable object, and Using disposes it right after the
            ' non-null check. The report files are read only after that.
            Using reports = panel.MakeReports()
                Assert.NotNull(reports)
            End Using

            ' Imports N: feed 10.0 + fertilizer 1.0 + 10 heifers x 1000 lbs x 2.5 % / 2000 = 0.125
            ' + bedding 0.1 = 11.225 t. Exports N: milk 4.8589 + 20 cull cows x 1400 lbs x 2.4 % / 2000
            ' = 0.336 + crops 0.5 + manure 0.2 = 5.8949 t. Balance 5.3301 t.
            Dim balance As String = Report(dataFile, "_BR.htm")
            ' Report values carry two decimals, so the traced 11.225 shows as 11.23 and 5.3301 as
            ' 5.33.
            Assert.Contains("<tr><td>Feed purchases</td><td>10.00</td>", balance)
            Assert.Contains("<tr><td>Total imports</td><td>11.23</td>", balance)
            Assert.Contains("<tr><td>Balance (imports minus exports)</td><td>5.33</td>", balance)

            Dim entered As String = Report(dataFile, "_DataEntry.htm")
            Assert.Contains("Hill Top Farm", entered)
            Assert.Contains("<td>Corn grain</td>", entered)
            Assert.Contains("<td>Heifer</td>", entered)
            Assert.Contains("<td>Cull Cow</td>", entered)
            For Each suffix As String In {"_BR.htm", "_DataEntry.htm", "_DoN.htm", "_ItemizedPC.htm", "_ItemizedLbs.htm"}
                ' None of the five reports may contain an underscore followed by an uppercase
                ' letter and another letter.
                Assert.DoesNotMatch("_[A-Z][A-Za-z]", Report(dataFile, suffix))
            Next
            Assert.Contains("<td>Corn grain</td>", Report(dataFile, "_ItemizedPC.htm"))
            Assert.Contains("<td>Urea</td>", Report(dataFile, "_ItemizedLbs.htm"))

            ' Making the reports also leaves exactly one row in the Access table, holding values
            ' such as the farm name under named columns.
            Dim access = panel._DataSet.Tables("Access")
            Assert.Equal(1, access.Rows.Count)
            Assert.Equal("Hill Top Farm", access.Rows(0)("Farm Name"))
        End Using
    End Sub

    <Fact>
    Public Sub TheHomeGrownSharesAddUpWhenGrainAndForageAreSold()
        Dim dataFile As String = TempDataFile("grain.mnba")
        Using panel = NewPanel()
            FillSampleFarm(panel._DataSet)
            ' The rows follow the same pattern as the silage row. 100 × 7.00 gives 700 t there, 50
            ' × 4.00 gives the 200 t of grain, and 50 at 88 % gives the 44 t sold.
            AddRow(panel._DataSet.Tables("FarmCropProduction"), "Corn grain", "0", "50", "False", "9.0", "0.30", "0.40", "Grain", "Dry", "4.00", Nothing, "0", "0")
            AddRow(panel._DataSet.Tables("CropExports"), "Corn grain", "50", "88", "9.0", "0.30", "0.40", "Grain", "0", "0.6336", "0.1320", "0.1760")
            panel.SaveDataFile(dataFile)
            panel.MakeReports().Dispose()

            ' Harvested 700 t forage + 200 t grain, bought 88 t, sold 17.6 t forage + 44 t grain:
            ' 926.4 t in all, of which 682.4 t forage and 156 t grain are home-grown and kept.
            Assert.Contains("<tr><td>Home-grown, used on farm</td><td>91%</td><td>74%</td><td>17%</td></tr>", Report(dataFile, "_BR.htm"))
            ' The report rounds the shares, which are 838.4 / 926.4 = 90.5 %, 682.4 / 926.4 = 73.7
            ' % and 156 / 926.4 = 16.8 %. This check therefore reads the unrounded shares from the
            ' Access row and needs feed minus forage to equal grain to four decimal places.
            Dim share = Function(key As String) CDbl(panel._DataSet.Tables("Access").Rows(0)(key))
            Assert.Equal(share("Farm produced feed%") - share("Farm produced forage%"), share("Farm produced grain%"), 4)
        End Using
    End Sub

    <Fact>
    Public Sub RowsKeptWithoutTheirTypeOrNameStillGiveTheReportsAndATypelessAnimalAddsNothing()
        Dim dataFile As String = TempDataFile("typeless.mnba")
        Using panel = NewPanel()
            FillSampleFarm(panel._DataSet)
            ' These rows leave their first two columns empty. The fertilizer row also has no name
            ' and all zero amounts, yet the reports must still be made.
            AddRow(panel._DataSet.Tables("AnimalImports"), Nothing, Nothing, "5", "200")
            AddRow(panel._DataSet.Tables("AnimalExports"), Nothing, Nothing, "5", "200")
            AddRow(panel._DataSet.Tables("FertilizerPurchases"), Nothing, "0", "0", "0", "0", "0", "0", "0")
            panel.SaveDataFile(dataFile)
            Using reports = panel.MakeReports()
                Assert.NotNull(reports)
            End Using
        End Using
        ' 10 heifers x 1000 lbs x 2.5 % / 2000 = 0.125 t; five calves of 200 lbs would add 0.0135 t.
        Assert.Contains("<tr><td>Animal imports</td><td>0.13</td>", Report(dataFile, "_BR.htm"))
    End Sub

    <Fact>
    Public Sub AMilkRowWithoutProteinStillGivesTheReports()
        Dim dataFile As String = TempDataFile("noprotein.mnba")
        Using main As frmMain = ShowMain()
            Dim panel = main.frmControlPanel
            FillSampleFarm(panel._DataSet)
            ' Clearing the saved milk row first makes the typed value land in the grid's only row,
            ' row 0.
            panel._DataSet.Tables("MilkSold").Rows.Clear()
            panel.btnMilkSold.PerformClick()
            Dim milk = OpenForm(Of DataForm)("Milk Sold")
            ' Only the first cell is typed, so the protein cell and the other cells of the row
            ' stay empty.
            TypeInto(milk.dgv, 0, 0, "2400000")
            ' Home shows the N formula's message and keeps the step; the save takes its row.
            AnswerMessageBox("LANDADOR Formula Parser Error", DialogResult.OK)
            milk.ToolStripButtonHome.PerformClick()
            panel.SaveDataFile(dataFile)
            Using reports = panel.MakeReports()
                Assert.NotNull(reports)
            End Using
        End Using
        ' The data-entry report writes pounds with thousands separators, so 2400000 shows as
        ' 2,400,000.
        Assert.Contains("<tr><td>Milk sold (lbs/yr)</td><td>2,400,000</td></tr>", Report(dataFile, "_DataEntry.htm"))
    End Sub

    <Fact>
    Public Sub AFarmWithoutCropAcresGetsNoItemizedPoundsReport()
        Dim dataFile As String = TempDataFile("nocrops.mnba")
        Using panel = NewPanel()
            ' With zero crop acres, MakeReports still writes the itemized-percent report but skips
            ' the itemized-pounds report.
            FillSampleFarm(panel._DataSet, cropAcres:="0")
            panel.SaveDataFile(dataFile)
            panel.MakeReports().Dispose()
        End Using
        Assert.True(File.Exists(Path.ChangeExtension(dataFile, Nothing) & "_ItemizedPC.htm"))
        Assert.False(File.Exists(Path.ChangeExtension(dataFile, Nothing) & "_ItemizedLbs.htm"))
    End Sub

    <Fact>
    Public Sub AHerdWithoutAMilkRowStillGetsItsEnteredDataReport()
        Dim dataFile As String = TempDataFile("nomilk.mnba")
        Using panel = NewPanel()
            FillSampleFarm(panel._DataSet)
            ' With no milk row at all, the data-entry report is still written and still lists the
            ' exported cull cows.
            panel._DataSet.Tables("MilkSold").Rows.Clear()
            panel.SaveDataFile(dataFile)
            panel.MakeReports().Dispose()
        End Using
        Assert.Contains("<td>Cull Cow</td>", Report(dataFile, "_DataEntry.htm"))
    End Sub

End Class
