''' <summary>
''' Holds one row of up to 21 loosely typed values and exposes each slot as a read-only Double. The
''' constructor sizes ValueArray to 21 elements (indices 0 to 20). Callers fill the slots directly,
''' and each property reads its fixed index through GetValue, converting the Object to Double on
''' return. Indices 0 to 19 map to Column0 through Column19, and index 20 maps to MatureCows. Every
''' getter catches any exception and yields 0.0, so a missing, out-of-range or non-numeric entry
''' reads as zero instead of failing.
''' </summary>
Public Class ColumnData

    ''' <summary>
    ''' Public and writable, so callers may store any Object in a slot or replace the whole array.
    ''' Slots that are never set stay Nothing, and the Double conversion turns Nothing into 0.
    ''' </summary>
    Public ValueArray() As Object

    Public ReadOnly Property Column0() As Double
        Get
            Try
                ' The Object-to-Double conversion happens on return, inside the Try. A string such
                ' as "3.5" yields 3.5, while "abc" throws and falls to the Catch. The same pattern
                ' repeats in every getter below.
                Return ValueArray.GetValue(0)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column1() As Double
        Get
            Try
                Return ValueArray.GetValue(1)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column2() As Double
        Get
            Try
                Return ValueArray.GetValue(2)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column3() As Double
        Get
            Try
                Return ValueArray.GetValue(3)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column4() As Double
        Get
            Try
                Return ValueArray.GetValue(4)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column5() As Double
        Get
            Try
                Return ValueArray.GetValue(5)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column6() As Double
        Get
            Try
                Return ValueArray.GetValue(6)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column7() As Double
        Get
            Try
                Return ValueArray.GetValue(7)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column8() As Double
        Get
            Try
                Return ValueArray.GetValue(8)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column9() As Double
        Get
            Try
                Return ValueArray.GetValue(9)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column10() As Double
        Get
            Try
                Return ValueArray.GetValue(10)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column11() As Double
        Get
            Try
                Return ValueArray.GetValue(11)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column12() As Double
        Get
            Try
                Return ValueArray.GetValue(12)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column13() As Double
        Get
            Try
                Return ValueArray.GetValue(13)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column14() As Double
        Get
            Try
                Return ValueArray.GetValue(14)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column15() As Double
        Get
            Try
                Return ValueArray.GetValue(15)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column16() As Double
        Get
            Try
                Return ValueArray.GetValue(16)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column17() As Double
        Get
            Try
                Return ValueArray.GetValue(17)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column18() As Double
        Get
            Try
                Return ValueArray.GetValue(18)
            Catch
                Return 0.0
            End Try
        End Get
    End Property
    Public ReadOnly Property Column19() As Double
        Get
            Try
                Return ValueArray.GetValue(19)
            Catch
                Return 0.0
            End Try
        End Get
    End Property

    Public ReadOnly Property MatureCows() As Double
        Get
            Try
                ' This is the only slot not named ColumnN, and it sits just past Column19. If a
                ' caller replaces ValueArray with a 20-element array, this getter returns 0.0
                ' instead of raising an IndexOutOfRangeException.
                Return ValueArray.GetValue(20)
            Catch
                Return 0.0
            End Try
        End Get
    End Property

    Public Sub New()
        ' Resize on a Nothing array allocates a new one of length 21, matching the highest index
        ' read, 20. If the array is shrunk later, the upper getters return 0.0.
        Array.Resize(ValueArray, 21)
    End Sub

End Class
