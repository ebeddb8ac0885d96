''' <summary>
''' Describes one input form as data: trimmed name and instructions text, the name of its data
''' table, and an ordered list of FormColumnInfo entries, each holding display, constraint, min/max
''' and formula settings for one column. AddColumn appends a column and sets ComputeFormulaFound
''' once any added column has the Compute action, and that flag never returns to False. Several
''' setters normalize their input by trimming or lowercasing, and the three enums start at 1, so a
''' zero field matches none of their members.
''' </summary>
Public Class InputForm
#Region "Varaibles and constructors"

    ''' <summary>
    ''' Stays Nothing until FormName is assigned; the setter calls Trim, so assigning Nothing raises
    ''' a NullReferenceException.
    ''' </summary>
    Private _FormName As String
    Private _DataTableName As String
    ''' <summary>
    ''' Public field created by the constructor; entries keep the order they were added in, and
    ''' adding to it directly skips the ComputeFormulaFound update done by AddColumn.
    ''' </summary>
    Public FormColumns As List(Of FormColumnInfo)
    Private _ComputeFormulaFound As Boolean = False
    Private _Instructions As String = String.Empty
    Public Property FormName() As String
        Get
            Return Me._FormName
        End Get
        Set(ByVal value As String)
            ' Trimmed on entry, so "  Orders  " is stored as "Orders".
            Me._FormName = value.Trim
        End Set
    End Property
    Public Property Instructions() As String
        Get
            Return Me._Instructions
        End Get
        Set(ByVal value As String)
            Me._Instructions = value.Trim
        End Set
    End Property
    Public Property DataTableName() As String
        Get
            Return Me._DataTableName
        End Get
        Set(ByVal value As String)
            ' Stored exactly as given, unlike FormName and Instructions, which are trimmed.
            Me._DataTableName = value
        End Set
    End Property
    Public ReadOnly Property ComputeFormulaFound() As Boolean
        Get
            Return Me._ComputeFormulaFound
        End Get
    End Property

    ''' <summary>
    ''' The flag is decided from FormulaAction at the moment of adding, so switching a column to
    ''' Compute after adding it, or removing the only Compute column, leaves ComputeFormulaFound
    ''' unchanged.
    ''' </summary>
    Public Sub AddColumn(ByRef fc As FormColumnInfo)
        If fc.FormulaAction = FormulaActionEnum.Compute Then
            Me._ComputeFormulaFound = True
        End If
        Me.FormColumns.Add(fc)
    End Sub

    Public Sub New()
        ' Creates the empty list that AddColumn appends to; without it the first AddColumn call
        ' would fail on Nothing.
        Me.FormColumns = New List(Of FormColumnInfo)
    End Sub


#End Region

End Class


'Used as a datasource of DevTable tab Columns grid
Public Class FormColumnInfo

    ''' <summary>
    ''' Holds the column's position as a Short; nothing here checks that orders are unique or
    ''' contiguous across a form's columns.
    ''' </summary>
    Private _ColumnOrder As Short
    Private _Heading As String
    Private _Required As Boolean
    Private _ColReadonly As Boolean
    Private _Hidden As Boolean
    Private _HiddenOnListEdit As Boolean
    Private _MinWidth As Short
    Private _Alignment As DataGridViewContentAlignment
    Private _Format As String
    Private _InitialValue As String
    Private _DataList As String

    ''' <summary>
    ''' The constraint group is stored field by field with no cross-checks: ThisColConstrainsCol,
    ''' the check, the value, its type character and the action keep whatever was set even when
    ''' Constrains is False.
    ''' </summary>
    Private _Constrains As Boolean
    Private _ThisColConstrainsCol As Short
    Private _ConstraintCheck As ConstraintCheckEnum
    Private _ConstraintValue As String
    Private _ConstraintValueType As Char
    Private _ConstraintAction As ConstraintActionEnum

    ''' <summary>
    ''' Range settings; Min and Max are Single, and nothing here requires Min to be less than or
    ''' equal to Max.
    ''' </summary>
    Private _MinMax As Boolean
    Private _MinMaxType As Char
    Private _Min As Single
    Private _Max As Single

    ''' <summary>
    ''' Formula settings; FormulaString and FormulaActionText are normalized by their setters, while
    ''' the flag and the action are stored as given.
    ''' </summary>
    Private _Formula As Boolean
    Private _FormulaString As String
    Private _FormulaAction As FormulaActionEnum
    Private _FormulaActionText As String

    Public Property ColumnOrder() As Short
        Get
            Return Me._ColumnOrder
        End Get
        Set(ByVal value As Short)
            Me._ColumnOrder = value
        End Set
    End Property

    Public Property Heading() As String
        Get
            Return Me._Heading
        End Get
        Set(ByVal value As String)
            ' Trimmed, so a heading typed with surrounding spaces is stored without them.
            Me._Heading = value.Trim
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Return Me._Required
        End Get
        Set(ByVal value As Boolean)
            Me._Required = value
        End Set
    End Property

    Public Property ColReadonly() As Boolean
        Get
            Return Me._ColReadonly
        End Get
        Set(ByVal value As Boolean)
            Me._ColReadonly = value
        End Set
    End Property

    Public Property Hidden() As Boolean
        Get
            Return Me._Hidden
        End Get
        Set(ByVal value As Boolean)
            Me._Hidden = value
        End Set
    End Property

    Public Property HiddenOnListEdit() As Boolean
        Get
            Return Me._HiddenOnListEdit
        End Get
        Set(ByVal value As Boolean)
            Me._HiddenOnListEdit = value
        End Set
    End Property

    Public Property MinWidth() As Short
        Get
            Return Me._MinWidth
        End Get
        Set(ByVal value As Short)
            Me._MinWidth = value
        End Set
    End Property

    Public Property Alignment() As DataGridViewContentAlignment
        Get
            Return Me._Alignment
        End Get
        Set(ByVal value As DataGridViewContentAlignment)
            Me._Alignment = value
        End Set
    End Property

    Public Property Format() As String
        Get
            Return Me._Format
        End Get
        Set(ByVal value As String)
            ' Format and InitialValue are stored untrimmed, so any leading or trailing spaces in
            ' them are kept.
            Me._Format = value
        End Set
    End Property

    Public Property DataList() As String
        Get
            Return Me._DataList
        End Get
        Set(ByVal value As String)
            Me._DataList = value.Trim
        End Set
    End Property
    Public Property InitialValue() As String
        Get
            Return Me._InitialValue
        End Get
        Set(ByVal value As String)
            Me._InitialValue = value
        End Set
    End Property

    Public Property Constrains() As Boolean
        Get
            Return Me._Constrains
        End Get
        Set(ByVal value As Boolean)
            Me._Constrains = value
        End Set
    End Property

    Public Property ThisColConstrainsCol() As Short
        Get
            Return Me._ThisColConstrainsCol
        End Get
        Set(ByVal value As Short)
            Me._ThisColConstrainsCol = value
        End Set
    End Property

    Public Property ConstraintCheck() As ConstraintCheckEnum
        Get
            Return Me._ConstraintCheck
        End Get
        Set(ByVal value As ConstraintCheckEnum)
            Me._ConstraintCheck = value
        End Set
    End Property

    Public Property ConstraintValue() As String
        Get
            Return Me._ConstraintValue
        End Get
        Set(ByVal value As String)
            Me._ConstraintValue = value
        End Set
    End Property

    Public Property ConstraintValueType() As Char
        Get
            Return Me._ConstraintValueType
        End Get
        Set(ByVal value As Char)
            Me._ConstraintValueType = value
        End Set
    End Property

    Public Property ConstraintAction() As ConstraintActionEnum
        Get
            Return Me._ConstraintAction
        End Get
        Set(ByVal value As ConstraintActionEnum)
            Me._ConstraintAction = value
        End Set
    End Property

    Public Property MinMax() As Boolean
        Get
            Return Me._MinMax
        End Get
        Set(ByVal value As Boolean)
            Me._MinMax = value
        End Set
    End Property

    Public Property MinMaxType() As Char
        Get
            Return Me._MinMaxType
        End Get
        Set(ByVal value As Char)
            ' Lowercased on entry, so 'A' and 'a' are both stored as 'a'.
            Me._MinMaxType = Char.ToLower(value)
        End Set
    End Property

    Public Property Min() As Single
        Get
            Return Me._Min
        End Get
        Set(ByVal value As Single)
            Me._Min = value
        End Set
    End Property

    Public Property Max() As Single
        Get
            Return Me._Max
        End Get
        Set(ByVal value As Single)
            Me._Max = value
        End Set
    End Property

    Public Property Formula() As Boolean
        Get
            Return Me._Formula
        End Get
        Set(ByVal value As Boolean)
            Me._Formula = value
        End Set
    End Property

    Public Property FormulaString() As String
        Get
            Return Me._FormulaString
        End Get
        Set(ByVal value As String)
            ' Trimmed and lowercased, so " Sum(A) " becomes "sum(a)" and the formula keeps none of
            ' its original case.
            Me._FormulaString = value.Trim.ToLower
        End Set
    End Property

    Public Property FormulaAction() As FormulaActionEnum
        Get
            Return Me._FormulaAction
        End Get
        Set(ByVal value As FormulaActionEnum)
            Me._FormulaAction = value
        End Set
    End Property

    Public Property FormulaActionText() As String
        Get
            Return Me._FormulaActionText
        End Get
        Set(ByVal value As String)
            Me._FormulaActionText = value.Trim()
        End Set
    End Property

    ''' <summary>
    ''' Leaves every field at its default: strings Nothing, Booleans False, numbers 0, Chars the
    ''' null character, and the FormulaAction, ConstraintCheck and ConstraintAction fields 0.
    ''' </summary>
    Public Sub New()
    End Sub

End Class

' The members start at 1: a FormColumnInfo field that was never set holds 0, which is none of them.
Public Enum FormulaActionEnum
    Compute = 1
    Validate
End Enum

Public Enum ConstraintCheckEnum
    EqualTo = 1
    ''' <summary>
    ''' Values follow on from EqualTo, running from GreaterEqual at 2 to NotEqual at 6; an unset
    ''' ConstraintCheck is 0 and matches none of them.
    ''' </summary>
    GreaterEqual
    GreaterThan
    LessEqual
    LessThan
    NotEqual
End Enum

Public Enum ConstraintActionEnum
    Disable = 1
    Enable
End Enum
