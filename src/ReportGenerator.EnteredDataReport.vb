' Builds an HTML report of a farm's entered data from a base page template and a set of table and
' row template text files in the application's startup folder, filling their underscore-delimited
' placeholders and writing the result beside the data file. BuildEnteredDataReport drives
' everything: InsertFormattedValue fills single-value placeholders from _data, and each table loop
' copies a row template once per DataRow of the DataSet. GetAnimalsListFromXML and AnimalTypeName
' turn stored animal type positions into names taken from an XML column definition. Each filled
' table is appended to one buffer in a fixed order, and that buffer finally replaces
' _InsertTablesHere_ in the page template. LookupAnimalNPK picks nutrient values for an animal
' type and weight from a filtered DataView.
Imports System.Windows.Forms
Imports System.Text
Imports System.Data
Imports System.Xml
Imports System.IO
Partial Public Module ReportGenerator

    ''' <summary>
    ''' Reads the import or export column definition XML and walks its nodes with an XmlNodeReader
    ''' until the first Column element whose columnnumber is 0 and whose format is "combo" in any
    ''' case. That element's data attribute is a pipe-separated list, and each item is keyed by its
    ''' zero-based position, so "A|B|C" gives 0→A, 1→B, 2→C, the positions that AnimalTypeName
    ''' expects in a Type cell.
    ''' </summary>
    Private Function GetAnimalsListFromXML(ByVal ImEx As String) As Dictionary(Of Integer, String)
        'This function handles the animal import XML file to retrieve the animal types used
        Dim sPath As String = Application.StartupPath
        ' Lower-casing lets callers pass "Import" or "Export" in any case.
        Select Case ImEx.ToLower
            Case "import"
                sPath &= "\AnimalsImportColumns.xml"
            Case "export"
                sPath &= "\AnimalsExportColumns.xml"
        End Select
        Dim comboBoxSource As String = String.Empty
        Dim animalTypes As New Dictionary(Of Integer, String)
        If Not String.IsNullOrEmpty(sPath) Then
            Dim xmlDocument As New XmlDocument
            xmlDocument.Load(sPath)

            Dim xmlReader As New XmlNodeReader(xmlDocument)
            Do While xmlReader.Read
                Select Case xmlReader.NodeType
                    Case XmlNodeType.Element
                        If xmlReader.Name = "Column" Then
                            ' The column number is parsed as a Short and then compared with 0 to
                            ' find the type column.
                            Dim column As Integer = CShort(xmlReader.GetAttribute("columnnumber"))
                            Dim formatRules As String = xmlReader.GetAttribute("format")
                            formatRules = formatRules.ToLower
                            If column = 0 And formatRules = "combo" Then
                                comboBoxSource = xmlReader.GetAttribute("data")
                                ' Exit Do keeps only the first matching column; later Column
                                ' elements are never examined.
                                Exit Do
                            End If
                        End If
                End Select
            Loop
            ' Blank data or no matching column leaves the dictionary empty, so every later type
            ' lookup yields an empty name.
            If comboBoxSource.Trim.Length > 0 Then
                Dim counter As Integer = 0
                ' Split keeps empty items between pipes, so positions stay aligned with the list:
                ' "A||C" still maps 2→C.
                Dim listItems() As String = comboBoxSource.Split("|"c)
                For Each listItem As String In listItems
                    animalTypes.Add(counter, listItem)
                    counter += 1
                Next
            End If
        End If
        Return animalTypes
    End Function
    ''' <summary>
    ''' Returns the name at an animal Type cell's list position, or an empty name for an empty
    ''' type or a position not in the list.
    ''' </summary>
    Private Function AnimalTypeName(ByVal animals As Dictionary(Of Integer, String), ByVal pos As Object) As String
        ' OrElse runs the DBNull test first so CInt never sees a DBNull. A position such as 7 in a
        ' three-item list returns an empty name instead of failing on the dictionary lookup.
        If IsDBNull(pos) OrElse Not animals.ContainsKey(CInt(pos)) Then Return String.Empty
        Return animals(CInt(pos))
    End Function
    ''' <summary>
    ''' Sets a row filter on the caller's DataView for the animal type name and fills an NPK from
    ''' columns 3, 4 and 5 of the chosen row. The filter stays on the view after return. With no
    ''' matching row the NPK is returned as constructed.
    ''' </summary>
    Private Function LookupAnimalNPK(ByVal dvanimals As DataView, ByVal animals As Dictionary(Of Integer, String), ByVal pos As Object, ByVal weight As Single) As NPK
        Dim NPK As New NPK
        ' An empty type or a position missing from the list leaves the name empty, so only rows
        ' whose type is empty can match.
        Dim name As String = AnimalTypeName(animals, pos)
        ' Single quotes are doubled so a name containing one stays a valid filter literal: Ewe's
        ' becomes type = 'Ewe''s'.
        dvanimals.RowFilter = "type = '" & name.Replace("'", "''") & "'"
        If dvanimals.Count > 0 Then
            ' With several rows for the type, rows are tried in view order and the first whose
            ' Operator holds for weight against its Weight column wins. For example, rows (lt 500)
            ' then (ge 500) with weight 650 skip the first row and take the second. If no row
            ' holds, the NPK keeps its constructed values.
            If dvanimals.Count > 1 Then
                For Each row As DataRowView In dvanimals
                    ' ToString.ToLower makes the operator match case-insensitive; a DBNull
                    ' operator becomes an empty string and matches no case, so that row is
                    ' skipped.
                    Select Case row("Operator").ToString.ToLower
                        Case "ge"
                            If weight >= CSng(row("Weight")) Then
                                NPK.N = row(3)
                                NPK.P = row(4)
                                NPK.K = row(5)
                                Exit For
                            End If
                        Case "lt"
                            If weight < CSng(row("Weight")) Then
                                NPK.N = row(3)
                                NPK.P = row(4)
                                NPK.K = row(5)
                                Exit For
                            End If
                        Case "gt"
                            If weight > CSng(row("Weight")) Then
                                NPK.N = row(3)
                                NPK.P = row(4)
                                NPK.K = row(5)
                                Exit For
                            End If
                        Case "le"
                            If weight <= CSng(row("Weight")) Then
                                NPK.N = row(3)
                                NPK.P = row(4)
                                NPK.K = row(5)
                                Exit For
                            End If
                    End Select
                Next
            Else
                ' A lone matching row is taken as is; its Operator and Weight are not checked.
                NPK.N = dvanimals(0)(3)
                NPK.P = dvanimals(0)(4)
                NPK.K = dvanimals(0)(5)
            End If
        End If
        Return NPK
    End Function

    ''' <summary>
    ''' Returns the full path of the written HTML file. Every table name used below must exist in
    ''' ds, and every template file must exist in the startup folder, or an exception is raised
    ''' before the report is written.
    ''' </summary>
    Public Function BuildEnteredDataReport(ByRef ds As DataSet, ByVal DataPath As String) As String
        ' snum and anum are numeric format strings shared by many calls below. snum is also reused
        ' for animal weights, milk per cow and manure tons, so changing it changes all of those
        ' outputs.
        Dim snum, anum, currentFileName As String

        Dim hfs As FileStream
        Dim tmlFile As String
        Dim readbin As StreamReader
        Dim writebin As StreamWriter
        Dim rawOutput As StringBuilder
        Dim outReport As StringBuilder
        Dim rawRows As StringBuilder
        Dim rawTables As StringBuilder

        'read the report template
        currentFileName = Application.StartupPath & "\BaseDataEntryReport.htm"
        ' The page template is read whole as UTF-8 and keeps its _InsertTablesHere_ marker until
        ' the final replacement.
        hfs = New FileStream(currentFileName, FileMode.Open, FileAccess.Read, FileShare.Read)
        readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
        outReport = New StringBuilder(readbin.ReadToEnd)
        readbin.Close()
        hfs.Close()
        rawOutput = New StringBuilder
        ' The contact table is always emitted, even when every data table is empty, and it is
        ' appended first.
        hfs = New FileStream(Application.StartupPath + "\ContactTable.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
        readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
        rawTables = New StringBuilder(readbin.ReadToEnd)
        readbin.Close()
        hfs.Close()
        'do the replacement for pieces of data
        InsertFormattedValue(rawTables, "Farm Name", "_FarmName")
        InsertFormattedValue(rawTables, "Year", "_BalanceYear")
        InsertFormattedValue(rawTables, "Phone", "_Phone")
        InsertFormattedValue(rawTables, "cropware", "_Cropware")
        InsertFormattedValue(rawTables, "cnmp", "_CNMP")
        InsertFormattedValue(rawTables, "graze_yes", "_Intensive")
        InsertFormattedValue(rawTables, "organic_yes", "_Organic")
        InsertFormattedValue(rawTables, "fcdf", "_FCDFS")
        InsertFormattedValue(rawTables, "dfbs", "_DFBS")
        InsertFormattedValue(rawTables, "animal1name", "_Animal1Name")
        InsertFormattedValue(rawTables, "animal2name", "_Animal2Name")
        InsertFormattedValue(rawTables, "animal3name", "_Animal3Name")
        ' "#,##0" groups thousands with no decimals (1350.4 gives "1,350"), while "0" prints a
        ' plain whole number (45 gives "45").
        snum = "#,##0"
        anum = "0"
        InsertFormattedValue(rawTables, "animal3weight", "_Animal3Weight", snum)
        InsertFormattedValue(rawTables, "animal3number", "_Animal3Number", anum)
        InsertFormattedValue(rawTables, "animal2weight", "_Animal2Weight", snum)
        InsertFormattedValue(rawTables, "animal2number", "_Animal2Number", anum)
        InsertFormattedValue(rawTables, "animal1weight", "_Animal1Weight", snum)
        InsertFormattedValue(rawTables, "animal1number", "_Animal1Number", anum)
        InsertFormattedValue(rawTables, "otherweight", "_OtherWeight", snum)
        InsertFormattedValue(rawTables, "othernumber", "_OtherNumber", anum)
        InsertFormattedValue(rawTables, "bullsweight", "_BullsWeight", snum)
        InsertFormattedValue(rawTables, "bullsnumber", "_BullsNumber", anum)
        InsertFormattedValue(rawTables, "heifersweight", "_CalvesWeight", snum)
        InsertFormattedValue(rawTables, "heifersnumber", "_CalvesNumber", anum)
        InsertFormattedValue(rawTables, "heifers0weight", "_Heifer0Weight", snum)
        InsertFormattedValue(rawTables, "heifers0number", "_Heifer0Number", anum)
        InsertFormattedValue(rawTables, "heifers1weight", "_Heifer1Weight", snum)
        InsertFormattedValue(rawTables, "heifers1number", "_Heifer1Number", anum)
        InsertFormattedValue(rawTables, "milkingweight", "_MilkWeight", snum)
        ' This key is read again directly in the milk section to decide whether that table
        ' appears.
        InsertFormattedValue(rawTables, "Milk Cow#", "_MilkNumber", anum)
        'Balance Data page
        snum = "#,##0"
        InsertFormattedValue(rawTables, "Manure Acres", "_ManureAcres", snum)
        InsertFormattedValue(rawTables, "Tillable Acres", "_CropAcres", snum)
        InsertFormattedValue(rawTables, "Legume Acres", "_LegumeAcres", snum)
        InsertFormattedValue(rawTables, "Total farm acres", "_TotalAcres", snum)
        ' An empty format prints Integer and Single values in their general form.
        InsertFormattedValue(rawTables, "Watershed", "_WatershedP", "")
        InsertFormattedValue(rawTables, "Watershed2nd", "_WatershedS", "")
        InsertFormattedValue(rawTables, "cc", "_DataCollector", "")
        InsertFormattedValue(rawTables, "Email", "_Email", "")
        InsertFormattedValue(rawTables, "DC_Email", "_DCEmail", "")
        InsertFormattedValue(rawTables, "City, State, Zip", "_CityStateZip", "")
        InsertFormattedValue(rawTables, "Address", "_Address", "")
        InsertFormattedValue(rawTables, "Producer Name", "_Producer")

        'Animal Units
        InsertFormattedValue(rawTables, "Animal Units", "_AU", "#,##0.0")
        rawOutput.Append(rawTables.ToString)
        rawTables = Nothing

        ' Each section is emitted only when its table has rows, and the order of these blocks is
        ' the order of the tables in the report.
        If ds.Tables("FarmCropProduction").Rows.Count > 0 Then
            hfs = New FileStream(Application.StartupPath + "\CropProductionTable.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            rawTables = New StringBuilder(readbin.ReadToEnd)
            readbin.Close()
            hfs.Close()
            hfs = New FileStream(Application.StartupPath + "\CropProductionRow.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            tmlFile = readbin.ReadToEnd
            readbin.Close()
            hfs.Close()
            rawRows = New StringBuilder
            Dim yield As Single
            For Each crop As DataRow In ds.Tables("FarmCropProduction").Rows
                ' Appending the row template and then replacing across the whole builder works
                ' because earlier rows already had their placeholders replaced, so only the newly
                ' appended copy changes.
                rawRows.Append(tmlFile)
                rawRows.Replace("_Crop_", crop("Crop").ToString)
                rawRows.Replace("_Legume_", crop("% Legume").ToString)
                rawRows.Replace("_Acres_", crop("Acres").ToString)
                rawRows.Replace("_Manure_", crop("Manure Applied").ToString)
                rawRows.Replace("_CP_", crop("CP (%DM)").ToString)
                rawRows.Replace("_P_", crop("P (%DM)").ToString)
                rawRows.Replace("_K_", crop("K (%DM)").ToString)
                rawRows.Replace("_FeedType_", crop("Feed Type").ToString)
                rawRows.Replace("_EnteredAs_", crop("Yield & Inventory Entered as").ToString)
                yield = CSng(crop("Yield (t/a)"))
                ' Yield always shows two decimals: 2.456 becomes "2.46".
                rawRows.Replace("_Yield_", yield.ToString("0.00"))
                rawRows.Replace("_DM_", crop("Dry Matter %").ToString)
                rawRows.Replace("_Begin_", crop("Beg. Inventory (tons)").ToString)
                rawRows.Replace("_End_", crop("End Inventory (tons)").ToString)
            Next
            ' The accumulated rows are inserted at the table template's _DataRows_ marker in one
            ' step.
            rawTables.Replace("_DataRows_", rawRows.ToString)
            rawOutput.Append(rawTables.ToString)
            rawTables = Nothing
        End If

        'next are crop and purchased feeds
        If ds.Tables("FeedPurchases").Rows.Count > 0 Then
            hfs = New FileStream(Application.StartupPath + "\FeedImportsTable.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            rawTables = New StringBuilder(readbin.ReadToEnd)
            readbin.Close()
            hfs.Close()
            hfs = New FileStream(Application.StartupPath + "\FeedImportsRow.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            tmlFile = readbin.ReadToEnd
            readbin.Close()
            hfs.Close()
            rawRows = New StringBuilder
            For Each feed As DataRow In ds.Tables("FeedPurchases").Rows
                rawRows.Append(tmlFile)
                rawRows.Replace("_Item_", feed("Item").ToString)
                rawRows.Replace("_Tons_", feed("Tons/yr").ToString)
                rawRows.Replace("_DM_", feed("% DM").ToString)
                rawRows.Replace("_CP_", feed("% CP").ToString)
                rawRows.Replace("_P_", feed("% P").ToString)
                rawRows.Replace("_K_", feed("% K").ToString)
                rawRows.Replace("_FeedType_", feed("Feed Type").ToString)
                rawRows.Replace("_Forage_", feed("% Forage").ToString)
                rawRows.Replace("_Begin_", feed("Beg. Inventory (wet tons)").ToString)
                rawRows.Replace("_End_", feed("End Inventory (wet tons)").ToString)
            Next
            rawTables.Replace("_DataRows_", rawRows.ToString)
            rawOutput.Append(rawTables.ToString)
            rawTables = Nothing
        End If
        'the next table is purchased fertilizer
        If ds.Tables("FertilizerPurchases").Rows.Count > 0 Then
            hfs = New FileStream(Application.StartupPath + "\FertilizerTable.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            rawTables = New StringBuilder(readbin.ReadToEnd)
            readbin.Close()
            hfs.Close()
            hfs = New FileStream(Application.StartupPath + "\FertilizerRow.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            tmlFile = readbin.ReadToEnd
            readbin.Close()
            hfs.Close()
            rawRows = New StringBuilder
            For Each fertilizer As DataRow In ds.Tables("FertilizerPurchases").Rows
                rawRows.Append(tmlFile)
                rawRows.Replace("_Item_", fertilizer("Item").ToString)
                rawRows.Replace("_Tons_", fertilizer("Tons/yr").ToString)
                rawRows.Replace("_N_", fertilizer("% N").ToString)
                rawRows.Replace("_P_", fertilizer("% P2O5").ToString)
                rawRows.Replace("_K_", fertilizer("% K2O").ToString)
            Next
            rawTables.Replace("_DataRows_", rawRows.ToString)
            rawOutput.Append(rawTables.ToString)
            rawTables = Nothing
        End If

        If ds.Tables("AnimalImports").Rows.Count > 0 Then
            'includes any grazing for representative animals
            hfs = New FileStream(Application.StartupPath + "\AnimalImportsTable.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            rawTables = New StringBuilder(readbin.ReadToEnd)
            readbin.Close()
            hfs.Close()
            hfs = New FileStream(Application.StartupPath + "\AnimalImportsRow.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            tmlFile = readbin.ReadToEnd
            readbin.Close()
            hfs.Close()


            Dim animalImports As Dictionary(Of Integer, String)
            ' Import and export sections read different XML files, so the same stored position can
            ' name a different animal in each.
            animalImports = GetAnimalsListFromXML("Import")
            rawRows = New StringBuilder
            Dim weight As Integer
            For Each animal As DataRow In ds.Tables("AnimalImports").Rows
                rawRows.Append(tmlFile)
                ' Type holds the combo position; an empty type, or a position not in the list
                ' read from the XML, shows no name.
                rawRows.Replace("_Type_", AnimalTypeName(animalImports, animal("Type")))
                rawRows.Replace("_Description_", animal("Description").ToString)
                rawRows.Replace("_Number_", animal("Number").ToString)
                ' CInt rounds to the nearest whole pound, with ties to even, before grouping:
                ' 1234.6 gives "1,235".
                weight = CInt(animal("Weight/hd (lbs)"))
                rawRows.Replace("_Weight_", weight.ToString(snum))
            Next

            rawTables.Replace("_DataRows_", rawRows.ToString)
            rawOutput.Append(rawTables.ToString)
            rawTables = Nothing
        End If

        If ds.Tables("PurchasedBedding&OtherImports").Rows.Count > 0 Then
            hfs = New FileStream(Application.StartupPath + "\MiscTable.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            rawTables = New StringBuilder(readbin.ReadToEnd)
            readbin.Close()
            hfs.Close()
            hfs = New FileStream(Application.StartupPath + "\MiscRow.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            tmlFile = readbin.ReadToEnd
            readbin.Close()
            hfs.Close()
            rawRows = New StringBuilder
            For Each row As DataRow In ds.Tables("PurchasedBedding&OtherImports").Rows
                rawRows.Append(tmlFile)
                rawRows.Replace("_Item_", row("Item").ToString)
                rawRows.Replace("_Tons_", row("Tons/yr").ToString)
                rawRows.Replace("_DM_", row("% DM").ToString)
                rawRows.Replace("_N_", row("N (%DM)").ToString)
                rawRows.Replace("_P_", row("P (%DM)").ToString)
                rawRows.Replace("_K_", row("K (%DM)").ToString)
            Next
            rawTables.Replace("_DataRows_", rawRows.ToString)
            rawOutput.Append(rawTables.ToString)
            rawTables = Nothing
        End If
        'Milk Sold ********************************************
        Dim milkCows As Object
        ' CInt of Nothing is 0, so when the lookup yields Nothing the milk table is skipped.
        milkCows = _data("Milk Cow#") 'get entered milk cows
        Dim totalCows As Integer = CInt(milkCows)
        If totalCows > 0 Then
            Dim total, cows, perCow As Single
            hfs = New FileStream(Application.StartupPath + "\MilkSoldTable.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            rawTables = New StringBuilder(readbin.ReadToEnd)
            readbin.Close()
            hfs.Close()
            ' Milk pounds use the grouped whole-number format and protein uses one decimal, so
            ' 3.14 prints "3.1".
            InsertFormattedValue(rawTables, "total milk lbs", "_Pounds_", snum)
            InsertFormattedValue(rawTables, "milk protein", "_Protein_", "#0.0")
            total = CSng(_data("total milk lbs"))
            cows = CSng(milkCows)
            ' This only runs when the rounded count is positive. For example, 1,200,000 lbs over
            ' 100 cows gives 12000, printed "12,000".
            perCow = total / cows
            rawTables.Replace("_PerCow_", perCow.ToString(snum))
            rawOutput.Append(rawTables.ToString)
            rawTables = Nothing
        End If
        'Animal Exports
        If ds.Tables("AnimalExports").Rows.Count > 0 Then
            'includes any grazing for representative animals
            hfs = New FileStream(Application.StartupPath + "\AnimalExportsTable.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            rawTables = New StringBuilder(readbin.ReadToEnd)
            readbin.Close()
            hfs.Close()
            hfs = New FileStream(Application.StartupPath + "\AnimalExportsRow.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            tmlFile = readbin.ReadToEnd
            readbin.Close()
            hfs.Close()


            Dim animalExports As Dictionary(Of Integer, String)
            ' The export list is read from its own XML file and applied to Type positions the same
            ' way as for imports.
            animalExports = GetAnimalsListFromXML("Export")
            rawRows = New StringBuilder
            Dim weight As Integer
            For Each animal As DataRow In ds.Tables("AnimalExports").Rows
                rawRows.Append(tmlFile)
                rawRows.Replace("_Type_", AnimalTypeName(animalExports, animal("Type")))
                rawRows.Replace("_Description_", animal("Description").ToString)
                rawRows.Replace("_Number_", animal("Number").ToString)
                weight = CInt(animal("Weight/hd (lbs)"))
                rawRows.Replace("_Weight_", weight.ToString(snum))
            Next

            rawTables.Replace("_DataRows_", rawRows.ToString)
            rawOutput.Append(rawTables.ToString)
            rawTables = Nothing
        End If

        'next are crop exports
        If ds.Tables("CropExports").Rows.Count > 0 Then
            hfs = New FileStream(Application.StartupPath + "\CropsSoldTable.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            rawTables = New StringBuilder(readbin.ReadToEnd)
            readbin.Close()
            hfs.Close()
            hfs = New FileStream(Application.StartupPath + "\CropsSoldRow.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            tmlFile = readbin.ReadToEnd
            readbin.Close()
            hfs.Close()
            rawRows = New StringBuilder
            For Each feed As DataRow In ds.Tables("CropExports").Rows
                rawRows.Append(tmlFile)
                rawRows.Replace("_Item_", feed("Item").ToString)
                rawRows.Replace("_Tons_", feed("Tons/yr").ToString)
                rawRows.Replace("_DM_", feed("% DM").ToString)
                rawRows.Replace("_CP_", feed("CP (%DM)").ToString)
                rawRows.Replace("_P_", feed("P (%DM)").ToString)
                rawRows.Replace("_K_", feed("K (%DM)").ToString)
                rawRows.Replace("_FeedType_", feed("Feed Type").ToString)
                rawRows.Replace("_Forage_", feed("% Forage").ToString)
            Next
            rawTables.Replace("_DataRows_", rawRows.ToString)
            rawOutput.Append(rawTables.ToString)
            rawTables = Nothing
        End If
        If ds.Tables("Manure&OtherExports").Rows.Count > 0 Then
            hfs = New FileStream(Application.StartupPath + "\OtherExportsTable.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            rawTables = New StringBuilder(readbin.ReadToEnd)
            readbin.Close()
            hfs.Close()
            hfs = New FileStream(Application.StartupPath + "\OtherExportsRow.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            readbin = New IO.StreamReader(hfs, System.Text.Encoding.UTF8)
            tmlFile = readbin.ReadToEnd
            readbin.Close()
            hfs.Close()
            rawRows = New StringBuilder
            For Each feed As DataRow In ds.Tables("Manure&OtherExports").Rows
                rawRows.Append(tmlFile)
                rawRows.Replace("_Item_", feed("Item").ToString)
                ' Tons are rounded to whole tons and then grouped: 1520.7 gives "1,521".
                rawRows.Replace("_Tons_", CInt(feed("Tons/yr")).ToString(snum))
                rawRows.Replace("_Solids_", feed("% Solids").ToString)
                rawRows.Replace("_N_", feed("N (% wet)").ToString)
                rawRows.Replace("_P_", feed("P (% wet)").ToString)
                rawRows.Replace("_K_", feed("K (% wet)").ToString)
            Next
            rawTables.Replace("_DataRows_", rawRows.ToString)
            rawOutput.Append(rawTables.ToString)
            rawTables = Nothing
        End If

        'final replacement of the tables inserted into the template
        outReport.Replace("_InsertTablesHere_", rawOutput.ToString)
        ' The report goes beside the data file, with _DataEntry.htm added to its base name:
        ' data\farm1.xml gives data\farm1_DataEntry.htm.
        Dim outputFile As String = IO.Path.GetDirectoryName(DataPath) & "\" & IO.Path.GetFileNameWithoutExtension(DataPath) & "_DataEntry.htm"
        ' FileMode.Create overwrites an existing report of the same name.
        hfs = New FileStream(outputFile, FileMode.Create, FileAccess.Write)
        ' A StreamWriter created without an encoding writes UTF-8 without a byte order mark,
        ' matching the UTF-8 templates read above.
        writebin = New StreamWriter(hfs)
        writebin.Write(outReport.ToString)
        writebin.Close()
        hfs.Close()
        Return outputFile

    End Function
    ''' <summary>
    ''' Replaces every occurrence of htmlName in sb with the value stored in _data under dbName,
    ''' formatted by its runtime type. Strings go in as they are, Integer and Single values use
    ''' outFormat, and Boolean values print True or False.
    ''' </summary>
    Private Sub InsertFormattedValue(ByRef sb As StringBuilder, ByVal dbName As String, ByVal htmlName As String, Optional ByVal outFormat As String = "")
        Dim value As Object
        value = _data(dbName)
        If value IsNot Nothing Then
            ' A value of any other type, such as Double or Decimal, matches no branch and leaves
            ' the placeholder text in the output.
            If TypeOf (value) Is String Then
                ' An empty string becomes &nbsp; so the table cell still renders.
                If String.IsNullOrEmpty(value.ToString) Then sb.Replace(htmlName, "&nbsp;") Else sb.Replace(htmlName, value.ToString)
            ElseIf TypeOf (value) Is Integer Then
                Dim intValue As Integer = CInt(value)
                ' With the default empty format the number prints in general form, so 45 gives
                ' "45".
                sb.Replace(htmlName, intValue.ToString(outFormat))
            ElseIf TypeOf (value) Is Boolean Then
                Dim boolValue As Boolean = CBool(value)
                sb.Replace(htmlName, boolValue.ToString)
            ElseIf TypeOf (value) Is Single Then
                Dim singleValue As Single = CSng(value)
                sb.Replace(htmlName, singleValue.ToString(outFormat))
            End If
        Else
            ' A missing value is treated the same as an empty string.
            sb.Replace(htmlName, "&nbsp;")
        End If
    End Sub

End Module
