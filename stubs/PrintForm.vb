' Stand-in for Microsoft.VisualBasic.PowerPacks.Printing.PrintForm (PowerPacks are not to be had
' here). It holds the settings the data form's designer sets; nothing prints through it.
Imports System.ComponentModel
Imports System.Drawing.Printing

Namespace Microsoft.VisualBasic.PowerPacks.Printing

    Public Class PrintForm
        Inherits Component

        Public Property DocumentName As String
        Public Property Form As Form
        Public Property PrintAction As PrintAction
        Public Property PrinterSettings As PrinterSettings
        Public Property PrintFileName As String

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub
    End Class

End Namespace
