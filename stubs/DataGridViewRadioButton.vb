' Stand-in for DataGridViewRadioButtonElements, an outside grid column that no registry serves.
' A column whose cells let the user pick one item of DataSource, built on the combo-box column.
Namespace DataGridViewRadioButtonElements

    Public Class DataGridViewRadioButtonColumn
        Inherits DataGridViewComboBoxColumn

        Public Sub New()
            CellTemplate = New DataGridViewRadioButtonCell
            DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
            FlatStyle = FlatStyle.Flat
        End Sub

        ' The number of items shown at once when choosing.
        Public Property MaxDisplayedItems As Integer
            Get
                Return MaxDropDownItems
            End Get
            Set(ByVal value As Integer)
                MaxDropDownItems = value
            End Set
        End Property
    End Class

    Public Class DataGridViewRadioButtonCell
        Inherits DataGridViewComboBoxCell
    End Class

End Namespace
