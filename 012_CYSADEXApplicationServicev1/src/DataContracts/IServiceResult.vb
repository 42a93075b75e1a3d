' Declares the shape of a product-selection result and the state codes that classify it. A result
' can hold further results through Components. Its state is a single number that many alias names
' map onto.
Imports System.Runtime.Serialization

Namespace DataContracts

#Region "Interfaces"

Public Interface IServiceResult

	Property State As ServiceResultState

	Property CYSADEXVersion As Version

	Property ErpPricingInfo As CYSADEX.Services.DataContracts.ErpPricingInfo

	Property PimWebId As String

	Property SerieId As Integer?

	Property InternalSeries As String

	Property DisplaySeries As String

	Property OrdercodeId As String

	Property DisplayOrdercode As String

	ReadOnly Property TechnicalProperties As List(Of TechnicalProperty)

	Property VDIGeoData As List(Of String)

	Property UnitPrice As Double

	Property TotalPrice As Double

	Property Currency As String

	Property Manufacturer As String

	Property InfoText As String

	Property PreliminaryText As String

	Property SpecificationText As String

	Property SpecificationTextGaeb As String

	''' <summary>
	''' Each component is itself a full result, so results form a tree. The list is read-only, so
	''' callers fill the list the implementation supplies rather than replacing it.
	''' </summary>
	ReadOnly Property Components As List(Of IServiceResult)

	Property Code As CYSADEX.Core.Model.Positions.ICode

	Property VentilationData As ServiceResultVentilationData

	Property PositionTitle As String

	Property ProjectPath As String

	''' <summary>
	''' The selected generic product, which the service reads back to build its XML; it is not sent.
	''' </summary>
	Property ProductItem As CYSADEX.Productgroup.GenericAdapter.Data.GenericProductDataBase

End Interface

#End Region

#Region "Enumerations"

<Serializable>
<DataContract>
Public Enum ServiceResultState
	Undefined = 0
	Success = 1
	Cancelled = 2
	MissingGeo = 3
	OldVdiGeometry = 4
	Failed = 999
	''' <summary>
	''' From here on each member is an alias of a value above. For example, Exception,
	''' InvalidProduct and UnknownError all equal 999. Converting a value back to a name may give
	''' any alias, so compare values, not names.
	''' </summary>
	Aborted = Cancelled
	UnknownEnumeration = Undefined
	Ok = Success
	Geometry = OldVdiGeometry
	MissingData = MissingGeo
	InvalidProduct = Failed
	Exception = Failed
	MissingGeomData = MissingGeo
	VDI_GEO_ERROR = MissingGeo
	VDI_GEO_GEN_ERROR = Failed
	UnknownError = Failed
	NotChecked = Undefined
End Enum

#End Region

End Namespace
