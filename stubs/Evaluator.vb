' Stand-in for the Eval3 expression evaluator, an outside library that no registry serves.
' The public properties of the objects handed to AddEnvironmentFunctions become the formula's
' variables; System.Data's expression engine (DataColumn.Expression) does the evaluating.
Namespace Eval3

    Public Enum eParserSyntax
        Vb
    End Enum

    Public Class Evaluator
        Private ReadOnly _environment As New List(Of Object)

        Public Sub New(ByVal syntax As eParserSyntax, ByVal caseSensitive As Boolean)
        End Sub

        Public Sub AddEnvironmentFunctions(ByVal obj As Object)
            _environment.Add(obj)
        End Sub

        Public Function Parse(ByVal formula As String) As ParseResult
            Dim table As New DataTable
            Dim row As DataRow = table.NewRow
            For Each obj As Object In _environment
                For Each prop As Reflection.PropertyInfo In obj.GetType.GetProperties
                    If prop.GetIndexParameters.Length > 0 OrElse table.Columns.Contains(prop.Name) Then Continue For
                    table.Columns.Add(prop.Name, prop.PropertyType)
                    row(prop.Name) = prop.GetValue(obj, Nothing)
                Next
            Next
            table.Rows.Add(row)
            Dim result As DataColumn = table.Columns.Add("result", GetType(Object), formula)
            Return New ParseResult(row(result))
        End Function
    End Class

    Public Class ParseResult
        Private ReadOnly _value As Object

        Public Sub New(ByVal value As Object)
            _value = value
        End Sub

        Public ReadOnly Property value As Object
            Get
                Return _value
            End Get
        End Property
    End Class

End Namespace
