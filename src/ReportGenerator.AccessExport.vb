' Builds a one-row DataTable for Access export by reading the pipe-delimited column definition
' file twice. The first pass adds one typed column per line to the DataSet's "Access" table. The
' second pass fills a single new row from the module's _data lookup, using the same keys in the
' same order. Blank strings, and numbers at or below the module's missing-value sentinels, are
' left unset, so those cells stay DBNull. A private NPK holder pairs a trimmed name with three
' Single values.
Imports System.IO

Partial Public Module ReportGenerator

    ''' <summary>
    ''' Returns False after a message box when the file is absent or its first line is empty, and
    ''' True once the row is added. The "Access" table must not already hold any listed column name,
    ''' because Columns.Add throws on a duplicate name.
    ''' </summary>
    Public Function DumpDataForAccess(ByRef ds As DataSet) As Boolean

        ' This method requires the accessExportColumns.txt file in the
        ' application's startup folder, defining the access
        ' field name and the type.
        Dim exportColFile As String = Application.StartupPath + "\accessExportColumns.txt"

        If Not File.Exists(exportColFile) Then
            MsgBox("Access export columns definition file does not exist.", MsgBoxStyle.Critical, "Export Error")
            Return False
        End If

        Dim reader As StreamReader
        Dim ln As String
        Dim i As Integer
        Dim key As String
        Dim dataType As String

        Dim tab As DataTable = ds.Tables("Access")

        reader = New StreamReader(Application.StartupPath + "\accessExportColumns.txt")

        ' Load table schema according to the accessExportColumns.txt file.
        ln = reader.ReadLine()
        If String.IsNullOrEmpty(ln) Then
            reader.Close()
            MsgBox("Access database column definition file is empty or incorrectly formatted.", MsgBoxStyle.Critical, "Export Error")
            Return False
        End If

        Dim tp As Type

        Do

            ' Each line has the form "name|type", split at its first pipe, with both parts
            ' trimmed; "Yield | double" gives key "Yield" and type "double".
            i = ln.IndexOf("|"c)
            key = ln.Substring(0, i).Trim
            dataType = ln.Substring(i + 1, ln.Length - i - 1).Trim

            ' Matching is exact and case-sensitive, so "Double" or any unknown word yields an
            ' Object column.
            Select Case dataType
                Case "string"
                    tp = Type.GetType("System.String")
                Case "int32"
                    tp = Type.GetType("System.Int32")
                Case "decimal"
                    tp = Type.GetType("System.Decimal")
                Case "double"
                    tp = Type.GetType("System.Double")
                Case "single", "float"
                    tp = Type.GetType("System.Single")
                Case "boolean"
                    tp = Type.GetType("System.Boolean")
                Case Else
                    tp = Type.GetType("System.Object")
            End Select

            tab.Columns.Add(key, tp)
            ' End of stream is checked only after the current line is handled, so the last line
            ' still gets its column.
            If reader.EndOfStream Then Exit Do
            ln = reader.ReadLine

        Loop

        reader.Close()

        ' Now load the row of data.
        reader = New StreamReader(Application.StartupPath + "\accessExportColumns.txt")

        Dim row As DataRow = tab.NewRow
        Dim stringVal As String
        Dim intVal As Integer
        Dim decVal As Decimal
        Dim doubleVal As Double
        Dim floatVal As Single

        ln = reader.ReadLine()
        Do

            i = ln.IndexOf("|"c)
            key = ln.Substring(0, i).Trim
            dataType = ln.Substring(i + 1, ln.Length - i - 1).Trim

            ' Each typed branch converts the _data entry to the column's type before the sentinel
            ' test.
            Select Case dataType
                Case "string"
                    stringVal = CStr(_data(key)).Trim
                    If Not String.IsNullOrEmpty(stringVal) Then row(key) = stringVal
                Case "int32"
                    intVal = CInt(_data(key))
                    ' The test is strictly greater than, so a value equal to MissingInt is skipped
                    ' and its cell stays DBNull.
                    If intVal > MissingInt Then row(key) = intVal
                Case "decimal"
                    decVal = CDec(_data(key))
                    ' The float sentinel is converted to Decimal so the comparison stays within
                    ' Decimal arithmetic.
                    If decVal > CDec(MissingFloatCheckValue) Then row(key) = decVal
                Case "double"
                    doubleVal = CDbl(_data(key))
                    If doubleVal > MissingFloatCheckValue Then row(key) = doubleVal
                Case "single", "float"
                    floatVal = CSng(_data(key))
                    If floatVal > MissingFloatCheckValue Then row(key) = floatVal
                Case Else
                    ' Columns of unknown type receive the raw _data value with no conversion or
                    ' missing-value filter.
                    row(key) = _data(key)
            End Select

            If reader.EndOfStream Then Exit Do
            ln = reader.ReadLine

        Loop

        tab.Rows.Add(row)
        ' Accepting changes sets the new row's state to Unchanged.
        tab.AcceptChanges()

        reader.Close()

        Return True

    End Function

    ''' <summary>
    ''' Holds a name and N, P, K amounts; the name is trimmed on assignment, and each amount starts
    ''' at zero.
    ''' </summary>
    Private Class NPK

        Private _Name As String
        Private _K As Single = 0.0F
        Private _P As Single = 0.0F
        Private _N As Single = 0.0F

        Public Property Name As String
            Get
                Return _Name
            End Get
            Set(value As String)
                _Name = value.Trim()
            End Set
        End Property

        Public Property N As Single
            Get
                Return _N
            End Get
            Set(value As Single)
                _N = value
            End Set
        End Property

        Public Property P As Single
            Get
                Return _P
            End Get
            Set(value As Single)
                _P = value
            End Set
        End Property

        Public Property K As Single
            Get
                Return _K
            End Get
            Set(value As Single)
                _K = value
            End Set
        End Property

    End Class

End Module
