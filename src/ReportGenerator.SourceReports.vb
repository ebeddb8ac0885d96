' Builds three HTML nutrient reports (N, P and K) for one farm and year by filling HTML templates
' that sit in the application's startup folder. Each function reads its page template into a
' StringBuilder, swaps placeholder tokens for formatted values, writes the page beside the data
' file under a fixed suffix and returns that path. The per-source percentage report reads single
' values from _data. The two itemized reports walk module-level NPK lists and copy a row template
' once per item, then join the rows into a section placeholder. Module-level state such as the
' totals, tonsToLbs and tillableAcres must already be set before any of them is called.
Imports System.IO
Imports System.Text
Imports LANDADOR.ModGlobals

Partial Public Module ReportGenerator

#Region "Itemized report in lbs"

#End Region

#Region "% N Source Report"

    ''' <summary>
    ''' Produces the percentage-by-source page: 21 cells, seven sources times N, P and K, each read
    ''' by name from _data and placed into a matching token such as _Feed_N. It returns the written
    ''' file's full path. If the template is missing from the startup folder, the FileStream
    ''' constructor throws and no report is written.
    ''' </summary>
    Function BuildDistributionReport(ByRef ds As DataSet, ByVal DataPath As String) As String

        ' Open the file and read it back.
        Dim templateFile As New FileStream(Application.StartupPath + "\distributionreportfiltered.htm", FileMode.Open, FileAccess.Read, FileShare.Read)
        ' The template is decoded as UTF-8, and FileShare.Read lets other readers open the same
        ' template at the same time.
        Dim templateReader As New StreamReader(templateFile, Encoding.UTF8)

        Dim text As String = templateReader.ReadToEnd()
        ' Closing the reader also closes the underlying FileStream, so the following Close call
        ' has nothing left to release.
        templateReader.Close()
        templateFile.Close()

        ' StringBuilder.Replace edits the buffer in place and replaces every occurrence of a
        ' token, case-sensitively. A token that appears twice in the template is therefore filled
        ' in both places.
        Dim report As New StringBuilder(text)

        ' The title token becomes the farm name and the year, joined by two non-breaking spaces so
        ' the gap survives HTML whitespace collapsing.
        report.Replace("_Title", _data("Farm Name").ToString & "&nbsp;&nbsp;" & _data("Year").ToString)

        ' One Single is reused for every lookup; each block below overwrites it before testing it.
        Dim theValue As Single

        '%N from Feed
        theValue = _data("%N from Feed")
        ' Only values strictly above MissingFloatCheckValue count as present. A value equal to or
        ' below it gives a blank cell holding &nbsp;, so the table cell still has content. The
        ' same test and fallback repeat for every cell below.
        If theValue > MissingFloatCheckValue Then
            ' The "0%" format multiplies by 100 and rounds to a whole number, so a stored fraction
            ' of 0.256 prints as 26% and 0.004 prints as 0%.
            report.Replace("_Feed_N", theValue.ToString("0%"))
        Else
            report.Replace("_Feed_N", "&nbsp;")
        End If

        '%P from feed
        theValue = _data("%P from feed")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_Feed_P", theValue.ToString("0%"))
        Else
            report.Replace("_Feed_P", "&nbsp;")
        End If


        '%K from feed
        theValue = _data("%K from feed")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_Feed_K", theValue.ToString("0%"))
        Else
            report.Replace("_Feed_K", "&nbsp;")
        End If

        '%N from Fertilizer
        theValue = _data("%N from Fertilizer")
        ' The fertilizer, import and export blocks follow the same pattern, and the tokens differ
        ' only in their prefix. Each token must stay unique in the template, because a token that
        ' is a prefix of another would be consumed by whichever Replace runs first.
        If theValue > MissingFloatCheckValue Then
            report.Replace("_Fert_N", theValue.ToString("0%"))
        Else
            report.Replace("_Fert_N", "&nbsp;")
        End If

        '%P from fertilizer
        theValue = _data("%P from fertilizer")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_Fert_P", theValue.ToString("0%"))
        Else
            report.Replace("_Fert_P", "&nbsp;")
        End If

        '%K from fertilizer
        theValue = _data("%K from fertilizer")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_Fert_K", theValue.ToString("0%"))
        Else
            report.Replace("_Fert_K", "&nbsp;")
        End If

        '%N from Animal Import
        theValue = _data("%N from Animal Import")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_AnIm_N", theValue.ToString("0%"))
        Else
            report.Replace("_AnIm_N", "&nbsp;")
        End If

        '%P from Animal Import
        theValue = _data("%P from Animal Import")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_AnIm_P", theValue.ToString("0%"))
        Else
            report.Replace("_AnIm_P", "&nbsp;")
        End If

        '%K from Animal Import
        theValue = _data("%K from Animal Import")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_AnIm_K", theValue.ToString("0%"))
        Else
            report.Replace("_AnIm_K", "&nbsp;")
        End If

        '%N from Misc Import
        theValue = _data("%N from Misc Import")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_MsIm_N", theValue.ToString("0%"))
        Else
            report.Replace("_MsIm_N", "&nbsp;")
        End If

        '%P from Misc Import
        theValue = _data("%P from Misc Import")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_MsIm_P", theValue.ToString("0%"))
        Else
            report.Replace("_MsIm_P", "&nbsp;")
        End If

        '%K from Misc Import
        theValue = _data("%K from Misc Import")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_MsIm_K", theValue.ToString("0%"))
        Else
            report.Replace("_MsIm_K", "&nbsp;")
        End If

        '%N milk export
        theValue = _data("%N milk export")
        ' The milk, animal, crop and misc export cells use the same percentage format as the
        ' import cells above, so a maintainer adding a source should copy one block and change
        ' both the _data key and the token.
        If theValue > MissingFloatCheckValue Then
            report.Replace("_Milk_N", theValue.ToString("0%"))
        Else
            report.Replace("_Milk_N", "&nbsp;")
        End If

        '%P milk export
        theValue = _data("%P milk export")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_Milk_P", theValue.ToString("0%"))
        Else
            report.Replace("_Milk_P", "&nbsp;")
        End If

        '%K milk export
        theValue = _data("%K milk export")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_Milk_K", theValue.ToString("0%"))
        Else
            report.Replace("_Milk_K", "&nbsp;")
        End If

        '%N Animal export
        theValue = _data("%N Animal export")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_AnEx_N", theValue.ToString("0%"))
        Else
            report.Replace("_AnEx_N", "&nbsp;")
        End If

        '%P Animal export
        theValue = _data("%P Animal export")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_AnEx_P", theValue.ToString("0%"))
        Else
            report.Replace("_AnEx_P", "&nbsp;")
        End If

        '%K Animal export
        theValue = _data("%K Animal export")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_AnEx_K", theValue.ToString("0%"))
        Else
            report.Replace("_AnEx_K", "&nbsp;")
        End If

        '%N Crop export
        theValue = _data("%N Crop export")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_Crop_N", theValue.ToString("0%"))
        Else
            report.Replace("_Crop_N", "&nbsp;")
        End If

        '%P Crop export
        theValue = _data("%P Crop export")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_Crop_P", theValue.ToString("0%"))
        Else
            report.Replace("_Crop_P", "&nbsp;")
        End If

        '%K Crop export
        theValue = _data("%K Crop export")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_Crop_K", theValue.ToString("0%"))
        Else
            report.Replace("_Crop_K", "&nbsp;")
        End If

        '%N from misc export
        theValue = _data("%N from misc export")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_MsEx_N", theValue.ToString("0%"))
        Else
            report.Replace("_MsEx_N", "&nbsp;")
        End If

        '%P from misc export
        theValue = _data("%P from misc export")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_MsEx_P", theValue.ToString("0%"))
        Else
            report.Replace("_MsEx_P", "&nbsp;")
        End If

        '%K from misc export
        theValue = _data("%K from misc export")
        If theValue > MissingFloatCheckValue Then
            report.Replace("_MsEx_K", theValue.ToString("0%"))
        Else
            report.Replace("_MsEx_K", "&nbsp;")
        End If

        ' The output goes next to DataPath with the extension dropped and "_DoN.htm" appended. For
        ' example, D:\data\farm1.xls becomes D:\data\farm1_DoN.htm.
        Dim fileName As String

        ' write to file
        fileName = Path.GetDirectoryName(DataPath) + "\" + Path.GetFileNameWithoutExtension(DataPath) + "_DoN.htm"

        ' FileMode.Create overwrites an existing report of the same name without warning, so
        ' repeated runs replace the previous page.
        Dim fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
        ' StreamWriter without an explicit encoding writes UTF-8, which matches the encoding used
        ' to read the template.
        Dim sw1 As New StreamWriter(fs)
        sw1.Write(report.ToString)
        sw1.Close()
        fs.Close()

        ' Callers receive the full path of the page just written, for example to open or display
        ' it.
        Return fileName

    End Function


