' Holds the inputs and calculated results for an air-water product selection, and renders them as
' an options table, a print report and a text summary. Inputs are MinMaxValue fields, and results
' are two parallel sets of doubles with the suffixes _V and _DT. Only fields marked DataMember are
' persisted, so the fields, not the properties, carry the state. Each output method resolves its
' settings and translation services through ServiceLocator on every call, so those services must
' be registered before any output is requested.
Imports Tools.Interchange
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Attributes
Imports System.Linq
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Enumeration
Imports CommonServiceLocator


''' <summary>
''' The result a CoolingMode calculates, numbered as the input tabs: 0 (water volume flow
''' constant) gives the water temperature difference, 1 (temperature difference constant) the
''' water volume flow.
''' </summary>
Public Enum eCoolingMode
    deltaT = 0
    waterVolumeFlow = 1
End Enum

''' <summary>
''' DataContractSerializer does not run constructors or field initializers when it reads an object
''' back. The defaults below apply only to newly constructed objects; deserialized ones take their
''' values from the stored data.
''' </summary>
<DataContract()>
Public Class AirWaterSystemsExtData
	Inherits AbstractProductData
	
	''' <summary>
	''' In every default in this block, the first number lies between the second and the third.
	''' Using Double.MaxValue as the third number leaves the bound effectively open.
	''' </summary>
	<DataMember()> Private _Distance2Ceiling As MinMaxValue = New MinMaxValue(0.2, 0.075, Double.MaxValue)

	''' <summary>
	''' The ranges for reference temperature, water temperature, humidity and intake difference are
	''' all closed on both sides, unlike the distance and flow values.
	''' </summary>
	<DataMember()> Private _TemperatureReference As MinMaxValue = New MinMaxValue(26.0, 18.0, 30.0)
       <DataMember()> Private _TemperatureWater As MinMaxValue = New MinMaxValue(16.0, 10.0, 20.0)
	<DataMember()> Private _RelativeHumidity As MinMaxValue = New MinMaxValue(40.0, 10.0, 90.0)
	<DataMember()> Private _DiffIntakeTemp As MinMaxValue = New MinMaxValue(1.0, 0.0, 5.0)
       ''' <summary>
       ''' The lower number is 31 and there is no practical upper limit. The Value of this input is
       ''' what GetProductDataText prints as VW.
       ''' </summary>
       <DataMember()> Private _VWaterConst As MinMaxValue = New MinMaxValue(100.0, 31.0, Double.MaxValue)
       <DataMember()> Private _DeltaTWaterConst As MinMaxValue = New MinMaxValue(3.0, 1.0, 5.0)
       ''' <summary>
       ''' This is stored as a plain Integer, not as eCoolingMode. By that enum, 0 selects the
       ''' deltaT result and 1 selects waterVolumeFlow. Nothing here checks that the stored number
       ''' is one of those two values.
       ''' </summary>
       <DataMember()> Private _CoolingMode As Integer = 0
       
       ''' <summary>
       ''' This is the result set for constant water volume flow. It is the only set that
       ''' GetProductDataText prints and the only set whose properties carry GridBrowsable
       ''' attributes.
       ''' </summary>
       <DataMember()> Private _WaterVolumeFlow_V As Double
       <DataMember()> Private _DeltaTWater_V As Double
       <DataMember()> Private _TWaterExit_V As Double
       <DataMember()> Private _DeltaTAverageAirWater_V As Double
       <DataMember()> Private _Q_V As Double
       <DataMember()> Private _DeltaP_V As Double

       ''' <summary>
       ''' This is the result set for constant temperature difference, with the same six quantities
       ''' as the _V set. None of its properties carry display attributes except WaterVolumeFlow_DT.
       ''' </summary>
       <DataMember()> Private _WaterVolumeFlow_DT As Double
       <DataMember()> Private _DeltaTWater_DT As Double
       <DataMember()> Private _TWaterExit_DT As Double
       <DataMember()> Private _DeltaTAverageAirWater_DT As Double
       <DataMember()> Private _Q_DT As Double
       <DataMember()> Private _DeltaP_DT As Double

#Region "Displayed Data"

	Public Property Distance2Ceiling() As MinMaxValue
		Get
               Return _Distance2Ceiling
           End Get
		Set(value As MinMaxValue)
               _Distance2Ceiling = value
           End Set
	End Property

	Public Property TemperatureReference() As MinMaxValue
		Get
			Return _TemperatureReference
		End Get
		Set(ByVal value As MinMaxValue)
			_TemperatureReference = value
		End Set
	End Property

	Public Property TemperatureWater() As MinMaxValue
		Get
               Return _TemperatureWater
           End Get
		Set(value As MinMaxValue)
               _TemperatureWater = value
           End Set
	End Property

	Public Property RelativeHumidity() As MinMaxValue
		Get
               Return _RelativeHumidity
           End Get
		Set(value As MinMaxValue)
               _RelativeHumidity = value
           End Set
	End Property

	Public Property DiffIntakeTemp() As MinMaxValue
		Get
               Return _DiffIntakeTemp
           End Get
		Set(value As MinMaxValue)
               _DiffIntakeTemp = value
           End Set
	End Property

       Public Property VWaterConst() As MinMaxValue
           Get
               Return _VWaterConst
           End Get
           Set(value As MinMaxValue)
               _VWaterConst = value
           End Set
       End Property

       Public Property DeltaTWaterConst() As MinMaxValue
           Get
               Return _DeltaTWaterConst
           End Get
           Set(value As MinMaxValue)
               _DeltaTWaterConst = value
           End Set
       End Property

       <NumericData(True, 0)>
       Public Property WaterVolumeFlow_DT() As Double
           Get
               Return _WaterVolumeFlow_DT
           End Get
           Set(value As Double)
               _WaterVolumeFlow_DT = value
           End Set
       End Property

       <NumericData(True, 0)>
       Public Property WaterVolumeFlow_V() As Double
           Get
               Return _WaterVolumeFlow_V
           End Get
           Set(value As Double)
               _WaterVolumeFlow_V = value
           End Set
       End Property

       ''' <summary>
       ''' The GridBrowsable attribute supplies the grid column key, the display unit, the decimal
       ''' places and the shown label. This property displays one decimal of a temperature
       ''' difference labelled ΔtW.
       ''' </summary>
       <GridBrowsable("Delta T Water", DisplayUnit:=CYSADEXGlobalization.eUnit.TemperatureDiff, Precision:=1, DisplayName:="ΔtW")>
       <NumericData(True, 0)>
       Public Property DeltaTWater_V() As Double
           Get
               Return _DeltaTWater_V
           End Get
           Set(value As Double)
               _DeltaTWater_V = value
           End Set
       End Property

       <GridBrowsable("T Wasser Ausgang_V", DisplayUnit:=CYSADEXGlobalization.eUnit.Temperature, Precision:=1, DisplayName:="tW Return")>
       <NumericData(True, 0)>
       Public Property TWaterExit_V() As Double
           Get
               Return _TWaterExit_V
           End Get
           Set(value As Double)
               _TWaterExit_V = value
           End Set
       End Property

       <GridBrowsable("Mittl. ΔT Luft-Wasser_V", DisplayUnit:=CYSADEXGlobalization.eUnit.TemperatureDiff, Precision:=1, DisplayName:="Δt average Air-Water")>
       <NumericData(True, 2)>
       Public Property DeltaTAverageAirWater_V() As Double
           Get
               Return _DeltaTAverageAirWater_V
           End Get
           Set(value As Double)
               _DeltaTAverageAirWater_V = value
           End Set
       End Property

       <GridBrowsable("Q_V", DisplayUnit:=CYSADEXGlobalization.eUnit.Power, Precision:=0, DisplayName:="Q")>
       <NumericData(True, 0)>
       Public Property Q_V() As Double
           Get
               Return _Q_V
           End Get
           Set(value As Double)
               _Q_V = value
           End Set
       End Property

       <GridBrowsable("Δp_V", DisplayUnit:=CYSADEXGlobalization.eUnit.PressureLoss, Precision:=1, DisplayName:="Δp water")>
       <NumericData(True, 0)>
       Public Property DeltaP_V() As Double
           Get
               Return _DeltaP_V
           End Get
           Set(value As Double)
               _DeltaP_V = value
           End Set
       End Property

       ''' <summary>
       ''' Unlike their _V counterparts, the remaining _DT properties have no GridBrowsable or
       ''' NumericData attributes.
       ''' </summary>
       Public Property DeltaTWater_DT() As Double
           Get
               Return _DeltaTWater_DT
           End Get
           Set(value As Double)
               _DeltaTWater_DT = value
           End Set
       End Property

       Public Property TWaterExit_DT() As Double
           Get
               Return _TWaterExit_DT
           End Get
           Set(value As Double)
               _TWaterExit_DT = value
           End Set
       End Property

       Public Property DeltaTAverageAirWater_DT() As Double
           Get
               Return _DeltaTAverageAirWater_DT
           End Get
           Set(value As Double)
               _DeltaTAverageAirWater_DT = value
           End Set
       End Property

       Public Property Q_DT() As Double
           Get
               Return _Q_DT
           End Get
           Set(value As Double)
               _Q_DT = value
           End Set
       End Property

       Public Property DeltaP_DT() As Double
           Get
               Return _DeltaP_DT
           End Get
           Set(value As Double)
               _DeltaP_DT = value
           End Set
       End Property

       ''' <summary>
       ''' Any integer is accepted and stored unchanged, so code that reads this property must
       ''' handle values other than 0 and 1.
       ''' </summary>
       Public Property CoolingMode() As Integer
           Get
               Return _CoolingMode
           End Get
           Set(value As Integer)
               _CoolingMode = value
           End Set
       End Property

#End Region

#Region "Messages / Warnings"

       ''' <summary>
       ''' The list starts empty on construction, so callers can enumerate it without a null check
       ''' unless the setter assigns Nothing.
       ''' </summary>
       <DataMember()> Private _Warnings As New List(Of IAirWaterSystemsExtWarning)

       Public Property Warnings() As List(Of IAirWaterSystemsExtWarning)
           Get
               Return _Warnings
           End Get
           Set(value As List(Of IAirWaterSystemsExtWarning))
               _Warnings = value
           End Set
       End Property

#End Region

       ''' <summary>
       ''' This constructor only forwards the order code and plug-in name to AbstractProductData.
       ''' All the inputs therefore begin at the defaults above, and all the results begin at zero.
       ''' </summary>
       Public Sub New(ByVal orderCode As ICode, ByVal plugInName As String)
           MyBase.New(orderCode,  plugInName)
	End Sub

	Public Overrides Function IsPhotoKeyValid(ByVal photoKey As String, ByVal phototype As MediaType) As Boolean
		' Media other than images is always accepted. An image key is accepted only when it equals
		' the product key exactly, with the same case and no extra separators.
		Return phototype <> MediaType.Image OrElse photoKey = GetProductPhotoKey()
	End Function
	
	''' <summary>
	''' The key is built from the series code and the current presentations of options 01 and 02 of
	''' part 01. This assumes that part 01 exists in the order code.
	''' </summary>
	Private Function GetProductPhotoKey() As String
           Dim parts = {OrderCode.Serie,
                        OrderCode.GetPart("01").GetOption("01").CurrentPresentation,
                        OrderCode.GetPart("01").GetOption("02").CurrentPresentation
           }
		' Blank entries are dropped before joining, so no double or trailing hyphen appears. For
		' example, series S, option X and a blank third option give the key S-X.
		Return String.Join("-", parts.Where(Function(i) Not String.IsNullOrWhiteSpace(i)))
	End Function

	Public Overrides Function GetPrintObject() As Object
		Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)()
		Dim tls = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		' The report receives this object together with the resolved services, so it reads the
		' current input and result values at the time it is built.
		Return New AirWaterSystemsExtDetailReport(Me, settings, tls)
	End Function

	''' <summary>
	''' Builds one row per visible option of each part that is not Invisible. Each row holds the
	''' translated option title, the translated value and the translated description, in the column
	''' order given by CreateEmptyOptionsTable.
	''' </summary>
	Public Overrides Function CreateOptionsTable() As DataTable
		Dim tls = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		Dim table As DataTable = CreateEmptyOptionsTable()
		' leitet Dim table As DataTable = New DataTable aus AbstractProductData ab
		For Each part In OrderCode.GetParts().Where(Function(p) p.AccessState <> AccessState.Invisible)
			For Each item In part.GetOptions
				' An option is skipped when it has no signature, when its signature is invisible,
				' or when it has an empty presentation. Such options produce no row at all.
				If item.CurrentSignature Is Nothing OrElse item.CurrentSignature.State = AccessStateSignature.Invisible OrElse String.IsNullOrEmpty(item.CurrentSignature.Presentation) Then Continue For
				Dim itemName = tls.Translate(item.Title)
				Dim itemValue = tls.Translate(item.CurrentSignature.Presentation)
				Dim itemDescription = tls.Translate(item.CurrentSignature.Title)
				' When the translated title of the signature matches the translated value, the
				' description is cleared so the same text is not shown twice.
				If itemDescription = itemValue Then itemDescription = String.Empty
				table.Rows.Add(itemName, itemValue, itemDescription, 0)
			Next
		Next
		Return table
	End Function

       ''' <summary>
       ''' Builds a two-column table, with description and value, for the constant-flow results and
       ''' returns it as HTML or plain text depending on the html flag.
       ''' </summary>
       Public Overrides Function GetProductDataText(ByVal html As Boolean) As String
           Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)()
           ' The unit system comes from the shortcut in the unit settings. Every number below is
           ' formatted with its unit through this clsUnits instance.
           Dim units As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
           Dim tls = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		Dim output As New DataTable()
		with output
			.Columns.Add("Description", GetType(String))
			.Columns.Add("Value", GetType(String))
		End with
		Dim cU = units  
		
           'Luft-Wasser'

		output.Rows.Add(String.Concat("V/"  & tls.Translate("Δt Water=const"), ":"))
		' This row uses the input VWaterConst.Value rather than the calculated WaterVolumeFlow_V.
		output.Rows.Add(tls.Translate("VW"), String.Format("{0}", cU.valueWithUnitsToString(VWaterConst.Value, clsUnits.eUnit.WaterVolumeFlow, " ")))
		' The rows from here on always show the _V results, whatever CoolingMode holds.
		output.Rows.Add(tls.Translate("ΔtW"), String.Format("{0}", cU.valueWithUnitsToString(DeltaTWater_V, clsUnits.eUnit.TemperatureDiff, " ")))
           output.Rows.Add(tls.Translate("tW Output"), String.Format("{0}", cU.valueWithUnitsToString(TWaterExit_V, clsUnits.eUnit.Temperature, " ")))
           output.Rows.Add(String.Concat("Δt " & tls.Translate("mittl Luft-Wasser")), String.Format("{0}", cU.valueWithUnitsToString(DeltaTAverageAirWater_V, clsUnits.eUnit.TemperatureDiff, " ")))
           output.Rows.Add(tls.Translate("Q"), String.Format("{0}", cU.valueWithUnitsToString(Q_V, clsUnits.eUnit.Power, " ")))
           output.Rows.Add(tls.Translate("Δp water"), String.Format("{0}", cU.valueWithUnitsToString(DeltaP_V, clsUnits.eUnit.PressureLoss, " ")))

           ' This row, with a single space, separates the block in the rendered text.
           output.Rows.Add(String.Concat(" "))
		cU = Nothing
		
		Return output.AsTextTable(html, False)
	End Function

   End Class
