' Builds a yearly nitrogen, phosphorus and potassium balance report as an HTML file. It loads an
' HTML template from the application folder, fills the template's underscore-prefixed placeholders
' with figures computed from the tables of the supplied DataSet, and writes the result beside the
' data file. Farm settings are read first from ContactInformation. Purchases and other imports
' then feed running import totals, while milk, animal, crop and manure sales feed export totals,
' and the difference between the two forms the balance. The later sections (farm ratios, crop
' production shares, per-unit balances, efficiency and the nitrogen cycle) reuse those totals and
' the acreage and herd figures, so the sections must stay in this order. The function returns the
' path of the written report.
Imports System.IO
Imports System.Text

Partial Public Module ReportGenerator

    ' Build the actual report
    Public Function BuildAnnualLANDADORReport(ByRef ds As DataSet, ByVal Datapath As String) As String

        ' report file path and name
        Dim fullReportPath As String
        ' The animal nutrient table is read from this file each time the animal import or export
        ' table has rows. The file must sit in the application's startup folder, next to the HTML
        ' template.
        Dim xmlpath As String = Application.StartupPath & "\AnimalsNPK.xml"

        ' stream object to get data
        Dim rptSource As FileStream
        ' template string to hold html
        Dim htmlTemplate As String

        ' local variable to hold the template text
        Dim txt As String

        ' Variables for calculations
        Dim AnimalImportsN, AnimalImportsP, AnimalImportsK As Single
        Dim AnimalExportsN, AnimalExportsP, AnimalExportsK As Single
        Dim MiscImportsN, MiscImportsP, MiscImportsK As Single
        Dim ManureExportsN, ManureExportsP, ManureExportsK As Single
        Dim FeedPurchasesN, FeedPurchasesP, FeedPurchasesK As Single
        Dim FeedPurchasesDM, ForagePurchasedDM As Single
        Dim FertPurchasesN, FertPurchasesP, FertPurchasesK As Single
        Dim CropSalesN, CropSalesP, CropSalesK, CropSalesDM, ForageSalesDM As Single
        Dim MilkSoldN, MilkSoldP, MilkSoldK, MilkSold As Single
        ' These totals are never assigned a starting value. They start at zero because Visual
        ' Basic zero-initializes numeric locals. Each import or export section below adds to them
        ' only when its own table has rows.
        Dim TotalImportsN, TotalImportsP, TotalImportsK As Single
        Dim TotalExportsN, TotalExportsP, TotalExportsK As Single
        Dim NitrogenBalance As Single
        Dim PhosphorusBalance As Single
        Dim PotassiumBalance As Single
        ' Running values for the nitrogen-cycle section at the end. ONCSpread ends up holding
        ' manure plus legume N. ONCDry holds that sum plus the nitrogen balance. ONCTillage first
        ' holds a per-crop-acre running sum and is later reused for the cycle total times
        ' tonsToLbs.
        Dim ONCDry, ONCTillage, ONCSpread As Single
        Dim LegumeN As Single
        ' Scratch value reused by the crop loop and the nitrogen-cycle section; it carries no
        ' meaning from one use to the next.
        Dim tempSingle As Single

        ' variables for FarmInfo Table
        Dim CropAcres, ManureAcres, TotalFarmAcres As Single
        Dim AnimalUnits As Single
        Dim LegumeAcres As Single
        ' Herd sizes and body weights are Integer, so the ContactInformation values are converted
        ' to whole numbers when they are assigned. Their products are summed into TotalLiveWeight
        ' further down.
        Dim Animal3Weight, Animal3Number As Integer
        Dim Animal2Weight, Animal2Number As Integer
        Dim Animal1Weight, Animal1Number As Integer
        Dim OtherWeight, OtherNumber As Integer
        Dim BullsWeight, BullsNumber As Integer
        Dim HeifersWeight, HeifersNumber As Integer
        Dim Heifers1Weight, Heifers1Number As Integer
        Dim Heifers0Weight, Heifers0Number As Integer
        Dim MilkingWeight, MilkingNumber As Integer
        Dim FarmName, BalanceYear As String

        Dim AnimalCodes As Dictionary(Of Integer, String)
        Dim animalDS As DataSet
        Dim animalDV As DataView
        Dim aniexNPK As NPK
        Dim aniportNPK As NPK

        Dim dRow As DataRow

        ' Variables for crop production
        Dim Harvest As String
        Dim PercentLegume As Single
        Dim PercentDryMatter, BegInventory, EndInventory, HarvestYield As Single
        Dim CropsGrown As Boolean

        ' crop product statistics
        Dim RowAcres, TotalHarvestedDM, ForageHarvestedDM, TotalProductionDM As Single
        Dim TotalN, TotalP, TotalK As Single

        Dim TotalLiveWeight As Double

        Dim Nums As Single
        Dim feedtype As String
        Dim CP, P, K As Single

        ' The template is looked up in the application's startup folder, not in the data file's
        ' folder.
        htmlTemplate = Application.StartupPath & "\balancereportfiltered.htm"

        ' FileShare.Read lets other readers open the template at the same time. Nothing in this
        ' function catches errors, so a missing template throws here before any report work is
        ' done.
        rptSource = New FileStream(htmlTemplate, FileMode.Open, FileAccess.Read, FileShare.Read)

        Dim Reader1 As System.IO.StreamReader
        Reader1 = New System.IO.StreamReader(rptSource, System.Text.Encoding.UTF8)

        ' The whole template is read into memory as UTF-8. Every later step edits this text
        ' through a StringBuilder, so the template file on disk is never changed.
        txt = Reader1.ReadToEnd()
        Reader1.Close()
        rptSource.Close()

        ' ContactInformation is a key/value table: each setting is a row whose Item column names
        ' it and whose Value column holds it. The same view is re-filtered for each key and only
        ' its first match is read, so a repeated key after the first is ignored. A missing key
        ' falls back to 0, to "undefined" or to the current year.
        Dim myView As New DataView(ds.Tables("ContactInformation"))

        With myView
            .RowFilter = "Item='LegumeAcres'"
            If .Count > 0 Then
                ' Value is converted implicitly to the variable's type. A non-numeric entry for a
                ' numeric setting therefore raises InvalidCastException here.
                LegumeAcres = .Item(0)("Value")
            Else
                LegumeAcres = 0.0F
            End If

            .RowFilter = "Item='ManureAcres'"
            If .Count > 0 Then
                ' ManureAcres and CropAcres are the two divisors of every per-acre column in the
                ' report. A missing or zero value turns those cells into missingValue instead of
                ' dividing.
                ManureAcres = .Item(0)("Value")
            Else
                ManureAcres = 0.0F
            End If

            .RowFilter = "Item='CropAcres'"
            If .Count > 0 Then
                CropAcres = .Item(0)("Value")
            Else
                CropAcres = 0.0F
            End If

            .RowFilter = "Item='TotalFarmAcres'"
            If .Count > 0 Then
                ' Total farm acres feed only the manure N estimate in the nitrogen cycle.
                TotalFarmAcres = .Item(0)("Value")
            Else
                TotalFarmAcres = 0.0F
            End If

            .RowFilter = "Item='FarmName'"
            If .Count > 0 Then
                FarmName = .Item(0)("Value").ToString
            Else
                FarmName = "undefined"
            End If

            .RowFilter = "Item='BalanceYear'"
            If .Count > 0 Then
                BalanceYear = .Item(0)("Value").ToString
            Else
                ' Without a BalanceYear setting, the heading shows the year of the machine clock
                ' at the moment the report runs.
                BalanceYear = Now.Year.ToString
            End If

            .RowFilter = "Item='Animal3Weight'"
            If .Count > 0 Then
                ' Each weight and number pair below contributes number times weight to
                ' TotalLiveWeight. A pair with either half missing contributes nothing.
                Animal3Weight = .Item(0)("Value")
            Else
                Animal3Weight = 0
            End If

            .RowFilter = "Item='Animal3Number'"
            If .Count > 0 Then
                Animal3Number = .Item(0)("Value")
            Else
                Animal3Number = 0
            End If

            .RowFilter = "Item='Animal2Weight'"
            If .Count > 0 Then
                Animal2Weight = .Item(0)("Value")
            Else
                Animal2Weight = 0
            End If

            .RowFilter = "Item='Animal2Number'"
            If .Count > 0 Then
                Animal2Number = .Item(0)("Value")
            Else
                Animal2Number = 0
            End If

            .RowFilter = "Item='Animal1Weight'"
            If .Count > 0 Then
                Animal1Weight = .Item(0)("Value")
            Else
                Animal1Weight = 0
            End If

            .RowFilter = "Item='Animal1Number'"
            If .Count > 0 Then
                Animal1Number = .Item(0)("Value")
            Else
                Animal1Number = 0
            End If

            .RowFilter = "Item='OtherWeight'"
            If .Count > 0 Then
                OtherWeight = .Item(0)("Value")
            Else
                OtherWeight = 0
            End If

            .RowFilter = "Item='OtherNumber'"
            If .Count > 0 Then
                OtherNumber = .Item(0)("Value")
            Else
                OtherNumber = 0
            End If

            .RowFilter = "Item='BullsWeight'"
            If .Count > 0 Then
                BullsWeight = .Item(0)("Value")
            Else
                BullsWeight = 0
            End If

            .RowFilter = "Item='BullsNumber'"
            If .Count > 0 Then
                BullsNumber = .Item(0)("Value")
            Else
                BullsNumber = 0
            End If

            .RowFilter = "Item='HeifersWeight'"
            If .Count > 0 Then
                HeifersWeight = .Item(0)("Value")
            Else
                HeifersWeight = 0
            End If

            .RowFilter = "Item='HeifersNumber'"
            If .Count > 0 Then
                HeifersNumber = .Item(0)("Value")
            Else
                HeifersNumber = 0
            End If

            .RowFilter = "Item='Heifers0Weight'"
            If .Count > 0 Then
                Heifers0Weight = .Item(0)("Value")
            Else
                Heifers0Weight = 0
            End If

            .RowFilter = "Item='Heifers0Number'"
            If .Count > 0 Then
                Heifers0Number = .Item(0)("Value")
            Else
                Heifers0Number = 0
            End If

            .RowFilter = "Item='Heifers1Weight'"
            If .Count > 0 Then
                Heifers1Weight = .Item(0)("Value")
            Else
                Heifers1Weight = 0
            End If

            .RowFilter = "Item='Heifers1Number'"
            If .Count > 0 Then
                Heifers1Number = .Item(0)("Value")
            Else
                Heifers1Number = 0
            End If

            .RowFilter = "Item='MilkingWeight'"
            If .Count > 0 Then
                MilkingWeight = .Item(0)("Value")
            Else
                MilkingWeight = 0
            End If

            .RowFilter = "Item='MilkingNumber'"
            If .Count > 0 Then
                MilkingNumber = .Item(0)("Value")
            Else
                MilkingNumber = 0
            End If

            ' The view is disposed once every setting has been read; nothing later uses it.
            .Dispose()

        End With

        ' StringBuilder.Replace substitutes every occurrence of a placeholder, so a placeholder
        ' written twice in the template is filled in both places. Every path below must replace
        ' each placeholder once, because a branch that skips one leaves the raw token in the
        ' output.
        Dim rpt As New StringBuilder(txt)

        ' The farm name and year are joined by two non-breaking spaces to form the page heading.
        rpt.Replace("_Heading", FarmName & "&nbsp;&nbsp;" & BalanceYear)

        ' Next go through Feed Purchases Table and sum up N,P,K 
        ForagePurchasedDM = 0.0F
        ' These feed accumulators are zeroed before the table check. That way the dry matter
        ' shares computed much later see zero purchases when the FeedPurchases table is empty.
        FeedPurchasesN = 0.0F
        FeedPurchasesP = 0.0F
        FeedPurchasesDM = 0.0F
        FeedPurchasesK = 0.0F
        With ds.Tables("FeedPurchases")
            If .Rows.Count > 0 Then
                ' The N, P and K columns arrive already computed per row and are simply summed.
                For Each dRow In .Rows
                    ' sum up feed purchases
                    FeedPurchasesN += CSng(dRow("N"))
                    FeedPurchasesP += CSng(dRow("P"))
                    FeedPurchasesK += CSng(dRow("K"))
                    ' Dry matter is Total times '% DM' over 100; for example, a Total of 50 at 88
                    ' % DM adds 44.
                    FeedPurchasesDM += CSng(dRow("Total")) * (CSng(dRow("% DM")) / 100)

                    ' Feed Type is lower-cased before the comparison, so "Forage" or "FORAGE" also
                    ' counts toward ForagePurchasedDM.
                    If dRow("Feed Type").ToString.ToLower = "forage" Then
                        ' if the feed was forage, add the dry matter to purchased forages
                        ForagePurchasedDM += CSng(dRow("Total")) * (CSng(dRow("% DM")) / 100)
                    End If

                Next
                ' The placeholder suffixes follow one pattern throughout the report. Suffix 1 is
                ' the yearly total, printed to two decimals. Suffix 2 is that total times
                ' tonsToLbs divided by manure acres, and suffix 3 is the same divided by crop
                ' acres; both are rounded to whole numbers.
                rpt.Replace("_FeedN1", FeedPurchasesN.ToString("0.00"))
                rpt.Replace("_FeedP1", FeedPurchasesP.ToString("0.00"))
                rpt.Replace("_FeedK1", FeedPurchasesK.ToString("0.00"))

                ' Do pounds per acre calcs for feed purchases
                If ManureAcres > 0.0F Then
                    ' The acreage guard keeps Single division by zero out of the printed cells,
                    ' since such a division yields Infinity or NaN rather than throwing.
                    rpt.Replace("_FeedN2", (FeedPurchasesN * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_FeedP2", (FeedPurchasesP * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_FeedK2", (FeedPurchasesK * tonsToLbs / ManureAcres).ToString("0"))
                Else
                    rpt.Replace("_FeedN2", missingValue)
                    rpt.Replace("_FeedP2", missingValue)
                    rpt.Replace("_FeedK2", missingValue)
                End If
                If CropAcres > 0.0F Then
                    rpt.Replace("_FeedN3", (FeedPurchasesN * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_FeedP3", (FeedPurchasesP * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_FeedK3", (FeedPurchasesK * tonsToLbs / CropAcres).ToString("0"))
                Else
                    rpt.Replace("_FeedN3", missingValue)
                    rpt.Replace("_FeedP3", missingValue)
                    rpt.Replace("_FeedK3", missingValue)
                End If

                ' Feed adds to the import totals only when its table has rows. An empty table
                ' leaves the totals untouched and prints missingValue in all nine feed cells.
                TotalImportsN += FeedPurchasesN
                TotalImportsP += FeedPurchasesP
                TotalImportsK += FeedPurchasesK

            Else
                rpt.Replace("_FeedN1", missingValue)
                rpt.Replace("_FeedP1", missingValue)
                rpt.Replace("_FeedK1", missingValue)
                rpt.Replace("_FeedN2", missingValue)
                rpt.Replace("_FeedP2", missingValue)
                rpt.Replace("_FeedK2", missingValue)
                rpt.Replace("_FeedN3", missingValue)
                rpt.Replace("_FeedP3", missingValue)
                rpt.Replace("_FeedK3", missingValue)
            End If
        End With

        ' next do fertilizer purchases
        With ds.Tables("FertilizerPurchases")
            If .Rows.Count > 0 Then
                ' init variables for fertilizer purchases
                FertPurchasesN = 0.0F
                FertPurchasesP = 0.0F
                FertPurchasesK = 0.0F
                ' Fertilizer is summed the same way as feed but tracks no dry matter, so it
                ' affects only the nutrient totals and not the production shares.
                For Each dRow In .Rows
                    ' sum up fertilizer purchases
                    FertPurchasesN += CSng(dRow("N"))
                    FertPurchasesP += CSng(dRow("P"))
                    FertPurchasesK += CSng(dRow("K"))
                Next

                rpt.Replace("_FertN1", FertPurchasesN.ToString("0.00"))
                rpt.Replace("_FertP1", FertPurchasesP.ToString("0.00"))
                rpt.Replace("_FertK1", FertPurchasesK.ToString("0.00"))

                ' Do pounds per acre calcs for fertilizer purchases
                If ManureAcres > 0.0F Then
                    rpt.Replace("_FertN2", (FertPurchasesN * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_FertP2", (FertPurchasesP * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_FertK2", (FertPurchasesK * tonsToLbs / ManureAcres).ToString("0"))
                Else
                    rpt.Replace("_FertN2", missingValue)
                    rpt.Replace("_FertP2", missingValue)
                    rpt.Replace("_FertK2", missingValue)
                End If
                If CropAcres > 0.0F Then
                    rpt.Replace("_FertN3", (FertPurchasesN * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_FertP3", (FertPurchasesP * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_FertK3", (FertPurchasesK * tonsToLbs / CropAcres).ToString("0"))
                Else
                    rpt.Replace("_FertN3", missingValue)
                    rpt.Replace("_FertP3", missingValue)
                    rpt.Replace("_FertK3", missingValue)
                End If

                TotalImportsN += FertPurchasesN
                TotalImportsP += FertPurchasesP
                TotalImportsK += FertPurchasesK
            Else
                rpt.Replace("_FertN1", missingValue)
                rpt.Replace("_FertP1", missingValue)
                rpt.Replace("_FertK1", missingValue)
                rpt.Replace("_FertN2", missingValue)
                rpt.Replace("_FertP2", missingValue)
                rpt.Replace("_FertK2", missingValue)
                rpt.Replace("_FertN3", missingValue)
                rpt.Replace("_FertP3", missingValue)
                rpt.Replace("_FertK3", missingValue)
            End If
        End With

        ' next do animal imports
        With ds.Tables("AnimalImports")
            If .Rows.Count > 0 Then
                ' init variables for import animals
                AnimalImportsN = 0.0F
                AnimalImportsP = 0.0F
                AnimalImportsK = 0.0F
                ' The animal nutrient table is loaded from the XML file and read through animalDV.
                ' GetAnimalsListFromXML("Import") supplies the code list used for purchases. The
                ' export section below reloads the same file with the "Export" list.
                animalDS = New DataSet
                animalDS.ReadXml(xmlpath)
                AnimalCodes = GetAnimalsListFromXML("Import")

                animalDV = New DataView(animalDS.Tables(0))

                For Each dRow In .Rows
                    ' Columns are read by position: columns 0 and 3 go to LookupAnimalNPK to
                    ' choose the nutrient percentages. The AnimalImports table's column order must
                    ' therefore not change.
                    aniportNPK = LookupAnimalNPK(animalDV, AnimalCodes, dRow.Item(0), dRow.Item(3))

                    ' Each row adds column 2 times column 3 times the nutrient percentage over
                    ' 100, then divides by tonsToLbs. For example, 10 and 1200 with an N of 2.5
                    ' give 10 × 1200 × 0.025 = 300 before the division. The per-acre cells
                    ' multiply by tonsToLbs again.
                    AnimalImportsN += (CSng(dRow.Item(2)) * CSng(dRow.Item(3)) * (aniportNPK.N / 100)) / tonsToLbs
                    AnimalImportsP += (CSng(dRow.Item(2)) * CSng(dRow.Item(3)) * (aniportNPK.P / 100)) / tonsToLbs
                    AnimalImportsK += (CSng(dRow.Item(2)) * CSng(dRow.Item(3)) * (aniportNPK.K / 100)) / tonsToLbs
                Next
                rpt.Replace("_AI_N1", AnimalImportsN.ToString("0.00"))
                rpt.Replace("_AI_P1", AnimalImportsP.ToString("0.00"))
                rpt.Replace("_AI_K1", AnimalImportsK.ToString("0.00"))

                ' Do pounds per acre calcs for purchased animals
                If ManureAcres > 0.0F Then
                    rpt.Replace("_AI_N2", (AnimalImportsN * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_AI_P2", (AnimalImportsP * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_AI_K2", (AnimalImportsK * tonsToLbs / ManureAcres).ToString("0"))
                Else
                    rpt.Replace("_AI_N2", missingValue)
                    rpt.Replace("_AI_P2", missingValue)
                    rpt.Replace("_AI_K2", missingValue)
                End If
                If CropAcres > 0.0F Then
                    rpt.Replace("_AI_N3", (AnimalImportsN * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_AI_P3", (AnimalImportsP * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_AI_K3", (AnimalImportsK * tonsToLbs / CropAcres).ToString("0"))
                Else
                    rpt.Replace("_AI_N3", missingValue)
                    rpt.Replace("_AI_P3", missingValue)
                    rpt.Replace("_AI_K3", missingValue)
                End If

                TotalImportsN += AnimalImportsN
                TotalImportsP += AnimalImportsP
                TotalImportsK += AnimalImportsK
            Else
                rpt.Replace("_AI_N1", missingValue)
                rpt.Replace("_AI_P1", missingValue)
                rpt.Replace("_AI_K1", missingValue)
                rpt.Replace("_AI_N2", missingValue)
                rpt.Replace("_AI_P2", missingValue)
                rpt.Replace("_AI_K2", missingValue)
                rpt.Replace("_AI_N3", missingValue)
                rpt.Replace("_AI_P3", missingValue)
                rpt.Replace("_AI_K3", missingValue)
            End If
        End With

        ' next do misc imports
        With ds.Tables("PurchasedBedding&OtherImports")
            If .Rows.Count > 0 Then
                ' init variables for bedding and other purchases
                MiscImportsN = 0.0F
                MiscImportsP = 0.0F
                MiscImportsK = 0.0F
                ' Bedding and other imports are summed like fertilizer, from ready-made N, P and K
                ' columns.
                For Each dRow In .Rows
                    ' sum up bedding and other purchases
                    MiscImportsN += CSng(dRow("N"))
                    MiscImportsP += CSng(dRow("P"))
                    MiscImportsK += CSng(dRow("K"))
                Next

                rpt.Replace("_MISC_N1", MiscImportsN.ToString("0.00"))
                rpt.Replace("_MISC_P1", MiscImportsP.ToString("0.00"))
                rpt.Replace("_MISC_K1", MiscImportsK.ToString("0.00"))

                ' Do pounds per acre calcs for misc purchases
                If ManureAcres > 0.0F Then
                    rpt.Replace("_MISC_N2", (MiscImportsN * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_MISC_P2", (MiscImportsP * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_MISC_K2", (MiscImportsK * tonsToLbs / ManureAcres).ToString("0"))
                Else
                    rpt.Replace("_MISC_N2", missingValue)
                    rpt.Replace("_MISC_P2", missingValue)
                    rpt.Replace("_MISC_K2", missingValue)
                End If
                If CropAcres > 0.0F Then
                    rpt.Replace("_MISC_N3", (MiscImportsN * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_MISC_P3", (MiscImportsP * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_MISC_K3", (MiscImportsK * tonsToLbs / CropAcres).ToString("0"))
                Else
                    rpt.Replace("_MISC_N3", missingValue)
                    rpt.Replace("_MISC_P3", missingValue)
                    rpt.Replace("_MISC_K3", missingValue)
                End If

                TotalImportsN += MiscImportsN
                TotalImportsP += MiscImportsP
                TotalImportsK += MiscImportsK
            Else
                rpt.Replace("_MISC_N1", missingValue)
                rpt.Replace("_MISC_P1", missingValue)
                rpt.Replace("_MISC_K1", missingValue)
                rpt.Replace("_MISC_N2", missingValue)
                rpt.Replace("_MISC_P2", missingValue)
                rpt.Replace("_MISC_K2", missingValue)
                rpt.Replace("_MISC_N3", missingValue)
                rpt.Replace("_MISC_P3", missingValue)
                rpt.Replace("_MISC_K3", missingValue)
            End If
        End With

        ' next do total on-farm feed imports
        If TotalImportsN + TotalImportsP + TotalImportsK > 0.0F Then
            ' The total import row is shown only when N, P and K together sum above zero. With no
            ' import tables at all, every TI cell shows missingValue, yet the balance row below is
            ' still computed from the zero totals.
            rpt.Replace("_TI_N1", TotalImportsN.ToString("0.00"))
            rpt.Replace("_TI_P1", TotalImportsP.ToString("0.00"))
            rpt.Replace("_TI_K1", TotalImportsK.ToString("0.00"))

            ' Do pounds per acre calcs for total import percentages
            If ManureAcres > 0.0F Then
                rpt.Replace("_TI_N2", (TotalImportsN * tonsToLbs / ManureAcres).ToString("0"))
                rpt.Replace("_TI_P2", (TotalImportsP * tonsToLbs / ManureAcres).ToString("0"))
                rpt.Replace("_TI_K2", (TotalImportsK * tonsToLbs / ManureAcres).ToString("0"))
            Else
                rpt.Replace("_TI_N2", missingValue)
                rpt.Replace("_TI_P2", missingValue)
                rpt.Replace("_TI_K2", missingValue)
            End If
            If CropAcres > 0.0F Then
                rpt.Replace("_TI_N3", (TotalImportsN * tonsToLbs / CropAcres).ToString("0"))
                rpt.Replace("_TI_P3", (TotalImportsP * tonsToLbs / CropAcres).ToString("0"))
                rpt.Replace("_TI_K3", (TotalImportsK * tonsToLbs / CropAcres).ToString("0"))
            Else
                rpt.Replace("_TI_N3", missingValue)
                rpt.Replace("_TI_P3", missingValue)
                rpt.Replace("_TI_K3", missingValue)
            End If

        Else
            rpt.Replace("_TI_N1", missingValue)
            rpt.Replace("_TI_P1", missingValue)
            rpt.Replace("_TI_K1", missingValue)
            rpt.Replace("_TI_N2", missingValue)
            rpt.Replace("_TI_P2", missingValue)
            rpt.Replace("_TI_K2", missingValue)
            rpt.Replace("_TI_N3", missingValue)
            rpt.Replace("_TI_P3", missingValue)
            rpt.Replace("_TI_K3", missingValue)
        End If

        ' Next grab the milk sold data from the dataset and plug it into its row
        MilkSoldN = 0.0F
        MilkSoldP = 0.0F
        MilkSoldK = 0.0F
        ' The table is looked up as "MilkSold" and then as "milksold". DataSet table names match
        ' regardless of case when no second table differs only in case, so both lookups reach the
        ' same table. Only the first row's "Milk, lbs/year" is used. A missing row or a null value
        ' leaves MilkSold at its default of zero, which later prints 0 for milk production.
        If ds.Tables("MilkSold").Rows.Count > 0 AndAlso Not IsDBNull(ds.Tables("milksold").Rows(0).Item("Milk, lbs/year")) Then
            MilkSold = CSng(ds.Tables("milksold").Rows(0).Item("Milk, lbs/year"))
            If MilkSold > 0.0F Then
                ' MilkValue computes each nutrient from the DataSet itself. It is called only when
                ' more than zero milk was sold, so a zero entry prints missingValue in all milk
                ' cells and adds nothing to the exports.
                MilkSoldN = MilkValue(ds, "N")
                MilkSoldP = MilkValue(ds, "P")
                MilkSoldK = MilkValue(ds, "K")

                rpt.Replace("_Milk_N1", MilkSoldN.ToString("0.00"))
                rpt.Replace("_Milk_P1", MilkSoldP.ToString("0.00"))
                rpt.Replace("_Milk_K1", MilkSoldK.ToString("0.00"))

                ' Do pounds per acre calcs for milk sold
                If ManureAcres > 0.0F Then
                    rpt.Replace("_Milk_N2", (MilkSoldN * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_Milk_P2", (MilkSoldP * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_Milk_K2", (MilkSoldK * tonsToLbs / ManureAcres).ToString("0"))
                Else
                    rpt.Replace("_Milk_N2", missingValue)
                    rpt.Replace("_Milk_P2", missingValue)
                    rpt.Replace("_Milk_K2", missingValue)
                End If
                If CropAcres > 0.0F Then
                    rpt.Replace("_Milk_N3", (MilkSoldN * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_Milk_P3", (MilkSoldP * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_Milk_K3", (MilkSoldK * tonsToLbs / CropAcres).ToString("0"))
                Else
                    rpt.Replace("_Milk_N3", missingValue)
                    rpt.Replace("_Milk_P3", missingValue)
                    rpt.Replace("_Milk_K3", missingValue)
                End If

                TotalExportsN += MilkSoldN
                TotalExportsP += MilkSoldP
                TotalExportsK += MilkSoldK
            Else
                rpt.Replace("_Milk_N1", missingValue)
                rpt.Replace("_Milk_P1", missingValue)
                rpt.Replace("_Milk_K1", missingValue)
                rpt.Replace("_Milk_N2", missingValue)
                rpt.Replace("_Milk_P2", missingValue)
                rpt.Replace("_Milk_K2", missingValue)
                rpt.Replace("_Milk_N3", missingValue)
                rpt.Replace("_Milk_P3", missingValue)
                rpt.Replace("_Milk_K3", missingValue)
            End If
        Else
            rpt.Replace("_Milk_N1", missingValue)
            rpt.Replace("_Milk_P1", missingValue)
            rpt.Replace("_Milk_K1", missingValue)
            rpt.Replace("_Milk_N2", missingValue)
            rpt.Replace("_Milk_P2", missingValue)
            rpt.Replace("_Milk_K2", missingValue)
            rpt.Replace("_Milk_N3", missingValue)
            rpt.Replace("_Milk_P3", missingValue)
            rpt.Replace("_Milk_K3", missingValue)
        End If

        ' Animals sold
        With ds.Tables("AnimalExports")
            If .Rows.Count > 0 Then
                ' init variables for export animals
                AnimalExportsN = 0.0F
                AnimalExportsP = 0.0F
                AnimalExportsK = 0.0F

                ' The same XML file is reloaded here with the export code list. Columns 0, 2 and 3
                ' are read by position exactly as in the import section.
                animalDS = New DataSet
                animalDS.ReadXml(xmlpath)
                AnimalCodes = GetAnimalsListFromXML("Export")

                animalDV = New DataView(animalDS.Tables(0))

                For Each dRow In .Rows
                    aniexNPK = LookupAnimalNPK(animalDV, AnimalCodes, dRow.Item(0), dRow.Item(3))

                    AnimalExportsN += (CSng(dRow.Item(2)) * CSng(dRow.Item(3)) * (aniexNPK.N / 100)) / tonsToLbs
                    AnimalExportsP += (CSng(dRow.Item(2)) * CSng(dRow.Item(3)) * (aniexNPK.P / 100)) / tonsToLbs
                    AnimalExportsK += (CSng(dRow.Item(2)) * CSng(dRow.Item(3)) * (aniexNPK.K / 100)) / tonsToLbs
                Next

                rpt.Replace("_AE_N1", AnimalExportsN.ToString("0.00"))
                rpt.Replace("_AE_P1", AnimalExportsP.ToString("0.00"))
                rpt.Replace("_AE_K1", AnimalExportsK.ToString("0.00"))

                ' Do pounds per acre calcs for animals sold
                If ManureAcres > 0.0F Then
                    rpt.Replace("_AE_N2", (AnimalExportsN * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_AE_P2", (AnimalExportsP * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_AE_K2", (AnimalExportsK * tonsToLbs / ManureAcres).ToString("0"))
                Else
                    rpt.Replace("_AE_N2", missingValue)
                    rpt.Replace("_AE_P2", missingValue)
                    rpt.Replace("_AE_K2", missingValue)
                End If
                If CropAcres > 0.0F Then
                    rpt.Replace("_AE_N3", (AnimalExportsN * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_AE_P3", (AnimalExportsP * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_AE_K3", (AnimalExportsK * tonsToLbs / CropAcres).ToString("0"))
                Else
                    rpt.Replace("_AE_N3", missingValue)
                    rpt.Replace("_AE_P3", missingValue)
                    rpt.Replace("_AE_K3", missingValue)
                End If

                TotalExportsN += AnimalExportsN
                TotalExportsP += AnimalExportsP
                TotalExportsK += AnimalExportsK
            Else
                rpt.Replace("_AE_N1", missingValue)
                rpt.Replace("_AE_P1", missingValue)
                rpt.Replace("_AE_K1", missingValue)
                rpt.Replace("_AE_N2", missingValue)
                rpt.Replace("_AE_P2", missingValue)
                rpt.Replace("_AE_K2", missingValue)
                rpt.Replace("_AE_N3", missingValue)
                rpt.Replace("_AE_P3", missingValue)
                rpt.Replace("_AE_K3", missingValue)
            End If
        End With

        ' next do Crop exports
        CropSalesN = 0.0F
        CropSalesP = 0.0F
        CropSalesK = 0.0F
        CropSalesDM = 0.0F
        ForageSalesDM = 0.0F
        With ds.Tables("CropExports")
            If .Rows.Count > 0 Then
                For Each dRow In .Rows
                    ' sum up exported crops
                    CropSalesN += CSng(dRow("N"))
                    CropSalesP += CSng(dRow("P"))
                    CropSalesK += CSng(dRow("K"))
                    ' HarvestYield is borrowed here as scratch for one row's dry matter: "Tons/yr"
                    ' times "% DM" over 100, so 120 tons at 85 % gives 102. The crop production
                    ' loop overwrites it again later.
                    HarvestYield = CSng(dRow("Tons/yr")) * (CSng(dRow("% DM")) / 100)
                    ' CropSalesDM and ForageSalesDM are subtracted from harvested and total dry
                    ' matter when the production shares are worked out.
                    CropSalesDM += HarvestYield
                    If dRow("Feed Type").ToString.ToLower = "forage" Then
                        ' if the feed is forage add the dry matter to the forage total.
                        ForageSalesDM += HarvestYield
                    End If

                Next

                rpt.Replace("_Crops_N1", CropSalesN.ToString("0.00"))
                rpt.Replace("_Crops_P1", CropSalesP.ToString("0.00"))
                rpt.Replace("_Crops_K1", CropSalesK.ToString("0.00"))

                ' Do pounds per acre calcs for crop exports
                If ManureAcres > 0.0F Then
                    rpt.Replace("_Crops_N2", (CropSalesN * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_Crops_P2", (CropSalesP * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_Crops_K2", (CropSalesK * tonsToLbs / ManureAcres).ToString("0"))
                Else
                    rpt.Replace("_Crops_N2", missingValue)
                    rpt.Replace("_Crops_P2", missingValue)
                    rpt.Replace("_Crops_K2", missingValue)
                End If
                If CropAcres > 0.0F Then
                    rpt.Replace("_Crops_N3", (CropSalesN * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_Crops_P3", (CropSalesP * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_Crops_K3", (CropSalesK * tonsToLbs / CropAcres).ToString("0"))
                Else
                    rpt.Replace("_Crops_N3", missingValue)
                    rpt.Replace("_Crops_P3", missingValue)
                    rpt.Replace("_Crops_K3", missingValue)
                End If

                TotalExportsN += CropSalesN
                TotalExportsP += CropSalesP
                TotalExportsK += CropSalesK
            Else
                rpt.Replace("_Crops_N1", missingValue)
                rpt.Replace("_Crops_P1", missingValue)
                rpt.Replace("_Crops_K1", missingValue)
                rpt.Replace("_Crops_N2", missingValue)
                rpt.Replace("_Crops_P2", missingValue)
                rpt.Replace("_Crops_K2", missingValue)
                rpt.Replace("_Crops_N3", missingValue)
                rpt.Replace("_Crops_P3", missingValue)
                rpt.Replace("_Crops_K3", missingValue)
            End If
        End With

        ' Manure and Other exports
        With ds.Tables("Manure&OtherExports")
            If .Rows.Count > 0 Then
                ' init variables for manure and other exports
                ManureExportsN = 0.0F
                ManureExportsP = 0.0F
                ManureExportsK = 0.0F
                ' Manure and other exports are summed from ready-made N, P and K columns, the same
                ' way as misc imports.
                For Each dRow In .Rows
                    ' sum up manure and other
                    ManureExportsN += CSng(dRow("N"))
                    ManureExportsP += CSng(dRow("P"))
                    ManureExportsK += CSng(dRow("K"))
                Next

                rpt.Replace("_ME_N1", ManureExportsN.ToString("0.00"))
                rpt.Replace("_ME_P1", ManureExportsP.ToString("0.00"))
                rpt.Replace("_ME_K1", ManureExportsK.ToString("0.00"))

                ' Do pounds per acre calcs for other exports
                If ManureAcres > 0.0F Then
                    rpt.Replace("_ME_N2", (ManureExportsN * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_ME_P2", (ManureExportsP * tonsToLbs / ManureAcres).ToString("0"))
                    rpt.Replace("_ME_K2", (ManureExportsK * tonsToLbs / ManureAcres).ToString("0"))
                Else
                    rpt.Replace("_ME_N2", missingValue)
                    rpt.Replace("_ME_P2", missingValue)
                    rpt.Replace("_ME_K2", missingValue)
                End If
                If CropAcres > 0.0F Then
                    rpt.Replace("_ME_N3", (ManureExportsN * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_ME_P3", (ManureExportsP * tonsToLbs / CropAcres).ToString("0"))
                    rpt.Replace("_ME_K3", (ManureExportsK * tonsToLbs / CropAcres).ToString("0"))
                Else
                    rpt.Replace("_ME_N3", missingValue)
                    rpt.Replace("_ME_P3", missingValue)
                    rpt.Replace("_ME_K3", missingValue)
                End If

                TotalExportsN += ManureExportsN
                TotalExportsP += ManureExportsP
                TotalExportsK += ManureExportsK
            Else
                rpt.Replace("_ME_N1", missingValue)
                rpt.Replace("_ME_P1", missingValue)
                rpt.Replace("_ME_K1", missingValue)
                rpt.Replace("_ME_N2", missingValue)
                rpt.Replace("_ME_P2", missingValue)
                rpt.Replace("_ME_K2", missingValue)
                rpt.Replace("_ME_N3", missingValue)
                rpt.Replace("_ME_P3", missingValue)
                rpt.Replace("_ME_K3", missingValue)
            End If
        End With


        ' next do total on-farm exports
        If TotalExportsN + TotalExportsP + TotalExportsK > 0.0F Then
            ' The total export row mirrors the total import row: it is shown only when the three
            ' nutrients sum above zero.
            rpt.Replace("_TE_N1", TotalExportsN.ToString("0.00"))
            rpt.Replace("_TE_P1", TotalExportsP.ToString("0.00"))
            rpt.Replace("_TE_K1", TotalExportsK.ToString("0.00"))

            ' Do pounds per acre calcs for total export percentages
            If ManureAcres > 0.0F Then
                rpt.Replace("_TE_N2", (TotalExportsN * tonsToLbs / ManureAcres).ToString("0"))
                rpt.Replace("_TE_P2", (TotalExportsP * tonsToLbs / ManureAcres).ToString("0"))
                rpt.Replace("_TE_K2", (TotalExportsK * tonsToLbs / ManureAcres).ToString("0"))
            Else
                rpt.Replace("_TE_N2", missingValue)
                rpt.Replace("_TE_P2", missingValue)
                rpt.Replace("_TE_K2", missingValue)
            End If
            If CropAcres > 0.0F Then
                rpt.Replace("_TE_N3", (TotalExportsN * tonsToLbs / CropAcres).ToString("0"))
                rpt.Replace("_TE_P3", (TotalExportsP * tonsToLbs / CropAcres).ToString("0"))
                rpt.Replace("_TE_K3", (TotalExportsK * tonsToLbs / CropAcres).ToString("0"))
            Else
                rpt.Replace("_TE_N3", missingValue)
                rpt.Replace("_TE_P3", missingValue)
                rpt.Replace("_TE_K3", missingValue)
            End If

        Else
            rpt.Replace("_TE_N1", missingValue)
            rpt.Replace("_TE_P1", missingValue)
            rpt.Replace("_TE_K1", missingValue)
            rpt.Replace("_TE_N2", missingValue)
            rpt.Replace("_TE_P2", missingValue)
            rpt.Replace("_TE_K2", missingValue)
            rpt.Replace("_TE_N3", missingValue)
            rpt.Replace("_TE_P3", missingValue)
            rpt.Replace("_TE_K3", missingValue)
        End If

        ' Finally, do the difference row, differencing the two total cells above it
        NitrogenBalance = TotalImportsN - TotalExportsN
        PhosphorusBalance = TotalImportsP - TotalExportsP
        PotassiumBalance = TotalImportsK - TotalExportsK

        ' A positive balance means more nutrient entered the farm than left it. The ";(0.00)"
        ' section of the format prints negative values in parentheses without a minus sign, so
        ' -1.234 appears as (1.23).
        rpt.Replace("_Diff_N1", NitrogenBalance.ToString("0.00;(0.00)"))
        rpt.Replace("_Diff_P1", PhosphorusBalance.ToString("0.00;(0.00)"))
        rpt.Replace("_Diff_K1", PotassiumBalance.ToString("0.00;(0.00)"))

        ' Do pounds per acre calcs for balance percentages
        If ManureAcres > 0.0F Then
            rpt.Replace("_Diff_N2", (NitrogenBalance * tonsToLbs / ManureAcres).ToString("0;(0)"))
            rpt.Replace("_Diff_P2", (PhosphorusBalance * tonsToLbs / ManureAcres).ToString("0;(0)"))
            rpt.Replace("_Diff_K2", (PotassiumBalance * tonsToLbs / ManureAcres).ToString("0;(0)"))
        Else
            rpt.Replace("_Diff_N2", missingValue)
            rpt.Replace("_Diff_P2", missingValue)
            rpt.Replace("_Diff_K2", missingValue)
        End If
        If CropAcres > 0.0F Then
            rpt.Replace("_Diff_N3", (NitrogenBalance * tonsToLbs / CropAcres).ToString("0;(0)"))
            rpt.Replace("_Diff_P3", (PhosphorusBalance * tonsToLbs / CropAcres).ToString("0;(0)"))
            rpt.Replace("_Diff_K3", (PotassiumBalance * tonsToLbs / CropAcres).ToString("0;(0)"))
        Else
            rpt.Replace("_Diff_N3", missingValue)
            rpt.Replace("_Diff_P3", missingValue)
            rpt.Replace("_Diff_K3", missingValue)
        End If

        ' Retrieve and process farm info for the rest of table
        If MilkingNumber > 0 Then
            ' A count of zero prints missingValue rather than 0.
            rpt.Replace("_MCows", MilkingNumber.ToString("0"))
        Else
            rpt.Replace("_MCows", missingValue)
        End If

        ' Get percent of manure applied 
        If CropAcres > 0 And ManureAcres > 0.0 Then
            Dim number As Double

            ' This is the share of crop acres that received manure. For example, 150 manure acres
            ' over 200 crop acres gives 0.75, which the "%" format multiplies by 100 and shows as
            ' 75%.
            number = ManureAcres / CropAcres

            rpt.Replace("_RcvMan", number.ToString("0%"))
        Else
            rpt.Replace("_RcvMan", missingValue)
        End If

        ' Now get animal units from total live weight
        TotalLiveWeight = MilkingNumber * MilkingWeight + Heifers0Number * Heifers0Weight + Heifers1Number * Heifers1Weight + HeifersNumber * HeifersWeight + BullsNumber * BullsWeight + OtherNumber * OtherWeight + Animal1Number * Animal1Weight + Animal2Number * Animal2Weight + Animal3Number * Animal3Weight

        ' Number and weight are both Integer, so TotalLiveWeight above is summed as Integer before
        ' widening to Double. A herd whose total live weight passes Integer.MaxValue raises
        ' OverflowException. Animal units are live weight over 1000: 100 cows at 1400 plus 50
        ' heifers at 800 gives 180000, shown as 180.
        If TotalLiveWeight > 0 Then
            AnimalUnits = TotalLiveWeight / 1000
            rpt.Replace("_AU", AnimalUnits.ToString("0"))
        Else
            ' AnimalUnits stays at zero when no live weight was found. The per-animal-unit balance
            ' and the nitrogen-cycle ratio below test for that zero.
            AnimalUnits = 0
            rpt.Replace("_AU", missingvalue2)
        End If

        ' Cow heifer ratio
        If (Heifers0Number > 0 Or Heifers1Number > 0 Or HeifersNumber > 0) And MilkingNumber > 0 Then
            Dim ratio As Double

            ' The heifer counts from all three groups are added together. Integer "/" in Visual
            ' Basic returns a Double, so the fraction is kept: 60 heifers for 100 milking cows
            ' prints "1 to 0.60".
            ratio = (Heifers0Number + Heifers1Number + HeifersNumber) / MilkingNumber

            rpt.Replace("_CowHeiferRatio", "1 to " & ratio.ToString("0.00"))
        Else
            rpt.Replace("_CowHeiferRatio", "&nbsp;")
        End If

        ' Milk Production = Milk sold / no. milk cows
        If MilkingNumber > 0 Then
            Dim number As Double

            ' For example, 2,300,000 sold over 100 cows gives 23000, which the grouping format
            ' prints as 23,000.
            number = MilkSold / MilkingNumber

            rpt.Replace("_MilkProd", number.ToString("##,##0"))
        Else
            rpt.Replace("_MilkProd", "&nbsp;")
        End If

        ' AD Manure
        If ManureAcres > 0.0F Then
            Dim number As Double

            ' This is animal units per manure acre. It relies on the AnimalUnits set just above,
            ' so it must stay after the live weight step.
            number = AnimalUnits / ManureAcres

            rpt.Replace("_AD_Manure", number.ToString("0.00"))
        Else
            rpt.Replace("_AD_Manure", missingValue)
        End If

        ' AU/crop acre
        If CropAcres > 0.0F Then
            Dim number As Double

            number = AnimalUnits / CropAcres

            rpt.Replace("_AD_Till", number.ToString("0.00"))
        Else
            ' Unlike the other farm ratios, a zero crop acreage here prints the literal 0.00
            ' instead of missingValue.
            rpt.Replace("_AD_Till", "0.00")
        End If

        ' Land under legume production
        Dim MaxLegumeAcres As Single
        Dim FarmCropLegumeAcres As Single
        MaxLegumeAcres = 0
        FarmCropLegumeAcres = 0.0

        ' Retrieve and process crop production data for the legume target value
        With ds.Tables("FarmCropProduction")
            ' Only rows with a legume share above zero count, and the largest Acres value wins
            ' rather than a sum. Rows of 40, 25 and 60 acres report 60.
            For Each dRow In .Rows
                ' keep the largest legume acreage
                If CInt(dRow("% Legume")) > 0 Then
                    FarmCropLegumeAcres = dRow("Acres")
                    If FarmCropLegumeAcres > MaxLegumeAcres Then
                        MaxLegumeAcres = FarmCropLegumeAcres
                    End If
                End If

            Next
        End With
        ' This overwrites the LegumeAcres read from ContactInformation, so the printed value comes
        ' from the crop table alone.
        LegumeAcres = MaxLegumeAcres
        rpt.Replace("_LegumeAcres", LegumeAcres.ToString("0"))

        ' Milk per manure acre
        If ManureAcres > 0.0F And MilkSold > 0.0F Then
            Dim number As Double

            ' Milk sold per manure acre, printed with thousands grouping; the guard also requires
            ' some milk sold.
            number = MilkSold / ManureAcres

            rpt.Replace("_MilkPerManure", number.ToString("#,##0"))
        Else
            rpt.Replace("_MilkPerManure", missingValue)
        End If

        ' Milk per crop tilled acre
        If MilkSold > 0.0F And CropAcres > 0.0F Then
            Dim number As Double
            number = MilkSold / CropAcres

            rpt.Replace("_MilkPerTill", number.ToString("#,##0"))
        Else
            ' With no milk or no crop acres, the cell is left blank (a non-breaking space) rather
            ' than marked missing.
            rpt.Replace("_MilkPerTill", "&nbsp;")
        End If

        ' *****************************************************
        ' Now process crop production table for percentages
        ' *****************************************************
        TotalN = 0
        TotalP = 0
        TotalK = 0
        RowAcres = 0.0
        PercentLegume = 0
        TotalHarvestedDM = 0.0
        ForageHarvestedDM = 0.0
        LegumeN = 0
        TotalProductionDM = 0.0

        Dim legumeCoefficient As Single

        ' flag for crops were grown
        ' check for existence of rows, if they are there set flag to true
        CropsGrown = True
        ' CropsGrown starts true and becomes false only when FarmCropProduction has no rows. It
        ' later decides between computed shares and sNotApplicable, guards the efficiency and
        ' legume cells, and sets the footnote.
        With ds.Tables("FarmCropProduction")
            If .Rows.Count > 0 Then
                For Each dRow In ds.Tables("FarmCropProduction").Rows
                    ' sum up N,P,K and DM
                    ' get Legume value
                    PercentLegume = dRow("% Legume")

                    ' get the acres
                    RowAcres = CSng(dRow("Acres"))

                    ' get % protein
                    CP = CSng(dRow("CP (%DM)")) / 100

                    'Get %P and K
                    P = CSng(dRow("P (%DM)")) / 100
                    K = CSng(dRow("K (%DM)")) / 100

                    ' get feedtype
                    If IsDBNull(dRow("Feed Type")) Then
                        ' A missing Feed Type counts the crop as forage. Likewise, a missing entry
                        ' type below treats the yield and inventories as already dry.
                        feedtype = "forage"
                    Else
                        feedtype = dRow("Feed Type").ToString.ToLower
                    End If

                    ' crop harvested as
                    If IsDBNull(dRow("Yield & Inventory Entered as")) Then
                        Harvest = "dry"
                    Else
                        Harvest = dRow("Yield & Inventory Entered as").ToString.ToLower
                    End If
                    ' Get harvest yields
                    HarvestYield = CSng(dRow("Yield (t/a)"))

                    ' PercentDM
                    If IsDBNull(dRow("Dry Matter %")) Then
                        ' A missing or zero dry matter percentage becomes 1.0, so wet yields are
                        ' then left unscaled.
                        PercentDryMatter = 1.0
                    Else
                        PercentDryMatter = CSng(dRow("Dry Matter %")) / 100
                    End If

                    ' treat a value of 0.0 in the DB like a missing value
                    If PercentDryMatter = 0.0F Then
                        PercentDryMatter = 1.0F
                    End If

                    ' Get beginning and ending inventory
                    BegInventory = CSng(dRow("Beg. Inventory (tons)"))

                    EndInventory = CSng(dRow("End Inventory (tons)"))

                    ' Calculate for dry crop
                    If Harvest = "dry" Then
                        ' This is the dry matter used on the farm for the crop: harvest over the
                        ' acres plus the drawdown of inventory. For 100 acres at 4 t/a, with 50
                        ' tons at the start and 30 at the end, this gives 400 + 50 - 30 = 420.
                        tempSingle = RowAcres * HarvestYield + BegInventory - EndInventory
                        ' Sum as totals
                        TotalHarvestedDM += tempSingle

                        ' Nitrogen is derived from crude protein with the usual 6.25
                        ' protein-to-nitrogen factor. For example, 420 of dry matter at 18 % CP
                        ' adds 420 × 0.18 / 6.25 = 12.096 to TotalN.
                        If feedtype = "forage" Then
                            ForageHarvestedDM += tempSingle
                        End If

                        ' LBS Nitrogen 
                        TotalN += tempSingle * CP / 6.25F

                        'LBS Phosphorus 
                        TotalP += tempSingle * P

                        'LBS Potassium 
                        TotalK += tempSingle * K
                    Else
                        ' otherwise calculate it for wet crops
                        tempSingle = RowAcres * HarvestYield * PercentDryMatter + BegInventory * PercentDryMatter - EndInventory * PercentDryMatter
                        ' Sum as totals
                        TotalHarvestedDM += tempSingle

                        ' The wet branch scales the harvest and both inventories by the dry matter
                        ' fraction. For example, 100 acres at 15 t/a, 200 tons at the start and
                        ' 300 at the end, at 35 % DM, give (1500 + 200 - 300) × 0.35 = 490.
                        If feedtype = "forage" Then
                            ForageHarvestedDM += tempSingle
                        End If

                        ' LBS Nitrogen 
                        TotalN += tempSingle * CP / 6.25F

                        'LBS Phosphorus
                        TotalP += tempSingle * P

                        'LBS Potassium 
                        TotalK += tempSingle * K
                    End If

                    ' legume N credit, only for crops with legume content
                    If PercentLegume > 0 Then
                        ' Rows above 90 % legume take the larger coefficient. The credit uses the
                        ' row's acres, yield, CP and dry matter fraction but not its inventories.
                        ' It applies PercentDryMatter even when the yield was entered as dry.
                        If PercentLegume > 90 Then
                            legumeCoefficient = 0.6
                        Else
                            legumeCoefficient = 0.36
                        End If
                        ' For example, a 95 % legume row of 50 acres at 4 t/a, 20 % CP and 40 % DM
                        ' adds 0.6 × 50 × 4 × 0.20 × 0.40 / 6.25 = 1.536.
                        LegumeN += legumeCoefficient * RowAcres * HarvestYield * CP * PercentDryMatter / 6.25F
                    End If
                Next
            Else
                CropsGrown = False
            End If
        End With

        ' Calculate Total production
        TotalProductionDM = TotalHarvestedDM + FeedPurchasesDM - CropSalesDM

        ' Total dry matter is what was harvested plus what was bought, less what was sold. For
        ' example, 1000 harvested, 400 bought (100 of it forage) and 200 sold give 1200. From
        ' these, PP_1 = 33 %, PP_2 = 8 %, PP_3 = 25 % and FPF_1 = 800/1200 = 67 %. When no crops
        ' were grown or the total is not positive, all six cells show sNotApplicable.
        If CropsGrown = True And TotalProductionDM > 0 Then

            ' get percent imports
            If FeedPurchasesDM > 0.0F Then
                Nums = FeedPurchasesDM / TotalProductionDM
                rpt.Replace("_PP_1", Nums.ToString("0%"))
            Else
                rpt.Replace("_PP_1", missingValue)
            End If

            ' Get percent purchased forage
            If ForagePurchasedDM > 0.0F Then
                Nums = ForagePurchasedDM / TotalProductionDM
                rpt.Replace("_PP_2", Nums.ToString("0%"))
            Else
                rpt.Replace("_PP_2", missingValue)
            End If

            ' Percent total production of purchased grain mix
            If FeedPurchasesDM - ForagePurchasedDM > 0.0F Then
                Nums = (FeedPurchasesDM - ForagePurchasedDM) / TotalProductionDM
                rpt.Replace("_PP_3", Nums.ToString("0%"))
            Else
                rpt.Replace("_PP_3", missingValue)
            End If

            ' Percent total production harvested and used on farm
            If TotalHarvestedDM - CropSalesDM > 0.0F Then
                Nums = (TotalHarvestedDM - CropSalesDM) / TotalProductionDM
                rpt.Replace("_FPF_1", Nums.ToString("0%"))
            Else
                rpt.Replace("_FPF_1", missingValue)
            End If

            ' Percent total production from homegrown forage used on farm
            If ForageHarvestedDM - ForageSalesDM > 0.0F Then
                ' Continuing the example with 700 forage harvested and 50 forage sold, FPF_2 is
                ' 650/1200 = 54 %. FPF_3 is (1000 - 200 + 50 - 700)/1200 = 150/1200 = 13 %. The
                ' two parts add up to FPF_1's 800 before rounding.
                Nums = (ForageHarvestedDM - ForageSalesDM) / TotalProductionDM
                rpt.Replace("_FPF_2", Nums.ToString("0%"))
            Else
                rpt.Replace("_FPF_2", missingValue)
            End If

            ' Percent total production from homegrown non-forage crops
            If (TotalHarvestedDM - CropSalesDM + ForageSalesDM - ForageHarvestedDM) > 0.0F Then
                ' Homegrown non-forage DM is total harvested minus forage harvested, with the
                ' non-forage sales (crop sales less forage sales) also taken out.
                Nums = (TotalHarvestedDM - CropSalesDM + ForageSalesDM - ForageHarvestedDM) / TotalProductionDM
                rpt.Replace("_FPF_3", Nums.ToString("0%"))
            Else
                rpt.Replace("_FPF_3", missingValue)
            End If

        Else
            rpt.Replace("_PP_1", sNotApplicable)
            rpt.Replace("_PP_2", sNotApplicable)
            rpt.Replace("_PP_3", sNotApplicable)
            rpt.Replace("_FPF_1", sNotApplicable)
            rpt.Replace("_FPF_2", sNotApplicable)
            rpt.Replace("_FPF_3", sNotApplicable)
        End If

        ' **************************************
        ' Finally process overall N, P, K table
        ' **************************************
        ' Balance per animal unit and per milking cow

        If AnimalUnits > 0.0F Then
            ' The balance is scaled by tonsToLbs, as in the per-acre cells, and divided by animal
            ' units. With no live weight, missingvalue2 is printed.
            Nums = NitrogenBalance * tonsToLbs / AnimalUnits
            rpt.Replace("_NR_N1", Nums.ToString("0;(0)"))
            Nums = PhosphorusBalance * tonsToLbs / AnimalUnits
            rpt.Replace("_NR_P1", Nums.ToString("0;(0)"))
            Nums = PotassiumBalance * tonsToLbs / AnimalUnits
            rpt.Replace("_NR_K1", Nums.ToString("0;(0)"))
        Else
            rpt.Replace("_NR_N1", missingvalue2)
            rpt.Replace("_NR_P1", missingvalue2)
            rpt.Replace("_NR_K1", missingvalue2)
        End If

        If MilkingNumber > 0 Then
            ' The same scaled balance is divided by milking cows, and a zero herd prints
            ' missingValue.
            Nums = NitrogenBalance * tonsToLbs / MilkingNumber
            rpt.Replace("_NR_N2", Nums.ToString("0;(0)"))
            Nums = PhosphorusBalance * tonsToLbs / MilkingNumber
            rpt.Replace("_NR_P2", Nums.ToString("0;(0)"))
            Nums = PotassiumBalance * tonsToLbs / MilkingNumber
            rpt.Replace("_NR_K2", Nums.ToString("0;(0)"))
        Else
            rpt.Replace("_NR_N2", missingValue)
            rpt.Replace("_NR_P2", missingValue)
            rpt.Replace("_NR_K2", missingValue)
        End If

        ' Percent net imports/total imports = Percent
        ' check for 0 in denominator i.e. We have net balance but no imports
        If NitrogenBalance <> 0.0F And TotalImportsN <> 0.0F Then
            ' This is the share of imported nutrient that stayed on the farm. Imports of 20 and
            ' exports of 8 leave a balance of 12, printed as 60. A zero balance also prints
            ' missingValue rather than 0.
            Nums = NitrogenBalance / TotalImportsN * 100
            rpt.Replace("_NR_N3", Nums.ToString("0;(0)"))
        Else
            rpt.Replace("_NR_N3", missingValue)
        End If
        If PhosphorusBalance <> 0.0F And TotalImportsP <> 0.0F Then
            Nums = PhosphorusBalance / TotalImportsP * 100
            rpt.Replace("_NR_P3", Nums.ToString("0;(0)"))
        Else
            rpt.Replace("_NR_P3", missingValue)
        End If
        If PotassiumBalance <> 0.0F And TotalImportsK <> 0.0F Then
            Nums = PotassiumBalance / TotalImportsK * 100
            rpt.Replace("_NR_K3", Nums.ToString("0;(0)"))
        Else
            rpt.Replace("_NR_K3", missingValue)
        End If

        ' Nutrient efficiency: milk nutrients against feed and homegrown crop nutrients
        If MilkingNumber > 0 Then
            If CropsGrown = True Then
                ' Milk nutrient is expressed as a percentage of what fed the herd: purchased feed
                ' plus homegrown crop nutrient, less crop sales. For example, milk N of 15 against
                ' feed N 30, homegrown 25 and sales 5 gives 15 / 50 × 100 = 30.
                Nums = MilkSoldN / (FeedPurchasesN + TotalN - CropSalesN) * 100
                rpt.Replace("_PE_N1", Nums.ToString("0;(0)"))

                Nums = MilkSoldP / (FeedPurchasesP + TotalP - CropSalesP) * 100
                rpt.Replace("_PE_P1", Nums.ToString("0;(0)"))

                Nums = MilkSoldK / (FeedPurchasesK + TotalK - CropSalesK) * 100
                rpt.Replace("_PE_K1", Nums.ToString("0;(0)"))
            Else
                rpt.Replace("_PE_N1", sNotApplicable)
                rpt.Replace("_PE_P1", sNotApplicable)
                rpt.Replace("_PE_K1", sNotApplicable)
            End If

            ' Imports and balances are expressed per 100 of the quantity in the "Milk, lbs/year"
            ' column, multiplied by tonsToLbs like the per-acre cells. This block runs whenever
            ' there are milking cows, regardless of the milk entry.
            Nums = TotalImportsN * tonsToLbs / (MilkSold / 100)
            rpt.Replace("_PE_N2", Nums.ToString("0.00;(0.00)"))

            Nums = TotalImportsP * tonsToLbs / (MilkSold / 100)
            rpt.Replace("_PE_P2", Nums.ToString("0.00;(0.00)"))

            Nums = TotalImportsK * tonsToLbs / (MilkSold / 100)
            rpt.Replace("_PE_K2", Nums.ToString("0.00;(0.00)"))

            Nums = NitrogenBalance * tonsToLbs / (MilkSold / 100)
            rpt.Replace("_PE_N3", Nums.ToString("0.00;(0.00)"))

            Nums = PhosphorusBalance * tonsToLbs / (MilkSold / 100)
            rpt.Replace("_PE_P3", Nums.ToString("0.00;(0.00)"))

            Nums = PotassiumBalance * tonsToLbs / (MilkSold / 100)
            rpt.Replace("_PE_K3", Nums.ToString("0.00;(0.00)"))
        Else
            rpt.Replace("_PE_N1", missingValue)
            rpt.Replace("_PE_P1", missingValue)
            rpt.Replace("_PE_K1", missingValue)

            rpt.Replace("_PE_N2", missingValue)
            rpt.Replace("_PE_P2", missingValue)
            rpt.Replace("_PE_K2", missingValue)

            rpt.Replace("_PE_N3", missingValue)
            rpt.Replace("_PE_P3", missingValue)
            rpt.Replace("_PE_K3", missingValue)
        End If

        ' On-farm nitrogen cycle
        ONCDry = 0
        ONCTillage = 0
        ONCSpread = 0.0
        ' First N of legumes, calculated only if there is harvested production
        If CropsGrown = True Then
            ' LegumeN from the crop loop is the first figure of the cycle. ONCTillage then
            ' collects the per-crop-acre column step by step: legume, then manure, then net
            ' imports.
            rpt.Replace("_ONC_1", LegumeN.ToString("0.00"))

            ' Legume N per crop acre
            If CropAcres > 0.0F Then
                tempSingle = LegumeN * tonsToLbs / CropAcres
                ONCTillage = tempSingle
                rpt.Replace("_ONC_2", tempSingle.ToString("0"))
            Else
                rpt.Replace("_ONC_2", missingvalue2)
            End If
        Else
            rpt.Replace("_ONC_1", sNotApplicable)
            rpt.Replace("_ONC_2", sNotApplicable)
        End If

        ' Manure N on tillage acres
        Nums = (8.0F * TotalFarmAcres) / tonsToLbs

        ' Manure N is estimated as 8 per farm acre, divided by tonsToLbs to sit on the same scale
        ' as the yearly totals.
        rpt.Replace("_ONC_3", Nums.ToString("0.00"))

        ' Manure N per crop acre
        If CropAcres > 0.0F Then
            ' Multiplying back by tonsToLbs cancels the division above, so this cell is simply 8 ×
            ' TotalFarmAcres / CropAcres. For example, 300 farm acres over 200 crop acres prints
            ' 12.
            tempSingle = Nums * tonsToLbs / CropAcres
            ONCTillage += tempSingle
            rpt.Replace("_ONC_4", tempSingle.ToString("0"))
        Else
            rpt.Replace("_ONC_4", missingvalue2)
        End If

        ' * Manure and legume N in tons/yr
        Nums += LegumeN
        ' ONCSpread keeps manure plus legume N as one of the terms in the final ratio's
        ' denominator.
        ONCSpread = Nums
        rpt.Replace("_ONC_5", Nums.ToString("0.00"))
        ' * Manure and legume N per acre
        rpt.Replace("_ONC_6", ONCTillage.ToString("0"))

        ' Adding the farm's nitrogen balance gives the N cycled including net imports; ONCDry
        ' keeps this as the final ratio's numerator.
        Nums += NitrogenBalance

        ' Net Imported Feed N
        ONCDry = Nums
        rpt.Replace("_ONC_7", Nums.ToString("0.00")) ' in tons/yr
        ' Imported N per crop acre
        If CropAcres > 0.0F Then
            ' When CropAcres is zero, none of the per-acre parts were added, so ONCTillage is
            ' still 0 and the manure-plus-legume per-acre cell has already printed 0.
            ONCTillage += NitrogenBalance * tonsToLbs / CropAcres
            rpt.Replace("_ONC_8", ONCTillage.ToString("0"))
        Else
            rpt.Replace("_ONC_8", missingvalue2)
        End If

        ' From here on, ONCTillage holds the cycle total times tonsToLbs, which is the numerator
        ' of the per-animal-unit and per-cow ratios.
        ONCTillage = Nums * tonsToLbs

        ' Stuff for the ratios
        If AnimalUnits > 0.0F Then
            Nums = ONCTillage / AnimalUnits
            rpt.Replace("_ONC_R1", Nums.ToString("0"))
        Else
            rpt.Replace("_ONC_R1", missingvalue2)
        End If
        If MilkingNumber > 0 Then
            Nums = ONCTillage / MilkingNumber
            rpt.Replace("_ONC_R2", Nums.ToString("0"))
        Else
            rpt.Replace("_ONC_R2", missingvalue2)
        End If
        ' The cycle total including the balance is divided by imported N plus manure and legume N
        ' and shown as a percent. For example, ONCSpread 10 and a balance of 2 give ONCDry 12,
        ' which over 20 + 10 prints 40%.
        Nums = ONCDry / (TotalImportsN + ONCSpread)
        rpt.Replace("_ONC_R3", Nums.ToString("0%"))

        If CropsGrown = True Then
            ' The footnote placeholder is cleared when crop data existed; otherwise it explains
            ' why the crop-based cells read sNotApplicable.
            rpt.Replace("_FOOTNOTE_", "")
        Else
            rpt.Replace("_FOOTNOTE_", "*** Homegrown feed information was not provided.")
        End If

        ' Done, write the modified report next to the data file
        fullReportPath = Path.GetDirectoryName(Datapath) & "\" & Path.GetFileNameWithoutExtension(Datapath) & "_BR.htm"
        ' The report is written next to the data file, with "_BR.htm" in place of the extension,
        ' so farm\data.xml becomes farm\data_BR.htm. FileMode.Create overwrites an earlier report
        ' of the same name.
        rptSource = New FileStream(fullReportPath, FileMode.Create, FileAccess.Write)
        Dim writer1 As System.IO.StreamWriter
        writer1 = New System.IO.StreamWriter(rptSource)

        ' A StreamWriter created without an encoding writes UTF-8 without a byte order mark.
        writer1.Write(rpt.ToString)

        writer1.Close()
        rptSource.Close()

        ' Callers receive the full path of the report just written, for example to open it.
        Return fullReportPath
    End Function

End Module
