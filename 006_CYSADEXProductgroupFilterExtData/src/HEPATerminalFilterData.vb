' Data model for a HEPA terminal filter that holds one serialized air volume flow. It shows that
' value through a display property converted to the user's unit system, and through a product data
' text built as a one-row table. The unit system is read from the settings service each time, so
' the output follows the current setting. HEPATerminalFilterResultData carries the single value
' that HEPATerminalFilterCalculator produces from this data.
Imports CYSADEX.Core.Serializers
Imports CYSADEX.Core
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.UI
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData.Interfaces
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange
Imports CommonServiceLocator
Imports Attributes = CYSADEX.Core.Attributes

'Class definiert die Filter-Type
<DataContract()> _
Public Class HEPATerminalFilterData
    Inherits FilterExtData

    ''' <summary>
    ''' Luftvolumenstrom
    ''' </summary>
    <DataMember()>
    Private _airVolumeflow As Double

    ''' <summary>
    ''' Luftvolumenstrom
    ''' </summary>
    Public Property AirVolumeflow() As Double
        Get
            Return _airVolumeflow
        End Get
        Set(value As Double)
            _airVolumeflow = value
        End Set
    End Property

    <Attributes.NumericData(True, 0, False)>
    Public ReadOnly Property Volumeflow() As Double
        Get
            ' Volumeflow is a read-only view of the same field as AirVolumeflow, kept as a
            ' separate member so that it can carry its own NumericData attribute.
            Return _airVolumeflow
        End Get
    End Property

    <Attributes.GridBrowsable("Volumeflow", Simple:=True, DisplayName:="Volumeflow", DisplayUnit:=CYSADEXGlobalization.eUnit.Airflow, Precision:=0, Type:=GetType(String))>
    <Attributes.NumericData(False, 0, False)>
    Public Overridable ReadOnly Property AirVolumeflowDisplay() As String
        Get
            Dim value As Double = Volumeflow
            ' The settings are fetched on every read, so a change of unit system shows up the next
            ' time this property is read.
            Dim settings = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
            Return New Tools.Interchange.clsUnits(settings.GetSettings(Of Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut).DisplayValue(value, Tools.Interchange.clsUnits.eUnit.Airflow)
        End Get
    End Property

    Public Sub New()
        ' The parameterless constructor chains to the main one with no order code and the plug-in
        ' name "FilterEx".
        MyClass.New(Nothing, "FilterEx")
    End Sub

    Public Sub New(ordercode As ICode, plugInName As String)
        MyBase.New(ordercode, plugInName)
    End Sub

    Public Overrides Function GetProductDataText(html As Boolean) As String

        Dim Translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim settingsUnits As Tools.Interchange.clsUnits

        settingsUnits = New Tools.Interchange.clsUnits(settings.GetSettings(Of Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut)

        ' This table has just two string columns, a description and a value, and AsTextTable then
        ' renders it as HTML or plain text.
        Dim dtView As New DataTable
        dtView.Columns.Add("Description", Type.GetType("System.String"))
        dtView.Columns.Add("Value", Type.GetType("System.String"))

        Dim dtRow As DataRow
        dtRow = dtView.NewRow

        'In dieser Tabelle finden Sie Berechnungsergebnisse
        dtRow = dtView.NewRow
        ' The label pairs the translated "V" with the unit name, for example "V [unit]". The value
        ' on the next line is converted to that same unit.
        dtRow(0) = Translator.Translate("V") & " [" & settingsUnits.Unit(Tools.Interchange.clsUnits.eUnit.Volumeflow) & "]"
        dtRow(1) = settingsUnits.DisplayValue(AirVolumeflow, Tools.Interchange.clsUnits.eUnit.Volumeflow)
        dtView.Rows.Add(dtRow)

        Return dtView.AsTextTable(html)
    End Function

End Class

Public Class HEPATerminalFilterResultData

    ''' <summary>
    ''' The field is set only through the object initializer in
    ''' HEPATerminalFilterCalculator.Calculate.
    ''' </summary>
    Private _CalculatedValue As Double


    Public Property CalculatedValue() As Double
        Get
            Return _CalculatedValue
        End Get
        Set(value As Double)
            _CalculatedValue = value
        End Set
    End Property
End Class
