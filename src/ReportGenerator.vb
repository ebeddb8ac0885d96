' Keeps report-wide state in one partial module: nine lists of NPK values, acre counts and
' import/export nutrient totals, plus markers for missing or not-applicable values. MilkValue
' reads one numeric cell from the first row of the "milksold" table.
Partial Public Module ReportGenerator

#Region " Module-Level Declarations "

    Private _data As Dictionary(Of String, Object)
    Private _AnIm As List(Of NPK)
    Private _FertIm As List(Of NPK)
    Private _FeedIm As List(Of NPK)
    Private _MsIm As List(Of NPK)
    Private _AnEx As List(Of NPK)
    Private _CropEx As List(Of NPK)
    Private _MilkEx As List(Of NPK)
    Private _MsEx As List(Of NPK)

    Private totalAcres As Single
    Private tillableAcres As Single
    Private manureAcres As Single
    Private legumeAcres As Single
    Private totalImportN As Single
    Private totalImportP As Single
    Private totalImportK As Single
    Private totalExportN As Single
    Private totalExportP As Single
    Private totalExportK As Single

    ''' <summary>
    ''' The HTML non-breaking spaces keep this dash marker padded in the rendered page.
    ''' </summary>
    Private Const missingValue As String = "-&nbsp;&nbsp;"
    Private Const sNotApplicable As String = "***"
    ''' <summary>
    ''' Multiplying by this turns short tons into pounds, so 1.5 tons gives 3000 lbs.
    ''' </summary>
    Private Const tonsToLbs As Single = 2000
    Private Const MissingFloat As Single = -99999
    Private Const MissingFloatCheckValue As Single = -99998
    Private Const MissingInt As Integer = -99999
    Private Const missingvalue2 As String = "-&nbsp;"

#End Region

    ''' <summary>
    ''' A cell of the first milk row as a number. An empty cell counts as 0, as a blank numeric
    ''' entry does in the grid.
    ''' </summary>
    Private Function MilkValue(ByVal ds As DataSet, ByVal column As String) As Single
        ' CSng throws on DBNull, so the null test has to come first. An empty "milksold" table
        ' makes Rows(0) throw.
        If IsDBNull(ds.Tables("milksold").Rows(0)(column)) Then Return 0
        Return CSng(ds.Tables("milksold").Rows(0)(column))
    End Function

End Module
