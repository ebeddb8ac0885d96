' Fills the shared _data dictionary with the figures of a dairy farm's whole-farm nutrient
' balance, computed from a DataSet of named input tables. BuildReportData first resets _data, the
' eight NPK detail lists and the running import and export totals, then checks that AnimalsNPK.xml
' sits in the startup folder. It reads scalar answers from the ContactInformation table and sums
' N, P and K per source table into imports and exports. From those it derives remaining nutrients,
' per-acre, per-animal-unit, per-cow and per-hundredweight figures, feed shares and nitrogen
' fixation. Values that cannot be computed are mostly stored as MissingFloat so their keys still
' exist.
Option Explicit On
Imports System
Imports System.Data
Imports System.IO
Partial Public Module ReportGenerator

#Region "Build Report Data"

    ''' <summary>
    ''' Returns False only when AnimalsNPK.xml is not in the startup folder; a run that completes
    ''' otherwise returns True, and bad input surfaces as an exception from a conversion or a table
    ''' lookup. ds must hold tables named ContactInformation, FeedPurchases, FertilizerPurchases,
    ''' AnimalImports, PurchasedBedding&amp;OtherImports, MilkSold, AnimalExports, CropExports,
    ''' Manure&amp;OtherExports and FarmCropProduction, because each is used through Tables(name)
    ''' and an unknown name gives Nothing. ds is passed ByRef but never reassigned. The sections run
    ''' in a fixed order because later ones read totals built by earlier ones.
    ''' </summary>
    Public Function BuildReportData(ByRef ds As DataSet) As Boolean
        'Build report detail data from report input dataset.
        'First create empty report dataset
        Dim w, totFertP, totMiscImportP, totFertN, totFertK, totAnimalImportK, totAnimalImportN, totAnimalImportP, totMiscImportN, totMiscImportK As Single
        ' balanceYear comes from the BalanceYear item or the current year and is joined to the
        ' farm name to form the id key.
        Dim balanceYear As String
        Dim iPath As String
        Dim farmName As String
        ' These Integer counts and live weights come from ContactInformation items, 0 when an item
        ' is absent, and are reused after the import and export sections for animal units, the
        ' heifer-to-cow ratio and the per-cow figures, so they must keep their values through the
        ' whole method.
        Dim animal1Weight, animal1Number, animal2Weight, animal2Number, animal3Weight, animal3Number As Integer
        Dim otherWeight, otherNumber, bullsWeight, bullsNumber, heifersWeight, heifersNumber As Integer
        Dim heifers0Weight, heifers0Number, heifers1Weight, heifers1Number, milkingWeight, milkingNumber As Integer

        ' _data is replaced by a new dictionary on each call, and because Dictionary.Add throws
        ' ArgumentException on a duplicate key, each key below must be added exactly once per
        ' call, which is why every optional figure sits in an If/Else whose branches add the same
        ' key.
        If _data IsNot Nothing Then _data = Nothing
        _data = New Dictionary(Of String, Object)
        ' The eight NPK lists hold one entry per input row of their source table and are cleared
        ' rather than replaced when they exist, so any other holder of a list reference sees it
        ' emptied and refilled. Clearing happens before the XML check, so a False return leaves
        ' all of them empty.
        If _AnIm IsNot Nothing Then _AnIm.Clear() Else _AnIm = New List(Of NPK)
        If _FertIm IsNot Nothing Then _FertIm.Clear() Else _FertIm = New List(Of NPK)
        If _FeedIm IsNot Nothing Then _FeedIm.Clear() Else _FeedIm = New List(Of NPK)
        If _MsIm IsNot Nothing Then _MsIm.Clear() Else _MsIm = New List(Of NPK)
        If _AnEx IsNot Nothing Then _AnEx.Clear() Else _AnEx = New List(Of NPK)
        If _CropEx IsNot Nothing Then _CropEx.Clear() Else _CropEx = New List(Of NPK)
        If _MilkEx IsNot Nothing Then _MilkEx.Clear() Else _MilkEx = New List(Of NPK)
        If _MsEx IsNot Nothing Then _MsEx.Clear() Else _MsEx = New List(Of NPK)


        'Reset Total NPK %
        totalImportK = 0.0
        ' The six import and export totals are declared outside this method and are accumulated
        ' with += below, so they must be zeroed here or a second report would start from the
        ' previous farm's totals.
        totalImportN = 0.0
        totalImportP = 0.0
        totalExportK = 0.0
        totalExportN = 0.0
        totalExportP = 0.0
        ' tN, tP and tK are scratch values shared by the import and export row loops; each loop
        ' assigns them before reading, so nothing carries over between sections.
        Dim tK, tN, tP As Single
        ' milklbs stays 0 unless MilkSold supplies a non-null yearly value, and that 0 makes the
        ' milk-per-cow, milk-per-acre and per-hundredweight figures come out as 0 later.
        Dim milklbs As Single = 0.0

        'Read from AnimalsNPK.xml
        iPath = System.Windows.Forms.Application.StartupPath() + "\AnimalsNPK.xml"
        ' The check runs before any input is read; when the file is absent the user sees a
        ' critical message box and the method returns False with _data empty. The same path is
        ' read later with DataSet.ReadXml by the animal import and export sections, which run only
        ' when those tables have rows.
        If Not File.Exists(iPath) Then
            MsgBox("The required 'AnimalNPK.xml' file does not exist in the application folder.", _
            MsgBoxStyle.Critical, "Report Generation Error")
            Return False
        End If

        'get input from user
        With New DataView(ds.Tables("ContactInformation"))
            ' Each item is looked up by setting RowFilter on the one view, which narrows the
            ' ContactInformation rows to those whose Item column equals the quoted name. Only the
            ' first match, Item(0), is used, so a duplicated item name keeps the first row in view
            ' order. When no row matches, a default is stored so the key still exists.
            .RowFilter = "Item='Phone'"
            If .Count > 0 Then
                _data.Add("Phone", .Item(0).Item("Value").ToString)
            Else
                _data.Add("Phone", String.Empty)
            End If

            .RowFilter = "Item='Cropware'"
            If .Count > 0 Then
                ' CBool converts the stored Value, so text must be a form CBool accepts, such as
                ' True, False or a number; a DBNull or other text raises InvalidCastException and
                ' stops the whole build. The same holds for the flags that follow.
                _data.Add("cropware", CBool(.Item(0).Item("Value")))
            Else
                _data.Add("cropware", False)
            End If

            .RowFilter = "Item='CNMP'"
            If .Count > 0 Then
                _data.Add("cnmp", CBool(.Item(0).Item("Value")))
            Else
                _data.Add("cnmp", False)
            End If

            .RowFilter = "Item='Grazing'"
            If .Count > 0 Then
                _data.Add("graze_yes", CBool(.Item(0).Item("Value")))
            Else
                _data.Add("graze_yes", False)
            End If

            .RowFilter = "Item='Organic'"
            If .Count > 0 Then
                _data.Add("organic_yes", CBool(.Item(0).Item("Value")))
            Else
                _data.Add("organic_yes", False)
            End If

            .RowFilter = "Item='FCDFS'"
            If .Count > 0 Then
                _data.Add("fcdf", CBool(.Item(0).Item("Value")))
            Else
                _data.Add("fcdf", False)
            End If

            .RowFilter = "Item='DFBS'"
            If .Count > 0 Then
                _data.Add("dfbs", CBool(.Item(0).Item("Value")))
            Else
                _data.Add("dfbs", False)
            End If

            .RowFilter = "Item='Animal1Name'"
            If .Count > 0 Then
                ' The three free-named animal groups store their names as text; their weights and
                ' counts are read next as separate items and join the animal-unit total alongside
                ' the fixed groups.
                _data.Add("animal1name", .Item(0).Item("Value").ToString)
            Else
                _data.Add("animal1name", String.Empty)
            End If

            .RowFilter = "Item='Animal2Name'"
            If .Count > 0 Then
                _data.Add("animal2name", .Item(0).Item("Value").ToString)
            Else
                _data.Add("animal2name", String.Empty)
            End If

            .RowFilter = "Item='Animal3Name'"
            If .Count > 0 Then
                _data.Add("animal3name", .Item(0).Item("Value").ToString)
            Else
                _data.Add("animal3name", String.Empty)
            End If

            .RowFilter = "Item='Animal3Weight'"
            If .Count > 0 Then
                ' CInt rounds a fractional entry to the nearest integer, sending halves to the
                ' even neighbour, so 1250.5 becomes 1250 and 1251.5 becomes 1252. Each value goes
                ' both into a local, for the later animal-unit and per-cow sums, and into _data
                ' under a lowercase key.
                animal3Weight = CInt(.Item(0).Item("Value"))
            Else
                animal3Weight = 0
            End If
            _data.Add("animal3weight", animal3Weight)

            .RowFilter = "Item='Animal3Number'"
            If .Count > 0 Then
                animal3Number = CInt(.Item(0).Item("Value"))
            Else
                animal3Number = 0
            End If
            _data.Add("animal3number", animal3Number)

            .RowFilter = "Item='Animal2Weight'"
            If .Count > 0 Then
                animal2Weight = CInt(.Item(0).Item("Value"))
            Else
                animal2Weight = 0
            End If
            _data.Add("animal2weight", animal2Weight)

            .RowFilter = "Item='Animal2Number'"
            If .Count > 0 Then
                animal2Number = CInt(.Item(0).Item("Value"))
            Else
                animal2Number = 0
            End If
            _data.Add("animal2number", animal2Number)

            .RowFilter = "Item='Animal1Weight'"
            If .Count > 0 Then
                animal1Weight = CInt(.Item(0).Item("Value"))
            Else
                animal1Weight = 0
            End If
            _data.Add("animal1weight", animal1Weight)

            .RowFilter = "Item='Animal1Number'"
            If .Count > 0 Then
                animal1Number = CInt(.Item(0).Item("Value"))
            Else
                animal1Number = 0
            End If
            _data.Add("animal1number", animal1Number)

            .RowFilter = "Item='OtherWeight'"
            If .Count > 0 Then
                otherWeight = CInt(.Item(0).Item("Value"))
            Else
                otherWeight = 0
            End If
            _data.Add("otherweight", otherWeight)

            .RowFilter = "Item='OtherNumber'"
            If .Count > 0 Then
                otherNumber = CInt(.Item(0).Item("Value"))
            Else
                otherNumber = 0
            End If
            _data.Add("othernumber", otherNumber)

            .RowFilter = "Item='BullsWeight'"
            If .Count > 0 Then
                bullsWeight = CInt(.Item(0).Item("Value"))
            Else
                bullsWeight = 0
            End If
            _data.Add("bullsweight", bullsWeight)

            .RowFilter = "Item='BullsNumber'"
            If .Count > 0 Then
                bullsNumber = CInt(.Item(0).Item("Value"))
            Else
                bullsNumber = 0
            End If
            _data.Add("bullsnumber", bullsNumber)

            .RowFilter = "Item='HeifersWeight'"
            If .Count > 0 Then
                heifersWeight = CInt(.Item(0).Item("Value"))
            Else
                heifersWeight = 0
            End If
            _data.Add("heifersweight", heifersWeight)

            .RowFilter = "Item='HeifersNumber'"
            If .Count > 0 Then
                heifersNumber = CInt(.Item(0).Item("Value"))
            Else
                heifersNumber = 0
            End If
            _data.Add("heifersnumber", heifersNumber)

            .RowFilter = "Item='Heifers0Weight'"
            If .Count > 0 Then
                heifers0Weight = CInt(.Item(0).Item("Value"))
            Else
                heifers0Weight = 0
            End If
            _data.Add("heifers0weight", heifers0Weight)

            .RowFilter = "Item='Heifers0Number'"
            If .Count > 0 Then
                heifers0Number = CInt(.Item(0).Item("Value"))
            Else
                heifers0Number = 0
            End If
            _data.Add("heifers0number", heifers0Number)

            .RowFilter = "Item='Heifers1Weight'"
            If .Count > 0 Then
                heifers1Weight = CInt(.Item(0).Item("Value"))
            Else
                heifers1Weight = 0
            End If
            _data.Add("heifers1weight", heifers1Weight)

            .RowFilter = "Item='Heifers1Number'"
            If .Count > 0 Then
                heifers1Number = CInt(.Item(0).Item("Value"))
            Else
                heifers1Number = 0
            End If
            _data.Add("heifers1number", heifers1Number)

            .RowFilter = "Item='MilkingWeight'"
            If .Count > 0 Then
                milkingWeight = CInt(.Item(0).Item("Value"))
            Else
                milkingWeight = 0
            End If
            _data.Add("milkingweight", milkingWeight)

            .RowFilter = "Item='MilkingNumber'"
            If .Count > 0 Then
                milkingNumber = CInt(.Item(0).Item("Value"))
            Else
                milkingNumber = 0
            End If
            ' The milking count is stored under the key Milk Cow# rather than a lowercase name
            ' like the other groups, so readers of _data must use that exact key. milkingNumber is
            ' the divisor of every per-cow figure below, each guarded by milkingNumber > 0.
            _data.Add("Milk Cow#", milkingNumber)

            .RowFilter = "Item='ManureAcres'"
            If .Count > 0 Then
                ' manureAcres, tillableAcres, totalAcres and legumeAcres are declared outside this
                ' method and keep the values set here after it returns. manureAcres and
                ' tillableAcres are the divisors of the per-acre figures; a value of 0 or less
                ' makes most of those figures MissingFloat instead.
                manureAcres = CSng(.Item(0).Item("Value"))
            Else
                manureAcres = 0.0
            End If
            _data.Add("Manure Acres", manureAcres)

            .RowFilter = "Item='CropAcres'"
            If .Count > 0 Then
                tillableAcres = CSng(.Item(0).Item("Value"))
            Else
                tillableAcres = 0.0
            End If
            _data.Add("Tillable Acres", tillableAcres)

            .RowFilter = "Item='TotalFarmAcres'"
            If .Count > 0 Then
                totalAcres = CSng(.Item(0).Item("Value"))
            Else
                totalAcres = 0.0
            End If
            _data.Add("Total farm acres", totalAcres)

            .RowFilter = "Item='LegumeAcres'"
            If .Count > 0 Then
                legumeAcres = CSng(.Item(0).Item("Value"))
            Else
                legumeAcres = 0.0
            End If
            _data.Add("Legume Acres", legumeAcres)
            ' legumeAcres is zeroed right after the entered value is stored, so Legume Acres keeps
            ' the user's entry while the variable is later overwritten with the largest legume
            ' crop acreage from FarmCropProduction and stored as legumeCropAcres.
            legumeAcres = 0.0

            .RowFilter = "Item='BalanceYear'"
            If .Count > 0 Then
                balanceYear = .Item(0).Item("Value").ToString
            Else
                ' A missing BalanceYear falls back to the current calendar year of the running
                ' machine, as text.
                balanceYear = Now.Year.ToString
            End If
            _data.Add("Year", balanceYear)

            ' Both watershed keys default to the text None rather than an empty string.
            .RowFilter = "Item='WatershedPrimary'"
            If .Count > 0 Then
                _data.Add("Watershed", .Item(0).Item("Value").ToString)
            Else
                _data.Add("Watershed", "None")
            End If

            .RowFilter = "Item='WatershedSecondary'"
            If .Count > 0 Then
                _data.Add("Watershed2nd", .Item(0).Item("Value").ToString)
            Else
                _data.Add("Watershed2nd", "None")
            End If

            .RowFilter = "Item='DataCollectionName'"
            If .Count > 0 Then
                _data.Add("cc", .Item(0).Item("Value").ToString)
            Else
                _data.Add("cc", String.Empty)
            End If

            .RowFilter = "Item='Email'"
            If .Count > 0 Then
                _data.Add("Email", .Item(0).Item("Value").ToString)
            Else
                _data.Add("Email", String.Empty)
            End If

            .RowFilter = "Item='CityStateZip'"
            If .Count > 0 Then
                _data.Add("City, State, Zip", .Item(0).Item("Value").ToString)
            Else
                _data.Add("City, State, Zip", String.Empty)
            End If

            .RowFilter = "Item='Address'"
            If .Count > 0 Then
                _data.Add("Address", .Item(0).Item("Value").ToString)
            Else
                _data.Add("Address", String.Empty)
            End If

            .RowFilter = "Item='FarmName'"
            If .Count > 0 Then
                farmName = .Item(0).Item("Value").ToString
            Else
                farmName = "undefined"
            End If
            _data.Add("Farm Name", farmName)
            ' The id key joins the farm name and the year with a single space; with no FarmName
            ' item it starts with the word undefined.
            _data.Add("id", farmName + " " + balanceYear)

            .RowFilter = "Item='ProducerName'"
            If .Count > 0 Then
                _data.Add("Producer Name", .Item(0).Item("Value").ToString)
            Else
                _data.Add("Producer Name", String.Empty)
            End If

            .RowFilter = "Item='DataCollectionEmail'"
            If .Count > 0 Then
                _data.Add("DC_Email", .Item(0).Item("Value").ToString)
            Else
                _data.Add("DC_Email", String.Empty)
            End If

            ' The view was created inline by the With statement and has no other variable holding
            ' it, so it is disposed here at the end of the block.
            .Dispose()
        End With

        'BUILD REMAINING REPORT VARIABLES
        Dim totFeedDM As Single = 0
        Dim totforDM As Single = 0

        Dim totFeedN As Single = 0
        Dim totFeedP As Single = 0
        Dim totFeedK As Single = 0
        ' lbsPerAnimalUnit is fixed here and used only in the animal-unit division further down;
        ' changing it rescales every per-animal-unit figure and both animal density keys.
        Dim lbsPerAnimalUnit As Single = 1000

        ' Feed purchases follow the pattern the other source tables repeat: per-row N, P and K
        ' tons are summed and copied into a detail list, the sums are stored as tons and as pounds
        ' per manure acre and per tillable acre, and then added into the combined totals.
        If ds.Tables("FeedPurchases").Rows.Count > 0 Then
            For Each r As DataRow In ds.Tables("FeedPurchases").Rows
                'get current row NPK values
                tN = CSng(r.Item("N"))
                tP = CSng(r.Item("P"))
                tK = CSng(r.Item("K"))
                'sum imports K N P
                totFeedN += tN
                totFeedP += tP
                totFeedK += tK
                'sum for feedDM and forage DM
                w = CSng(r.Item("Total")) * (CSng(r.Item("% DM")) / 100)
                ' w is the row's dry-matter tons, Total times % DM over 100, so 50 tons at 88 % DM
                ' gives 44 tons. Every row adds to totFeedDM and forage rows also add to totforDM;
                ' both feed the purchased-feed shares near the end.
                totFeedDM += w
                ' Feed Type is compared lowercase, so Forage and FORAGE both count; any other text
                ' is treated as non-forage and ends up in the purchased grain share.
                If r.Item("Feed Type").ToString.ToLower = "forage" Then totforDM += w
                'copy data
                Dim _NPK As New NPK
                ' Names are trimmed of surrounding spaces; N, P and K are copied exactly as the
                ' row holds them, without conversion.
                _NPK.Name = r.Item("Item").ToString.Trim
                _NPK.N = tN
                _NPK.P = tP
                _NPK.K = tK
                _FeedIm.Add(_NPK)
            Next
            'write results to _data dictionary
            _data.Add("Imports Feed N tons", totFeedN)
            _data.Add("Imports Feed P tons", totFeedP)
            _data.Add("Imports Feed K tons", totFeedK)

            'Per acre application
            If manureAcres > 0 Then
                ' Per-acre figures convert the category's tons to pounds with tonsToLbs before
                ' dividing; for example 5 tons of N over 250 manure acres gives 5 × tonsToLbs /
                ' 250, that is 0.02 × tonsToLbs pounds per acre.
                _data.Add("Imports Feed N lbs manure acre", totFeedN * tonsToLbs / manureAcres)
                _data.Add("Imports Feed P lbs manure acre", totFeedP * tonsToLbs / manureAcres)
                _data.Add("Imports Feed K lbs manure acre", totFeedK * tonsToLbs / manureAcres)
            Else
                _data.Add("Imports Feed N lbs manure acre", MissingFloat)
                _data.Add("Imports Feed P lbs manure acre", MissingFloat)
                _data.Add("Imports Feed K lbs manure acre", MissingFloat)
            End If
            ' The same tons are also spread over tillable acres; a farm with 250 manure acres and
            ' 400 tillable acres gets a smaller value here than above for the same total.
            If tillableAcres > 0 Then
                _data.Add("Imports Feed N lbs acre", totFeedN * tonsToLbs / tillableAcres)
                _data.Add("Imports Feed P lbs acre", totFeedP * tonsToLbs / tillableAcres)
                _data.Add("Imports Feed K lbs acre", totFeedK * tonsToLbs / tillableAcres)
            Else
                _data.Add("Imports Feed N lbs acre", MissingFloat)
                _data.Add("Imports Feed P lbs acre", MissingFloat)
                _data.Add("Imports Feed K lbs acre", MissingFloat)
            End If

            'sum into combined totals
            totalImportN += totFeedN
            totalImportP += totFeedP
            totalImportK += totFeedK
        Else
            ' An empty table stores MissingFloat under the same nine keys as the filled branch, so
            ' the dictionary holds them either way, and adds nothing to the combined import
            ' totals.
            _data.Add("Imports Feed N tons", MissingFloat)
            _data.Add("Imports Feed P tons", MissingFloat)
            _data.Add("Imports Feed K tons", MissingFloat)
            _data.Add("Imports Feed N lbs manure acre", MissingFloat)
            _data.Add("Imports Feed P lbs manure acre", MissingFloat)
            _data.Add("Imports Feed K lbs manure acre", MissingFloat)
            _data.Add("Imports Feed N lbs acre", MissingFloat)
            _data.Add("Imports Feed P lbs acre", MissingFloat)
            _data.Add("Imports Feed K lbs acre", MissingFloat)
        End If

        'fertilizer imports
        'set running total variables to 0
        totFertN = 0.0
        totFertP = 0.0
        totFertK = 0.0
        ' totFertN, totFertP and totFertK hold only this table's sums and are read again later as
        ' the numerators of the fertilizer shares of total imports.
        If ds.Tables("FertilizerPurchases").Rows.Count > 0 Then
            For Each r As DataRow In ds.Tables("FertilizerPurchases").Rows
                'get current row NPK values
                tN = CSng(r.Item("N"))
                tP = CSng(r.Item("P"))
                tK = CSng(r.Item("K"))
                'sum imports K N P
                totFertN += tN 'total imports fertilizer nitrogen
                totFertP += tP 'total imports fertilizer phosphorus
                totFertK += tK 'total imports fertilizer potassium

                'copy data
                Dim _NPK As New NPK
                _NPK.Name = r.Item("Item").ToString.Trim
                _NPK.N = tN
                _NPK.P = tP
                _NPK.K = tK
                _FertIm.Add(_NPK)
            Next
            'write results to _data dictionary
            _data.Add("Imports Fertilizer N tons", totFertN)
            _data.Add("Imports Fertilizer P tons", totFertP)
            _data.Add("Imports Fertilizer K tons", totFertK)

            'Per acre application
            If manureAcres > 0 Then
                _data.Add("Imports Fertilizer N lbs manure acre", totFertN * tonsToLbs / manureAcres)
                _data.Add("Imports Fertilizer P lbs manure acre", totFertP * tonsToLbs / manureAcres)
                _data.Add("Imports Fertilizer K lbs manure acre", totFertK * tonsToLbs / manureAcres)
            Else
                _data.Add("Imports Fertilizer N lbs manure acre", MissingFloat)
                _data.Add("Imports Fertilizer P lbs manure acre", MissingFloat)
                _data.Add("Imports Fertilizer K lbs manure acre", MissingFloat)
            End If
            If tillableAcres > 0 Then
                _data.Add("Imports Fertilizer N lbs acre", totFertN * tonsToLbs / tillableAcres)
                _data.Add("Imports Fertilizer P lbs acre", totFertP * tonsToLbs / tillableAcres)
                _data.Add("Imports Fertilizer K lbs acre", totFertK * tonsToLbs / tillableAcres)
            Else
                _data.Add("Imports Fertilizer N lbs acre", MissingFloat)
                _data.Add("Imports Fertilizer P lbs acre", MissingFloat)
                _data.Add("Imports Fertilizer K lbs acre", MissingFloat)
            End If

            'sum into combined totals
            totalImportN += totFertN
            totalImportP += totFertP
            totalImportK += totFertK
        Else
            _data.Add("Imports Fertilizer N tons", MissingFloat)
            _data.Add("Imports Fertilizer P tons", MissingFloat)
            _data.Add("Imports Fertilizer K tons", MissingFloat)
            _data.Add("Imports Fertilizer N lbs manure acre", MissingFloat)
            _data.Add("Imports Fertilizer P lbs manure acre", MissingFloat)
            _data.Add("Imports Fertilizer K lbs manure acre", MissingFloat)
            _data.Add("Imports Fertilizer N lbs acre", MissingFloat)
            _data.Add("Imports Fertilizer P lbs acre", MissingFloat)
            _data.Add("Imports Fertilizer K lbs acre", MissingFloat)
        End If


        'imports animals
        'set running total variables to 0
        totAnimalImportN = 0.0
        totAnimalImportP = 0.0
        totAnimalImportK = 0.0
        ' Animal rows carry no NPK tons of their own; nutrients are derived from AnimalsNPK.xml,
        ' which is loaded into a fresh DataSet only when the table has rows, and its first table
        ' is wrapped in a DataView for the lookup.
        If ds.Tables("AnimalImports").Rows.Count > 0 Then
            'setup xml and get listing of animals
            Dim animalXml As DataSet = New DataSet
            animalXml.ReadXml(iPath)

            ' GetAnimalsListFromXML is called with Import here and with Export in the export
            ' section; its map from integers to descriptions is handed to LookupAnimalNPK for
            ' every row.
            Dim dvAnimalsDescs As Dictionary(Of Integer, String) = GetAnimalsListFromXML("Import")

            'import xml data of animal types
            Dim AnimalList As New DataView(animalXml.Tables(0))

            ' For each row, LookupAnimalNPK receives the view, the map, the first column and the
            ' fourth column as a Single, and its N, P and K are used as percentages. The third and
            ' fourth columns are multiplied and the product is treated as pounds: 10 × 1,200 =
            ' 12,000 lbs at an N value of 2.5 gives 300 lbs, divided by tonsToLbs to get tons.
            For Each r As DataRow In ds.Tables("AnimalImports").Rows
                'lookup animal data in AnimalsNPK.xml
                Dim am As NPK = LookupAnimalNPK(AnimalList, dvAnimalsDescs, r.Item(0), CSng(r.Item(3)))

                'get current row NPK values, converted from percentage reported in AnimalNPK file
                tN = CSng(r.Item(2)) * CSng(r.Item(3)) * (am.N / 100) / tonsToLbs
                tP = CSng(r.Item(2)) * CSng(r.Item(3)) * (am.P / 100) / tonsToLbs
                tK = CSng(r.Item(2)) * CSng(r.Item(3)) * (am.K / 100) / tonsToLbs
                'sum imports K N P
                totAnimalImportN += tN
                totAnimalImportP += tP
                totAnimalImportK += tK
                'copy data
                Dim _NPK As New NPK
                ' The detail name comes from the Description column through ToString, whereas the
                ' export loop converts the same column with CStr inside a Try.
                _NPK.Name = r.Item("Description").ToString.Trim
                _NPK.N = tN
                _NPK.P = tP
                _NPK.K = tK
                _AnIm.Add(_NPK)
            Next
            'write results to _data dictionary
            _data.Add("Imports Animals N tons", totAnimalImportN)
            _data.Add("Imports Animals P tons", totAnimalImportP)
            _data.Add("Imports Animals K tons", totAnimalImportK)

            'Per acre application
            If manureAcres > 0 Then
                ' The K key for manure acres is spelled with a double space and with manureacre
                ' run together, the same spelling in both branches and in the empty-table branch,
                ' so readers of _data must match it exactly.
                _data.Add("Imports Animals N lbs manure acre", totAnimalImportN * tonsToLbs / manureAcres)
                _data.Add("Imports Animals P lbs manure acre", totAnimalImportP * tonsToLbs / manureAcres)
                _data.Add("Imports Animals K lbs  manureacre", totAnimalImportK * tonsToLbs / manureAcres)
            Else
                _data.Add("Imports Animals N lbs manure acre", MissingFloat)
                _data.Add("Imports Animals P lbs manure acre", MissingFloat)
                _data.Add("Imports Animals K lbs  manureacre", MissingFloat)
            End If
            If tillableAcres > 0 Then
                _data.Add("Imports Animals N lbs acre", totAnimalImportN * tonsToLbs / tillableAcres)
                _data.Add("Imports Animals P lbs acre", totAnimalImportP * tonsToLbs / tillableAcres)
                _data.Add("Imports Animals K lbs acre", totAnimalImportK * tonsToLbs / tillableAcres)
            Else
                _data.Add("Imports Animals N lbs acre", MissingFloat)
                _data.Add("Imports Animals P lbs acre", MissingFloat)
                _data.Add("Imports Animals K lbs acre", MissingFloat)
            End If

            'sum into combined totals
            totalImportN += totAnimalImportN
            totalImportP += totAnimalImportP
            totalImportK += totAnimalImportK
        Else
            _data.Add("Imports Animals N tons", MissingFloat)
            _data.Add("Imports Animals P tons", MissingFloat)
            _data.Add("Imports Animals K tons", MissingFloat)
            _data.Add("Imports Animals N lbs manure acre", MissingFloat)
            _data.Add("Imports Animals P lbs manure acre", MissingFloat)
            _data.Add("Imports Animals K lbs  manureacre", MissingFloat)
            _data.Add("Imports Animals N lbs acre", MissingFloat)
            _data.Add("Imports Animals P lbs acre", MissingFloat)
            _data.Add("Imports Animals K lbs acre", MissingFloat)
        End If

        'misc imports
        'set running total variables to 0
        totMiscImportN = 0.0
        totMiscImportP = 0.0
        totMiscImportK = 0.0
        ' Bedding and other imports follow the feed pattern without dry matter; their sums are the
        ' last to join the combined import totals before the total keys are written.
        If ds.Tables("PurchasedBedding&OtherImports").Rows.Count > 0 Then
            For Each r As DataRow In ds.Tables("PurchasedBedding&OtherImports").Rows
                'get current row NPK values
                tN = CSng(r.Item("N"))
                tP = CSng(r.Item("P"))
                tK = CSng(r.Item("K"))
                'sum imports K N P
                totMiscImportN += tN 'total bedding and other imports nitrogen
                totMiscImportP += tP 'total bedding and other imports phosphorus
                totMiscImportK += tK 'total bedding and other imports potassium

                'copy data
                Dim _NPK As New NPK
                _NPK.Name = r.Item("Item").ToString.Trim
                _NPK.N = tN
                _NPK.P = tP
                _NPK.K = tK
                _MsIm.Add(_NPK)
            Next
            'write results to _data dictionary
            _data.Add("Imports Misc N tons", totMiscImportN)
            _data.Add("Imports Misc P tons", totMiscImportP)
            _data.Add("Imports Misc K tons", totMiscImportK)

            'Per acre application
            If manureAcres > 0 Then
                _data.Add("Imports Misc N lbs manure acre", totMiscImportN * tonsToLbs / manureAcres)
                _data.Add("Imports Misc P lbs manure acre", totMiscImportP * tonsToLbs / manureAcres)
                _data.Add("Imports Misc K lbs manure acre", totMiscImportK * tonsToLbs / manureAcres)
            Else
                _data.Add("Imports Misc N lbs manure acre", MissingFloat)
                _data.Add("Imports Misc P lbs manure acre", MissingFloat)
                _data.Add("Imports Misc K lbs manure acre", MissingFloat)
            End If
            If tillableAcres > 0 Then
                _data.Add("Imports Misc N lbs acre", totMiscImportN * tonsToLbs / tillableAcres)
                _data.Add("Imports Misc P lbs acre", totMiscImportP * tonsToLbs / tillableAcres)
                _data.Add("Imports Misc K lbs acre", totMiscImportK * tonsToLbs / tillableAcres)
            Else
                _data.Add("Imports Misc N lbs acre", MissingFloat)
                _data.Add("Imports Misc P lbs acre", MissingFloat)
                _data.Add("Imports Misc K lbs acre", MissingFloat)
            End If

            'sum into combined totals
            totalImportN += totMiscImportN
            totalImportP += totMiscImportP
            totalImportK += totMiscImportK
        Else
            _data.Add("Imports Misc N tons", MissingFloat)
            _data.Add("Imports Misc P tons", MissingFloat)
            _data.Add("Imports Misc K tons", MissingFloat)
            _data.Add("Imports Misc N lbs manure acre", MissingFloat)
            _data.Add("Imports Misc P lbs manure acre", MissingFloat)
            _data.Add("Imports Misc K lbs manure acre", MissingFloat)
            _data.Add("Imports Misc N lbs acre", MissingFloat)
            _data.Add("Imports Misc P lbs acre", MissingFloat)
            _data.Add("Imports Misc K lbs acre", MissingFloat)
        End If

        'combined imports
        If totalImportN + totalImportP + totalImportK > 0 Then
            ' Combined import keys are written only when N + P + K is above 0, so a farm with no
            ' import rows, or whose entries cancel out, gets MissingFloat here even though the
            ' totals themselves are still used below.
            _data.Add("Imports Total N tons", totalImportN)
            _data.Add("Imports Total P tons", totalImportP)
            _data.Add("Imports Total K tons", totalImportK)

            'Per acre application
            If manureAcres > 0 Then
                _data.Add("Imports Total N lbs manure acre", totalImportN * tonsToLbs / manureAcres)
                ' The P key for manure acres has no space between lbs and manure, in both
                ' branches.
                _data.Add("Imports Total P lbsmanure acre", totalImportP * tonsToLbs / manureAcres)
                _data.Add("Imports Total K lbs manure acre", totalImportK * tonsToLbs / manureAcres)
            Else
                _data.Add("Imports Total N lbs manure acre", MissingFloat)
                _data.Add("Imports Total P lbsmanure acre", MissingFloat)
                _data.Add("Imports Total K lbs manure acre", MissingFloat)
            End If
            If tillableAcres > 0 Then
                _data.Add("Imports Total N lbs acre", totalImportN * tonsToLbs / tillableAcres)
                _data.Add("Imports Total P lbs acre", totalImportP * tonsToLbs / tillableAcres)
                _data.Add("Imports Total K lbs acre", totalImportK * tonsToLbs / tillableAcres)
            Else
                _data.Add("Imports Total N lbs acre", MissingFloat)
                _data.Add("Imports Total P lbs acre", MissingFloat)
                _data.Add("Imports Total K lbs acre", MissingFloat)
            End If
        Else
            _data.Add("Imports Total N tons", MissingFloat)
            _data.Add("Imports Total P tons", MissingFloat)
            _data.Add("Imports Total K tons", MissingFloat)
            _data.Add("Imports Total N lbs manure acre", MissingFloat)
            _data.Add("Imports Total P lbsmanure acre", MissingFloat)
            _data.Add("Imports Total K lbs manure acre", MissingFloat)
            _data.Add("Imports Total N lbs acre", MissingFloat)
            _data.Add("Imports Total P lbs acre", MissingFloat)
            _data.Add("Imports Total K lbs acre", MissingFloat)
        End If


        'Milk Export
        Dim milkN As Single = 0.0
        Dim milkprot As Single
        Dim milkP As Single = 0.0
        Dim milkK As Single = 0.0
        ' Milk figures need at least one MilkSold row with a non-null Milk, lbs/year value in its
        ' first row; only that first row is read. When this holds, total milk lbs and milk protein
        ' are stored even if milklbs is 0, in which case the nine nutrient keys become
        ' MissingFloat.
        If ds.Tables("MilkSold").Rows.Count > 0 AndAlso Not IsDBNull(ds.Tables("milksold").Rows(0)("Milk, lbs/year")) Then
            ' The table is named MilkSold in the test and milksold here; DataSet table lookup
            ' falls back to a case-insensitive match when there is no exact one, so both reach the
            ' same table as long as only one table matches that way.
            milklbs = CSng(ds.Tables("milksold").Rows(0)("Milk, lbs/year"))
            _data.Add("total milk lbs", milklbs)
            ' MilkValue results are stored as returned; the N, P and K results are treated as
            ' tons, since they are added to the export totals and converted with tonsToLbs like
            ' the other categories.
            milkprot = MilkValue(ds, "Milk Protein (%)")
            _data.Add("milk protein", milkprot)
            If milklbs > 0 Then
                milkN = MilkValue(ds, "N")
                milkP = MilkValue(ds, "P")
                milkK = MilkValue(ds, "K")

                _data.Add("Exports Milk N tons", milkN)
                _data.Add("Exports Milk P tons", milkP)
                _data.Add("Exports Milk K tons", milkK)

                'copy data
                Dim _NPK As New NPK
                ' The milk detail list gets a single unnamed entry, while the other lists get one
                ' entry per row.
                _NPK.Name = String.Empty
                _NPK.N = milkN
                _NPK.P = milkP
                _NPK.K = milkK
                _MilkEx.Add(_NPK)

                'Per acre application
                If manureAcres > 0 Then
                    _data.Add("Exports Milk N lbs manure acre", milkN * tonsToLbs / manureAcres)
                    _data.Add("Exports Milk P lbs manure acre", milkP * tonsToLbs / manureAcres)
                    _data.Add("Exports Milk K lbs manure acre", milkK * tonsToLbs / manureAcres)
                Else
                    _data.Add("Exports Milk N lbs manure acre", MissingFloat)
                    _data.Add("Exports Milk P lbs manure acre", MissingFloat)
                    _data.Add("Exports Milk K lbs manure acre", MissingFloat)
                End If
                If tillableAcres > 0 Then
                    _data.Add("Exports Milk N lbs acre", milkN * tonsToLbs / tillableAcres)
                    _data.Add("Exports Milk P lbs acre", milkP * tonsToLbs / tillableAcres)
                    _data.Add("Exports Milk K lbs acre", milkK * tonsToLbs / tillableAcres)
                Else
                    _data.Add("Exports Milk N lbs acre", MissingFloat)
                    _data.Add("Exports Milk P lbs acre", MissingFloat)
                    _data.Add("Exports Milk K lbs acre", MissingFloat)
                End If

                'sum into combined totals
                totalExportN += milkN
                totalExportP += milkP
                totalExportK += milkK
            Else
                ' Here a MilkSold row exists but the yearly pounds are 0 or less, so milkN, milkP
                ' and milkK stay 0 and the milk shares further down fall to MissingFloat.
                _data.Add("Exports Milk N tons", MissingFloat)
                _data.Add("Exports Milk P tons", MissingFloat)
                _data.Add("Exports Milk K tons", MissingFloat)
                _data.Add("Exports Milk N lbs manure acre", MissingFloat)
                _data.Add("Exports Milk P lbs manure acre", MissingFloat)
                _data.Add("Exports Milk K lbs manure acre", MissingFloat)
                _data.Add("Exports Milk N lbs acre", MissingFloat)
                _data.Add("Exports Milk P lbs acre", MissingFloat)
                _data.Add("Exports Milk K lbs acre", MissingFloat)
            End If
        Else
            ' Without a usable MilkSold value all eleven milk keys are MissingFloat and milklbs
            ' stays 0.
            _data.Add("Exports Milk N tons", MissingFloat)
            _data.Add("Exports Milk P tons", MissingFloat)
            _data.Add("Exports Milk K tons", MissingFloat)
            _data.Add("Exports Milk N lbs manure acre", MissingFloat)
            _data.Add("Exports Milk P lbs manure acre", MissingFloat)
            _data.Add("Exports Milk K lbs manure acre", MissingFloat)
            _data.Add("Exports Milk N lbs acre", MissingFloat)
            _data.Add("Exports Milk P lbs acre", MissingFloat)
            _data.Add("Exports Milk K lbs acre", MissingFloat)

            _data.Add("total milk lbs", MissingFloat)
            _data.Add("milk protein", MissingFloat)
        End If

        'Animal exports
        'set running total variables to 0
        Dim totAnimalExportN As Single = 0.0
        Dim totAnimalExportP As Single = 0.0
        Dim totAnimalExportK As Single = 0.0
        ' Animal exports repeat the import derivation against the Export listing, loading
        ' AnimalsNPK.xml again into their own DataSet.
        If ds.Tables("AnimalExports").Rows.Count > 0 Then

            'setup xml and get listing of animals
            Dim animalXml As DataSet = New DataSet
            animalXml.ReadXml(iPath)

            Dim dvAnimalsDescs As Dictionary(Of Integer, String) = GetAnimalsListFromXML("Export")

            'import xml data of animal types
            Dim AnimalList As New DataView(animalXml.Tables(0))

            For Each r As DataRow In ds.Tables("AnimalExports").Rows
                'lookup animal data in AnimalsNPK.xml
                Dim am As NPK = LookupAnimalNPK(AnimalList, dvAnimalsDescs, r.Item(0), CSng(r.Item(3)))

                tN = CSng(r.Item(2)) * CSng(r.Item(3)) * (am.N / 100) / tonsToLbs
                tP = CSng(r.Item(2)) * CSng(r.Item(3)) * (am.P / 100) / tonsToLbs
                tK = CSng(r.Item(2)) * CSng(r.Item(3)) * (am.K / 100) / tonsToLbs
                'sum exports K N P
                totAnimalExportN += tN
                totAnimalExportP += tP
                totAnimalExportK += tK
                'copy data
                Dim _NPK As New NPK
                ' CStr on a DBNull Description raises an exception, which is caught so the entry
                ' gets an empty name; any other failure of the conversion or trim lands in the
                ' same Catch.
                Try
                    _NPK.Name = CStr(r.Item("Description")).Trim
                Catch ex As Exception
                    _NPK.Name = ""
                End Try
                _NPK.N = tN
                _NPK.P = tP
                _NPK.K = tK
                _AnEx.Add(_NPK)

            Next
            'write results to _data dictionary
            _data.Add("Exports Animals N tons", totAnimalExportN)
            _data.Add("Exports Animals P tons", totAnimalExportP)
            _data.Add("Exports Animals K tons", totAnimalExportK)

            'Per acre application
            If manureAcres > 0 Then
                _data.Add("Exports Animals N lbs manure acre", totAnimalExportN * tonsToLbs / manureAcres)
                _data.Add("Exports Animals P lbs manure acre", totAnimalExportP * tonsToLbs / manureAcres)
                _data.Add("Exports Animals K lbs manure acre", totAnimalExportK * tonsToLbs / manureAcres)
            Else
                _data.Add("Exports Animals N lbs manure acre", MissingFloat)
                _data.Add("Exports Animals P lbs manure acre", MissingFloat)
                _data.Add("Exports Animals K lbs manure acre", MissingFloat)
            End If
            If tillableAcres > 0 Then
                _data.Add("Exports Animals N lbs acre", totAnimalExportN * tonsToLbs / tillableAcres)
                _data.Add("Exports Animals P lbs acre", totAnimalExportP * tonsToLbs / tillableAcres)
                _data.Add("Exports Animals K lbs acre", totAnimalExportK * tonsToLbs / tillableAcres)
            Else
                _data.Add("Exports Animals N lbs acre", MissingFloat)
                _data.Add("Exports Animals P lbs acre", MissingFloat)
                _data.Add("Exports Animals K lbs acre", MissingFloat)
            End If

            'sum into combined totals
            totalExportN += totAnimalExportN
            totalExportP += totAnimalExportP
            totalExportK += totAnimalExportK
        Else
            _data.Add("Exports Animals N tons", MissingFloat)
            _data.Add("Exports Animals P tons", MissingFloat)
            _data.Add("Exports Animals K tons", MissingFloat)
            _data.Add("Exports Animals N lbs manure acre", MissingFloat)
            _data.Add("Exports Animals P lbs manure acre", MissingFloat)
            _data.Add("Exports Animals K lbs manure acre", MissingFloat)
            _data.Add("Exports Animals N lbs acre", MissingFloat)
            _data.Add("Exports Animals P lbs acre", MissingFloat)
            _data.Add("Exports Animals K lbs acre", MissingFloat)
        End If

        'Crop exports
        'set running total variables to 0
        Dim totCropExportN As Single = 0.0
        Dim totCropExportP As Single = 0.0
        Dim totCropExportK As Single = 0.0
        Dim totalCropDMTons As Single = 0.0
        Dim totalCropDMForageTons As Single = 0.0
        Dim t As Single

        ' Crop exports also total dry matter because the tonnage sold is subtracted from on-farm
        ' production later to get the feed kept on the farm.
        If ds.Tables("CropExports").Rows.Count > 0 Then
            For Each r As DataRow In ds.Tables("CropExports").Rows
                'get current row NPK values
                tN = CSng(r.Item("N"))
                tP = CSng(r.Item("P"))
                tK = CSng(r.Item("K"))
                ' the total N, P and K values.
                totCropExportN += tN
                totCropExportP += tP
                totCropExportK += tK
                t = CSng(r.Item("Tons/yr")) * (CSng(r.Item("% DM")) / 100)
                ' For example 120 tons/yr at 85 % DM adds 102 tons to totalCropDMTons, and also to
                ' totalCropDMForageTons when Feed Type is forage in any letter case.
                totalCropDMTons += t
                If r.Item("Feed Type").ToString.ToLower = "forage" Then totalCropDMForageTons += t
                'copy data
                Dim _NPK As New NPK
                _NPK.Name = r.Item("Item").ToString.Trim
                _NPK.N = tN
                _NPK.P = tP
                _NPK.K = tK
                _CropEx.Add(_NPK)
            Next
            'write results to _data dictionary
            _data.Add("Exports Crops N tons", totCropExportN)
            _data.Add("Exports Crops P tons", totCropExportP)
            _data.Add("Exports Crops K tons", totCropExportK)
            'Per acre application
            If manureAcres > 0 Then
                _data.Add("Exports Crops N lbs manure acre", totCropExportN * tonsToLbs / manureAcres)
                _data.Add("Exports Crops P lbs manure acre", totCropExportP * tonsToLbs / manureAcres)
                _data.Add("Exports Crops K lbs manure acre", totCropExportK * tonsToLbs / manureAcres)
            Else
                _data.Add("Exports Crops N lbs manure acre", MissingFloat)
                _data.Add("Exports Crops P lbs manure acre", MissingFloat)
                _data.Add("Exports Crops K lbs manure acre", MissingFloat)
            End If
            If tillableAcres > 0 Then
                _data.Add("Exports Crops N lbs acre", totCropExportN * tonsToLbs / tillableAcres)
                _data.Add("Exports Crops P lbs acre", totCropExportP * tonsToLbs / tillableAcres)
                _data.Add("Exports Crops K lbs acre", totCropExportK * tonsToLbs / tillableAcres)
            Else
                _data.Add("Exports Crops N lbs acre", MissingFloat)
                _data.Add("Exports Crops P lbs acre", MissingFloat)
                _data.Add("Exports Crops K lbs acre", MissingFloat)
            End If

            'sum into combined totals
            totalExportN += totCropExportN
            totalExportP += totCropExportP
            totalExportK += totCropExportK

            'additional elements needed to compute fertilization values
            _data.Add("Crops Sold DM tons", totalCropDMTons)
            ' The Crops Sold keys repeat the crop N, P and K tons and add the dry-matter totals.
            ' The FPF and All feeds subtractions below use the locals, not these keys, so with an
            ' empty table the locals stay 0 and nothing is subtracted even though the keys hold
            ' MissingFloat.
            _data.Add("Crops Sold DM forage", totalCropDMForageTons)
            _data.Add("Crops Sold N", totCropExportN)
            _data.Add("Crops Sold P", totCropExportP)
            _data.Add("Crops Sold K", totCropExportK)
        Else
            _data.Add("Exports Crops N tons", MissingFloat)
            _data.Add("Exports Crops P tons", MissingFloat)
            _data.Add("Exports Crops K tons", MissingFloat)
            _data.Add("Exports Crops N lbs manure acre", MissingFloat)
            _data.Add("Exports Crops P lbs manure acre", MissingFloat)
            _data.Add("Exports Crops K lbs manure acre", MissingFloat)
            _data.Add("Exports Crops N lbs acre", MissingFloat)
            _data.Add("Exports Crops P lbs acre", MissingFloat)
            _data.Add("Exports Crops K lbs acre", MissingFloat)


            'additional data for fertilization recommendations
            _data.Add("Crops Sold DM tons", MissingFloat)
            _data.Add("Crops Sold DM forage", MissingFloat)
            _data.Add("Crops Sold N", MissingFloat)
            _data.Add("Crops Sold P", MissingFloat)
            _data.Add("Crops Sold K", MissingFloat)
        End If

        'manure and other exports
        Dim totMiscExportN, totMiscExportK, totMiscExportP As Single
        'set running total variables to 0
        totMiscExportK = 0.0
        totMiscExportN = 0.0
        totMiscExportP = 0.0
        ' Manure and other exports follow the same summing pattern and are the last category added
        ' into the export totals before the combined export keys.
        If ds.Tables("Manure&OtherExports").Rows.Count > 0 Then
            For Each r As DataRow In ds.Tables("Manure&OtherExports").Rows
                'get current row NPK values
                tN = CSng(r.Item("N"))
                tP = CSng(r.Item("P"))
                tK = CSng(r.Item("K"))
                'sum exports K N P
                totMiscExportN += tN
                totMiscExportP += tP
                totMiscExportK += tK
                'copy data
                Dim _NPK As New NPK
                _NPK.Name = r.Item("Item").ToString.Trim
                _NPK.N = tN
                _NPK.P = tP
                _NPK.K = tK
                _MsEx.Add(_NPK)
            Next
            'write results to _data dictionary
            _data.Add("Exports Misc N tons", totMiscExportN)
            _data.Add("Exports Misc P tons", totMiscExportP)
            _data.Add("Exports Misc K tons", totMiscExportK)

            'Per acre application
            If manureAcres > 0 Then
                _data.Add("Exports Misc N lbs manure acre", totMiscExportN * tonsToLbs / manureAcres)
                _data.Add("Exports Misc P lbs manure acre", totMiscExportP * tonsToLbs / manureAcres)
                _data.Add("Exports Misc K lbs manure acre", totMiscExportK * tonsToLbs / manureAcres)
            Else
                _data.Add("Exports Misc N lbs manure acre", MissingFloat)
                _data.Add("Exports Misc P lbs manure acre", MissingFloat)
                _data.Add("Exports Misc K lbs manure acre", MissingFloat)
            End If
            If tillableAcres > 0 Then
                _data.Add("Exports Misc N lbs acre", totMiscExportN * tonsToLbs / tillableAcres)
                _data.Add("Exports Misc P lbs acre", totMiscExportP * tonsToLbs / tillableAcres)
                _data.Add("Exports Misc K lbs acre", totMiscExportK * tonsToLbs / tillableAcres)
            Else
                _data.Add("Exports Misc N lbs acre", MissingFloat)
                _data.Add("Exports Misc P lbs acre", MissingFloat)
                _data.Add("Exports Misc K lbs acre", MissingFloat)
            End If


            'sum into combined totals
            totalExportN += totMiscExportN
            totalExportP += totMiscExportP
            totalExportK += totMiscExportK
        Else
            _data.Add("Exports Misc N tons", MissingFloat)
            _data.Add("Exports Misc P tons", MissingFloat)
            _data.Add("Exports Misc K tons", MissingFloat)
            _data.Add("Exports Misc N lbs manure acre", MissingFloat)
            _data.Add("Exports Misc P lbs manure acre", MissingFloat)
            _data.Add("Exports Misc K lbs manure acre", MissingFloat)
            _data.Add("Exports Misc N lbs acre", MissingFloat)
            _data.Add("Exports Misc P lbs acre", MissingFloat)
            _data.Add("Exports Misc K lbs acre", MissingFloat)
        End If

        'combined exports
        If totalExportN + totalExportP + totalExportK > 0 Then
            ' These three tons values are stored as text formatted to two decimals with the
            ' current culture's separator, so 12.348 becomes 12.35, while the other tons keys hold
            ' numbers; code reading them must convert from string. The per-acre keys below still
            ' use the unrounded Singles, and the else branch stores MissingFloat.
            _data.Add("Exports Total N tons", totalExportN.ToString("0.00"))
            _data.Add("Exports Total P tons", totalExportP.ToString("0.00"))
            _data.Add("Exports Total K tons", totalExportK.ToString("0.00"))

            'Per acre application
            If manureAcres > 0 Then
                _data.Add("Exports Total N lbs manure acre", totalExportN * tonsToLbs / manureAcres)
                _data.Add("Exports Total P lbs manure acre", totalExportP * tonsToLbs / manureAcres)
                _data.Add("Exports Total K lbs manure acre", totalExportK * tonsToLbs / manureAcres)
            Else
                _data.Add("Exports Total N lbs manure acre", MissingFloat)
                _data.Add("Exports Total P lbs manure acre", MissingFloat)
                _data.Add("Exports Total K lbs manure acre", MissingFloat)
            End If
            If tillableAcres > 0 Then
                _data.Add("Exports Total N lbs acre", totalExportN * tonsToLbs / tillableAcres)
                _data.Add("Exports Total P lbs acre", totalExportP * tonsToLbs / tillableAcres)
                _data.Add("Exports Total K lbs acre", totalExportK * tonsToLbs / tillableAcres)
            Else
                _data.Add("Exports Total N lbs acre", MissingFloat)
                _data.Add("Exports Total P lbs acre", MissingFloat)
                _data.Add("Exports Total K lbs acre", MissingFloat)
            End If
        Else
            _data.Add("Exports Total N tons", MissingFloat)
            _data.Add("Exports Total P tons", MissingFloat)
            _data.Add("Exports Total K tons", MissingFloat)
            _data.Add("Exports Total N lbs manure acre", MissingFloat)
            _data.Add("Exports Total P lbs manure acre", MissingFloat)
            _data.Add("Exports Total K lbs manure acre", MissingFloat)
            _data.Add("Exports Total N lbs acre", MissingFloat)
            _data.Add("Exports Total P lbs acre", MissingFloat)
            _data.Add("Exports Total K lbs acre", MissingFloat)
        End If


        'nutrients remaining: total imports minus total exports
        Dim remainingP, remainingN, remainingK As Single

        ' Remaining nutrients are total imports minus total exports and may be negative; 30 tons
        ' of N imported and 18 exported leaves 12 tons. They are computed even when the combined
        ' keys above were MissingFloat, because the underlying totals still hold their sums.
        remainingN = totalImportN - totalExportN
        remainingP = totalImportP - totalExportP
        remainingK = totalImportK - totalExportK
        _data.Add("Tons Remaining N", remainingN)
        _data.Add("Tons Remaining P", remainingP)
        _data.Add("Tons Remaining K", remainingK)

        'lbs per acre N, P, P2O5, K and K2O
        If manureAcres > 0 Then
            ' Per-acre remaining values use the same tons-to-pounds conversion as the category
            ' keys; a negative remainder stays negative.
            _data.Add("Lbs Remaining per manure acre N", remainingN * tonsToLbs / manureAcres)
            _data.Add("Lbs Remaining per manure acre P", remainingP * tonsToLbs / manureAcres)
            ' P2O5 and K2O multiply elemental pounds by 2.3 and 1.2, the usual oxide conversion
            ' factors, so 100 lbs of P per acre is reported as 230 lbs of P2O5 and 100 lbs of K as
            ' 120 lbs of K2O.
            _data.Add("Lbs Remaining per manure acre P2O5", remainingP * tonsToLbs * 2.3F / manureAcres)
            _data.Add("Lbs Remaining per manure acre K", remainingK * tonsToLbs / manureAcres)
            _data.Add("Lbs Remaining per manure acre K2O", remainingK * tonsToLbs * 1.2F / manureAcres)
        Else
            _data.Add("Lbs Remaining per manure acre N", MissingFloat)
            _data.Add("Lbs Remaining per manure acre P", MissingFloat)
            _data.Add("Lbs Remaining per manure acre P2O5", MissingFloat)
            _data.Add("Lbs Remaining per manure acre K", MissingFloat)
            _data.Add("Lbs Remaining per manure acre K2O", MissingFloat)
        End If
        If tillableAcres > 0 Then
            _data.Add("Lbs Remaining per acre N", remainingN * tonsToLbs / tillableAcres)
            _data.Add("Lbs Remaining per acre P", remainingP * tonsToLbs / tillableAcres)
            _data.Add("Lbs Remaining per acre P2O5", remainingP * tonsToLbs * 2.3F / tillableAcres)
            _data.Add("Lbs Remaining per acre K", remainingK * tonsToLbs / tillableAcres)
            _data.Add("Lbs Remaining per acre K2O", remainingK * tonsToLbs * 1.2F / tillableAcres)
        Else
            _data.Add("Lbs Remaining per acre N", MissingFloat)
            _data.Add("Lbs Remaining per acre P", MissingFloat)
            _data.Add("Lbs Remaining per acre P2O5", MissingFloat)
            _data.Add("Lbs Remaining per acre K", MissingFloat)
            _data.Add("Lbs Remaining per acre K2O", MissingFloat)
        End If

        'share of each source in the import and export totals
        If totFeedN > 0 Then
            ' Each share is the category's tons over the matching combined total, stored as a
            ' fraction despite the % in the key; 6 tons of feed N out of 24 imported gives 0.25.
            ' The guard tests the category, not the total, so a category of 0 or less stores
            ' MissingFloat.
            _data.Add("%N from Feed", totFeedN / totalImportN)
        Else
            _data.Add("%N from Feed", MissingFloat)
        End If
        If totFertN > 0 Then
            _data.Add("%N from Fertilizer", totFertN / totalImportN)
        Else
            _data.Add("%N from Fertilizer", MissingFloat)
        End If

        If totAnimalImportN > 0 Then
            _data.Add("%N from Animal Import", totAnimalImportN / totalImportN)
        Else
            _data.Add("%N from Animal Import", MissingFloat)
        End If

        If totMiscImportN > 0 Then
            _data.Add("%N from Misc Import", totMiscImportN / totalImportN)
        Else
            _data.Add("%N from Misc Import", MissingFloat)
        End If

        ' Export shares divide by the export totals the same way; milk N is 0 when no milk was
        ' sold, which sends the milk share to MissingFloat.
        If milkN > 0 Then
            _data.Add("%N milk export", milkN / totalExportN)
        Else
            _data.Add("%N milk export", MissingFloat)
        End If
        If totAnimalExportN > 0 Then
            _data.Add("%N Animal export", totAnimalExportN / totalExportN)
        Else
            _data.Add("%N Animal export", MissingFloat)
        End If
        If totCropExportN > 0 Then
            _data.Add("%N Crop export", totCropExportN / totalExportN)
        Else
            _data.Add("%N Crop export", MissingFloat)
        End If
        If totMiscExportN > 0 Then
            _data.Add("%N from misc export", totMiscExportN / totalExportN)
        Else
            _data.Add("%N from misc export", MissingFloat)
        End If

        ' The P and K shares repeat the N shares for the other two nutrients, with some key names
        ' in lowercase, such as feed and fertilizer, so readers must match each key's own casing.
        If totFeedP > 0 Then
            _data.Add("%P from feed", totFeedP / totalImportP)
        Else
            _data.Add("%P from feed", MissingFloat)
        End If
        If totFertP > 0 Then
            _data.Add("%P from fertilizer", totFertP / totalImportP)
        Else
            _data.Add("%P from fertilizer", MissingFloat)
        End If
        If totAnimalImportP > 0 Then
            _data.Add("%P from Animal Import", totAnimalImportP / totalImportP)
        Else
            _data.Add("%P from Animal Import", MissingFloat)
        End If
        If totMiscImportP > 0 Then
            _data.Add("%P from Misc Import", totMiscImportP / totalImportP)
        Else
            _data.Add("%P from Misc Import", MissingFloat)
        End If

        If milkP > 0 Then
            _data.Add("%P milk export", milkP / totalExportP)
        Else
            _data.Add("%P milk export", MissingFloat)
        End If
        If totAnimalExportP > 0 Then
            _data.Add("%P Animal export", totAnimalExportP / totalExportP)
        Else
            _data.Add("%P Animal export", MissingFloat)
        End If
        If totCropExportP > 0 Then
            _data.Add("%P Crop export", totCropExportP / totalExportP)
        Else
            _data.Add("%P Crop export", MissingFloat)
        End If
        If totMiscExportP > 0 Then
            _data.Add("%P from misc export", totMiscExportP / totalExportP)
        Else
            _data.Add("%P from misc export", MissingFloat)
        End If

        If totFeedK > 0 Then
            _data.Add("%K from feed", totFeedK / totalImportK)
        Else
            _data.Add("%K from feed", MissingFloat)
        End If
        If totFertK > 0 Then
            _data.Add("%K from fertilizer", totFertK / totalImportK)
        Else
            _data.Add("%K from fertilizer", MissingFloat)
        End If
        If totAnimalImportK > 0 Then
            _data.Add("%K from Animal Import", totAnimalImportK / totalImportK)
        Else
            _data.Add("%K from Animal Import", MissingFloat)
        End If
        If totMiscImportK > 0 Then
            _data.Add("%K from Misc Import", totMiscImportK / totalImportK)
        Else
            _data.Add("%K from Misc Import", MissingFloat)
        End If

        If milkK > 0 Then
            _data.Add("%K milk export", milkK / totalExportK)
        Else
            _data.Add("%K milk export", MissingFloat)
        End If
        If totAnimalExportK > 0 Then
            _data.Add("%K Animal export", totAnimalExportK / totalExportK)
        Else
            _data.Add("%K Animal export", MissingFloat)
        End If
        If totCropExportK > 0 Then
            _data.Add("%K Crop export", totCropExportK / totalExportK)
        Else
            _data.Add("%K Crop export", MissingFloat)
        End If
        If totMiscExportK > 0 Then
            _data.Add("%K from misc export", totMiscExportK / totalExportK)
        Else
            _data.Add("%K from misc export", MissingFloat)
        End If

        'number of animal units
        Dim animalWeightTotal As Double = milkingNumber * milkingWeight + heifers0Number * heifers0Weight + heifers1Number * heifers1Weight + heifersNumber * heifersWeight + bullsNumber * bullsWeight + otherNumber * otherWeight + animal1Number * animal1Weight + animal2Number * animal2Weight + animal3Number * animal3Weight
        ' The weight total above is built from Integer products and an Integer sum, converted to
        ' Double only at the end. A herd whose total live weight passes Integer.MaxValue raises an
        ' OverflowException there. One animal unit is lbsPerAnimalUnit pounds of live weight. For
        ' example, 100 cows at 1,400 lbs plus 50 heifers at 800 lbs total 180,000 lbs, which is
        ' 180 animal units.
        Dim animalunits As Single = CSng(animalWeightTotal / lbsPerAnimalUnit)
        ' animalunits is the numerator of both animal density keys and the divisor of the
        ' per-animal-unit figures further down, each guarded by animalunits > 0.
        _data.Add("Animal Units", animalunits)

        Dim AnimalDensity, heifersPerCow, milkPerCow As Double
        If milkingNumber > 0 Then
            ' The heifer ratio counts all three heifer groups against milking cows with floating
            ' division, so 45 + 30 + 15 heifers over 100 cows gives 0.9; with no milking cows it
            ' is stored as 0, not MissingFloat.
            heifersPerCow = (heifers0Number + heifers1Number + heifersNumber) / milkingNumber
        Else
            heifersPerCow = 0
        End If
        _data.Add("cowtoheifer", heifersPerCow)

        If milkingNumber > 0 Then
            ' Milk per cow divides the yearly pounds by the milking count, so 2,400,000 lbs over
            ' 100 cows gives 24,000 lbs per cow; with no cows it is 0.
            milkPerCow = milklbs / milkingNumber
        Else
            milkPerCow = 0
        End If
        _data.Add("Milk (lbs/cow/year)", milkPerCow)

        If manureAcres > 0 Then
            ' Density is animal units per acre, so 180 animal units on 300 manure acres gives 0.6;
            ' the same variable is reused for the tillable-acre figure.
            AnimalDensity = animalunits / manureAcres
            _data.Add("Animal Density (au/manure acre)", AnimalDensity)
        Else
            _data.Add("Animal Density (au/manure acre)", MissingFloat)
        End If

        If tillableAcres > 0 Then
            AnimalDensity = animalunits / tillableAcres
            _data.Add("Animal Density (au/acre)", AnimalDensity)
        Else
            _data.Add("Animal Density (au/acre)", MissingFloat)
        End If
        'get the largest legume acreage
        Dim legumeacre As Single = 0.0
        Dim rowAcres As Single = 0.0

        ' Only the single largest Acres value among rows with a positive % Legume is kept, not
        ' their sum: rows of 20, 35 and 10 legume acres give 35.
        For Each r As DataRow In ds.Tables("FarmCropProduction").Rows
            ' % Legume passes through CInt here but through CSng in the production loop below, so
            ' a share of 0.5 or less rounds to 0 and is skipped here while it still adds fixation
            ' there.
            If CInt(r.Item("% Legume")) > 0 Then
                rowAcres = CSng(r.Item("Acres"))
                If rowAcres > legumeacre Then legumeacre = rowAcres
            End If
        Next
        legumeAcres = legumeacre
        _data.Add("legumeCropAcres", legumeAcres)

        If tillableAcres > 0 Then
            ' legume% is a fraction of tillable acres, so 35 / 200 gives 0.175; with no tillable
            ' acres it is stored as 100 rather than MissingFloat.
            _data.Add("legume%", legumeAcres / tillableAcres)
        Else
            _data.Add("legume%", 100.0F)
        End If

        'milk production per acre
        Dim milkPerAcre As Double
        If manureAcres > 0 Then
            ' Milk production per acre is 0, not MissingFloat, when no milk was sold, because
            ' milklbs stays 0 while the acre guard still passes.
            milkPerAcre = milklbs / manureAcres
            _data.Add("Milk Production (lbs/manure acre)", milkPerAcre)
        Else
            _data.Add("Milk Production (lbs/manure acre)", MissingFloat)
        End If
        If tillableAcres > 0 Then
            milkPerAcre = milklbs / tillableAcres
            _data.Add("Milk Production (lbs/acre)", milkPerAcre)
        Else
            _data.Add("Milk Production (lbs/acre)", MissingFloat)
        End If

        'Crop Production Forage
        Dim adjustedDM, harvestedDM, NfixationFactor As Single
        Dim totAdjustedN As Single = 0.0
        Dim totAdjustedP As Single = 0.0
        Dim totAdjustedK As Single = 0.0
        Dim totHarvestedN As Single = 0.0
        Dim totHarvestedP As Single = 0.0
        Dim totHarvestedK As Single = 0.0
        Dim totAdjustedDM As Single = 0.0
        Dim totAdjustedForageDM As Single = 0.0
        Dim totHarvestedDM As Single = 0.0
        Dim totHarvestedForageDM As Single = 0.0
        Dim legumeNFixation As Single = 0.0
        ' Each FarmCropProduction row yields two dry-matter figures: harvested, from acres times
        ' yield only, and adjusted, which also adds the beginning inventory and subtracts the
        ' ending one. N comes from the crude-protein fraction, P and K from their fractions of dry
        ' matter.
        If ds.Tables("FarmCropProduction").Rows.Count > 0 Then
            For Each r As DataRow In ds.Tables("FarmCropProduction").Rows
                ' Acres, yield, both inventories and the three nutrient percentages go through
                ' CSng, so a null in any of them raises InvalidCastException; only Feed Type, the
                ' entry mode and Dry Matter % have defaults for null.
                Dim legumePct As Single = CSng(r.Item("% Legume"))
                Dim acres As Single = CSng(r.Item("Acres"))
                Dim cpFraction As Single = CSng(r.Item("CP (%DM)")) / 100
                Dim pFraction As Single = CSng(r.Item("P (%DM)")) / 100
                Dim kFraction As Single = CSng(r.Item("K (%DM)")) / 100

                Dim feedType As String
                ' A null Feed Type counts as forage and a null entry mode counts as dry; both are
                ' lowercased, so any entry mode text other than dry takes the as-fed branch.
                If IsDBNull(r.Item("Feed Type")) Then
                    feedType = "forage"
                Else
                    feedType = r.Item("Feed Type").ToString.ToLower
                End If
                Dim enteredAs As String
                If IsDBNull(r.Item("Yield & Inventory Entered as")) Then
                    enteredAs = "dry"
                Else
                    enteredAs = r.Item("Yield & Inventory Entered as").ToString.ToLower
                End If

                Dim yieldTons As Single = CSng(r.Item("Yield (t/a)"))
                Dim dmFraction As Single
                ' A null or zero Dry Matter % becomes a fraction of 1, so the as-fed branch then
                ' treats the yield as already dry; in the dry branch the fraction is used only in
                ' the legume fixation step.
                If IsDBNull(r.Item("Dry Matter %")) Then
                    dmFraction = 1
                Else
                    dmFraction = CSng(r.Item("Dry Matter %")) / 100
                End If
                If dmFraction = 0 Then dmFraction = 1
                Dim begInventory As Single = CSng(r.Item("Beg. Inventory (tons)"))
                Dim endInventory As Single = CSng(r.Item("End Inventory (tons)"))

                ' Dry entries are used as given: 10 acres at 3 t/a with 20 tons at the start and 5
                ' at the end give 30 harvested and 45 adjusted tons. As-fed entries scale yield
                ' and both inventories by the dry-matter fraction, so the same numbers at 35 % DM
                ' give 10.5 harvested and 15.75 adjusted tons.
                If enteredAs = "dry" Then
                    'production adjusted by inventory change
                    adjustedDM = acres * yieldTons + begInventory - endInventory

                    ' Adjusted dry matter can be negative when the ending inventory exceeds
                    ' production plus the starting one, and it is summed as is.
                    totAdjustedDM += adjustedDM 'total dm tons
                    If feedType = "forage" Then totAdjustedForageDM += adjustedDM
                    'sum n p k for crop productions
                    totAdjustedN += adjustedDM * cpFraction / 6.25F    ' 6.25 converts crude protein to N
                    totAdjustedP += adjustedDM * pFraction
                    totAdjustedK += adjustedDM * kFraction

                    'crop production: acres times yield
                    harvestedDM = acres * yieldTons
                    ' The harvested totals ignore inventory and are reported as Crop Production,
                    ' while the adjusted totals become the FPC keys and the base of the FPF keys.
                    totHarvestedDM += harvestedDM
                    'for forage only capture forage
                    If feedType = "forage" Then totHarvestedForageDM += harvestedDM
                    totHarvestedN += harvestedDM * cpFraction / 6.25F
                    totHarvestedP += harvestedDM * pFraction
                    totHarvestedK += harvestedDM * kFraction
                Else
                    'values entered as fed are adjusted by the dm
                    adjustedDM = acres * yieldTons * dmFraction + begInventory * dmFraction - endInventory * dmFraction

                    totAdjustedDM += adjustedDM 'total dm tons
                    If feedType = "forage" Then totAdjustedForageDM += adjustedDM
                    'sum n p k for crop productions
                    totAdjustedN += adjustedDM * cpFraction / 6.25F    ' 6.25 converts crude protein to N
                    totAdjustedP += adjustedDM * pFraction
                    totAdjustedK += adjustedDM * kFraction

                    'crop production: acres times yield
                    harvestedDM = acres * yieldTons * dmFraction
                    totHarvestedDM += harvestedDM
                    'for forage only capture forage
                    If feedType = "forage" Then totHarvestedForageDM += harvestedDM
                    totHarvestedN += harvestedDM * cpFraction / 6.25F
                    totHarvestedP += harvestedDM * pFraction
                    totHarvestedK += harvestedDM * kFraction
                End If

                'leguminous fixation
                If legumePct > 0 Then
                    If legumePct > 90 Then
                        NfixationFactor = 0.6F
                    Else
                        NfixationFactor = 0.36F
                    End If
                    ' Fixation uses factor 0.6 when the legume share is above 90 and 0.36 for any
                    ' smaller positive share, so exactly 90 gets 0.36. N tons = factor × acres ×
                    ' yield × CP fraction × dmFraction / 6.25. For example, 0.6 × 20 acres × 4 t/a
                    ' × 0.20 × 1 / 6.25 = 1.536 tons.
                    legumeNFixation += NfixationFactor * acres * yieldTons * cpFraction * dmFraction / 6.25F
                End If
            Next

            'FPF data
            _data.Add("FPF DM tons", totAdjustedDM - totalCropDMTons)
            ' FPF values are adjusted farm production minus crops sold, so 450 adjusted DM tons
            ' with 100 tons sold gives 350; there is no lower bound, so selling more than was
            ' produced gives a negative value.
            _data.Add("FPF DM forage", totAdjustedForageDM - totalCropDMForageTons)
            _data.Add("FPF N", totAdjustedN - totCropExportN)
            _data.Add("FPF P", totAdjustedP - totCropExportP)
            _data.Add("FPF K", totAdjustedK - totCropExportK)
            'crops Prod data
            _data.Add("Crop Production DM tons", totHarvestedDM)
            ' Crop Production keys hold the harvested totals, which leave inventories out.
            _data.Add("Crop Production DM forage tons", totHarvestedForageDM)
            _data.Add("Crop Production N tons", totHarvestedN)
            _data.Add("Crop Production P tons", totHarvestedP)
            _data.Add("Crop Production K tons", totHarvestedK)
            ' Adjusted total Prod Data
            _data.Add("FPC adj inv DM tons", totAdjustedDM)
            ' FPC adj inv keys hold the inventory-adjusted totals before crop sales are
            ' subtracted.
            _data.Add("FPC adj inv DM forage tons", totAdjustedForageDM)
            _data.Add("FPC adj inv N", totAdjustedN)
            _data.Add("FPC adj inv P", totAdjustedP)
            _data.Add("FPC adj inv K", totAdjustedK)
        Else
            'FPF data
            _data.Add("FPF DM tons", MissingFloat)
            ' Without production rows all fifteen production keys are MissingFloat, while the
            ' adjusted and harvested locals stay 0 for the sums below.
            _data.Add("FPF DM forage", MissingFloat)
            _data.Add("FPF N", MissingFloat)
            _data.Add("FPF P", MissingFloat)
            _data.Add("FPF K", MissingFloat)
            'crops Prod data
            _data.Add("Crop Production DM tons", MissingFloat)
            _data.Add("Crop Production DM forage tons", MissingFloat)
            _data.Add("Crop Production N tons", MissingFloat)
            _data.Add("Crop Production P tons", MissingFloat)
            _data.Add("Crop Production K tons", MissingFloat)
            ' Adjusted total Prod Data
            _data.Add("FPC adj inv DM tons", MissingFloat)
            _data.Add("FPC adj inv DM forage tons", MissingFloat)
            _data.Add("FPC adj inv N", MissingFloat)
            _data.Add("FPC adj inv P", MissingFloat)
            _data.Add("FPC adj inv K", MissingFloat)
        End If

        'Feed Purchases and farm production are combined for the summary.
        If totAdjustedDM > 0.0 Or totFeedDM > 0 Then

            ' All feeds adds purchased feed to the farm-kept figures, so 350 tons of farm DM kept
            ' plus 100 tons bought gives 450. The guard uses Or, so positive adjusted production
            ' or positive purchased dry matter is enough; the crop-sales subtraction can still
            ' leave a result negative.
            _data.Add("All feeds DM tons", totAdjustedDM - totalCropDMTons + totFeedDM)
            _data.Add("All feeds DM forage", totAdjustedForageDM - totalCropDMForageTons + totforDM)
            _data.Add("All feeds N", totAdjustedN - totCropExportN + totFeedN)
            _data.Add("All feeds P", totAdjustedP - totCropExportP + totFeedP)
            _data.Add("All feeds K", totAdjustedK - totCropExportK + totFeedK)
        Else
            _data.Add("All feeds DM tons", MissingFloat)
            _data.Add("All feeds DM forage", MissingFloat)
            _data.Add("All feeds N", MissingFloat)
            _data.Add("All feeds P", MissingFloat)
            _data.Add("All feeds K", MissingFloat)
        End If

        Dim totalfeeddm As Single
        ' totalfeeddm is the denominator of the six feed shares; when it is 0, Single division
        ' stores NaN or Infinity and no exception is raised. With 350 farm tons kept, 200 of them
        ' forage, plus 100 bought, 40 of them forage, the total is 450 and the shares are 0.22
        ' purchased, 0.089 purchased forage, 0.13 purchased grain, 0.78 farm feed, 0.44 farm
        ' forage and 0.33 farm grain.
        totalfeeddm = totAdjustedDM + totFeedDM - totalCropDMTons
        _data.Add("Purchased Feed%", totFeedDM / totalfeeddm)
        _data.Add("Purchased Forage%", totforDM / totalfeeddm)

        _data.Add("Purchased Grain%", (totFeedDM - totforDM) / totalfeeddm)
        _data.Add("Farm produced feed%", (totAdjustedDM - totalCropDMTons) / totalfeeddm)
        _data.Add("Farm produced forage%", (totAdjustedForageDM - totalCropDMForageTons) / totalfeeddm)
        ' Farm grain is farm feed minus farm forage, each already net of sales, so the purchased
        ' and farm-produced feed shares together make 1.
        _data.Add("Farm produced grain%", (totAdjustedDM - totalCropDMTons - totAdjustedForageDM + totalCropDMForageTons) / totalfeeddm)

        ' Per-animal-unit remaining pounds use the animal units from above, so 12 tons of N over
        ' 180 animal units is 12 × tonsToLbs / 180 pounds each; with no animal units the keys are
        ' MissingFloat.
        If animalunits > 0 Then
            _data.Add("Lbs Remaining per au N", remainingN * tonsToLbs / animalunits)
            _data.Add("Lbs Remaining per au P", remainingP * tonsToLbs / animalunits)
            _data.Add("Lbs Remaining per au K", remainingK * tonsToLbs / animalunits)
        Else
            _data.Add("Lbs Remaining per au N", MissingFloat)
            _data.Add("Lbs Remaining per au P", MissingFloat)
            _data.Add("Lbs Remaining per au K", MissingFloat)
        End If

        ' Per-cow remaining values fall back to 0 rather than MissingFloat when there are no
        ' milking cows.
        If milkingNumber > 0 Then
            _data.Add("Lbs Remaining per cow N", remainingN * tonsToLbs / milkingNumber)
            _data.Add("Lbs Remaining per cow P", remainingP * tonsToLbs / milkingNumber)
            _data.Add("Lbs Remaining per cow K", remainingK * tonsToLbs / milkingNumber)
        Else
            _data.Add("Lbs Remaining per cow N", 0.0F)
            _data.Add("Lbs Remaining per cow P", 0.0F)
            _data.Add("Lbs Remaining per cow K", 0.0F)
        End If

        ' These three are true percentages, multiplied by 100, unlike the fractional shares above:
        ' 12 of 30 tons of N remaining stores 40. The import total is divided without a test, so a
        ' zero total stores NaN or Infinity from Single division.
        _data.Add("% N remaining", remainingN / totalImportN * 100)
        _data.Add("% P remaining", remainingP / totalImportP * 100)
        _data.Add("% K remaining", remainingK / totalImportK * 100)

        ' A hundredweight is 100 lbs, so milklbs / 100 is the milk in cwt: 2,400,000 lbs is 24,000
        ' cwt, and 30 tons of imported N gives 30 × tonsToLbs / 24,000 lbs per cwt. With no milk
        ' all nine keys are 0. Several keys contain doubled spaces, which readers must match
        ' exactly.
        If milklbs > 0 Then
            _data.Add("Lbs Imported  per cwt milk  N", totalImportN * tonsToLbs / (milklbs / 100))
            _data.Add("Lbs Imported  per cwt milk P", totalImportP * tonsToLbs / (milklbs / 100))
            _data.Add("Lbs Imported  per cwt milk K", totalImportK * tonsToLbs / (milklbs / 100))
            _data.Add("Lbs Exported  per cwt milk  N", totalExportN * tonsToLbs / (milklbs / 100))
            _data.Add("Lbs Exported  per cwt milk P", totalExportP * tonsToLbs / (milklbs / 100))
            _data.Add("Lbs Exported  per cwt milk K", totalExportK * tonsToLbs / (milklbs / 100))
            _data.Add("Lbs Remaining  per cwt milk  N", remainingN * tonsToLbs / (milklbs / 100))
            _data.Add("Lbs Remaining  per cwt milk P", remainingP * tonsToLbs / (milklbs / 100))
            _data.Add("Lbs Remaining  per cwt milk K", remainingK * tonsToLbs / (milklbs / 100))
        Else
            _data.Add("Lbs Imported  per cwt milk  N", 0.0F)
            _data.Add("Lbs Imported  per cwt milk P", 0.0F)
            _data.Add("Lbs Imported  per cwt milk K", 0.0F)
            _data.Add("Lbs Exported  per cwt milk  N", 0.0F)
            _data.Add("Lbs Exported  per cwt milk P", 0.0F)
            _data.Add("Lbs Exported  per cwt milk K", 0.0F)
            _data.Add("Lbs Remaining  per cwt milk  N", 0.0F)
            _data.Add("Lbs Remaining  per cwt milk P", 0.0F)
            _data.Add("Lbs Remaining  per cwt milk K", 0.0F)
        End If

        'leguminous_n_fixation_lbs_per_tillable_acre
        Dim leguminous_n_fixation_lbs_per_tillable_acre, total_unaccounted_for_N_lbs_per_tillable_acre As Single
        Dim atmospheric_N_fixation_tons, atmos_ferts, tot_other_N_tons As Single
        Dim total_unaccounted_for_N_tons, total_unaccounted_for_N_lbs, total_unaccounted_for_N_lbs_per_au As Single
        Dim unaccounted_for_N_lbs_per_milking_cow, TotalNRemainPercent, N_fix_as_percentofNimports As Single
        ' The N accounting below adds two more sources to the remaining N: legume fixation from
        ' the crop loop and a flat atmospheric amount over all farm acres. The per-tillable-acre
        ' total starts at 0 and keeps 0 for its legume and atmospheric parts when there are no
        ' tillable acres.
        total_unaccounted_for_N_lbs_per_tillable_acre = 0
        total_unaccounted_for_N_tons = 0
        If tillableAcres > 0 Then
            ' Legume fixation tons are spread over tillable acres, so 1.536 tons over 200 acres
            ' gives 1.536 × tonsToLbs / 200 pounds per acre.
            leguminous_n_fixation_lbs_per_tillable_acre = legumeNFixation * tonsToLbs / tillableAcres
            total_unaccounted_for_N_lbs_per_tillable_acre = leguminous_n_fixation_lbs_per_tillable_acre
        End If

        'atmospheric N fixation: 8 lbs per farm acre
        atmospheric_N_fixation_tons = 8 * totalAcres / tonsToLbs
        ' Atmospheric N is 8 lbs for each acre of Total farm acres, converted to tons, so 300
        ' acres give 2,400 lbs; with totalAcres at 0 it is 0.
        _data.Add("AtmosNtons", atmospheric_N_fixation_tons)
        If tillableAcres > 0 Then
            ' The atmospheric pounds are then spread over tillable acres only: 2,400 lbs from 300
            ' farm acres over 200 tillable acres gives 12 lbs per acre. Without tillable acres
            ' AtmosNlbsa is 0, not MissingFloat.
            atmos_ferts = atmospheric_N_fixation_tons * tonsToLbs / tillableAcres
            total_unaccounted_for_N_lbs_per_tillable_acre += atmos_ferts
            _data.Add("AtmosNlbsa", atmos_ferts)
        Else
            atmos_ferts = 0.0
            _data.Add("AtmosNlbsa", atmos_ferts)
        End If

        'other N: atmospheric plus leguminous fixation
        tot_other_N_tons = atmospheric_N_fixation_tons + legumeNFixation
        ' TotOtherNlbsa is the per-tillable-acre sum of legume and atmospheric N built so far,
        ' stored before remaining N is added to the same variable below.
        _data.Add("TotOtherNTon", tot_other_N_tons)
        _data.Add("TotOtherNlbsa", total_unaccounted_for_N_lbs_per_tillable_acre)

        ' Unaccounted N is the non-purchased N plus the import-minus-export remainder, so 2 tons
        ' of other N plus 12 tons remaining gives 14 tons.
        total_unaccounted_for_N_tons = tot_other_N_tons + remainingN
        _data.Add("TotalNremainTons", total_unaccounted_for_N_tons)
        If tillableAcres > 0 Then
            ' The running per-acre variable now also takes the remaining N per tillable acre, so
            ' TotalNremainlbsa equals TotOtherNlbsa plus remaining pounds per acre; with no
            ' tillable acres the key is MissingFloat.
            total_unaccounted_for_N_lbs_per_tillable_acre += remainingN * tonsToLbs / tillableAcres
            _data.Add("TotalNremainlbsa", total_unaccounted_for_N_lbs_per_tillable_acre)
        Else
            _data.Add("TotalNremainlbsa", MissingFloat)
        End If
        'total_unaccounted_for_N_lbs_per_au
        total_unaccounted_for_N_lbs = total_unaccounted_for_N_tons * tonsToLbs
        ' Per-animal-unit unaccounted N divides the same pounds by animal units and falls back to
        ' MissingFloat when there are none.
        If animalunits > 0 Then
            total_unaccounted_for_N_lbs_per_au = total_unaccounted_for_N_lbs / animalunits
        Else
            total_unaccounted_for_N_lbs_per_au = MissingFloat
        End If
        _data.Add("TotalNremainAu", total_unaccounted_for_N_lbs_per_au)


        'per cow
        If milkingNumber > 0 Then
            ' Per-cow unaccounted N uses MissingFloat when there are no cows, while the per-cow
            ' remaining keys above use 0.
            unaccounted_for_N_lbs_per_milking_cow = total_unaccounted_for_N_lbs / milkingNumber
        Else
            unaccounted_for_N_lbs_per_milking_cow = MissingFloat
        End If
        _data.Add("TotalNremainCow", unaccounted_for_N_lbs_per_milking_cow)

        ' The unaccounted share is a fraction of all N entering the farm, purchased plus other: 14
        ' tons out of 30 + 2 gives 0.4375. Its denominator is not tested, so with no N coming in
        ' at all the Single division stores NaN.
        TotalNRemainPercent = total_unaccounted_for_N_tons / (totalImportN + tot_other_N_tons)
        _data.Add("%TotalNremain", TotalNRemainPercent)

        If legumeNFixation > 0 Then
            ' Legume fixation's share uses the same denominator, so 1.536 of 32 tons is 0.048;
            ' with no fixation it is MissingFloat.
            N_fix_as_percentofNimports = legumeNFixation / (totalImportN + tot_other_N_tons)
        Else
            N_fix_as_percentofNimports = MissingFloat
        End If
        _data.Add("%N from N fixation", N_fix_as_percentofNimports)

        'Set leguminous_N_fixation (same as N_fixation)
        _data.Add("Imports Nfixation tons", legumeNFixation)
        ' Legume fixation is also reported as an import category, in tons and per acre, using the
        ' key pattern of the other import sources, but it is not added into the combined import
        ' totals.
        If manureAcres > 0 Then
            _data.Add("Imports Nfixation lbs manure acre", legumeNFixation * tonsToLbs / manureAcres)
        Else
            _data.Add("Imports Nfixation lbs manure acre", MissingFloat)
        End If
        If tillableAcres > 0 Then
            ' atmos_ferts is reused here for legume fixation per tillable acre after its
            ' atmospheric value was already stored, so these statements must stay after the
            ' AtmosNlbsa key.
            atmos_ferts = legumeNFixation * tonsToLbs / tillableAcres
        Else
            atmos_ferts = MissingFloat
        End If
        _data.Add("Imports Nfixation lbs acre", atmos_ferts)

        'Set milk as undefined for dairy
        _data.Add("MUN", MissingFloat)


        ' farm type is fixed to dairy and MUN to MissingFloat; reaching the final Return True
        ' means every key above has been added to _data.
        _data.Add("farm type", "dairy")
        'Return True so we know everything worked this step
        Return True
    End Function

#End Region


End Module
