' Copies the contents of a spreadsheet's first worksheet into ten named tables of a DataSet,
' appending rows to each. The sheet is read once through OLE DB into an in-memory DataTable,
' trying the Jet provider first and then the ACE provider. Each data row is then checked block by
' block: each fixed group of columns, keyed on its first column, becomes one row in its own table
' when that key is neither blank nor "0". The row's position also selects single key/value entries
' for the ContactInformation table. The result is True after a completed import and False when the
' file is missing or cannot be read.
Imports System.Data.OleDb
Imports System.IO

Module PreviousDataImport

    ''' <summary>
    ''' Requires _data to already contain tables named FeedPurchases, FertilizerPurchases,
    ''' AnimalImports, PurchasedBedding&amp;OtherImports, MilkSold, AnimalExports, CropExports,
    ''' Manure&amp;OtherExports, FarmCropProduction and ContactInformation, with enough columns for
    ''' the indexes written below. Rows are only appended, so rows already in those tables stay and
    ''' a second import of the same file adds duplicates. The rows are written straight into the
    ''' tables; nothing is committed with AcceptChanges.
    ''' </summary>
    Function ImportPreviousFile(ByRef _data As DataSet, ByVal fname As String) As Boolean

        ' When the file does not exist, control skips to the final Return False and _data is not
        ' touched.
        If IO.File.Exists(fname) Then
            ' Both connection strings are built up front. The Jet 4.0 string suits the older
            ' binary workbook format, and the ACE 12.0 string suits the newer one. HDR=YES makes
            ' the first sheet row the column names, so it never appears in sheet1.Rows. IMEX=1
            ' reads mixed-type columns as text, which is why the code below compares cell values
            ' with ToString.
            Dim connString2003 As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" _
            + fname + ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""
            Dim connString2007 As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" _
             + fname + ";Extended Properties=""Excel 12.0;HDR=YES;IMEX=1"""
            ' Tables are looked up by name. A name missing from the DataSet gives Nothing here,
            ' and the first NewRow call on that table then throws.
            Dim _datatableFeedPurchases As DataTable = _data.Tables("FeedPurchases")
            Dim _datatableFertilizerPurchases As DataTable = _data.Tables("FertilizerPurchases")
            Dim _datatableAnimalImports As DataTable = _data.Tables("AnimalImports")
            Dim _datatablePurchasedBeddingAndOtherImports As DataTable = _data.Tables("PurchasedBedding&OtherImports")
            Dim _datatableMilkSold As DataTable = _data.Tables("MilkSold")
            Dim _datatableAnimalExports As DataTable = _data.Tables("AnimalExports")
            Dim _datatableCropExports As DataTable = _data.Tables("CropExports")
            Dim _datatableManureAndOtherExports As DataTable = _data.Tables("Manure&OtherExports")
            Dim _datatableFarmCropProduction As DataTable = _data.Tables("FarmCropProduction")
            Dim _datatableContactInformation As DataTable = _data.Tables("ContactInformation")
            'Open Excel file
            Dim connExcel As System.Data.OleDb.OleDbConnection
            Dim sheet1 As DataTable
            Dim cmdSheet1 As System.Data.OleDb.OleDbDataAdapter

            ' Any exception from the Jet attempt, such as the provider being absent or the file
            ' being in the newer format, falls through to the ACE attempt with the same query.
            Try
                connExcel = New System.Data.OleDb.OleDbConnection(connString2003)
                ' Only the worksheet named Sheet1 is queried. A workbook whose first sheet has
                ' another name fails both attempts.
                cmdSheet1 = New OleDbDataAdapter("Select * From [Sheet1$]", connExcel)
                sheet1 = New DataTable
                'Fill data to datatable
                cmdSheet1.Fill(sheet1)
                ' Fill opens and closes the connection itself when it finds it closed, so this
                ' Close is only needed when the connection was left open.
                connExcel.Close()

            Catch ex1 As Exception
                Try
                    connExcel = New System.Data.OleDb.OleDbConnection(connString2007)
                    cmdSheet1 = New OleDbDataAdapter("Select * From [Sheet1$]", connExcel)
                    sheet1 = New DataTable
                    'Fill data to datatable
                    cmdSheet1.Fill(sheet1)
                    connExcel.Close()
                Catch ex As Exception
                    ' The message shows the errors from both providers, Jet first. Exit Function
                    ' then leaves the Boolean result at its default, False, and no table has been
                    ' changed at this point.
                    MsgBox("An error has been encountered during the import of data from: " + fname + ". Open the b44 file in Excel and try the import again." _
                    + vbCrLf + vbCrLf + ex1.Message + vbCrLf + vbCrLf + ex.Message, vbOKOnly, "Data Import Error")
                    Exit Function
                End Try
            End Try

            ' iRow is the zero-based position in sheet1.Rows. Because of HDR=YES, iRow 0 is the
            ' second row of the worksheet, iRow 1 the third, and so on.
            Dim iRow As Integer = 0
            Dim newrow As DataRow
            Dim sheetCol As Integer
            'Fetch data from datatable

            For Each EachRow As DataRow In sheet1.Rows
                ' The first data row is skipped entirely: no purchase, export or contact entry is
                ' ever taken from it. From here on, every row reads column 66 unconditionally, so
                ' the sheet must have at least 67 columns or Item throws.
                If iRow >= 1 Then
                    ' This is the pattern used by each block below. A blank key cell (DBNull gives
                    ' an empty string) or the text "0" skips only that block. The blocks are
                    ' independent, so one sheet row can add rows to several tables.
                    If Not (String.IsNullOrEmpty(EachRow.Item(0).ToString)) Then
                        If EachRow.Item(0).ToString <> "0" Then
                            newrow = _datatableFeedPurchases.NewRow()
                            Dim tableCol As Integer = 0
                            sheetCol = 0
                            ' The six iterations copy sheet columns 0 to 5 into table columns 0 to
                            ' 5, leaving both counters at 6.
                            For counter As Integer = 0 To 5
                                newrow.Item(tableCol) = EachRow.Item(sheetCol)
                                tableCol += 1
                                sheetCol += 1
                            Next
                            ' Any text other than "0" in sheet column 6, including an empty cell,
                            ' selects "TMR". Only an exact "0" gives "Concentrate".
                            If EachRow.Item(sheetCol).ToString <> "0" Then
                                newrow.Item(tableCol) = "TMR"
                            Else
                                newrow.Item(tableCol) = "Concentrate"
                            End If
                            tableCol += 1
                            ' The loop runs three times and its counter is never used as an index.
                            ' sheetCol carries on from 6, so sheet columns 6, 7 and 8 land in table
                            ' columns 7, 8 and 9. Column 6 is therefore read twice: once as the
                            ' TMR flag above and once copied as a value. For example, a sheet row
                            ' using columns 0 to 8 fills table columns 0 to 9.
                            For counter As Integer = 6 To 8
                                newrow.Item(tableCol) = EachRow.Item(sheetCol)
                                tableCol += 1
                                sheetCol += 1
                            Next
                            ' The new row is added only after all ten table columns are set, so a
                            ' failing Item call leaves FeedPurchases without a half-filled row.
                            _datatableFeedPurchases.Rows.Add(newrow)
                        End If
                    End If
                    ' Fertilizer purchases copy sheet columns 9 to 13, in order, into table
                    ' columns 0 to 4.
                    If Not (String.IsNullOrEmpty(EachRow.Item(9).ToString)) Then
                        If EachRow.Item(9).ToString <> "0" Then
                            newrow = _datatableFertilizerPurchases.NewRow()
                            Dim tableCol As Integer = 0
                            For column As Integer = 9 To 13
                                newrow.Item(tableCol) = EachRow.Item(column)
                                tableCol += 1
                            Next
                            _datatableFertilizerPurchases.Rows.Add(newrow)
                        End If
                    End If
                    ' This is the first of the two blocks that feed FarmCropProduction, keyed on
                    ' column 14. Sheet columns 15 to 19 and 61 to 65 go to crop columns 1, 3, 2,
                    ' 9, 4, 5, 6, 11 and 12 in the order written. Column 16 goes to table column 3
                    ' and column 17 to table column 2, crossing over. Table column 8 is always
                    ' "Dry", and columns 7 and 10 are left unset. Column 61 is also read as a
                    ' weight in the contact rows 14 to 19.
                    If Not (String.IsNullOrEmpty(EachRow.Item(14).ToString)) Then
                        If EachRow.Item(14).ToString <> "0" Then
                            newrow = _datatableFarmCropProduction.NewRow()
                            newrow.Item(0) = EachRow.Item(14)
                            newrow.Item(1) = EachRow.Item(15)
                            newrow.Item(3) = EachRow.Item(16) 'temp control right now as previous file only dry tons or dry pounds
                            newrow.Item(2) = EachRow.Item(17)
                            newrow.Item(9) = EachRow.Item(18)
                            newrow.Item(8) = "Dry"
                            newrow.Item(4) = EachRow.Item(19)
                            newrow.Item(5) = EachRow.Item(61)
                            newrow.Item(6) = EachRow.Item(62)
                            newrow.Item(11) = EachRow.Item(64)
                            newrow.Item(12) = EachRow.Item(65)
                            _datatableFarmCropProduction.Rows.Add(newrow)
                        End If
                    End If
                    ' Animal imports are keyed on column 20. Columns 20 to 22 go to table columns
                    ' 1 to 3, and table column 0 is filled last from column 23.
                    If Not (String.IsNullOrEmpty(EachRow.Item(20).ToString)) Then
                        ' A row without a numeric type in column 23 is skipped.
                        If EachRow.Item(20).ToString <> "0" AndAlso IsNumeric(EachRow.Item(23)) Then
                            newrow = _datatableAnimalImports.NewRow()
                            newrow.Item(1) = EachRow.Item(20)
                            newrow.Item(2) = EachRow.Item(21)
                            newrow.Item(3) = EachRow.Item(22)
                            ' Sheet column 23 is stored one lower, so 3 becomes 2.
                            newrow.Item(0) = CInt(EachRow.Item(23)) - 1
                            ' CInt rounds a fractional value to the nearest whole number before
                            ' the subtraction, with halves going to the even number, so 2.5 in
                            ' column 23 becomes 2 and is stored as 1.
                            _datatableAnimalImports.Rows.Add(newrow)
                        End If
                    End If
                    ' Bedding and other imports copy sheet columns 24 to 29 into table columns 0
                    ' to 5.
                    If Not (String.IsNullOrEmpty(EachRow.Item(24).ToString)) Then
                        If EachRow.Item(24).ToString <> "0" Then
                            newrow = _datatablePurchasedBeddingAndOtherImports.NewRow()
                            newrow.Item(0) = EachRow.Item(24)
                            newrow.Item(1) = EachRow.Item(25)
                            newrow.Item(2) = EachRow.Item(26)
                            newrow.Item(3) = EachRow.Item(27)
                            newrow.Item(4) = EachRow.Item(28)
                            newrow.Item(5) = EachRow.Item(29)
                            _datatablePurchasedBeddingAndOtherImports.Rows.Add(newrow)
                        End If
                    End If
                    ' MilkSold is keyed on column 30, the value that is stored after cleaning.
                    If Not (String.IsNullOrEmpty(EachRow.Item(30).ToString)) Then
                        If EachRow.Item(30).ToString <> "0" Then
                            Dim milkLbs As String = EachRow.Item(30).ToString
                            newrow = _datatableMilkSold.NewRow()
                            ' Removing the current culture's group separator turns text such as
                            ' "12,500" into "12500" under a culture that uses a comma. The value
                            ' is stored as that string, so the table column's type decides how it
                            ' is converted.
                            newrow.Item(0) = (milkLbs.Replace(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator, ""))
                            ' Table column 1 is left unset, and sheet column 32 is not read by any
                            ' block.
                            newrow.Item(2) = EachRow.Item(31)
                            _datatableMilkSold.Rows.Add(newrow)
                        End If
                    End If
                    ' The key checked here is column 34, but the table index comes from column 33.
                    ' A row with a value in 34 and a blank or non-numeric 33 adds no export.
                    If Not (String.IsNullOrEmpty(EachRow.Item(34).ToString)) Then
                        If EachRow.Item(34).ToString <> "0" AndAlso IsNumeric(EachRow.Item(33)) Then
                            newrow = _datatableAnimalExports.NewRow()
                            ' The index comes from column 33, and a row without a numeric one is
                            ' skipped. Example: 4 in column 33 is stored as 3.
                            newrow.Item(0) = CInt(EachRow.Item(33)) - 1
                            ' Sheet columns 34 to 36 fill table columns 1 to 3 after the index.
                            newrow.Item(1) = EachRow.Item(34)
                            newrow.Item(2) = EachRow.Item(35)
                            newrow.Item(3) = EachRow.Item(36)
                            _datatableAnimalExports.Rows.Add(newrow)
                        End If
                    End If
                    ' Crop exports copy sheet columns 37 to 42 into table columns 0 to 5. Column
                    ' 43 is then used twice: as the TMR/Concentrate flag in table column 6 and as
                    ' a raw value in table column 7.
                    If Not (String.IsNullOrEmpty(EachRow.Item(37).ToString)) Then
                        If EachRow.Item(37).ToString <> "0" Then
                            newrow = _datatableCropExports.NewRow()
                            newrow.Item(0) = EachRow.Item(37)
                            newrow.Item(1) = EachRow.Item(38)
                            newrow.Item(2) = EachRow.Item(39)
                            newrow.Item(3) = EachRow.Item(40)
                            newrow.Item(4) = EachRow.Item(41)
                            newrow.Item(5) = EachRow.Item(42)
                            ' As in the feed block, an empty column 43 counts as not "0" and
                            ' selects "TMR". Sheet column 44 is not read anywhere.
                            If EachRow.Item(43).ToString <> "0" Then
                                newrow.Item(6) = "TMR"
                            Else
                                newrow.Item(6) = "Concentrate"
                            End If
                            newrow.Item(7) = EachRow.Item(43)
                            _datatableCropExports.Rows.Add(newrow)
                        End If
                    End If
                    ' Manure and other exports copy sheet columns 45 to 50 into table columns 0 to
                    ' 5.
                    If Not (String.IsNullOrEmpty(EachRow.Item(45).ToString)) Then
                        If EachRow.Item(45).ToString <> "0" Then
                            newrow = _datatableManureAndOtherExports.NewRow()
                            newrow.Item(0) = EachRow.Item(45)
                            newrow.Item(1) = EachRow.Item(46)
                            newrow.Item(2) = EachRow.Item(47)
                            newrow.Item(3) = EachRow.Item(48)
                            newrow.Item(4) = EachRow.Item(49)
                            newrow.Item(5) = EachRow.Item(50)
                            _datatableManureAndOtherExports.Rows.Add(newrow)
                        End If
                    End If

                    ' This is the second source of FarmCropProduction rows, keyed on column 66
                    ' after trimming, so a cell holding only spaces counts as blank. A row can add
                    ' one crop row here and another from the column 14 block.
                    If Not (String.IsNullOrEmpty(EachRow.Item(66).ToString.Trim)) Then
                        If EachRow.Item(66).ToString.Trim <> "0" Then
                            Dim fieldName As String = EachRow.Item(66).ToString.Trim
                            If Not (String.IsNullOrEmpty(fieldName)) Then
                                ' The untrimmed cell value is stored as the field name, even
                                ' though the checks above used the trimmed text.
                                newrow = _datatableFarmCropProduction.NewRow()
                                newrow.Item(0) = EachRow.Item(66) 'FieldName
                                ' Unlike the column 14 block, table columns 1, 3 and 10 get fixed
                                ' values here instead of sheet data.
                                newrow.Item(1) = 0  'home prod
                                newrow.Item(2) = EachRow.Item(67) 'HomeCrop
                                newrow.Item(3) = "False"
                                newrow.Item(9) = EachRow.Item(68) '%HomeProduced
                                newrow.Item(4) = EachRow.Item(69) '%F1
                                newrow.Item(5) = EachRow.Item(70) '%F2
                                newrow.Item(6) = EachRow.Item(71) '%F3
                                ' Only the exact text "100" marks a forage crop. Any other
                                ' content, including blank or "100.0", gives "Grain".
                                If EachRow.Item(72).ToString = "100" Then
                                    newrow.Item(7) = "Forage"
                                Else
                                    newrow.Item(7) = "Grain"
                                End If
                                newrow.Item(8) = "Dry"
                                newrow.Item(10) = 0 'Home moisture
                                newrow.Item(11) = EachRow.Item(73) 'HomeAcres
                                newrow.Item(12) = EachRow.Item(74) 'rented crop
                                _datatableFarmCropProduction.Rows.Add(newrow)
                            End If
                        End If
                    End If

                    'ContactInformation
                    Select Case iRow
                        ' Contact entries depend on the row position, not on a key in the row.
                        ' Each matched iRow adds at most one name/value pair per cell read, mostly
                        ' from column 59. Rows 7, 12, 13 and those after 25 add no contact
                        ' entries. Moving a value to another sheet row changes which entry it
                        ' becomes.
                        Case 1
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "ProducerName"
                                newrow.Item(1) = EachRow.Item(59)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        Case 2
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "FarmName"
                                newrow.Item(1) = EachRow.Item(59)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        Case 3
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "Address"
                                newrow.Item(1) = EachRow.Item(59)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        Case 4
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "CityStateZip"
                                newrow.Item(1) = EachRow.Item(59)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        Case 5
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                Dim phone As String = EachRow.Item(59).ToString
                                ' The phone entry is added only when isValidPhoneNumber returns
                                ' True for the cell text; otherwise the value is dropped without a
                                ' message.
                                If isValidPhoneNumber(phone) Then
                                    newrow = _datatableContactInformation.NewRow()
                                    newrow.Item(0) = "Phone"
                                    newrow.Item(1) = EachRow.Item(59)
                                    _datatableContactInformation.Rows.Add(newrow)
                                End If
                            End If

                        Case 6
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                Dim email As String = EachRow.Item(59).ToString
                                ' Names in Visual Basic are case-insensitive, so IsValidEmail here
                                ' and isValidEmail further down call the same routine.
                                If IsValidEmail(email) Then
                                    newrow = _datatableContactInformation.NewRow()
                                    newrow.Item(0) = "Email"
                                    newrow.Item(1) = EachRow.Item(59)
                                    _datatableContactInformation.Rows.Add(newrow)

                                End If
                            End If

                        Case 8
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "BalanceYear"
                                newrow.Item(1) = EachRow.Item(59)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        Case 9
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "TotalFarmAcres"
                                newrow.Item(1) = EachRow.Item(59)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        Case 10
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "CropAcres"
                                newrow.Item(1) = EachRow.Item(59)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        Case 11
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "ManureAcres"
                                newrow.Item(1) = EachRow.Item(59)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        ' Rows 14 to 19 read a count from column 60 and a weight from column 61,
                        ' and some also read column 63. Each of these cells is checked on its own,
                        ' so one blank cell does not stop the others.
                        Case 14
                            If Not (String.IsNullOrEmpty(EachRow.Item(60).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "MilkingNumber"
                                newrow.Item(1) = EachRow.Item(60)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                            If Not (String.IsNullOrEmpty(EachRow.Item(61).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "MilkingWeight"
                                newrow.Item(1) = EachRow.Item(61)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                            If Not (String.IsNullOrEmpty(EachRow.Item(63).ToString)) Then
                                Dim collectorName As String = EachRow.Item(63).ToString
                                ' A collector name of exactly "0" is treated as no entry, the same
                                ' way the block keys are.
                                If collectorName <> "0" Then
                                    newrow = _datatableContactInformation.NewRow()
                                    newrow.Item(0) = "DataCollectionName"
                                    newrow.Item(1) = EachRow.Item(63)
                                    _datatableContactInformation.Rows.Add(newrow)
                                End If
                            End If
                        Case 15
                            If Not (String.IsNullOrEmpty(EachRow.Item(60).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "Heifers1Number"
                                newrow.Item(1) = EachRow.Item(60)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                            If Not (String.IsNullOrEmpty(EachRow.Item(61).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "Heifers1Weight"
                                newrow.Item(1) = EachRow.Item(61)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                            If Not (String.IsNullOrEmpty(EachRow.Item(63).ToString)) Then
                                ' The empty Then branch skips a "0" cell. Any other text still has
                                ' to pass the email check before it is stored.
                                If EachRow.Item(63).ToString = "0" Then
                                Else
                                    Dim collectorEmail As String = EachRow.Item(63).ToString
                                    If isValidEmail(collectorEmail) Then
                                        newrow = _datatableContactInformation.NewRow()
                                        newrow.Item(0) = "DataCollectionEmail"
                                        newrow.Item(1) = EachRow.Item(63)
                                        _datatableContactInformation.Rows.Add(newrow)
                                    End If
                                End If
                            End If
                        Case 16
                            If Not (String.IsNullOrEmpty(EachRow.Item(60).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "Heifers0Number"
                                newrow.Item(1) = EachRow.Item(60)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                            If Not (String.IsNullOrEmpty(EachRow.Item(61).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "Heifers0Weight"
                                newrow.Item(1) = EachRow.Item(61)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        Case 17
                            If Not (String.IsNullOrEmpty(EachRow.Item(60).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "HeifersNumber"
                                newrow.Item(1) = EachRow.Item(60)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                            If Not (String.IsNullOrEmpty(EachRow.Item(61).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "HeifersWeight"
                                newrow.Item(1) = EachRow.Item(61)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                            ' IsNumeric replaces the blank check here: an empty or non-numeric
                            ' column 63 adds no watershed entry, while a value such as 2.5 passes
                            ' and is rounded by CInt to 2.
                            If IsNumeric(EachRow.Item(63)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "WatershedPrimary"
                                ' Only a number is read. A value of 18 is stored as 0, and any
                                ' other number is kept unchanged.
                                Dim watershed As Integer = CInt(EachRow.Item(63))
                                If watershed = 18 Then
                                    watershed = 0
                                End If
                                newrow.Item(1) = watershed
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        Case 18
                            If Not (String.IsNullOrEmpty(EachRow.Item(60).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "BullsNumber"
                                newrow.Item(1) = EachRow.Item(60)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                            If Not (String.IsNullOrEmpty(EachRow.Item(61).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "BullsWeight"
                                newrow.Item(1) = EachRow.Item(61)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                            ' This applies the same rule as row 17 to the secondary entry. Because
                            ' both come from column 63, the rows differ only by position.
                            If IsNumeric(EachRow.Item(63)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "WatershedSecondary"
                                ' Same conversion as for the primary entry: 18 is stored as 0.
                                Dim watershed As Integer = CInt(EachRow.Item(63))
                                If watershed = 18 Then
                                    watershed = 0
                                End If
                                newrow.Item(1) = watershed
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        Case 19
                            If Not (String.IsNullOrEmpty(EachRow.Item(60).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "OtherNumber"
                                newrow.Item(1) = EachRow.Item(60)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                            If Not (String.IsNullOrEmpty(EachRow.Item(61).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "OtherWeight"
                                newrow.Item(1) = EachRow.Item(61)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        ' Rows 20 to 25 store column 59 as-is, so a "0" here is kept, unlike the
                        ' "0" skip used in the purchase and export blocks.
                        Case 20
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "DFBS"
                                newrow.Item(1) = EachRow.Item(59)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        Case 21
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "FCDFS"
                                newrow.Item(1) = EachRow.Item(59)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        Case 22
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "Organic"
                                newrow.Item(1) = EachRow.Item(59)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        Case 23
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "Grazing"
                                newrow.Item(1) = EachRow.Item(59)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        Case 24
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "CNMP"
                                newrow.Item(1) = EachRow.Item(59)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                        Case 25
                            If Not (String.IsNullOrEmpty(EachRow.Item(59).ToString)) Then
                                newrow = _datatableContactInformation.NewRow()
                                newrow.Item(0) = "Cropware"
                                newrow.Item(1) = EachRow.Item(59)
                                _datatableContactInformation.Rows.Add(newrow)
                            End If
                    End Select

                End If
                ' The counter advances for every row, including the skipped first one, so the Case
                ' numbers above always match positions in sheet1.Rows.
                iRow += 1
            Next
            ' True only means that the sheet was read and every row was walked; it is also
            ' returned when no rows qualified for any table.
            Return True
        End If
        Return False

    End Function

End Module
