' Declares the contracts for sizing technical data of louvre and weather-grid products. A
' controller holds the shared inputs (volumeflow or duct velocity, variant, construction and the
' min/max limits) and returns one data item per width and height via GetTechnicalData. Its
' PresentationData property exposes rows as untyped lists. A grid presentation exposes each value
' twice: once as a formatted string and once as a result string, together with per-quantity
' warning messages. The Jalousie interfaces add blade angle, torque and blade count on top of the
' generic ones.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.Models

Public Interface IBaseTechnicalDataControllerNG
	ReadOnly Property PresentationData() As IList(Of System.Collections.IList)
	Sub AddSpecialSize(ByVal width As Integer, ByVal height As Integer)
	''' <summary>
	''' A parameterized read-only property, so callers query it like HasSize(w, h) rather than
	''' through a method call.
	''' </summary>
	ReadOnly Property HasSize(ByVal width As Integer, ByVal height As Integer) As Boolean
	Sub RemoveSpecialSizes()
	''' <summary>
	''' Mirrors IBaseTechnicalData.SetDuctVelocity, whose parameters have the same two roles.
	''' </summary>
	Sub SetDuctVelocity(ByVal DuctVelocity As Double, ByVal VolumeflowBase As Double)
	Sub SetVolumeflow(ByVal volumeflow As Double)
	Sub SetVariant(ByVal ocCoefficientVariant As String, ByVal ocTechnicalDataVariant As String)
	''' <summary>
	''' Each limit setter has a read/write property of the same name on
	''' IBaseTechnicalDataGridPresentationNG.
	''' </summary>
	Sub SetDuctVelocityMin(ByVal value As Double)
	Sub SetDuctVelocityMax(ByVal value As Double)
	Sub SetPressureDropMin(ByVal value As Double)
	Sub SetPressureDropMax(ByVal value As Double)
	Sub SetSoundPowerLevelMin(ByVal value As Double)
	Sub SetSoundPowerLevelMax(ByVal value As Double)

End Interface

''' <summary>
''' D is the per-size data type and CT the construction-type enum that SetConstructionType accepts.
''' </summary>
Public Interface IBaseTechnicalDataController(Of D, CT)
	Inherits IBaseTechnicalDataControllerNG
	Function GetTechnicalData(ByVal width As Integer, ByVal height As Integer) As D
	Sub SetConstructionType(ByVal constructionType As CT)
	Sub SetConstruction(ByVal construction As IOrderCodeOption)
End Interface

Public Interface IBaseTechnicalDataGridPresentationNG
	ReadOnly Property VolumeflowWarningMessages() As IEnumerable(Of String)
	ReadOnly Property DuctVelocityWarningMessages() As IEnumerable(Of String)
	ReadOnly Property PressureDropWarningMessages() As IEnumerable(Of String)
	ReadOnly Property SoundPowerLevelWarningMessages() As IEnumerable(Of String)
	ReadOnly Property WeightWarningMessages() As IEnumerable(Of String)

	ReadOnly Property Width() As Integer
	ReadOnly Property Height() As Integer
	ReadOnly Property Volumeflow() As String
	ReadOnly Property DuctVelocity() As String
	ReadOnly Property PressureDrop() As String
	ReadOnly Property SoundPowerLevel() As String
	ReadOnly Property Weight() As String
	ReadOnly Property EmptyColumnHeader() As String
	ReadOnly Property IsSelectable() As Boolean

	ReadOnly Property VolumeflowResult() As String
	ReadOnly Property DuctVelocityResult() As String
	ReadOnly Property PressureDropResult() As String
	ReadOnly Property SoundPowerLevelResult() As String
	ReadOnly Property WeightResult() As String
	ReadOnly Property SplittingResult() As String

	''' <summary>
	''' Unlike the result properties above, these limits can be written.
	''' </summary>
	Property DuctVelocityMin() As Double
	Property DuctVelocityMax() As Double
	Property PressureDropMin() As Double
	Property PressureDropMax() As Double
	Property SoundPowerLevelMin() As Double
	Property SoundPowerLevelMax() As Double

End Interface

Public Interface IBaseTechnicalData(Of CT)
	ReadOnly Property Width() As Integer
	ReadOnly Property Height() As Integer
	ReadOnly Property Volumeflow() As Double
	ReadOnly Property DuctVelocity() As Double
	ReadOnly Property PressureDrop() As Double
	ReadOnly Property SoundPowerLevel() As Double
	''' <summary>
	''' Weight is the only read/write value here; all the other quantities can only be read.
	''' </summary>
	Property Weight() As Double
	ReadOnly Property Splitting() As SplitDirection
	ReadOnly Property Area() As Double
	Sub SetVolumeflow(ByVal volumeflow As Double)
	Sub SetDuctVelocity(ByVal ductVelocity As Double, ByVal volumeflowBase As Double)
	Sub SetConstructionType(ByVal constructionType As CT)
	Sub SetConstruction(ByVal construction As IOrderCodeOption)
End Interface

Public Interface IJalousieTechnicalData
	Inherits IBaseTechnicalData(Of JZConstructionType)
	ReadOnly Property MinTorque() As Double
	ReadOnly Property NumberOfBlades() As Integer
	Sub SetAngle(ByVal angle As Double)
	''' <summary>
	''' The Jalousie variant takes a torque table in addition to the coefficients and technical data
	''' that the weather-grid variant uses.
	''' </summary>
	Sub SetVariant(ByVal coefficients As JZ_BerechnungLegacy, ByVal technicalData As JZ_TechnischeDatenLegacy, ByVal torque As JZ_DrehmomentLegacy)
End Interface

Public Interface IJalousieTechnicalDataController
	Inherits IBaseTechnicalDataController(Of IJalousieTechnicalData, JZConstructionType)
	Sub SetAngle(ByVal angle As Double)
End Interface

Public Interface IJalousieTechnicalDataGridPresentation
	Inherits IBaseTechnicalDataGridPresentation(Of IJalousieTechnicalData, JZConstructionType)

	ReadOnly Property MinTorqueResult() As String
	ReadOnly Property NumberOfBladesResult() As String

End Interface

Public Interface IWeatherGridTechnicalData
	Inherits IBaseTechnicalData(Of ConstructionType)
	Sub SetVariant(ByVal coefficients As WG_BerechnungLegacy, ByVal technicalData As WG_TechnischeDatenLegacy)
End Interface

''' <summary>
''' None is listed first, so it is the default value (0) of an uninitialized field.
''' </summary>
Public Enum JZConstructionType
	None
	A
	B
	C
	D
End Enum

Public Enum SplitDirection
	None
	Width
	Height
	''' <summary>
	''' [Not], No and NoSplit all equal None (0), so for example SplitDirection.No =
	''' SplitDirection.None is True.
	''' </summary>
	[Not] = None
	No = None
	NoSplit = None
	''' <summary>
	''' Horizontal has the same value as Width (1), so the two cannot be told apart after
	''' assignment.
	''' </summary>
	Horizontal = Width
End Enum
