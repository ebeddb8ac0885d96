Option Explicit On
Imports System
Imports System.Data
Imports System.IO
Partial Public Module ReportGenerator

#Region "Build Report Data"

    ''' <summary>
    ''' Fills _data and the eight NPK lists from the input DataSet. It returns False only when
    ''' AnimalsNPK.xml is missing from the startup folder. Every table named below must exist in ds,
    ''' because each one's Rows are read without a check.
    ''' </summary>
    Public Function BuildReportData(ByRef ds As DataSet) As Boolean
        'Build report detail data from report input dataset.
        'First create empty report dataset
        Dim w, NtotF, NtotR, NFimp, NFer, N2impA, Nimp, NimpA, Nfix, NmiscK As Single
        Dim ln As String
        Dim iPath As String
        Dim farmName As String
        Dim animal1Weight, animal1Number, animal2Weight, animal2Number, animal3Weight, animal3Number As Integer
        Dim otherWeight, otherNumber, bullsWeight, bullsNumber, heifersWeight, heifersNumber As Integer
        Dim heifers0Weight, heifers0Number, heifers1Weight, heifers1Number, milkingWeight, milkingNumber As Integer

        ' Every key below goes in with Dictionary.Add, which throws on a key already present. The
        ' dictionary is therefore rebuilt on each call, and each branch must add exactly the same
        ' keys, spelled exactly the same, once per run.
        If _data IsNot Nothing Then _data = Nothing
        _data = New Dictionary(Of String, Object)
        ' The eight lists are emptied so each run holds only the rows read in this call.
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
        ' These totals are kept at module level and only ever added to with += below. Resetting
        ' them here keeps one report's sums out of the next.
        totalImportN = 0.0
        totalImportP = 0.0
        totalExportK = 0.0
        totalExportN = 0.0
        totalExportP = 0.0
        Dim tK, tN, tP As Single
        Dim milklbs As Single = 0.0

        'Read from AnimalsNPK.xml
        iPath = System.Windows.Forms.Application.StartupPath() + "\AnimalsNPK.xml"
        ' This check runs after the dictionary and lists have been reset. When it returns False
        ' they are left empty.
        If Not File.Exists(iPath) Then
            MsgBox("The required 'AnimalNPK.xml' file does not exist in the application folder.", _
            MsgBoxStyle.Critical, "Report Generation Error")
            Return False
        End If

        'get input from user
        With New DataView(ds.Tables("ContactInformation"))
            ' Each filter uses only the first matching row, and a missing item falls back to the
            ' default in its Else branch. A value that does not convert raises an exception in
            ' CBool, CInt or CSng.
            .RowFilter = "Item='Phone'"
            If .Count > 0 Then
                _data.Add("Phone", .Item(0).Item("Value").ToString)
            Else
                _data.Add("Phone", String.Empty)
            End If

            .RowFilter = "Item='Cropware'"
            If .Count > 0 Then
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
                ' CInt rounds a fractional entry to the nearest whole number, with halves going to
                ' the even number.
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
            ' The milking cow count is stored under "Milk Cow#", not under a lower-case name like
            ' the other counts.
            _data.Add("Milk Cow#", milkingNumber)

            .RowFilter = "Item='ManureAcres'"
            If .Count > 0 Then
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
            ' _data keeps the entered legume acres. The variable is cleared because legumeAcres is
            ' later set only from the crop production rows.
            legumeAcres = 0.0

            .RowFilter = "Item='BalanceYear'"
            If .Count > 0 Then
                ln = .Item(0).Item("Value").ToString
            Else
                ln = Now.Year.ToString
            End If
            _data.Add("Year", ln)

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
            ' The id is the farm name, a space, then the year. It reads "undefined" plus the year
            ' when no farm name was entered.
            _data.Add("id", farmName + " " + ln.ToString)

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

            ' Leaving a With block does not dispose its object, so the view is disposed here.
            .Dispose()
        End With

        'BUILD REMAINING REPORT VARIABLES
        Dim totFeedDM As Single = 0
        Dim totforDM As Single = 0

        Dim totFeedN As Single = 0
        Dim totFeedP As Single = 0
        Dim totFeedK As Single = 0
        ' Live-weight pounds that make one animal unit.
        Dim AnimToTon As Single = 1000

        If ds.Tables("FeedPurchases").Rows.Count > 0 Then
            For Each r As DataRow In ds.Tables("FeedPurchases").Rows
                'get current row NPK values
                tN = CSng(r.Item("N"))
                tP = CSng(r.Item("P"))
                tK = CSng(r.Item("K"))
                '1.2 sum imports K N P
                totFeedN += tN
                totFeedP += tP
                totFeedK += tK
                'sum for feedDM and forage DM
                w = CSng(r.Item("Total")) * (CSng(r.Item("% DM")) / 100)
                totFeedDM += w
                If r.Item("Feed Type").ToString.ToLower = "forage" Then totforDM += w
                'copy data
                Dim _NPK As New NPK
                _NPK.Name = CStr(r.Item("Item")).Trim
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
                _data.Add("Imports Feed N lbs manure acre", totFeedN * tonsToLbs / manureAcres)
                _data.Add("Imports Feed P lbs manure acre", totFeedP * tonsToLbs / manureAcres)
                _data.Add("Imports Feed K lbs manure acre", totFeedK * tonsToLbs / manureAcres)
            Else
                _data.Add("Imports Feed N lbs manure acre", MissingFloat)
                _data.Add("Imports Feed P lbs manure acre", MissingFloat)
                _data.Add("Imports Feed K lbs manure acre", MissingFloat)
            End If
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

        'N3 -- fertilizer imports
        'set running total variables to 0
        NFimp = 0.0
        NtotF = 0.0
        NFer = 0.0
        If ds.Tables("FertilizerPurchases").Rows.Count > 0 Then
            For Each r As DataRow In ds.Tables("FertilizerPurchases").Rows
                'get current row NPK values
                tN = CSng(r.Item("N"))
                tP = CSng(r.Item("P"))
                tK = CSng(r.Item("K"))
                '1.4 sum imports K N P
                NFimp += tN 'total imports fertilizer nitrogen
                NtotF += tP 'total imports fertilizer phosphorus
                NFer += tK 'total imports fertilizer potassium

                'copy data
                Dim _NPK As New NPK
                _NPK.Name = CStr(r.Item("Item")).Trim
                _NPK.N = tN
                _NPK.P = tP
                _NPK.K = tK
                _FertIm.Add(_NPK)
            Next
            'write results to _data dictionary
            _data.Add("Imports Fertilizer N tons", NFimp)
            _data.Add("Imports Fertilizer P tons", NtotF)
            _data.Add("Imports Fertilizer K tons", NFer)

            'Per acre application
            If manureAcres > 0 Then
                _data.Add("Imports Fertilizer N lbs manure acre", NFimp * tonsToLbs / manureAcres)
                _data.Add("Imports Fertilizer P lbs manure acre", NtotF * tonsToLbs / manureAcres)
                _data.Add("Imports Fertilizer K lbs manure acre", NFer * tonsToLbs / manureAcres)
            Else
                _data.Add("Imports Fertilizer N lbs manure acre", MissingFloat)
                _data.Add("Imports Fertilizer P lbs manure acre", MissingFloat)
                _data.Add("Imports Fertilizer K lbs manure acre", MissingFloat)
            End If
            If tillableAcres > 0 Then
                _data.Add("Imports Fertilizer N lbs acre", NFimp * tonsToLbs / tillableAcres)
                _data.Add("Imports Fertilizer P lbs acre", NtotF * tonsToLbs / tillableAcres)
                _data.Add("Imports Fertilizer K lbs acre", NFer * tonsToLbs / tillableAcres)
            Else
                _data.Add("Imports Fertilizer N lbs acre", MissingFloat)
                _data.Add("Imports Fertilizer P lbs acre", MissingFloat)
                _data.Add("Imports Fertilizer K lbs acre", MissingFloat)
            End If

            'sum into combined totals
            totalImportN += NFimp
            totalImportP += NtotF
            totalImportK += NFer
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


        'N5 --imports animals
        'set running total variables to 0
        Nimp = 0.0
        NimpA = 0.0
        N2impA = 0.0
        If ds.Tables("AnimalImports").Rows.Count > 0 Then
            'setup xml and get listing of animals
            Dim vr As DataSet = New DataSet
            ' The animal XML is read only when there are animal rows to price, and it is read
            ' again for exports.
            vr.ReadXml(iPath)

            Dim dvAnimalsDescs As Dictionary(Of Integer, String) = GetAnimalsListFromXML("Import")

            'import xml data of animal types
            Dim AnimalList As New DataView(vr.Tables(0))

            For Each r As DataRow In ds.Tables("AnimalImports").Rows
                'lookup animal data in AnimalsNPK.xml
                Dim am As NPK = LookupAnimalNPK(AnimalList, dvAnimalsDescs, CInt(r.Item(0)), CSng(r.Item(3)))

                'get current row NPK values, converted from percentage reported in AnimalNPK file
                tN = CSng(r.Item(2)) * CSng(r.Item(3)) * (am.N / 100) / tonsToLbs
                tP = CSng(r.Item(2)) * CSng(r.Item(3)) * (am.P / 100) / tonsToLbs
                tK = CSng(r.Item(2)) * CSng(r.Item(3)) * (am.K / 100) / tonsToLbs
                '1.5 sum imports K N P
                Nimp += tN
                NimpA += tP
                N2impA += tK
                'copy data
                Dim _NPK As New NPK
                _NPK.Name = CStr(r.Item("Description")).Trim
                _NPK.N = tN
                _NPK.P = tP
                _NPK.K = tK
                _AnIm.Add(_NPK)
            Next
            'write results to _data dictionary
            _data.Add("Imports Animals N tons", Nimp)
            _data.Add("Imports Animals P tons", NimpA)
            _data.Add("Imports Animals K tons", N2impA)

            'Per acre application
            If manureAcres > 0 Then
                _data.Add("Imports Animals N lbs manure acre", Nimp * tonsToLbs / manureAcres)
                _data.Add("Imports Animals P lbs manure acre", NimpA * tonsToLbs / manureAcres)
                _data.Add("Imports Animals K lbs  manureacre", N2impA * tonsToLbs / manureAcres)
            Else
                _data.Add("Imports Animals N lbs manure acre", MissingFloat)
                _data.Add("Imports Animals P lbs manure acre", MissingFloat)
                _data.Add("Imports Animals K lbs  manureacre", MissingFloat)
            End If
            If tillableAcres > 0 Then
                _data.Add("Imports Animals N lbs acre", Nimp * tonsToLbs / tillableAcres)
                _data.Add("Imports Animals P lbs acre", NimpA * tonsToLbs / tillableAcres)
                _data.Add("Imports Animals K lbs acre", N2impA * tonsToLbs / tillableAcres)
            Else
                _data.Add("Imports Animals N lbs acre", MissingFloat)
                _data.Add("Imports Animals P lbs acre", MissingFloat)
                _data.Add("Imports Animals K lbs acre", MissingFloat)
            End If

            'sum into combined totals
            totalImportN += Nimp
            totalImportP += NimpA
            totalImportK += N2impA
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

        'N6 and N7 -- misc imports
        'set running total variables to 0
        Nfix = 0.0
        NtotR = 0.0
        NmiscK = 0.0
        If ds.Tables("PurchasedBedding&OtherImports").Rows.Count > 0 Then
            For Each r As DataRow In ds.Tables("PurchasedBedding&OtherImports").Rows
                'get current row NPK values
                tN = CSng(r.Item("N"))
                tP = CSng(r.Item("P"))
                tK = CSng(r.Item("K"))
                '1.6 sum imports K N P
                Nfix += tN 'total bedding and other imports nitrogen
                NtotR += tP 'total bedding and other imports phosphorus
                NmiscK += tK 'total bedding and other imports potassium

                'copy data
                Dim _NPK As New NPK
                _NPK.Name = CStr(r.Item("Item")).Trim
                _NPK.N = tN
                _NPK.P = tP
                _NPK.K = tK
                _MsIm.Add(_NPK)
            Next
            'write results to _data dictionary
            _data.Add("Imports Misc N tons", Nfix)
            _data.Add("Imports Misc P tons", NtotR)
            _data.Add("Imports Misc K tons", NmiscK)

            'Per acre application
            If manureAcres > 0 Then
                _data.Add("Imports Misc N lbs manure acre", Nfix * tonsToLbs / manureAcres)
                _data.Add("Imports Misc P lbs manure acre", NtotR * tonsToLbs / manureAcres)
                _data.Add("Imports Misc K lbs manure acre", NmiscK * tonsToLbs / manureAcres)
            Else
                _data.Add("Imports Misc N lbs manure acre", MissingFloat)
                _data.Add("Imports Misc P lbs manure acre", MissingFloat)
                _data.Add("Imports Misc K lbs manure acre", MissingFloat)
            End If
            If tillableAcres > 0 Then
                _data.Add("Imports Misc N lbs acre", Nfix * tonsToLbs / tillableAcres)
                _data.Add("Imports Misc P lbs acre", NtotR * tonsToLbs / tillableAcres)
                _data.Add("Imports Misc K lbs acre", NmiscK * tonsToLbs / tillableAcres)
            Else
                _data.Add("Imports Misc N lbs acre", MissingFloat)
                _data.Add("Imports Misc P lbs acre", MissingFloat)
                _data.Add("Imports Misc K lbs acre", MissingFloat)
            End If

            'sum into combined totals
            totalImportN += Nfix
            totalImportP += NtotR
            totalImportK += NmiscK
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
            _data.Add("Imports Total N tons", totalImportN)
            _data.Add("Imports Total P tons", totalImportP)
            _data.Add("Imports Total K tons", totalImportK)

            'Per acre application
            If manureAcres > 0 Then
                _data.Add("Imports Total N lbs manure acre", totalImportN * tonsToLbs / manureAcres)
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


        'N11 Milk Export
        Dim NECexpM As Single = 0.0
        Dim milkprot As Single
        Dim NECpM As Single = 0.0
        Dim NECkM As Single = 0.0
        ' Milk is counted only when a row exists and its pounds are not null. Otherwise milklbs
        ' stays 0, which sends the per-cow and per-cwt figures below to 0.
        If ds.Tables("MilkSold").Rows.Count > 0 AndAlso Not IsDBNull(ds.Tables("milksold").Rows(0)("Milk, lbs/year")) Then
            milklbs = CSng(ds.Tables("milksold").Rows(0)("Milk, lbs/year"))
            _data.Add("total milk lbs", milklbs)
            'N10
            milkprot = MilkValue(ds, "Milk Protein (%)")
            _data.Add("milk protein", milkprot)
            ' With zero pounds, total milk lbs is still recorded as 0, but the milk N, P and K
            ' keys get MissingFloat and nothing is added to the export totals.
            If milklbs > 0 Then
                NECexpM = MilkValue(ds, "N")
                NECpM = MilkValue(ds, "P")
                NECkM = MilkValue(ds, "K")

                _data.Add("Exports Milk N tons", NECexpM)
                _data.Add("Exports Milk P tons", NECpM)
                _data.Add("Exports Milk K tons", NECkM)

                'copy data
                Dim _NPK As New NPK
                ' Milk is a single unnamed entry in its list.
                _NPK.Name = String.Empty
                _NPK.N = NECexpM
                _NPK.P = NECpM
                _NPK.K = NECkM
                _MilkEx.Add(_NPK)

                'Per acre application
                If manureAcres > 0 Then
                    _data.Add("Exports Milk N lbs manure acre", NECexpM * tonsToLbs / manureAcres)
                    _data.Add("Exports Milk P lbs manure acre", NECpM * tonsToLbs / manureAcres)
                    _data.Add("Exports Milk K lbs manure acre", NECkM * tonsToLbs / manureAcres)
                Else
                    _data.Add("Exports Milk N lbs manure acre", MissingFloat)
                    _data.Add("Exports Milk P lbs manure acre", MissingFloat)
                    _data.Add("Exports Milk K lbs manure acre", MissingFloat)
                End If
                If tillableAcres > 0 Then
                    _data.Add("Exports Milk N lbs acre", NECexpM * tonsToLbs / tillableAcres)
                    _data.Add("Exports Milk P lbs acre", NECpM * tonsToLbs / tillableAcres)
                    _data.Add("Exports Milk K lbs acre", NECkM * tonsToLbs / tillableAcres)
                Else
                    _data.Add("Exports Milk N lbs acre", MissingFloat)
                    _data.Add("Exports Milk P lbs acre", MissingFloat)
                    _data.Add("Exports Milk K lbs acre", MissingFloat)
                End If

                'sum into combined totals
                totalExportN += NECexpM
                totalExportP += NECpM
                totalExportK += NECkM
            Else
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

        'N12 N13 N14 -- Animal exports
        'set running total variables to 0
        Dim NtotA As Single = 0.0
        Dim NAE As Single = 0.0
        Dim N2AE As Single = 0.0
        If ds.Tables("AnimalExports").Rows.Count > 0 Then

            'setup xml and get listing of animals
            Dim vr As DataSet = New DataSet
            vr.ReadXml(iPath)

            Dim dvAnimalsDescs As Dictionary(Of Integer, String) = GetAnimalsListFromXML("Export")

            'import xml data of animal types
            Dim AnimalList As New DataView(vr.Tables(0))

            For Each r As DataRow In ds.Tables("AnimalExports").Rows
                'lookup animal data in AnimalsNPK.xml
                Dim am As NPK = LookupAnimalNPK(AnimalList, dvAnimalsDescs, CInt(r.Item(0)), CSng(r.Item(3)))

                tN = CSng(r.Item(2)) * CSng(r.Item(3)) * (am.N / 100) / tonsToLbs
                tP = CSng(r.Item(2)) * CSng(r.Item(3)) * (am.P / 100) / tonsToLbs
                tK = CSng(r.Item(2)) * CSng(r.Item(3)) * (am.K / 100) / tonsToLbs
                '1.14 sum exports K N P
                NtotA += tN
                NAE += tP
                N2AE += tK
                'copy data
                Dim _NPK As New NPK
                ' A null Description makes CStr throw, so the row is kept with an empty name.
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
            _data.Add("Exports Animals N tons", NtotA)
            _data.Add("Exports Animals P tons", NAE)
            _data.Add("Exports Animals K tons", N2AE)

            'Per acre application
            If manureAcres > 0 Then
                _data.Add("Exports Animals N lbs manure acre", NtotA * tonsToLbs / manureAcres)
                _data.Add("Exports Animals P lbs manure acre", NAE * tonsToLbs / manureAcres)
                _data.Add("Exports Animals K lbs manure acre", N2AE * tonsToLbs / manureAcres)
            Else
                _data.Add("Exports Animals N lbs manure acre", MissingFloat)
                _data.Add("Exports Animals P lbs manure acre", MissingFloat)
                _data.Add("Exports Animals K lbs manure acre", MissingFloat)
            End If
            If tillableAcres > 0 Then
                _data.Add("Exports Animals N lbs acre", NtotA * tonsToLbs / tillableAcres)
                _data.Add("Exports Animals P lbs acre", NAE * tonsToLbs / tillableAcres)
                _data.Add("Exports Animals K lbs acre", N2AE * tonsToLbs / tillableAcres)
            Else
                _data.Add("Exports Animals N lbs acre", MissingFloat)
                _data.Add("Exports Animals P lbs acre", MissingFloat)
                _data.Add("Exports Animals K lbs acre", MissingFloat)
            End If

            'sum into combined totals
            totalExportN += NtotA
            totalExportP += NAE
            totalExportK += N2AE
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

        'N15 -- Crop exports
        'set running total variables to 0
        Dim NEC As Single = 0.0
        Dim NECM As Single = 0.0
        Dim NECxx As Single = 0.0
        Dim totalCropDMTons As Single = 0.0
        Dim totalCropDMForageTons As Single = 0.0
        Dim t As Single

        If ds.Tables("CropExports").Rows.Count > 0 Then
            For Each r As DataRow In ds.Tables("CropExports").Rows
                'get current row NPK values
                tN = CSng(r.Item("N"))
                tP = CSng(r.Item("P"))
                tK = CSng(r.Item("K"))
                ' the total N, P and K values.
                NEC += tN
                NECM += tP
                NECxx += tK
                ' Sold dry matter is tons per year × % DM / 100. These totals are subtracted from
                ' farm production further down.
                t = CSng(r.Item("Tons/yr")) * (CSng(r.Item("% DM")) / 100)
                totalCropDMTons += t
                If r.Item("Feed Type").ToString.ToLower = "forage" Then totalCropDMForageTons += t
                'copy data
                Dim _NPK As New NPK
                _NPK.Name = CStr(r.Item("Item")).Trim
                _NPK.N = tN
                _NPK.P = tP
                _NPK.K = tK
                _CropEx.Add(_NPK)
            Next
            'write results to _data dictionary
            _data.Add("Exports Crops N tons", NEC)
            _data.Add("Exports Crops P tons", NECM)
            _data.Add("Exports Crops K tons", NECxx)
            'Per acre application
            If manureAcres > 0 Then
                _data.Add("Exports Crops N lbs manure acre", NEC * tonsToLbs / manureAcres)
                _data.Add("Exports Crops P lbs manure acre", NECM * tonsToLbs / manureAcres)
                _data.Add("Exports Crops K lbs manure acre", NECxx * tonsToLbs / manureAcres)
            Else
                _data.Add("Exports Crops N lbs manure acre", MissingFloat)
                _data.Add("Exports Crops P lbs manure acre", MissingFloat)
                _data.Add("Exports Crops K lbs manure acre", MissingFloat)
            End If
            If tillableAcres > 0 Then
                _data.Add("Exports Crops N lbs acre", NEC * tonsToLbs / tillableAcres)
                _data.Add("Exports Crops P lbs acre", NECM * tonsToLbs / tillableAcres)
                _data.Add("Exports Crops K lbs acre", NECxx * tonsToLbs / tillableAcres)
            Else
                _data.Add("Exports Crops N lbs acre", MissingFloat)
                _data.Add("Exports Crops P lbs acre", MissingFloat)
                _data.Add("Exports Crops K lbs acre", MissingFloat)
            End If

            'sum into combined totals
            totalExportN += NEC
            totalExportP += NECM
            totalExportK += NECxx

            'additional elements needed to compute fertilization values
            _data.Add("Crops Sold DM tons", totalCropDMTons)
            _data.Add("Crops Sold DM forage", totalCropDMForageTons)
            _data.Add("Crops Sold N", NEC)
            _data.Add("Crops Sold P", NECM)
            _data.Add("Crops Sold K", NECxx)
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

        'N16 -- manure and other exports
        Dim totalsN, totalsK, totalsP As Single
        'set running total variables to 0
        totalsK = 0.0
        totalsN = 0.0
        totalsP = 0.0
        If ds.Tables("Manure&OtherExports").Rows.Count > 0 Then
            For Each r As DataRow In ds.Tables("Manure&OtherExports").Rows
                'get current row NPK values
                tN = CSng(r.Item("N"))
                tP = CSng(r.Item("P"))
                tK = CSng(r.Item("K"))
                '1.15 sum exports K N P
                totalsN += tN
                totalsP += tP
                totalsK += tK
                'copy data
                Dim _NPK As New NPK
                _NPK.Name = CStr(r.Item("Item")).Trim
                _NPK.N = tN
                _NPK.P = tP
                _NPK.K = tK
                _MsEx.Add(_NPK)
            Next
            'write results to _data dictionary
            _data.Add("Exports Misc N tons", totalsN)
            _data.Add("Exports Misc P tons", totalsP)
            _data.Add("Exports Misc K tons", totalsK)

            'Per acre application
            If manureAcres > 0 Then
                _data.Add("Exports Misc N lbs manure acre", totalsN * tonsToLbs / manureAcres)
                _data.Add("Exports Misc P lbs manure acre", totalsP * tonsToLbs / manureAcres)
                _data.Add("Exports Misc K lbs manure acre", totalsK * tonsToLbs / manureAcres)
            Else
                _data.Add("Exports Misc N lbs manure acre", MissingFloat)
                _data.Add("Exports Misc P lbs manure acre", MissingFloat)
                _data.Add("Exports Misc K lbs manure acre", MissingFloat)
            End If
            If tillableAcres > 0 Then
                _data.Add("Exports Misc N lbs acre", totalsN * tonsToLbs / tillableAcres)
                _data.Add("Exports Misc P lbs acre", totalsP * tonsToLbs / tillableAcres)
                _data.Add("Exports Misc K lbs acre", totalsK * tonsToLbs / tillableAcres)
            Else
                _data.Add("Exports Misc N lbs acre", MissingFloat)
                _data.Add("Exports Misc P lbs acre", MissingFloat)
                _data.Add("Exports Misc K lbs acre", MissingFloat)
            End If


            'sum into combined totals
            totalExportN += totalsN
            totalExportP += totalsP
            totalExportK += totalsK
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


        'N17 nutrients remaining: total imports minus total exports
        Dim NtotR17, NFimp17, NFer17 As Single

        ' Remaining is imports minus exports. It is negative when more leaves the farm than
        ' arrives, and the per-acre, per-unit and per-cwt figures keep that sign.
        NFimp17 = totalImportN - totalExportN
        NtotR17 = totalImportP - totalExportP
        NFer17 = totalImportK - totalExportK
        _data.Add("Tons Remaining N", NFimp17)
        _data.Add("Tons Remaining P", NtotR17)
        _data.Add("Tons Remaining K", NFer17)

        'lbs per acre N, P, P2O5, K and K2O
        If manureAcres > 0 Then
            _data.Add("Lbs Remaining per manure acre N", NFimp17 * tonsToLbs / manureAcres)
            _data.Add("Lbs Remaining per manure acre P", NtotR17 * tonsToLbs / manureAcres)
            ' The factors 2.3 and 1.2 convert elemental P and K to P2O5 and K2O. For example, 100
            ' lbs P per acre is reported as 230 lbs P2O5 per acre.
            _data.Add("Lbs Remaining per manure acre P2O5", NtotR17 * tonsToLbs * 2.3F / manureAcres)
            _data.Add("Lbs Remaining per manure acre K", NFer17 * tonsToLbs / manureAcres)
            _data.Add("Lbs Remaining per manure acre K2O", NFer17 * tonsToLbs * 1.2F / manureAcres)
        Else
            _data.Add("Lbs Remaining per manure acre N", MissingFloat)
            _data.Add("Lbs Remaining per manure acre P", MissingFloat)
            _data.Add("Lbs Remaining per manure acre P2O5", MissingFloat)
            _data.Add("Lbs Remaining per manure acre K", MissingFloat)
            _data.Add("Lbs Remaining per manure acre K2O", MissingFloat)
        End If
        If tillableAcres > 0 Then
            _data.Add("Lbs Remaining per acre N", NFimp17 * tonsToLbs / tillableAcres)
            _data.Add("Lbs Remaining per acre P", NtotR17 * tonsToLbs / tillableAcres)
            _data.Add("Lbs Remaining per acre P2O5", NtotR17 * tonsToLbs * 2.3F / tillableAcres)
            _data.Add("Lbs Remaining per acre K", NFer17 * tonsToLbs / tillableAcres)
            _data.Add("Lbs Remaining per acre K2O", NFer17 * tonsToLbs * 1.2F / tillableAcres)
        Else
            _data.Add("Lbs Remaining per acre N", MissingFloat)
            _data.Add("Lbs Remaining per acre P", MissingFloat)
            _data.Add("Lbs Remaining per acre P2O5", MissingFloat)
            _data.Add("Lbs Remaining per acre K", MissingFloat)
            _data.Add("Lbs Remaining per acre K2O", MissingFloat)
        End If

        'share of each source in the import and export totals
        If totFeedN > 0 Then
            _data.Add("%N from Feed", totFeedN / totalImportN)
        Else
            _data.Add("%N from Feed", MissingFloat)
        End If
        If NFimp > 0 Then
            _data.Add("%N from Fertilizer", NFimp / totalImportN)
        Else
            _data.Add("%N from Fertilizer", MissingFloat)
        End If

        If Nimp > 0 Then
            _data.Add("%N from Animal Import", Nimp / totalImportN)
        Else
            _data.Add("%N from Animal Import", MissingFloat)
        End If

        If Nfix > 0 Then
            _data.Add("%N from Misc Import", Nfix / totalImportN)
        Else
            _data.Add("%N from Misc Import", MissingFloat)
        End If

        ' Export shares work the same way, measured against the combined export total for the
        ' nutrient.
        If NECexpM > 0 Then
            _data.Add("%N milk export", NECexpM / totalExportN)
        Else
            _data.Add("%N milk export", MissingFloat)
        End If
        If NtotA > 0 Then
            _data.Add("%N Animal export", NtotA / totalExportN)
        Else
            _data.Add("%N Animal export", MissingFloat)
        End If
        If NEC > 0 Then
            _data.Add("%N Crop export", NEC / totalExportN)
        Else
            _data.Add("%N Crop export", MissingFloat)
        End If
        If totalsN > 0 Then
            _data.Add("%N from misc export", totalsN / totalExportN)
        Else
            _data.Add("%N from misc export", MissingFloat)
        End If

        If totFeedP > 0 Then
            _data.Add("%P from feed", totFeedP / totalImportP)
        Else
            _data.Add("%P from feed", MissingFloat)
        End If
        If NtotF > 0 Then
            _data.Add("%P from fertilizer", NtotF / totalImportP)
        Else
            _data.Add("%P from fertilizer", MissingFloat)
        End If
        If NimpA > 0 Then
            _data.Add("%P from Animal Import", NimpA / totalImportP)
        Else
            _data.Add("%P from Animal Import", MissingFloat)
        End If
        If NtotR > 0 Then
            _data.Add("%P from Misc Import", NtotR / totalImportP)
        Else
            _data.Add("%P from Misc Import", MissingFloat)
        End If

        If NECpM > 0 Then
            _data.Add("%P milk export", NECpM / totalExportP)
        Else
            _data.Add("%P milk export", MissingFloat)
        End If
        If NAE > 0 Then
            _data.Add("%P Animal export", NAE / totalExportP)
        Else
            _data.Add("%P Animal export", MissingFloat)
        End If
        If NECM > 0 Then
            _data.Add("%P Crop export", NECM / totalExportP)
        Else
            _data.Add("%P Crop export", MissingFloat)
        End If
        If totalsP > 0 Then
            _data.Add("%P from misc export", totalsP / totalExportP)
        Else
            _data.Add("%P from misc export", MissingFloat)
        End If

        If totFeedK > 0 Then
            _data.Add("%K from feed", totFeedK / totalImportK)
        Else
            _data.Add("%K from feed", MissingFloat)
        End If
        If NFer > 0 Then
            _data.Add("%K from fertilizer", NFer / totalImportK)
        Else
            _data.Add("%K from fertilizer", MissingFloat)
        End If
        If N2impA > 0 Then
            _data.Add("%K from Animal Import", N2impA / totalImportK)
        Else
            _data.Add("%K from Animal Import", MissingFloat)
        End If
        If NmiscK > 0 Then
            _data.Add("%K from Misc Import", NmiscK / totalImportK)
        Else
            _data.Add("%K from Misc Import", MissingFloat)
        End If

        If NECkM > 0 Then
            _data.Add("%K milk export", NECkM / totalExportK)
        Else
            _data.Add("%K milk export", MissingFloat)
        End If
        If N2AE > 0 Then
            _data.Add("%K Animal export", N2AE / totalExportK)
        Else
            _data.Add("%K Animal export", MissingFloat)
        End If
        If NECxx > 0 Then
            _data.Add("%K Crop export", NECxx / totalExportK)
        Else
            _data.Add("%K Crop export", MissingFloat)
        End If
        If totalsK > 0 Then
            _data.Add("%K from misc export", totalsK / totalExportK)
        Else
            _data.Add("%K from misc export", MissingFloat)
        End If

        'F13 number of animal units
        Dim animalWeightTotal As Double = milkingNumber * milkingWeight + heifers0Number * heifers0Weight + heifers1Number * heifers1Weight + heifersNumber * heifersWeight + bullsNumber * bullsWeight + otherNumber * otherWeight + animal1Number * animal1Weight + animal2Number * animal2Weight + animal3Number * animal3Weight
        ' The weight total above is built from Integer products and an Integer sum, converted to
        ' Double only at the end. A herd whose total live weight passes Integer.MaxValue raises an
        ' OverflowException there. One animal unit is AnimToTon pounds of live weight. For
        ' example, 100 cows at 1,400 lbs plus 50 heifers at 800 lbs total 180,000 lbs, which is
        ' 180 animal units.
        Dim animalunits As Single = CSng(animalWeightTotal / AnimToTon)
        _data.Add("Animal Units", animalunits)

        Dim AnimalDensity, AnimalToCow, milkPerCow As Double
        ' Heifers of all three groups per milking cow; for example, 80 heifers with 100 cows give
        ' 0.8. With no milking cows the value is 0.
        If milkingNumber > 0 Then
            AnimalToCow = (heifers0Number + heifers1Number + heifersNumber) / milkingNumber
        Else
            AnimalToCow = 0
        End If
        _data.Add("cowtoheifer", AnimalToCow)

        If milkingNumber > 0 Then
            milkPerCow = milklbs / milkingNumber
        Else
            milkPerCow = 0
        End If
        _data.Add("Milk (lbs/cow/year)", milkPerCow)

        If manureAcres > 0 Then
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
        Dim totalacre As Single = 0.0

        ' This keeps the largest single crop row with any legume, not the sum. For example, rows
        ' of 40, 25 and 60 acres give 60. With no rows it stays 0.
        For Each r As DataRow In ds.Tables("FarmCropProduction").Rows
            If CInt(r.Item("% Legume")) > 0 Then
                totalacre = CSng(r.Item("Acres"))
                If totalacre > legumeacre Then legumeacre = totalacre
            End If
        Next
        legumeAcres = legumeacre
        _data.Add("legumeCropAcres", legumeAcres)

        If tillableAcres > 0 Then
            ' The legume acreage as a fraction of tillable acres.
            _data.Add("legume%", legumeAcres / tillableAcres)
        Else
            _data.Add("legume%", 100.0F)
        End If

        'milk production per acre
        Dim avgmilklbsPerCow As Double
        If manureAcres > 0 Then
            avgmilklbsPerCow = milklbs / manureAcres
            _data.Add("Milk Production (lbs/manure acre)", avgmilklbsPerCow)
        Else
            _data.Add("Milk Production (lbs/manure acre)", MissingFloat)
        End If
        If tillableAcres > 0 Then
            avgmilklbsPerCow = milklbs / tillableAcres
            _data.Add("Milk Production (lbs/acre)", avgmilklbsPerCow)
        Else
            _data.Add("Milk Production (lbs/acre)", MissingFloat)
        End If

        'Crop Production Forage
        Dim FPi157, FPi160, NfixationFactor As Single
        Dim WH159tm As Single = 0.0
        Dim FPiP As Single = 0.0
        Dim FPiK As Single = 0.0
        Dim FPi_IRTN As Single = 0.0
        Dim FPi_IRTP As Single = 0.0
        Dim FPi_IRTK As Single = 0.0
        Dim WH157tm As Single = 0.0
        Dim WH158tm As Single = 0.0
        Dim FPi_IRT As Single = 0.0
        Dim FPi_forageIRT As Single = 0.0
        Dim FPi_Fixation As Single = 0.0
        ' Numeric crop columns other than Dry Matter % are read with CSng and no null check. Feed
        ' Type, entry basis and Dry Matter % have the defaults set below.
        If ds.Tables("FarmCropProduction").Rows.Count > 0 Then
            For Each r As DataRow In ds.Tables("FarmCropProduction").Rows
                Dim CP As Single = CSng(r.Item("% Legume"))
                Dim TS As Single = CSng(r.Item("Acres"))
                Dim SH As Single = CSng(r.Item("CP (%DM)")) / 100
                Dim SI As Single = CSng(r.Item("P (%DM)")) / 100
                Dim SJ As Single = CSng(r.Item("K (%DM)")) / 100

                Dim SM As String
                ' A blank Feed Type counts as forage here. In feed purchases and crop exports a
                ' blank type never equals "forage", so there it is not counted as forage.
                If IsDBNull(r.Item("Feed Type")) Then
                    SM = "forage"
                Else
                    SM = r.Item("Feed Type").ToString.ToLower
                End If
                Dim SO As String
                If IsDBNull(r.Item("Yield & Inventory Entered as")) Then
                    SO = "dry"
                Else
                    SO = r.Item("Yield & Inventory Entered as").ToString.ToLower
                End If

                Dim QV As Single = CSng(r.Item("Yield (t/a)"))
                Dim QW As Single
                If IsDBNull(r.Item("Dry Matter %")) Then
                    QW = 1
                Else
                    QW = CSng(r.Item("Dry Matter %")) / 100
                End If
                ' A dry matter of 0 is treated like a blank, as 1. Without this, every as-fed row
                ' with 0 entered would add nothing.
                If QW = 0 Then QW = 1
                Dim VB As Single = CSng(r.Item("Beg. Inventory (tons)"))
                Dim VC As Single = CSng(r.Item("End Inventory (tons)"))

                ' Only the lower-cased text "dry" takes this branch, and a blank entry becomes
                ' "dry" above. Any other text is handled as as-fed.
                If SO = "dry" Then
                    'production adjusted by inventory change
                    FPi157 = TS * QV + VB - VC

                    WH157tm += FPi157 'total dm tons
                    If SM = "forage" Then WH158tm += FPi157
                    'sum n p k for crop productions
                    WH159tm += FPi157 * SH / 6.25F    ' 6.25 converts crude protein to N
                    FPiP += FPi157 * SI
                    FPiK += FPi157 * SJ

                    'crop production: acres times yield
                    FPi160 = TS * QV
                    FPi_IRT += FPi160
                    'for forage only capture forage
                    If SM = "forage" Then FPi_forageIRT += FPi160
                    FPi_IRTN += FPi160 * SH / 6.25F
                    FPi_IRTP += FPi160 * SI
                    FPi_IRTK += FPi160 * SJ
                Else
                    'values entered as fed are adjusted by the dm
                    FPi157 = TS * QV * QW + VB * QW - VC * QW

                    WH157tm += FPi157 'total dm tons
                    If SM = "forage" Then WH158tm += FPi157
                    'sum n p k for crop productions
                    WH159tm += FPi157 * SH / 6.25F    ' 6.25 converts crude protein to N
                    FPiP += FPi157 * SI
                    FPiK += FPi157 * SJ

                    'crop production: acres times yield
                    FPi160 = TS * QV * QW
                    FPi_IRT += FPi160
                    'for forage only capture forage
                    If SM = "forage" Then FPi_forageIRT += FPi160
                    FPi_IRTN += FPi160 * SH / 6.25F
                    FPi_IRTP += FPi160 * SI
                    FPi_IRTK += FPi160 * SJ
                End If

                'leguminous fixation
                If CP > 0 Then
                    If CP > 90 Then
                        NfixationFactor = 0.6F
                    Else
                        NfixationFactor = 0.36F
                    End If
                    ' Fixation uses factor 0.6 when the legume share is above 90 and 0.36 for any
                    ' smaller positive share, so exactly 90 gets 0.36. N tons = factor × acres ×
                    ' yield × CP fraction × QW / 6.25. For example, 0.6 × 20 acres × 4 t/a × 0.20
                    ' × 1 / 6.25 = 1.536 tons.
                    FPi_Fixation += NfixationFactor * TS * QV * SH * QW / 6.25F
                End If
            Next

            'FPF data
            _data.Add("FPF DM tons", WH157tm - totalCropDMTons)
            _data.Add("FPF DM forage", WH158tm - totalCropDMForageTons)
            _data.Add("FPF N", WH159tm - NEC)
            _data.Add("FPF P", FPiP - NECM)
            _data.Add("FPF K", FPiK - NECxx)
            'crops Prod data
            _data.Add("Crop Production DM tons", FPi_IRT)
            _data.Add("Crop Production DM forage tons", FPi_forageIRT)
            _data.Add("Crop Production N tons", FPi_IRTN)
            _data.Add("Crop Production P tons", FPi_IRTP)
            _data.Add("Crop Production K tons", FPi_IRTK)
            ' Adjusted total Prod Data
            _data.Add("FPC adj inv DM tons", WH157tm)
            _data.Add("FPC adj inv DM forage tons", WH158tm)
            _data.Add("FPC adj inv N", WH159tm)
            _data.Add("FPC adj inv P", FPiP)
            _data.Add("FPC adj inv K", FPiK)
        Else
            'FPF data
            _data.Add("FPF DM tons", MissingFloat)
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
        If WH157tm > 0.0 Or totFeedDM > 0 Then

            _data.Add("All feeds DM tons", WH157tm - totalCropDMTons + totFeedDM)
            _data.Add("All feeds DM forage", WH158tm - totalCropDMForageTons + totforDM)
            _data.Add("All feeds N", WH159tm - NEC + totFeedN)
            _data.Add("All feeds P", FPiP - NECM + totFeedP)
            _data.Add("All feeds K", FPiK - NECxx + totFeedK)
        Else
            _data.Add("All feeds DM tons", MissingFloat)
            _data.Add("All feeds DM forage", MissingFloat)
            _data.Add("All feeds N", MissingFloat)
            _data.Add("All feeds P", MissingFloat)
            _data.Add("All feeds K", MissingFloat)
        End If

        Dim totalfeeddm, perpurchasedfeed As Single
        ' The denominator is farm-fed DM plus purchased DM, and each share below is a fraction,
        ' not times 100. For example, 800 tons produced, 200 bought and 0 sold give 1,000, so
        ' Purchased Feed% is 0.2.
        totalfeeddm = WH157tm + totFeedDM - totalCropDMTons
        perpurchasedfeed = totFeedDM / totalfeeddm
        _data.Add("Purchased Feed%", perpurchasedfeed)
        perpurchasedfeed = totforDM / totalfeeddm
        _data.Add("Purchased Forage%", perpurchasedfeed)

        ' Purchased grain is whatever purchased DM was not typed forage.
        perpurchasedfeed = (totFeedDM - totforDM) / totalfeeddm
        _data.Add("Purchased Grain%", perpurchasedfeed)
        perpurchasedfeed = (WH157tm - totalCropDMTons) / totalfeeddm
        _data.Add("Farm produced feed%", perpurchasedfeed)
        perpurchasedfeed = (WH158tm - totalCropDMForageTons) / totalfeeddm
        _data.Add("Farm produced forage%", perpurchasedfeed)
        perpurchasedfeed = (WH157tm - totalCropDMTons - WH158tm + totalCropDMForageTons) / totalfeeddm
        _data.Add("Farm produced grain%", perpurchasedfeed)

        If animalunits > 0 Then
            perpurchasedfeed = NFimp17 * tonsToLbs / animalunits
            _data.Add("Lbs Remaining per au N", perpurchasedfeed)
            perpurchasedfeed = NtotR17 * tonsToLbs / animalunits
            _data.Add("Lbs Remaining per au P", perpurchasedfeed)
            perpurchasedfeed = NFer17 * tonsToLbs / animalunits
            _data.Add("Lbs Remaining per au K", perpurchasedfeed)
        Else
            _data.Add("Lbs Remaining per au N", MissingFloat)
            _data.Add("Lbs Remaining per au P", MissingFloat)
            _data.Add("Lbs Remaining per au K", MissingFloat)
        End If

        ' With no milking cows these per-cow values are 0, while TotalNremainCow below uses
        ' MissingFloat.
        If milkingNumber > 0 Then
            perpurchasedfeed = NFimp17 * tonsToLbs / milkingNumber
            _data.Add("Lbs Remaining per cow N", perpurchasedfeed)
            perpurchasedfeed = NtotR17 * tonsToLbs / milkingNumber
            _data.Add("Lbs Remaining per cow P", perpurchasedfeed)
            perpurchasedfeed = NFer17 * tonsToLbs / milkingNumber
            _data.Add("Lbs Remaining per cow K", perpurchasedfeed)
        Else
            perpurchasedfeed = 0.0
            _data.Add("Lbs Remaining per cow N", perpurchasedfeed)
            _data.Add("Lbs Remaining per cow P", perpurchasedfeed)
            _data.Add("Lbs Remaining per cow K", perpurchasedfeed)
        End If

        ' These three are multiplied by 100, unlike the share keys, which hold fractions. For
        ' example, 40 tons N imported and 30 exported leave 10, which gives 25.
        perpurchasedfeed = NFimp17 / totalImportN * 100
        _data.Add("% N remaining", perpurchasedfeed)
        perpurchasedfeed = NtotR17 / totalImportP * 100
        _data.Add("% P remaining", perpurchasedfeed)
        perpurchasedfeed = NFer17 / totalImportK * 100
        _data.Add("% K remaining", perpurchasedfeed)

        If milklbs > 0 Then
            ' Dividing pounds of milk by 100 gives hundredweight, so 2,000,000 lbs of milk is
            ' 20,000 cwt. Every value in this block is tons × tonsToLbs / cwt.
            perpurchasedfeed = totalImportN * tonsToLbs / (milklbs / 100)
            _data.Add("Lbs Imported  per cwt milk  N", perpurchasedfeed)
            perpurchasedfeed = totalImportP * tonsToLbs / (milklbs / 100)
            _data.Add("Lbs Imported  per cwt milk P", perpurchasedfeed)
            perpurchasedfeed = totalImportK * tonsToLbs / (milklbs / 100)
            _data.Add("Lbs Imported  per cwt milk K", perpurchasedfeed)
            perpurchasedfeed = totalExportN * tonsToLbs / (milklbs / 100)
            _data.Add("Lbs Exported  per cwt milk  N", perpurchasedfeed)
            perpurchasedfeed = totalExportP * tonsToLbs / (milklbs / 100)
            _data.Add("Lbs Exported  per cwt milk P", perpurchasedfeed)
            perpurchasedfeed = totalExportK * tonsToLbs / (milklbs / 100)
            _data.Add("Lbs Exported  per cwt milk K", perpurchasedfeed)
            perpurchasedfeed = NFimp17 * tonsToLbs / (milklbs / 100)
            _data.Add("Lbs Remaining  per cwt milk  N", perpurchasedfeed)
            perpurchasedfeed = NtotR17 * tonsToLbs / (milklbs / 100)
            _data.Add("Lbs Remaining  per cwt milk P", perpurchasedfeed)
            perpurchasedfeed = NFer17 * tonsToLbs / (milklbs / 100)
            _data.Add("Lbs Remaining  per cwt milk K", perpurchasedfeed)
        Else
            perpurchasedfeed = 0.0
            _data.Add("Lbs Imported  per cwt milk  N", perpurchasedfeed)
            _data.Add("Lbs Imported  per cwt milk P", perpurchasedfeed)
            _data.Add("Lbs Imported  per cwt milk K", perpurchasedfeed)
            _data.Add("Lbs Exported  per cwt milk  N", perpurchasedfeed)
            _data.Add("Lbs Exported  per cwt milk P", perpurchasedfeed)
            _data.Add("Lbs Exported  per cwt milk K", perpurchasedfeed)
            _data.Add("Lbs Remaining  per cwt milk  N", perpurchasedfeed)
            _data.Add("Lbs Remaining  per cwt milk P", perpurchasedfeed)
            _data.Add("Lbs Remaining  per cwt milk K", perpurchasedfeed)
        End If

        'leguminous_n_fixation_lbs_per_tillable_acre
        Dim leguminous_n_fixation_lbs_per_tillable_acre, total_unaccounted_for_N_lbs_per_tillable_acre As Single
        Dim atmospheric_N_fixation_tons, atmos_ferts, tot_other_N_tons As Single
        Dim total_unaccounted_for_N_tons, total_unaccounted_for_N_lbs, total_unaccounted_for_N_lbs_per_au As Single
        Dim unaccounted_for_N_lbs_per_milking_cow, TotalNRemainPercent, N_fix_as_percentofNimports As Single
        total_unaccounted_for_N_lbs_per_tillable_acre = 0
        total_unaccounted_for_N_tons = 0
        ' Fixation per tillable acre starts the running per-acre sum. The atmospheric and
        ' remaining parts are added to it below.
        If tillableAcres > 0 Then
            leguminous_n_fixation_lbs_per_tillable_acre = FPi_Fixation * tonsToLbs / tillableAcres
            total_unaccounted_for_N_lbs_per_tillable_acre = leguminous_n_fixation_lbs_per_tillable_acre
        End If

        'atmospheric N fixation: 8 lbs per farm acre
        atmospheric_N_fixation_tons = 8 * totalAcres / tonsToLbs
        _data.Add("AtmosNtons", atmospheric_N_fixation_tons)
        If tillableAcres > 0 Then
            atmos_ferts = atmospheric_N_fixation_tons * tonsToLbs / tillableAcres
            total_unaccounted_for_N_lbs_per_tillable_acre += atmos_ferts
            _data.Add("AtmosNlbsa", atmos_ferts)
        Else
            atmos_ferts = 0.0
            _data.Add("AtmosNlbsa", atmos_ferts)
        End If

        'other N: atmospheric plus leguminous fixation
        tot_other_N_tons = atmospheric_N_fixation_tons + FPi_Fixation
        _data.Add("TotOtherNTon", tot_other_N_tons)
        _data.Add("TotOtherNlbsa", total_unaccounted_for_N_lbs_per_tillable_acre)

        ' Unaccounted N is atmospheric N plus leguminous fixation plus the N left from imports
        ' minus exports.
        total_unaccounted_for_N_tons = tot_other_N_tons + NFimp17
        _data.Add("TotalNremainTons", total_unaccounted_for_N_tons)
        If tillableAcres > 0 Then
            ' The per-acre running sum now holds three parts: fixation, atmospheric N and N
            ' remaining. With no tillable acres none of them is added, and the key gets
            ' MissingFloat.
            total_unaccounted_for_N_lbs_per_tillable_acre += NFimp17 * tonsToLbs / tillableAcres
            _data.Add("TotalNremainlbsa", total_unaccounted_for_N_lbs_per_tillable_acre)
        Else
            _data.Add("TotalNremainlbsa", MissingFloat)
        End If
        'total_unaccounted_for_N_lbs_per_au
        total_unaccounted_for_N_lbs = total_unaccounted_for_N_tons * tonsToLbs
        If animalunits > 0 Then
            total_unaccounted_for_N_lbs_per_au = total_unaccounted_for_N_lbs / animalunits
        Else
            total_unaccounted_for_N_lbs_per_au = MissingFloat
        End If
        _data.Add("TotalNremainAu", total_unaccounted_for_N_lbs_per_au)


        'per cow
        If milkingNumber > 0 Then
            unaccounted_for_N_lbs_per_milking_cow = total_unaccounted_for_N_lbs / milkingNumber
        Else
            unaccounted_for_N_lbs_per_milking_cow = MissingFloat
        End If
        _data.Add("TotalNremainCow", unaccounted_for_N_lbs_per_milking_cow)

        ' The denominator counts fixation and atmospheric N as inputs alongside purchased imports.
        TotalNRemainPercent = total_unaccounted_for_N_tons / (totalImportN + tot_other_N_tons)
        _data.Add("%TotalNremain", TotalNRemainPercent)

        If FPi_Fixation > 0 Then
            N_fix_as_percentofNimports = FPi_Fixation / (totalImportN + tot_other_N_tons)
        Else
            N_fix_as_percentofNimports = MissingFloat
        End If
        _data.Add("%N from N fixation", N_fix_as_percentofNimports)

        'Set leguminous_N_fixation (same as N_fixation)
        _data.Add("Imports Nfixation tons", FPi_Fixation)
        If manureAcres > 0 Then
            _data.Add("Imports Nfixation lbs manure acre", FPi_Fixation * tonsToLbs / manureAcres)
        Else
            _data.Add("Imports Nfixation lbs manure acre", MissingFloat)
        End If
        If tillableAcres > 0 Then
            atmos_ferts = FPi_Fixation * tonsToLbs / tillableAcres
        Else
            atmos_ferts = MissingFloat
        End If
        _data.Add("Imports Nfixation lbs acre", atmos_ferts)

        'Set milk as undefined for dairy
        _data.Add("MUN", MissingFloat)


        ' Marks the report as a dairy balance.
        _data.Add("farm type", "dairy")
        'Return True so we know everything worked this step
        Return True
    End Function

#End Region


End Module