#End Region

#Region "Itemized Per cent N source report"

    ''' <summary>
    ''' Produces the itemized percentage page. Each import item's N, P and K are shown as shares of
    ''' totalImportN, totalImportP and totalImportK, and each export item's as shares of
    ''' totalExportN, totalExportP and totalExportK. Those six totals are read, never computed here,
    ''' so they must already hold the right values when this runs.
    ''' </summary>
    Function BuildItemizedPerCentReport(ByRef ds As DataSet, ByVal DataPath As String) As String

        ' Open the file and read it back.
        Dim templateFile As New FileStream(Application.StartupPath + "\itemizedreportfiltered.htm", FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim templateReader As New StreamReader(templateFile, Encoding.UTF8)

        Dim text As String = templateReader.ReadToEnd()
        templateReader.Close()
        templateFile.Close()

        ' The same stream and reader variables are reused for the row template after the page
        ' template has been closed. ItemizedPC_Row.txt holds one table row with _Item_, _N_, _P_
        ' and _K_ tokens.
        templateFile = New FileStream(Application.StartupPath + "\ItemizedPC_Row.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
        templateReader = New StreamReader(templateFile, Encoding.UTF8)

        Dim rowText = templateReader.ReadToEnd
        templateReader.Close()
        templateFile.Close()

        ' The page buffer starts from the page template; the row text is kept apart so it can be
        ' copied fresh for every item.
        Dim report As New StringBuilder(text)
        Dim rowReport As String

        report.Replace("_Title", _data("Farm Name").ToString & "&nbsp;&nbsp;" & _data("Year").ToString)

        Dim theValue As Single
        ' str collects the finished rows of one section and is cleared before each following
        ' section, so rows never leak from one section into the next.
        Dim str As String = String.Empty

        ' Build feed import data:
        If _FeedIm.Count > 0 Then
            ' Each item in the feed import list becomes one row, in list order.
            For Each nPK As NPK In _FeedIm
                ' Every row starts from the untouched row template. String.Replace returns a new
                ' string, so rowText itself keeps its tokens for the next item.
                rowReport = String.Copy(rowText)
                rowReport = rowReport.Replace("_Item_", nPK.Name)
                ' Each share is the item's amount divided by the matching import total. For
                ' example, N = 12 against totalImportN = 48 gives 0.25, which prints as 25%.
                ' Shares from all four import sections are taken against the same totals.
                theValue = nPK.N / totalImportN
                rowReport = rowReport.Replace("_N_", theValue.ToString("0%"))
                theValue = nPK.P / totalImportP
                rowReport = rowReport.Replace("_P_", theValue.ToString("0%"))
                theValue = nPK.K / totalImportK
                rowReport = rowReport.Replace("_K_", theValue.ToString("0%"))

                str = str & rowReport

            Next
            ' All rows of the section are inserted at once in place of the section token.
            report.Replace("_Feed_Import_Data_", str)
        Else
            ' An empty list still produces one row with a blank item name and missingValue in all
            ' three columns, so the section token is never left unfilled in the page.
            rowReport = String.Copy(rowText)
            rowReport = rowReport.Replace("_Item_", "&nbsp;")
            rowReport = rowReport.Replace("_N_", missingValue)
            rowReport = rowReport.Replace("_P_", missingValue)
            rowReport = rowReport.Replace("_K_", missingValue)

            str = str & rowReport
            report.Replace("_Feed_Import_Data_", str)
        End If

        str = String.Empty
        ' Build fertilizer import data
        If _FertIm.Count > 0 Then
            str = String.Empty
            ' Fertilizer import rows are built the same way and share the import totals with the
            ' feed rows.
            For Each nPK As NPK In _FertIm
                rowReport = String.Copy(rowText)
                rowReport = rowReport.Replace("_Item_", nPK.Name)
                theValue = nPK.N / totalImportN
                rowReport = rowReport.Replace("_N_", theValue.ToString("0%"))
                theValue = nPK.P / totalImportP
                rowReport = rowReport.Replace("_P_", theValue.ToString("0%"))
                theValue = nPK.K / totalImportK
                rowReport = rowReport.Replace("_K_", theValue.ToString("0%"))

                str = str & rowReport

            Next
            report.Replace("_Fert_Import_Data_", str)
        Else
            rowReport = String.Copy(rowText)
            rowReport = rowReport.Replace("_Item_", "&nbsp;")
            rowReport = rowReport.Replace("_N_", missingValue)
            rowReport = rowReport.Replace("_P_", missingValue)
            rowReport = rowReport.Replace("_K_", missingValue)

            str = str & rowReport
            report.Replace("_Fert_Import_Data_", str)
        End If

        str = String.Empty
        ' Build animal import data
        If _AnIm.Count > 0 Then
            ' Animal import rows are built the same way, against the same import totals.
            For Each nPK As NPK In _AnIm
                rowReport = String.Copy(rowText)
                rowReport = rowReport.Replace("_Item_", nPK.Name)
                theValue = nPK.N / totalImportN
                rowReport = rowReport.Replace("_N_", theValue.ToString("0%"))
                theValue = nPK.P / totalImportP
                rowReport = rowReport.Replace("_P_", theValue.ToString("0%"))
                theValue = nPK.K / totalImportK
                rowReport = rowReport.Replace("_K_", theValue.ToString("0%"))

                str = str & rowReport

            Next
            report.Replace("_Animal_Import_Data_", str)
        Else
            rowReport = String.Copy(rowText)
            rowReport = rowReport.Replace("_Item_", "&nbsp;")
            rowReport = rowReport.Replace("_N_", missingValue)
            rowReport = rowReport.Replace("_P_", missingValue)
            rowReport = rowReport.Replace("_K_", missingValue)

            str = str & rowReport
            report.Replace("_Animal_Import_Data_", str)
        End If

        str = String.Empty
        ' Build misc. import data
        If _MsIm.Count > 0 Then
            ' Misc import rows are built the same way, completing the four import sections.
            For Each nPK As NPK In _MsIm
                rowReport = String.Copy(rowText)
                rowReport = rowReport.Replace("_Item_", nPK.Name)
                theValue = nPK.N / totalImportN
                rowReport = rowReport.Replace("_N_", theValue.ToString("0%"))
                theValue = nPK.P / totalImportP
                rowReport = rowReport.Replace("_P_", theValue.ToString("0%"))
                theValue = nPK.K / totalImportK
                rowReport = rowReport.Replace("_K_", theValue.ToString("0%"))

                str = str & rowReport

            Next
            report.Replace("_Misc_Import_Data_", str)
        Else
            rowReport = String.Copy(rowText)
            rowReport = rowReport.Replace("_Item_", "&nbsp;")
            rowReport = rowReport.Replace("_N_", missingValue)
            rowReport = rowReport.Replace("_P_", missingValue)
            rowReport = rowReport.Replace("_K_", missingValue)

            str = str & rowReport
            report.Replace("_Misc_Import_Data_", str)
        End If

        ' Build milk export data
        If _MilkEx.Count > 0 Then
            ' Milk has no row template. Only the first entry of _MilkEx is used, and its three
            ' shares go straight into the page tokens _Milk_N, _Milk_P and _Milk_K, so any further
            ' entries are not shown.
            theValue = _MilkEx(0).N / totalExportN
            report.Replace("_Milk_N", theValue.ToString("0%"))
            theValue = _MilkEx(0).P / totalExportP
            report.Replace("_Milk_P", theValue.ToString("0%"))
            theValue = _MilkEx(0).K / totalExportK
            report.Replace("_Milk_K", theValue.ToString("0%"))
        Else
            ' With no milk entry, the three milk tokens receive missingValue, the same filler used
            ' for empty itemized sections.
            report.Replace("_Milk_N", missingValue)
            report.Replace("_Milk_P", missingValue)
            report.Replace("_Milk_K", missingValue)
        End If

        str = String.Empty
        ' Build animal export data
        If _AnEx.Count > 0 Then
            For Each nPK As NPK In _AnEx
                rowReport = String.Copy(rowText)
                rowReport = rowReport.Replace("_Item_", nPK.Name)
                ' Export rows divide by the export totals instead of the import totals, so export
                ' shares are relative to all exports, not to imports.
                theValue = nPK.N / totalExportN
                rowReport = rowReport.Replace("_N_", theValue.ToString("0%"))
                theValue = nPK.P / totalExportP
                rowReport = rowReport.Replace("_P_", theValue.ToString("0%"))
                theValue = nPK.K / totalExportK
                rowReport = rowReport.Replace("_K_", theValue.ToString("0%"))

                str = str & rowReport

            Next
            report.Replace("_Animal_Export_Data_", str)
        Else
            rowReport = String.Copy(rowText)
            rowReport = rowReport.Replace("_Item_", "&nbsp;")
            rowReport = rowReport.Replace("_N_", missingValue)
            rowReport = rowReport.Replace("_P_", missingValue)
            rowReport = rowReport.Replace("_K_", missingValue)

            str = str & rowReport
            report.Replace("_Animal_Export_Data_", str)
        End If


        str = String.Empty
        ' Build crop export data
        If _CropEx.Count > 0 Then
            ' Crop export rows use the same row template and export totals as the animal export
            ' rows.
            For Each nPK As NPK In _CropEx
                rowReport = String.Copy(rowText)
                rowReport = rowReport.Replace("_Item_", nPK.Name)
                theValue = nPK.N / totalExportN
                rowReport = rowReport.Replace("_N_", theValue.ToString("0%"))
                theValue = nPK.P / totalExportP
                rowReport = rowReport.Replace("_P_", theValue.ToString("0%"))
                theValue = nPK.K / totalExportK
                rowReport = rowReport.Replace("_K_", theValue.ToString("0%"))

                str = str & rowReport

            Next
            report.Replace("_Crop_Export_Data_", str)
        Else
            rowReport = String.Copy(rowText)
            rowReport = rowReport.Replace("_Item_", "&nbsp;")
            rowReport = rowReport.Replace("_N_", missingValue)
            rowReport = rowReport.Replace("_P_", missingValue)
            rowReport = rowReport.Replace("_K_", missingValue)

            str = str & rowReport
            report.Replace("_Crop_Export_Data_", str)
        End If

        str = String.Empty
        ' Build misc. export data
        If _MsEx.Count > 0 Then
            ' Misc export rows finish the export sections before the page is written.
            For Each nPK As NPK In _MsEx
                rowReport = String.Copy(rowText)
                rowReport = rowReport.Replace("_Item_", nPK.Name)
                theValue = nPK.N / totalExportN
                rowReport = rowReport.Replace("_N_", theValue.ToString("0%"))
                theValue = nPK.P / totalExportP
                rowReport = rowReport.Replace("_P_", theValue.ToString("0%"))
                theValue = nPK.K / totalExportK
                rowReport = rowReport.Replace("_K_", theValue.ToString("0%"))

                str = str & rowReport

            Next
            report.Replace("_Misc_Export_Data_", str)
        Else
            rowReport = String.Copy(rowText)
            rowReport = rowReport.Replace("_Item_", "&nbsp;")
            rowReport = rowReport.Replace("_N_", missingValue)
            rowReport = rowReport.Replace("_P_", missingValue)
            rowReport = rowReport.Replace("_K_", missingValue)

            str = str & rowReport
            report.Replace("_Misc_Export_Data_", str)
        End If

        Dim fileName As String

        ' write to file
        fileName = Path.GetDirectoryName(DataPath) + "\" + Path.GetFileNameWithoutExtension(DataPath) + "_ItemizedPC.htm"

        ' FileMode.Create replaces any earlier itemized percentage page for the same data file.
        Dim fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
        Dim sw1 As New StreamWriter(fs)
        sw1.Write(report.ToString)
        sw1.Close()
        fs.Close()

        ' Only the path is returned; the page content stays in the file.
        Return fileName


    End Function

#End Region

#Region "Itemized Lbs report"

    ''' <summary>
    ''' Produces the itemized pounds-per-acre page. Each item's N, P and K are multiplied by
    ''' tonsToLbs and divided by tillableAcres, and running totals are kept separately for the
    ''' import block and the export block. Imports and exports use different row templates, so the
    ''' row text is reloaded between the two blocks.
    ''' </summary>
    Function BuildItemizedLbsReport(ByRef ds As DataSet, ByVal DataPath As String) As String

        ' Zero acres would make every per-acre figure a division by zero. Only exactly zero is
        ' caught here, and the caller then gets an empty string instead of a path, with no file
        ' written.
        If tillableAcres = 0 Then
            Return String.Empty
        End If

        ' totalN, totalP and totalK are reused first for the import sums and then for the export
        ' sums.
        Dim totalN, totalP, totalK, theValue As Single

        ' Open the file and read it back.
        Dim templateFile As New FileStream(Application.StartupPath + "\itemizedlbsreportfiltered.htm", FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim templateReader As New StreamReader(templateFile, Encoding.UTF8)

        Dim text As String = templateReader.ReadToEnd()
        templateReader.Close()
        templateFile.Close()

        ' The import row template holds the _Item_, _N_, _P_ and _K_ tokens filled for each import
        ' item.
        templateFile = New FileStream(Application.StartupPath + "\ItemizedLbs_RowImport.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
        templateReader = New StreamReader(templateFile, Encoding.UTF8)

        Dim rowText = templateReader.ReadToEnd
        templateReader.Close()
        templateFile.Close()

        Dim report As New StringBuilder(text)
        Dim rowReport As String

        report.Replace("_Title", _data("Farm Name").ToString & "&nbsp;&nbsp;" & _data("Year").ToString)

        ' Build feed import data:
        totalN = 0
        ' Totals start at zero so that the import sums cover only the four import sections that
        ' follow.
        totalP = 0
        totalK = 0

        Dim str As String = String.Empty

        ' Feed import rows are built first; their values start the import running totals.
        If _FeedIm.Count > 0 Then
            For Each nPK As NPK In _FeedIm
                rowReport = String.Copy(rowText)
                rowReport = rowReport.Replace("_Item_", nPK.Name)
                ' The per-acre value is amount × tonsToLbs ÷ tillableAcres. For example, an amount
                ' whose product with tonsToLbs is 600, spread over 400 acres, shows as 1.5.
                theValue = nPK.N * tonsToLbs / tillableAcres
                ' Totals add the unrounded values, so a total can differ from the sum of the
                ' rounded cells. Two items of 1.04 each show 1.0 and 1.0, but the total shows 2.1.
                totalN = totalN + theValue
                rowReport = rowReport.Replace("_N_", theValue.ToString("#0.0"))
                theValue = nPK.P * tonsToLbs / tillableAcres
                totalP = totalP + theValue
                rowReport = rowReport.Replace("_P_", theValue.ToString("#0.0"))
                theValue = nPK.K * tonsToLbs / tillableAcres
                totalK = totalK + theValue
                rowReport = rowReport.Replace("_K_", theValue.ToString("#0.0"))

                str = str & rowReport

            Next
            report.Replace("_Feed_Import_Data_", str)
        Else
            ' The filler row uses missingvalue2 rather than the percentage report's missingValue
            ' and adds nothing to the totals.
            rowReport = String.Copy(rowText)
            rowReport = rowReport.Replace("_Item_", "&nbsp;")
            rowReport = rowReport.Replace("_N_", missingvalue2)
            rowReport = rowReport.Replace("_P_", missingvalue2)
            rowReport = rowReport.Replace("_K_", missingvalue2)

            str = str & rowReport
            report.Replace("_Feed_Import_Data_", str)
        End If

        str = String.Empty
        ' Build fertilizer import data
        If _FertIm.Count > 0 Then
            str = String.Empty
            ' Fertilizer rows keep adding to the same import totals started by the feed section.
            For Each nPK As NPK In _FertIm
                rowReport = String.Copy(rowText)
                rowReport = rowReport.Replace("_Item_", nPK.Name)
                theValue = nPK.N * tonsToLbs / tillableAcres
                totalN = totalN + theValue
                rowReport = rowReport.Replace("_N_", theValue.ToString("#0.0"))
                theValue = nPK.P * tonsToLbs / tillableAcres
                totalP = totalP + theValue
                rowReport = rowReport.Replace("_P_", theValue.ToString("#0.0"))
                theValue = nPK.K * tonsToLbs / tillableAcres
                totalK = totalK + theValue
                rowReport = rowReport.Replace("_K_", theValue.ToString("#0.0"))

                str = str & rowReport

            Next
            report.Replace("_Fert_Import_Data_", str)
        Else
            rowReport = String.Copy(rowText)
            rowReport = rowReport.Replace("_Item_", "&nbsp;")
            rowReport = rowReport.Replace("_N_", missingvalue2)
            rowReport = rowReport.Replace("_P_", missingvalue2)
            rowReport = rowReport.Replace("_K_", missingvalue2)

            str = str & rowReport
            report.Replace("_Fert_Import_Data_", str)
        End If

        str = String.Empty
        ' Build animal import data
        If _AnIm.Count > 0 Then
            ' Animal import rows also add into the import totals.
            For Each nPK As NPK In _AnIm
                rowReport = String.Copy(rowText)
                rowReport = rowReport.Replace("_Item_", nPK.Name)
                theValue = nPK.N * tonsToLbs / tillableAcres
                totalN = totalN + theValue
                rowReport = rowReport.Replace("_N_", theValue.ToString("#0.0"))
                theValue = nPK.P * tonsToLbs / tillableAcres
                totalP = totalP + theValue
                rowReport = rowReport.Replace("_P_", theValue.ToString("#0.0"))
                theValue = nPK.K * tonsToLbs / tillableAcres
                totalK = totalK + theValue
                rowReport = rowReport.Replace("_K_", theValue.ToString("#0.0"))

                str = str & rowReport

            Next
            report.Replace("_Animal_Import_Data_", str)
        Else
            rowReport = String.Copy(rowText)
            rowReport = rowReport.Replace("_Item_", "&nbsp;")
            rowReport = rowReport.Replace("_N_", missingvalue2)
            rowReport = rowReport.Replace("_P_", missingvalue2)
            rowReport = rowReport.Replace("_K_", missingvalue2)

            str = str & rowReport
            report.Replace("_Animal_Import_Data_", str)
        End If

        str = String.Empty
        ' Build misc. import data
        If _MsIm.Count > 0 Then
            ' Misc import rows are the last contributors to the import totals.
            For Each nPK As NPK In _MsIm
                rowReport = String.Copy(rowText)
                rowReport = rowReport.Replace("_Item_", nPK.Name)
                theValue = nPK.N * tonsToLbs / tillableAcres
                totalN = totalN + theValue
                rowReport = rowReport.Replace("_N_", theValue.ToString("#0.0"))
                theValue = nPK.P * tonsToLbs / tillableAcres
                totalP = totalP + theValue
                rowReport = rowReport.Replace("_P_", theValue.ToString("#0.0"))
                theValue = nPK.K * tonsToLbs / tillableAcres
                totalK = totalK + theValue
                rowReport = rowReport.Replace("_K_", theValue.ToString("#0.0"))

                str = str & rowReport

            Next
            report.Replace("_Misc_Import_Data_", str)
        Else
            rowReport = String.Copy(rowText)
            rowReport = rowReport.Replace("_Item_", "&nbsp;")
            rowReport = rowReport.Replace("_N_", missingvalue2)
            rowReport = rowReport.Replace("_P_", missingvalue2)
            rowReport = rowReport.Replace("_K_", missingvalue2)

            str = str & rowReport
            report.Replace("_Misc_Import_Data_", str)
        End If

        ' The import totals are written only after all four import sections have run, so every
        ' import item is included.
        report.Replace("_Total_Im_N", totalN.ToString("0.0"))
        report.Replace("_Total_Im_P", totalP.ToString("0.0"))
        report.Replace("_Total_Im_K", totalK.ToString("0.0"))

        ' new text for the export section
        templateFile = New FileStream(Application.StartupPath + "\ItemizedLbs_RowExport.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
        ' The export row template replaces the import one in rowText. This reload must come after
        ' the last import section and before the first export row is built.
        templateReader = New StreamReader(templateFile, Encoding.UTF8)

        rowText = templateReader.ReadToEnd
        templateReader.Close()
        templateFile.Close()

        ' Build milk export data
        totalN = 0
        ' Totals are cleared again so the export sums exclude all import values already written.
        totalP = 0
        totalK = 0
        ' As in the percentage report, only the first milk entry is used, and it is written
        ' straight into the page tokens. Unlike that report, it also counts toward the export
        ' totals.
        If _MilkEx.Count > 0 Then
            ' Milk uses the same per-acre conversion as the rows.
            theValue = _MilkEx(0).N * tonsToLbs / tillableAcres
            totalN = totalN + theValue
            report.Replace("_Milk_N", theValue.ToString("0.0"))
            theValue = _MilkEx(0).P * tonsToLbs / tillableAcres
            totalP = totalP + theValue
            report.Replace("_Milk_P", theValue.ToString("0.0"))
            theValue = _MilkEx(0).K * tonsToLbs / tillableAcres
            totalK = totalK + theValue
            report.Replace("_Milk_K", theValue.ToString("0.0"))
        Else
            ' With no milk entry, the milk tokens get missingvalue2 and the export totals are
            ' unchanged.
            report.Replace("_Milk_N", missingvalue2)
            report.Replace("_Milk_P", missingvalue2)
            report.Replace("_Milk_K", missingvalue2)
        End If

        str = String.Empty
        ' Build animal export data
        If _AnEx.Count > 0 Then
            ' Animal export rows are built from the export row template loaded above.
            For Each nPK As NPK In _AnEx
                rowReport = String.Copy(rowText)
                rowReport = rowReport.Replace("_Item_", nPK.Name)
                theValue = nPK.N * tonsToLbs / tillableAcres
                totalN = totalN + theValue
                rowReport = rowReport.Replace("_N_", theValue.ToString("#0.0"))
                theValue = nPK.P * tonsToLbs / tillableAcres
                totalP = totalP + theValue
                rowReport = rowReport.Replace("_P_", theValue.ToString("#0.0"))
                theValue = nPK.K * tonsToLbs / tillableAcres
                totalK = totalK + theValue
                rowReport = rowReport.Replace("_K_", theValue.ToString("#0.0"))

                str = str & rowReport

            Next
            report.Replace("_Animal_Export_Data_", str)
        Else
            rowReport = String.Copy(rowText)
            rowReport = rowReport.Replace("_Item_", "&nbsp;")
            rowReport = rowReport.Replace("_N_", missingvalue2)
            rowReport = rowReport.Replace("_P_", missingvalue2)
            rowReport = rowReport.Replace("_K_", missingvalue2)

            str = str & rowReport
            report.Replace("_Animal_Export_Data_", str)
        End If


        str = String.Empty
        ' Build crop export data
        If _CropEx.Count > 0 Then
            ' Crop export rows add into the same export totals.
            For Each nPK As NPK In _CropEx
                rowReport = String.Copy(rowText)
                rowReport = rowReport.Replace("_Item_", nPK.Name)
                theValue = nPK.N * tonsToLbs / tillableAcres
                totalN = totalN + theValue
                rowReport = rowReport.Replace("_N_", theValue.ToString("#0.0"))
                theValue = nPK.P * tonsToLbs / tillableAcres
                totalP = totalP + theValue
                rowReport = rowReport.Replace("_P_", theValue.ToString("#0.0"))
                theValue = nPK.K * tonsToLbs / tillableAcres
                totalK = totalK + theValue
                rowReport = rowReport.Replace("_K_", theValue.ToString("#0.0"))

                str = str & rowReport

            Next
            report.Replace("_Crop_Export_Data_", str)
        Else
            rowReport = String.Copy(rowText)
            rowReport = rowReport.Replace("_Item_", "&nbsp;")
            rowReport = rowReport.Replace("_N_", missingvalue2)
            rowReport = rowReport.Replace("_P_", missingvalue2)
            rowReport = rowReport.Replace("_K_", missingvalue2)

            str = str & rowReport
            report.Replace("_Crop_Export_Data_", str)
        End If

        str = String.Empty
        ' Build misc. export data
        If _MsEx.Count > 0 Then
            ' Misc export rows are the last contributors to the export totals.
            For Each nPK As NPK In _MsEx
                rowReport = String.Copy(rowText)
                rowReport = rowReport.Replace("_Item_", nPK.Name)
                rowReport = rowReport.Replace("_Item_", nPK.Name)
                theValue = nPK.N * tonsToLbs / tillableAcres
                totalN = totalN + theValue
                rowReport = rowReport.Replace("_N_", theValue.ToString("#0.0"))
                theValue = nPK.P * tonsToLbs / tillableAcres
                totalP = totalP + theValue
                rowReport = rowReport.Replace("_P_", theValue.ToString("#0.0"))
                theValue = nPK.K * tonsToLbs / tillableAcres
                totalK = totalK + theValue
                rowReport = rowReport.Replace("_K_", theValue.ToString("#0.0"))

                str = str & rowReport

            Next
            report.Replace("_Misc_Export_Data_", str)
        Else
            rowReport = String.Copy(rowText)
            rowReport = rowReport.Replace("_Item_", "&nbsp;")
            rowReport = rowReport.Replace("_N_", missingvalue2)
            rowReport = rowReport.Replace("_P_", missingvalue2)
            rowReport = rowReport.Replace("_K_", missingvalue2)

            str = str & rowReport
            report.Replace("_Misc_Export_Data_", str)
        End If

        ' The export totals cover milk plus every animal, crop and misc export row, and use the
        ' same one-decimal format as the import totals.
        report.Replace("_Total_Ex_N", totalN.ToString("0.0"))
        report.Replace("_Total_Ex_P", totalP.ToString("0.0"))
        report.Replace("_Total_Ex_K", totalK.ToString("0.0"))


        Dim fileName As String

        ' write to file
        fileName = Path.GetDirectoryName(DataPath) + "\" + Path.GetFileNameWithoutExtension(DataPath) + "_ItemizedLbs.htm"

        ' An existing pounds report for the same data file is overwritten.
        Dim fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
        Dim sw1 As New StreamWriter(fs)
        sw1.Write(report.ToString)
        sw1.Close()
        fs.Close()

        ' The path returned here is never empty. The only empty return is the zero-acre case at
        ' the top of the function.
        Return fileName

    End Function

#End Region

End Module
