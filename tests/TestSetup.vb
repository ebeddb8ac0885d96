<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared set-up. Under dotnet test the program's Application.StartupPath is the test host's
''' folder, so the run-time files that stand beside LANDADOR.exe are copied there first.
''' </summary>
Friend Module TestSetup

    Private _installed As Boolean

    Friend Sub InstallRunFiles()
        If _installed Then Return
        Dim target As String = Application.StartupPath
        For Each f As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            Select Case Path.GetExtension(f).ToLower
                Case ".xml", ".htm", ".txt", ".rtf"
                    File.Copy(f, Path.Combine(target, Path.GetFileName(f)), True)
            End Select
        Next
        _installed = True
    End Sub

    Friend Function NewPanel() As LANDADOR.frmControlPanel
        InstallRunFiles()
        Return New LANDADOR.frmControlPanel
    End Function

    ' The main window as the program starts it: shown, with its control panel inside.
    Friend Function ShowMain() As LANDADOR.frmMain
        InstallRunFiles()
        Dim main As New LANDADOR.frmMain
        main.Show()
        Application.DoEvents()
        Return main
    End Function

    Friend Function TempDataFile(ByVal name As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "landador-tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Return Path.Combine(dir, name)
    End Function

    Friend Function OpenForm(Of T As Form)(Optional ByVal title As String = Nothing) As T
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of T)().Last(Function(f) title Is Nothing OrElse f.Text = title)
    End Function

    Friend Sub AddRow(ByVal table As DataTable, ParamArray values() As Object)
        table.Rows.Add(values)
    End Sub

    Friend Sub AddContact(ByVal ds As DataSet, ParamArray itemValuePairs() As String)
        For i As Integer = 0 To itemValuePairs.Length - 1 Step 2
            ds.Tables("ContactInformation").Rows.Add(itemValuePairs(i), itemValuePairs(i + 1))
        Next
    End Sub

    ''' <summary>
    ''' A small farm with a row in every table, as a saved data file holds it.
    ''' </summary>
    Friend Sub FillSampleFarm(ByVal ds As DataSet, Optional ByVal cropAcres As String = "200")
        AddContact(ds, "FarmName", "Hill Top Farm", "BalanceYear", "2025", "TotalFarmAcres", "300", "CropAcres", cropAcres,
                   "ManureAcres", "150", "LegumeAcres", "50", "MilkingNumber", "100", "MilkingWeight", "1400")
        AddRow(ds.Tables("FarmCropProduction"), "Corn silage", "0", "100", "True", "8.0", "0.23", "1.10", "Forage", "Dry", "7.00", Nothing, "0", "0")
        AddRow(ds.Tables("FeedPurchases"), "Corn grain", "100", "88", "9.0", "0.30", "0.40", "Grain", "0", "0", "0", "100", "10.0", "0.4", "0.5")
        AddRow(ds.Tables("FertilizerPurchases"), "Urea", "2.17", "46", "0", "0", "1.0", "0.2", "0.3")
        AddRow(ds.Tables("AnimalImports"), "2", "Bred heifers", "10", "1000")
        AddRow(ds.Tables("PurchasedBedding&OtherImports"), "Sawdust", "10", "50", "0.2", "0.02", "0.1", "0.1", "0.01", "0.05")
        AddRow(ds.Tables("MilkSold"), "2000000", "3.70", "3.10", "4.8589", "1.0", "1.5")
        AddRow(ds.Tables("AnimalExports"), "0", "Culls", "20", "1400")
        AddRow(ds.Tables("CropExports"), "Hay", "20", "88", "16.0", "0.25", "2.00", "Forage", "100", "0.5", "0.05", "0.4")
        AddRow(ds.Tables("Manure&OtherExports"), "Manure", "100", "10", "0.20", "0.05", "0.25", "0.2", "0.05", "0.25")
    End Sub

End Module
