' Holds the product data of one lab control accessory position around an order code and derives
' from it the texts, tables, media and ERP values the host application asks for. Most values are
' built from the order code's presentation or series plus a fixed key prefix and passed to the
' translating service, which is fetched from the service locator on each use. The order code must
' be set, through the constructor or NewOrdercode, before nearly any member is read. Media lists
' are cached per series in a dictionary shared by all instances, and SynchronizeWithProject can
' return a new instance built here in place of a converted item.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Imports evrilix.ListLabel23

Imports CYSADEX.Core
Imports CommonServiceLocator
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.SpecificationText

Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects

Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Productgroup
Imports CYSADEX.Productgroup.JalleDor.Common

Imports Tools.Interchange
Imports Tools.Interchange.clsUnits
Imports Tools.OrderCode

Namespace Data
	''' <summary>
	''' Under the DataContract attribute a data contract serializer writes only the members marked
	''' DataMember (_PreliminaryText, _Ordercode and _isProductSubItem); the other properties shown
	''' here are computed when read.
	''' </summary>
	<Serializable(), DataContract()> Public Class LabControlAccessoriesData
		Inherits CYSADEX.Core.ProductData.ProductData
		Implements CYSADEX.Core.Model.Media.IMediaSearch, CYSADEX.Core.ICustomizedTextProvider, INotifyPropertyChanged, CYSADEX.Core.Model.Positions.IProductConglomeration

		'Konstanten
		Private Shared _OrderDetailsPre As String = "_Orderdetails_"

		''' <summary>
		''' A user-entered preliminary text; when it is non-empty it takes precedence over the
		''' service default in PreliminaryText and makes HasPreliminaryText true. EmitDefaultValue
		''' False leaves it out of the serialized data while it is Nothing.
		''' </summary>
		<DataMember(EmitDefaultValue:=False, IsRequired:=False)>
		Public _PreliminaryText As String

		#Region "Constructor"
		''' <summary>
		''' Stores the order code that almost every member reads; InfoText, GetMedia,
		''' CreateOptionsTable and GetSpecificationText dereference it without a null check.
		''' </summary>
		Public Sub New(oc As CYSADEX.Core.Model.IOC.IOrderCode)
			Me.NewOrdercode = oc
		End Sub
		#End Region

		Public ReadOnly Property InfoText As String
			Get
				' The key uses the unmodified presentation of the whole order code, so each
				' distinct code has its own info text entry; ErpTechnicalData splits this text
				' into ERP lines.
				Dim translationKey As String = "_Infotext_" & NewOrdercode.CurrentPresentationUnmodified
				Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(translationKey)
			End Get
		End Property

		Public Function ToolTipText(signatureKey As String) As String
			' Tooltips are looked up per signature key, e.g. key X is translated as "_ToolTip_X".
			Dim translationKey As String = "_ToolTip_" & signatureKey
			Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(translationKey)
		End Function

		Public Function IsControlBox() As Boolean
			' Only the series "ELNOLOR-SV" counts as a control box. CanHaveRelay and the extra
			' specification paragraphs depend on this.
			Return _Ordercode.Serie = "ELNOLOR-SV"
		End Function

		Public ReadOnly Property CanHaveRelay As Boolean
			Get
				' A relay is possible only on a control box whose PLC option (part "01", option
				' "01") is neither ELNOLOR-SVR01 nor ELNOLOR-SVR02.
				Return IsControlBox() AndAlso Not {"ELNOLOR-SVR01", "ELNOLOR-SVR02"}.Contains(NewOrdercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey)
			End Get
		End Property

		Public Sub SendRelayChanged()
			' Nothing in this class raises this when the PLC option changes, so whoever changes
			' that option must call it for bindings to read CanHaveRelay again.
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("CanHaveRelay"))
		End Sub

		Public Overrides ReadOnly Property HasPreliminaryText As Boolean
			Get
				' Starts true when the base class reports a text or a custom text is stored; the
				' listed series then force it to true, so for them it is never false.
				Dim result As Boolean = MyBase.HasPreliminaryText OrElse Not String.IsNullOrEmpty(_PreliminaryText)

				Select Case _Ordercode.Serie
					Case "TP-M-D", "ELNOLOR-C-R", "ELNOLOR-SPS", "ELNOLOR-PS", "ELNOLOR-AS-MOD", "ELNOLOR-AS-INST", "ELNOLOR-ADR", "ELNOLOR-SV"
						result = True
				End Select
				Return result
			End Get
		End Property

		Public Overrides ReadOnly Property PreliminaryTextType As String
			Get
				Return "ELNOLOR"
			End Get
		End Property

		Public Overrides ReadOnly Property PreliminaryText As String
			Get
				Dim result As String
				' A stored custom text wins; only an empty or Nothing field falls back to the
				' shared ELNOLOR default from the specification text service.
				If Not String.IsNullOrEmpty(_PreliminaryText) Then
					result = _PreliminaryText
				Else
					result = ServiceLocator.Current.GetInstance(Of ISpecificationTextService)().GetPreliminaryText("/PreliminaryText/ELNOLOR", "TNCPRELIMINARYTEXT")
				End If
				Return result
			End Get
		End Property

		Public WriteOnly Property SetPreliminaryText As String
			Set
				' Write-only entry point for the field; setting an empty string makes
				' PreliminaryText fall back to the service default again.
				_PreliminaryText = Value
			End Set
		End Property

		#Region "Overrides"
		Public Overrides Property OrderCode As Tools.Interchange.OrderCode.IOrdercodeBase
			Get
				' Builds a new adapter on every read, so two reads never return the same object;
				' changes must go through NewOrdercode because the setter throws.
				Return New OrdercodeAdapter(NewOrdercode)
			End Get
			Set(ByVal Value As Tools.Interchange.OrderCode.IOrdercodeBase)
				Throw New NotImplementedException()
			End Set
		End Property

		Public Property NewOrdercode As CYSADEX.Core.Model.IOC.IOrderCode
			Get
				' NewOrdercode and _Ordercode are the same state; IsControlBox and
				' HasPreliminaryText read the field directly.
				Return _Ordercode
			End Get
			Set(value As CYSADEX.Core.Model.IOC.IOrderCode)
				_Ordercode = value
			End Set
		End Property

		Public Overrides Sub CreateNewOrderCode(serie As String, previousOrdercode As String, VolumeFlow As Double)
			' Replaces the current order code with the default order code for the series from the
			' OCService singleton.
			_Ordercode = CYSADEX.Core.Service.OCService.GetInstance.GetOrdercode(serie, True)
		End Sub

		Public Overrides ReadOnly Property VolumeFlowUnit() As Tools.Interchange.clsUnits.eUnit
			Get
				Return eUnit.m3_h
			End Get
		End Property

		Protected Overrides Function ProductDataText(ByVal columnFormat As String, ByVal leadingSpace As String) As String
			Dim result As String = ""

			result &= vbCrLf
			Return result
		End Function

		Public Overrides Function CreateOptionsTable(Optional target As Core.ProductData.EOptionTableTarget = Core.ProductData.EOptionTableTarget.SpecificationText) As System.Data.DataTable
			Dim trans As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
			Dim dataTable As DataTable = CreateTable()

			Dim OptionPLC = NewOrdercode.GetPart("01").GetOption("01")
			' Prefers the signature description and falls back to its title when the description
			' is blank or only whitespace, e.g. an empty description with title T yields
			' Translate(T).
			Dim value As String = If(String.IsNullOrWhiteSpace(OptionPLC.CurrentSignature.Description), OptionPLC.CurrentSignature.Title, OptionPLC.CurrentSignature.Description)
			' The single row follows CreateTable's column order: translated option title, empty
			' part, translated value, order code part 0.
			dataTable.Rows.Add(New Object() {trans.Translate(OptionPLC.Title), String.Empty, trans.Translate(value), 0})

			Return dataTable
		End Function

		Public Function GetLLPrintObject() As Core.ProductData.ProductDataDetailReportBase
			' GetLLPrintObject_inner, GetPrintObject and GetWizardPrintObject all route here, so
			' every print path gets a new detail report built on this instance.
			Return New LabControlAccessoriesDataDetailReport(Me)
		End Function

		Public Overrides Function GetLLPrintObject_inner() As Object
			Return GetLLPrintObject()
		End Function

		Public Overrides Function IsValid() As Boolean
			Return True
		End Function

		Public Overrides Property Title As String
			Get
				Return PlugInName
			End Get
			Set(value As String)
			End Set
		End Property

		Public Overrides Sub SynchronizeWithChild(ByVal child As Core.Model.Positions.IData)
		End Sub

		Public Overrides ReadOnly Property Code As CYSADEX.Core.Model.Positions.ICode
			Get
				Return New Core.ProductData.OrderCodeWrapper(OrderCode())
			End Get
		End Property
		Public Overrides ReadOnly Property OrderCodePresentation As String
			Get
				Return NewOrdercode.CurrentPresentation
			End Get
		End Property
		Public Overrides ReadOnly Property PlugInName() As String
			Get
				Return "LabControlAccessories"
			End Get
		End Property
		Public Overrides Function GetPrintObject() As Object
			Return GetLLPrintObject()
		End Function

		<DataMember()>
		Private _Ordercode As CYSADEX.Core.Model.IOC.IOrderCode
		<DataMember()>
		Private _isProductSubItem As Boolean
		<Browsable(True), TypeConverter(GetType(ExpandableObjectConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
		Public ReadOnly Property IsProductSubItem As Boolean
			Get
				' Asks the project service by this item's Id on each read, so the answer follows
				' the project's current structure.
				Return ServiceLocator.Current.GetInstance(Of IProjectService).IsSubItem(Me.Id)
			End Get
		End Property

		Public Overrides Sub Update(orderCodeAsString As String)

		End Sub
		#End Region

		#Region "Eigenes"

		Public Overrides Property CanShowPrices() As Boolean
			Get
				Return True
			End Get
			Set(ByVal Value As Boolean)

			End Set
		End Property

		#End Region

		Public Overrides Function GetWizardPrintObject() As Object
			Return GetLLPrintObject()
		End Function

		Public Overrides Property WizardData As Object
			Get
				Return Nothing
			End Get
			Set(ByVal value As Object)
				Throw New NotImplementedException()
			End Set
		End Property

		Public Overrides ReadOnly Property IsExportableToErp() As Boolean
			Get
				' Goes through the OrderCode adapter; the product group name is trimmed and
				' lower-cased, so e.g. " LabControlAccessories " matches.
				Return OrderCode.ProductGroupName.Trim().ToLowerInvariant() = "labcontrolaccessories"
			End Get
		End Property

		Public Overrides ReadOnly Property Region() As TextRegion
			Get
				Return TextRegion.PossiblyControlled
			End Get
		End Property

		''' <summary>
		''' SAP konnte statt der Massenbezeichnung bis 50 zusätzlich eine Kurzbezeichnung bis 18 Zeichen brauchen. Dies Wird als kostenposition übergeben.
		''' </summary>
		Public Overrides ReadOnly Property ErpKostenpositionsName As String
			Get
				' Dieses Dictionary enthält die Overrides
				Dim ov As New Dictionary(Of String, String)

				' Bediengeräte
				ov.Add("BE-SEG-01", "KOTV-BED")
				' Dictionary.Add throws on a repeated key, so adding an order code that is already
				' listed makes every read of this property fail.
				ov.Add("BE-SEG-02", "KOTV-BED")
				ov.Add("BE-SEG-03", "KOTV-BED")
				ov.Add("BE-SEG-21", "KOTV-BED")
				ov.Add("BE-LCD-01", "KOTV-BED")
				ov.Add("BT-TCU-LON II", "KOTV-BED")
				'Erweiterung
				ov.Add("EM-AUTOZERO", "KOTV-ERW")
				ov.Add("EM-TRF", "KOTV-ERW")
				ov.Add("EM-TRF-USV", "KOTV-ERW")
				ov.Add("EM-LIGHT", "KOTV-ERW")
				ov.Add("EM-BAC-MOD-01", "KOTV-ERW")
				'Fühler
				ov.Add("PT-DPS 50", "KOTV-SEN")
				ov.Add("PT-DPS 100", "KOTV-SEN")
				ov.Add("PT-699", "KOTV-SEN")
				ov.Add("PT-699 LCD", "KOTV-SEN")
				ov.Add("PT-GB604", "KOTV-SEN")
				ov.Add("PT-GB604-CAL", "KOTV-SEN")
				ov.Add("TBS", "KOTV-SEN")
				'Zubehör Wachstumsfaktoren
				ov.Add("TFM-1", "KOTV-WAC")
				ov.Add("TFM-1 230 V", "KOTV-WAC")
				ov.Add("TFM-2/TPM", "KOTV-WAC")
				'easyConnect
				ov.Add("EasyConnect  CAB", "KOTV-KSW")
				ov.Add("EasyConnect  BC", "KOTV-KSW")

				'Kabel
				ov.Add("CAB-BE", "KOTV-ZUB")
				ov.Add("CAB-TRD", "KOTV-ZUB")
				ov.Add("CAB-MConnect", "KOTV-ZUB")

				'B.Net Zubehör
				ov.Add("LON FT10/FT10", "KOLON-ZUB")
				ov.Add("LON FT10/XF1250", "KOLON-ZUB")
				ov.Add("LON LS-13333", "KOLON-ZUB")
				ov.Add("LON LIP-3", "KOLON-ZUB")
				ov.Add("LON LIP-3333", "KOLON-ZUB")
				ov.Add("LON-Terminator FT10", "KOLON-ZUB")
				ov.Add("LON-WA5/B", "KOLON-ZUB")
				ov.Add("BACnet Router", "KOLON-ZUB")

				Dim result As String
				' The lookup needs the whole order code string to match exactly, including spacing
				' such as the double space in the EasyConnect keys. Otherwise the fallback is "KO"
				' plus the series, e.g. "ELNOLOR-SV" gives "KOTNC-SV".
				If ov.ContainsKey(OrderCode.ToString) Then
					result = ov(OrderCode.ToString)
				Else
					result = "KO" & OrderCode.Serie
				End If

				Return result
			End Get
		End Property
		Public Overrides ReadOnly Property ErpOrderCode As String
			Get
				Dim shortCode As String = OrderCode.ToString(eFormatOptions.eNoSalesKey)
				' Splitting on "/ " before "/" and dropping empty pieces normalizes the
				' separators, e.g. "A/ B//C" becomes "A/B/C"; spaces elsewhere in the code are
				' kept.
				Return String.Join("/", shortCode.Split(New String() {"/ ", "/"}, StringSplitOptions.RemoveEmptyEntries))
			End Get
		End Property
		Public Overrides ReadOnly Property ErpCategory As String
			Get
				Return "LabControlAccessories"
			End Get
		End Property
		Public Overrides ReadOnly Property ErpTechnicalHeader As List(Of String)
			Get
				Return New List(Of String)
			End Get
		End Property

		Public Overrides Function ErpTechnicalData(ByVal positionName As String) As List(Of String)
			Dim result As New List(Of String)
			' The first two entries stay empty, the second standing for the unit of quantity, so
			' the position name, trimmed and cut to 79 characters, is always the third entry.
			result.Add(String.Empty)
			result.Add(String.Empty) 'Mengeneinheit

			'ERP or Notes add here with Linebreak at char 80
			result.Add(If(String.IsNullOrEmpty(positionName.Trim()), String.Empty, New String(positionName.Trim().Take(79).ToArray())))

			' Carriage returns become spaces and the text is split at line feeds, so "a" CRLF "b"
			' yields the entries "a " with a trailing space and "b".
			Dim lines As String() = Me.InfoText.Replace(ControlChars.Cr, " "c).Split(ControlChars.Lf)
			For Each s As String In lines
				' Lines of up to 80 characters are kept whole; longer ones are cut repeatedly by
				' AddSubString, which shortens s through its ByRef parameter until it is empty.
				If s.Length <= 80 Then
					result.Add(s)
				Else
					'Teile den String am Linebreak
					Do
						AddSubString(result, s)
					Loop While s.Length > 0
				End If
			Next

			Return result
		End Function

		Public Overrides Function ErpTechnicalLegend() As List(Of KeyValuePair(Of String, String))
			Return New List(Of KeyValuePair(Of String, String))
		End Function

		''' <summary>
		''' Add the result as String and break at linebreak
		''' </summary>
		''' <param name="result">Result String</param>
		''' <param name="copyLine">Copy Line</param>
		Private Shared Sub AddSubString(ByVal result As List(Of String), ByRef copyLine As String)
			' A remainder of 80 characters or fewer is the last piece; emptying copyLine ends the
			' caller's loop.
			If copyLine.Length <= 80 Then
				result.Add(copyLine)
				copyLine = String.Empty
				Exit Sub
			End If

			Dim tempString As String = copyLine.Substring(0, 80)
			Dim lastSpace As Integer = tempString.LastIndexOf(" "c)
			' With no space in the first 80 characters the text is cut hard at 80.
			If lastSpace < 0 Then
				result.Add(tempString)
				copyLine = copyLine.Remove(0, 80)
				Exit Sub
			End If

			' Otherwise the cut is made at the last space, which is dropped: for a 200-character
			' line whose last space within the first 80 is at index 70, characters 0 to 69 are
			' added and the remaining 129 start after that space.
			copyLine = copyLine.Remove(0, lastSpace + 1)
			tempString = tempString.Substring(0, lastSpace)

			result.Add(tempString)
		End Sub

		''' <summary>
		''' Shared by all instances and keyed by series, so each series queries the repository once
		''' per process; the MediaItem objects in it are shared as well.
		''' </summary>
		Private Shared _Media As New Dictionary(Of String, MediaCollection)

		Public Function GetMedia() As MediaCollection Implements IMediaSearch.GetMedia
			Dim repsitory As IMediumRepository = ServiceLocator.Current.GetInstance(Of IMediumRepository)()

			If _Media Is Nothing Then
				_Media = New Dictionary(Of String, MediaCollection)
			End If

			'List of Medias from Repository
			Dim series As String = NewOrdercode.GetPart(0).CurrentPresentation

			If Not _Media.ContainsKey(series) Then
				_Media.Add(series, MediaCollection.Parse(repsitory.GetBySeries(series)))
			End If

			' IsValid is rewritten on the cached items on every call, so the flags match whichever
			' instance called last.
			Dim result = _Media(series)
			For Each medium As MediaItem In result
				medium.IsValid = IsMediumValid(medium)
			Next

			Return result
		End Function

		Private Function IsMediumValid(ByVal medium As MediaItem) As Boolean
			Dim result As Boolean = False

			' Only schematics can be valid, and only when their photo key equals the part 0
			' presentation; every other media type stays False.
			Select Case medium.Type
				Case MediaType.Schematic
					If medium.PhotoKey = NewOrdercode.GetPart(0).CurrentPresentation Then
						result = True
					End If
			End Select

			Return result
		End Function

		Public Function CreateCustomizedOptionsTable() As System.Data.DataTable Implements ICustomizedTextProvider.CreateCustomizedOptionsTable
			Return CreateOptionsTable()
		End Function

		Public Function GetCustomizedSpecificationText(xml As Xml.XmlDocument) As String Implements ICustomizedTextProvider.GetCustomizedSpecificationText
			Return Me.GetSpecificationText()
		End Function

		Public Function GetSpecificationText() As String
			Dim manufacturerInfoText As String = Me.ManufacturerInfoText
			'SpecificationText separate in two parts
			Dim trans = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

			' TMI-FK funkt in LabControl als FK-EU -> Texte beinhalten jetzt auch Lüfter.
			Dim nicht As List(Of String) = {"ZA07", "ZA08", "ZA11", "ZA12", "ZA14"}.ToList
			' The default paragraph is keyed by the unmodified presentation of the whole order
			' code.
			Dim specificationText As String = trans.Translate(_OrderDetailsPre & NewOrdercode.CurrentPresentationUnmodified)
			' For an FK-EU parent with one of the listed parent codes a separate entry is used,
			' e.g. parent ZA07 gives the prefix plus presentation plus "-ZA07"; it replaces the
			' default text instead of adding to it.
			If NewOrdercode.ParentSeries = "FK-EU" AndAlso nicht.Contains(NewOrdercode.ParentOrdercode) Then
				'Keine Liste sondern Text übernehmen "Lüfter und Motorschutz nicht enthalten"
				specificationText = trans.Translate(_OrderDetailsPre & NewOrdercode.CurrentPresentationUnmodified & String.Format("-{0}", NewOrdercode.ParentOrdercode))
			End If
			' Control boxes get up to three more paragraphs, each preceded by a blank line: size
			' option, power option and, when the relay option's internal value is not "0", a fixed
			' relay paragraph.
			If IsControlBox() Then
				Dim cbm As ControlBoxMapper = New ControlBoxMapper()

				' add Orderdetails-TypeOption (Baugroße)
				Dim ordersTypeOpt As String = _OrderDetailsPre & cbm.GetTypeOption(NewOrdercode).InternalValue
				specificationText &= vbCrLf & vbCrLf & trans.Translate(ordersTypeOpt)
				' add Orderdetails-PowerOption
				Dim ordersPowerOpt As String = _OrderDetailsPre & cbm.GetPowerOption(NewOrdercode).InternalValue
				specificationText &= vbCrLf & vbCrLf & trans.Translate(ordersPowerOpt)
				' Relay-Option
				If cbm.GetRelayOption(NewOrdercode).InternalValue <> "0" Then
					Dim ordersRelayOpt As String = _OrderDetailsPre & "ELNOLOR-Z0094"
					specificationText &= vbCrLf & vbCrLf & trans.Translate(ordersRelayOpt)
				End If
			End If

			' removing linefeeds at the and of manufacturerInfoText 
			manufacturerInfoText = removeLineFeed(manufacturerInfoText)
			' Trailing line breaks of the manufacturer text are trimmed first, so the two parts
			' are joined by exactly one CRLF and no trailing breaks are carried over.
			Return specificationText & vbCrLf & manufacturerInfoText
		End Function

		<NonSerialized()>
		Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

		Public Sub SetDirty(propertyName As String)
			' Marks the item changed before raising the event, so handlers already see IsDirty as
			' True.
			Me.IsDirty = True

			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End Sub

		Private Shared Function CreateTable() As DataTable
			' Column order matters because CreateOptionsTable adds rows as positional object
			' arrays.
			Dim dataTable As New DataTable("OCOptionsTable")
			With dataTable.Columns
				.Add("Titel", GetType(String))
				.Add("Part", GetType(String))
				.Add("Text", GetType(String))
				.Add("OrderCodePart", GetType(Integer))
			End With
			Return dataTable
		End Function

		Protected Overridable Function GetSpecificationMainText(ByVal specificationText As Core.Services.SpecificationText.ISpecification) As String
			Dim result As String = ""
			' Beschreibung
			Dim text As String = specificationText.DescriptionText
			' Each section appears only when its text has non-whitespace content, with its title
			' on the line above; the first three end with a blank line, variants and finish with
			' one line break only.
			If Not String.IsNullOrEmpty(text.Trim()) Then
				result &= specificationText.DescriptionTitle & vbCrLf
				result &= text & vbCrLf & vbCrLf
			End If

			' Werkstoffe
			text = specificationText.MaterialsText
			If Not String.IsNullOrEmpty(text.Trim()) Then
				result &= specificationText.MaterialsTitle & vbCrLf
				result &= text & vbCrLf & vbCrLf
			End If

			' Zubehör
			text = specificationText.AccessoriesText
			If Not String.IsNullOrEmpty(text.Trim()) Then
				result &= specificationText.AccessoriesTitle & vbCrLf
				result &= text & vbCrLf & vbCrLf
			End If

			' Varianten
			text = specificationText.VariantsText
			If Not String.IsNullOrEmpty(text.Trim()) Then
				result &= specificationText.VariantsTitle & vbCrLf
				result &= text & vbCrLf
			End If

			' Oberfläche
			text = specificationText.FinishText
			If Not String.IsNullOrEmpty(text.Trim()) Then
				result &= specificationText.FinishTitle & vbCrLf
				result &= text & vbCrLf
			End If
			Return result
		End Function

		Public Overrides Property CanShowActionBar() As Boolean
			Get
				' The action bar is hidden for items the project service reports as sub items.
				Return Not ServiceLocator.Current.GetInstance(Of IProjectService).IsSubItem(Me.Id)
			End Get
			Set(value As Boolean)

			End Set
		End Property

		Public Overrides Property CanShowAccessoryControl() As Boolean
			Get
				Return True
			End Get
			Set(value As Boolean)

			End Set
		End Property

		Public Overrides ReadOnly Property CanShowAccessories() As Boolean
			Get
				Return False
			End Get
		End Property

		Private Function removeLineFeed(ByVal manufacturerInfoText As String) As String
			' Only trailing CR and LF characters are removed; leading breaks and trailing spaces
			' remain.
			manufacturerInfoText = manufacturerInfoText.TrimEnd(New Char() {ControlChars.Lf, ControlChars.Cr})
			Return manufacturerInfoText
		End Function

		Public Overrides Function GetTechnicalProperties() As IList(Of ITechnicalProperty)
			Dim result As New List(Of ITechnicalProperty)
			' Volume flow is reported only when it is set and not NaN; pressure drop and sound
			' power always go through the legacy helper with the inherited fields.
			If Not _Volumeflow Is Nothing AndAlso Not Double.IsNaN(_Volumeflow.Value) Then
				'// No Volumeflow for BE
				result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.Volumeflow, TechnicalPropertyTypeDiscriminator.General, "Volumeflow", _Volumeflow.Value, eUnit.m3_h))
			End If
			result.AddRange(CreateTechnicalPropertiesLegacy(TechnicalPropertyType.PressureDrop, "Pressure drop", _dp, eUnit.Pa))
			result.AddRange(CreateTechnicalPropertiesLegacy(TechnicalPropertyType.SoundPower, "Sound power level", _LWA, eUnit.dbA))
			Return result
		End Function

		#Region "IProductConglomeration"
		''' <summary>
		''' Erzeugen einer Mappingstruktur zwischen Altem Model (LabCXT) und neuem Model (LabCBx 21?)
		''' </summary>
		Public Overrides Function SynchronizeWithProject(ByVal productData As Core.Model.Projects.AbstractItem) As Core.Model.Positions.IData Implements IProductConglomeration.SynchronizeWithProject
			'Verwaltung des Ordercodeprozesses
			Dim solve As String = String.Empty
			Dim createFrom As String = String.Empty
			Dim easyConnect = String.Empty
			Dim ps As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)
			Dim solfa As Boolean = False 'Solver facility, if the LabEasy will be replaced by LabBE changes
			Dim trans As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

			If productData IsNot Nothing Then
				' Select Case on a Type compares for equality, so only exact ProductItem or
				' ProductSubItem instances are checked; any other type leaves solfa False.
				Select Case productData.GetType
					Case GetType(ProductItem)
						solfa = {"BE-SEG-02"}.Contains(CType(productData, ProductItem).OrderCode)
					Case GetType(ProductSubItem)
						solfa = {"BE-SEG-02"}.Contains(CType(productData, ProductSubItem).OrderCode)
				End Select

				' The conversion runs only for an item ordered as BE-SEG-02 that was converted
				' from BE-SEG-21; IsConvertedFrom is cleared so later synchronizations do not
				' repeat it.
				If solfa AndAlso Me.IsConvertedFrom IsNot Nothing AndAlso Me.IsConvertedFrom.Equals("BE-SEG-21") Then
					solve = "BE-SEG-21"
					createFrom = "BE-SEG-02"
					easyConnect = "BE-ADP-21"
					Me.IsConvertedFrom = String.Empty

					' Aufsetzen einer neuen Instanz in der Balace Easy einen Kindknoten erzeugt
					Dim balanceEasyInstance As IOrderCode = CYSADEX.Core.Service.OCService.GetInstance.GetOrdercode("BE-Lab", True)
					balanceEasyInstance.GetPart("01").GetOption("01").SetCurrent("BE-ADP-21")
					Dim current As New LabControlAccessoriesData(balanceEasyInstance)
					current.Quantity = ps.GetDataById(Of Core.ProductData.ProductData)(productData.Id).Quantity
					Dim converted As New List(Of String)
					converted.Add(productData.Title)
					Dim warningText As String = String.Format(trans.Translate("{0} has been replaced by {1}. Therefore an aditional device {2} has to be added."), solve, createFrom, easyConnect)
					' The dialog is shown modally and disposed by Using before the new item is
					' returned to the caller.
					Using wf As New Core.Services.UI.ProjectItemConverterDialog(Title, warningText, converted, String.Format(trans.Translate("{0} will be added"), easyConnect))
						wf.ShowDialog()
					End Using

					Return current
				End If
			End If

			' Nothing means no extra item: null input, another order code or a missing conversion
			' mark.
			Return Nothing
		End Function
		#End Region

	End Class

End Namespace
