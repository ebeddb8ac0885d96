Imports LANDADOR

Public Class InstructionsAndImportTests

    <Fact>
    Public Sub TheInstructionsButtonShowsTheShippedInstructions()
        Using main As frmMain = ShowMain()
            main.frmControlPanel.btnInstructions.PerformClick()
            ' OpenForm pumps pending messages and takes the last open InstructionsForm, so the
            ' button click must already have created it, and it must sit inside the main window as
            ' an MDI child.
            Dim instructions = OpenForm(Of InstructionsForm)()
            Assert.Same(main, instructions.MdiParent)
            Dim text = instructions.Controls.OfType(Of RichTextBox).Single.Text
            Assert.Contains("Generate Reports", text)
        End Using
    End Sub

    <Fact>
    Public Sub AnImportFromAMissingFileIsRefusedAndChangesNothing()
        Using panel = NewPanel()
            FillSampleFarm(panel._DataSet)
            ' Row counts of every table are taken before the import, so the comparison afterwards
            ' shows that the refused import added or removed no rows anywhere.
            Dim before = panel._DataSet.Tables.Cast(Of DataTable).Select(Function(t) t.Rows.Count).ToArray
            Assert.False(ImportPreviousFile(panel._DataSet, Path.Combine(Path.GetTempPath(), "no-such-file.xls")))
            Assert.Equal(before, panel._DataSet.Tables.Cast(Of DataTable).Select(Function(t) t.Rows.Count).ToArray)
        End Using
    End Sub

End Class
