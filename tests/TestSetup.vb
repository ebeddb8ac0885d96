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

    ' Answers the next message box with this title as the user would, from inside its own loop.
    ' The returned timer stays enabled until it has answered.
    Friend Function AnswerMessageBox(ByVal title As String, ByVal answer As DialogResult) As Timer
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Text = title)
                                   If box Is Nothing Then Return
                                   timer.Dispose()
                                   box.DialogResult = answer
                               End Sub
        timer.Start()
        Return timer
    End Function

    <Runtime.InteropServices.DllImport("libX11")>
    Private Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11")>
    Private Function XSetInputFocus(ByVal display As IntPtr, ByVal window As IntPtr, ByVal revertTo As Integer, ByVal time As IntPtr) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libX11")>
    Private Function XCloseDisplay(ByVal display As IntPtr) As Integer
    End Function

    ' Gives the window the keyboard, as a click on it does under a window manager: Mono's SendKeys,
    ' which the grid uses, sends its keys to the window that has it.
    Friend Sub GiveKeyboardTo(ByVal f As Form)
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        XSetInputFocus(display, f.Handle, 1, IntPtr.Zero)
        XCloseDisplay(display)
        Application.DoEvents()
    End Sub

    ' Runs the message loop for the given time, as the program does while the user looks on. A
    ' loop that never comes back fails the test a few seconds later instead of stalling the run.
    Friend Sub Pump(ByVal milliseconds As Integer)
        Dim uiThread As Threading.Thread = Threading.Thread.CurrentThread
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        ' Mono hands an exception in a window's code to a dialog unless the program takes it.
        Dim rethrow As Threading.ThreadExceptionEventHandler = Sub(sender, e) Throw e.Exception
        AddHandler Application.ThreadException, rethrow
        Try
            Using watchdog As New Threading.Timer(Sub() uiThread.Abort(), Nothing, milliseconds + 5000, Threading.Timeout.Infinite)
                Do While Now < until
                    Application.DoEvents()
                Loop
            End Using
        Catch ex As Threading.ThreadAbortException
            Threading.Thread.ResetAbort()
            Throw New TimeoutException("The program did not come back to its message loop.")
        Finally
            RemoveHandler Application.ThreadException, rethrow
        End Try
    End Sub

    Friend Function TempDataFile(ByVal name As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "landador-tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Return Path.Combine(dir, name)
    End Function

    Friend Function OpenForm(Of T As Form)(Optional ByVal title As String = Nothing) As T
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of T)().Last(Function(f) title Is Nothing OrElse f.Text = title)
    End Function

    ' Types into a grid cell as a user does: the cell becomes current, its editor takes the text
    ' and the edit ends.
    Friend Sub TypeInto(ByVal grid As DataGridView, ByVal column As Integer, ByVal row As Integer, ByVal text As String)
        grid.CurrentCell = grid(column, row)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.EndEdit()
    End Sub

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
