Imports LANDADOR

Public Class DataFileTests

    ''' <summary>
    ''' These are the ten data tables, Access aside, that the loops below check.
    ''' </summary>
    Private Shared ReadOnly TableNames() As String = {"ContactInformation", "FarmCropProduction", "FeedPurchases",
        "FertilizerPurchases", "AnimalImports", "PurchasedBedding&OtherImports", "MilkSold", "AnimalExports", "CropExports",
        "Manure&OtherExports"}

    Private Shared Function Rows(ByVal table As DataTable) As String()
        ' Each row becomes its values joined by "|", so comparing the arrays checks row order and
        ' every cell's text, not just row counts.
        Return table.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) v.ToString))).ToArray
    End Function

    ''' <summary>
    ''' Saving must clear the changed state. Opening the file in a second panel must give non-empty
    ''' tables that match row for row, and must leave that panel unchanged.
    ''' </summary>
    <Fact>
    Public Sub SavedDataOpensAgainWithTheSameRowsInEveryTable()
        Dim dataFile As String = TempDataFile("farm.mnba")
        Using saved = NewPanel(), opened = NewPanel()
            FillSampleFarm(saved._DataSet)
            Assert.True(saved.HasAnythingChanged)
            saved.SaveDataFile(dataFile)
            Assert.False(saved.HasAnythingChanged)

            opened.OpenDataFile(dataFile)
            For Each name As String In TableNames
                Assert.NotEmpty(opened._DataSet.Tables(name).Rows)
                Assert.Equal(Rows(saved._DataSet.Tables(name)), Rows(opened._DataSet.Tables(name)))
            Next
            Assert.False(opened.HasAnythingChanged)
        End Using
    End Sub

    ''' <summary>
    ''' Each table's columns are compared as one "|"-joined string, so a missing, extra, renamed or
    ''' reordered column fails. A fresh panel's Access table has no columns at all.
    ''' </summary>
    <Fact>
    Public Sub EachTableHasTheColumnsTheReportsAndTheImportReadInTheirOrder()
        Dim expected As New Dictionary(Of String, String) From {
            {"FarmCropProduction", "Crop|% Legume|Acres|Manure Applied|CP (%DM)|P (%DM)|K (%DM)|Feed Type|Yield & Inventory Entered as|Yield (t/a)|Dry Matter %|Beg. Inventory (tons)|End Inventory (tons)"},
            {"FeedPurchases", "Item|Tons/yr|% DM|% CP|% P|% K|Feed Type|% Forage|Beg. Inventory (wet tons)|End Inventory (wet tons)|Total|N|P|K"},
            {"FertilizerPurchases", "Item|Tons/yr|% N|% P2O5|% K2O|N|P|K"},
            {"AnimalImports", "Type|Description|Number|Weight/hd (lbs)"},
            {"PurchasedBedding&OtherImports", "Item|Tons/yr|% DM|N (%DM)|P (%DM)|K (%DM)|N|P|K"},
            {"MilkSold", "Milk, lbs/year|Milk Fat (%)|Milk Protein (%)|N|P|K"},
            {"AnimalExports", "Type|Description|Number|Weight/hd (lbs)"},
            {"CropExports", "Item|Tons/yr|% DM|CP (%DM)|P (%DM)|K (%DM)|Feed Type|% Forage|N|P|K"},
            {"Manure&OtherExports", "Item|Tons/yr|% Solids|N (% wet)|P (% wet)|K (% wet)|N|P|K"},
            {"ContactInformation", "Item|Value"}}
        Using panel = NewPanel()
            For Each pair In expected
                Dim columns = panel._DataSet.Tables(pair.Key).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)
                Assert.Equal(pair.Value, String.Join("|", columns))
            Next
            Assert.Empty(panel._DataSet.Tables("Access").Columns)
        End Using
    End Sub

    ''' <summary>
    ''' New must dispose the open step form, empty all ten tables and leave nothing marked changed.
    ''' </summary>
    <Fact>
    Public Sub NewEmptiesTheTablesAndClosesTheOpenSteps()
        Using panel = NewPanel()
            FillSampleFarm(panel._DataSet)
            panel.ShowStep(2)
            Dim feed = OpenForm(Of DataForm)("Feed Purchases")
            panel.NewToolStripMenuItem.PerformClick()
            Assert.True(feed.IsDisposed)
            Assert.All(TableNames, Sub(name) Assert.Empty(panel._DataSet.Tables(name).Rows))
            Assert.False(panel.HasAnythingChanged)
        End Using
    End Sub

    <Fact>
    Public Sub StartedWithADataFileTheExitItemSavesMakesTheReportsAndCloses()
        Dim dataFile As String = TempDataFile("batch.mnba")
        Using saved = NewPanel()
            FillSampleFarm(saved._DataSet)
            saved.SaveDataFile(dataFile)
        End Using
        ' Setting _datapath before Show makes the panel start in batch mode with the file's data
        ' already loaded.
        Dim main As New frmMain
        main._datapath = dataFile
        main.Show()
        Application.DoEvents()
        Dim panel = main.frmControlPanel
        Assert.True(panel._BatchOperation)
        Assert.Equal("Corn grain", panel._DataSet.Tables("FeedPurchases").Rows(0)("Item"))

        ' One row is added to the sample's fertilizer data, and the reread file is expected to
        ' hold two rows, so Exit must save this change.
        AddRow(panel._DataSet.Tables("FertilizerPurchases"), "Potash", "1", "0", "0", "60", "0", "0", "0.5")
        Assert.True(panel.HasAnythingChanged)
        panel.ExitToolStripMenuItem.PerformClick()
        Application.DoEvents()

        Assert.True(main.IsDisposed OrElse Not main.Visible)
        Dim reread As New DataSet
        reread.ReadXml(dataFile)
        Assert.Equal(2, reread.Tables("FertilizerPurchases").Rows.Count)
        ' Access, which has no columns in a new panel, must carry the farm name in the file saved
        ' on exit.
        Assert.Equal("Hill Top Farm", reread.Tables("Access").Rows(0)("Farm Name"))
        ' The report is named after the data file without its extension, with _BR.htm appended.
        Assert.True(File.Exists(Path.ChangeExtension(dataFile, Nothing) & "_BR.htm"))
    End Sub

End Class
