' Declares one partial piece of a Windows Forms form that gathers contact, farm, herd and
' watershed details. It holds the form's controls as fields, the disposal override, and a few
' private and public member variables. The controls fall into group boxes, label and input pairs,
' checkboxes, two combo boxes, two link labels and a tool strip of navigation buttons. Event
' handlers can attach to any of them because each control field is declared WithEvents.
Option Strict On
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base class still disposes the form even if disposing the
        ' component container throws.
        Try
            ' The disposing flag is False when this runs from a finalizer, and managed objects
            ' must not be touched then. The components field can also be Nothing when no component
            ' was ever added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call runs last, after the contained components have been released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes these controls reachable from anywhere in the same assembly. WithEvents lets
    ''' Handles clauses bind to them, and assigning a new instance moves those handlers to it.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' Free-text inputs for the producer's contact details. City, state and zip share the single
    ''' txtCityStateZip box.
    ''' </summary>
    Friend WithEvents txtProducerName As System.Windows.Forms.TextBox
    Friend WithEvents txtFarmName As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtCityStateZip As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The group boxes and the numbered labels carry no logic of their own in this code.
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDataCollectionName As System.Windows.Forms.TextBox
    Friend WithEvents txtDataCollectionEmail As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each yes/no option below sits next to its own numbered label.
    ''' </summary>
    Friend WithEvents chkDFBS As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents chkFarmSummary As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents chkOrganic As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents chkIntensiveGraze As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents chkCNMP As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents chkCropware As System.Windows.Forms.CheckBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    ''' <summary>
    ''' Numeric inputs typed from the Shorty.Windows.Forms namespace, used for the balance year and
    ''' the acreage figures.
    ''' </summary>
    Friend WithEvents ntbBalanceYear As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbManureAcres As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbCropAcres As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbTotalFarmAcres As Shorty.Windows.Forms.NumericTextBox
    ''' <summary>
    ''' Herd inputs come in count and weight pairs for each animal class: cows, three heifer groups,
    ''' bulls and others.
    ''' </summary>
    Friend WithEvents ntbCowsCount As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbOthersWeight As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbBullsWeight As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbHeifers3Weight As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbHeifers2Weight As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbHeifers1Weight As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbCowsWeight As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbOthersCount As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbBullsCount As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbHeifers3Count As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbHeifers2Count As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbHeifers1Count As Shorty.Windows.Forms.NumericTextBox
    ''' <summary>
    ''' A single ErrorProvider on the form that can flag validation errors next to any of these
    ''' controls.
    ''' </summary>
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' Primary and secondary watershed choices.
    ''' </summary>
    Friend WithEvents cbSecondaryWatersheds As System.Windows.Forms.ComboBox
    Friend WithEvents cbPrimaryWatersheds As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' The two email addresses are also shown as link labels.
    ''' </summary>
    Friend WithEvents llDataCollectionEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents llEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Label meant to show an animal-units figure.
    ''' </summary>
    Friend WithEvents lblAnimalUnits As System.Windows.Forms.Label
    Friend WithEvents ntbLegumeAcres As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    ''' <summary>
    ''' Three more generic count and weight pairs, numbered 1 to 3, each matched by number to one of
    ''' the txtAnimal text boxes.
    ''' </summary>
    Friend WithEvents ntbWeight3 As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbCount3 As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbWeight2 As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbCount2 As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbWeight1 As Shorty.Windows.Forms.NumericTextBox
    Friend WithEvents ntbCount1 As Shorty.Windows.Forms.NumericTextBox
    ''' <summary>
    ''' A tool strip inside a panel holds the Previous, Home, Next and Cancel buttons, with
    ''' separators between them.
    ''' </summary>
    Friend WithEvents ToolStripPanel1 As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents PreviousToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HomeToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NextToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CancelToolStripButton As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Free-text animal descriptions that go with the numbered count and weight pairs.
    ''' </summary>
    Friend WithEvents txtAnimal3 As System.Windows.Forms.TextBox
    Friend WithEvents txtAnimal2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAnimal1 As System.Windows.Forms.TextBox

#Region " Events "

#End Region

#Region " Member Variables "
    ''' <summary>
    ''' Both flags start as False, the Boolean default, until code sets them.
    ''' </summary>
    Private _IsDirty As Boolean
    Private _ValidatingChildren As Boolean
    ''' <summary>
    ''' The text ends in "= ", so a value appended to it reads straight after the equals sign.
    ''' </summary>
    Private Const _AnimalUnits As String = "Animal Units (au) = "
    ''' <summary>
    ''' Public and starts as Nothing, so code outside the form may assign or read the table.
    ''' </summary>
    Public _Datatable As DataTable
    ''' <summary>
    ''' A Dim at class level is Private. Both lists are Nothing until assigned, so they need
    ''' creating before any Add or read.
    ''' </summary>
    Dim primary As List(Of String)
    Dim secondary As List(Of String)
#End Region

End Class
