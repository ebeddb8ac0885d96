' Exposes the form's button events and read-only properties that read its input controls at call
' time, so each value reflects what is currently entered.
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

#Region "Events"
    Public Event CancelClicked As CancelClickedEventHandler
    Public Event OKClicked As OKClickedEventHandler
    Public Event NextClicked As NextClickedEventHandler
    Public Event BackClicked As BackClickedEventHandler
#End Region 'Events

#Region "Properties"

    Public ReadOnly Property IsDirty() As Boolean
        Get
            Return _IsDirty
        End Get
    End Property


    Public ReadOnly Property MilkingCows() As Integer
        Get
            ' CInt on empty or non-numeric text throws InvalidCastException.
            Return CInt(ntbCowsCount.Text)
        End Get
    End Property


    Public ReadOnly Property FarmName() As String
        Get
            ' Trimmed, so "  Hill Farm " returns "Hill Farm".
            Return Me.txtFarmName.Text.Trim
        End Get
    End Property


    Public ReadOnly Property ReportYear() As String
        Get
            ' Returned as raw text, neither trimmed nor converted, unlike the other properties.
            Return Me.ntbBalanceYear.Text
        End Get
    End Property

#End Region 'Properties

#Region "Class Members"

#End Region 'Class Members

End Class
