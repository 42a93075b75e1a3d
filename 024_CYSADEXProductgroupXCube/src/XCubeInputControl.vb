' This control edits four air inputs held in an assigned XCubeData: extract and supply volume
' flow, and extract and supply external pressure drop. Set the XCubeData property before calling
' Initialize, which loads volume flow limits from the repository, fills the fields from the stored
' values and then attaches the Validated handlers. Each handler copies a changed field back into
' XCubeInputData and raises XCubeInputDataChanged. UpdateData moves all four values in either
' direction, and detaches the handlers while it fills the fields.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.XCube.Data

Public Class XCubeInputControl

#Region "Fields"
	Public Sub New()
		' This call is required by the Windows Form Designer.
		InitializeComponent()
		' Add any initialization after the InitializeComponent() call.
	End Sub

	Private _XCubeData As XCubeData
	''' <summary>
	''' Starts as an empty list so it is never Nothing before SetRanges replaces it with the
	''' repository rows.
	''' </summary>
	Private _xcubeValues As IEnumerable(Of XCube_VWerteLegacy) = New List(Of XCube_VWerteLegacy)

#End Region

#Region "Properties"

	Public Property XCubeData() As XCubeData
		Get
			Return Me._XCubeData
		End Get
		Set(value As XCubeData)
			Me._XCubeData = value
		End Set
	End Property

#End Region

#Region "Publics"

	Public Event XCubeInputDataChanged As EventHandler

#End Region

#Region "Subs/Functions"

	''' <summary>
	''' Initialize method that bundles all major calls.
	''' </summary>
	Public Sub Initialize()
		Me.SetRanges()
		Me.InitializeControls()
		Me.AddEventHandler()
	End Sub

	Private Sub SetRanges()
		Me._xcubeValues = ServiceLocator.Current.GetInstance(Of IXCube_VWerteRepository).GetAll()
		' Both volume flow fields get the same bounds: the smallest V_min and the largest V_max
		' over all rows. For example, rows 100–500 and 400–2000 give a range of 100 to 2000. The
		' pressure drop fields get no range here.
		Me.supplyAirVolumeflowInputControl.MinValue = Me._xcubeValues.Min(Function(xcubevalue) xcubevalue.V_min)
		Me.supplyAirVolumeflowInputControl.MaxValue = Me._xcubeValues.Max(Function(xcubevalue) xcubevalue.V_max)
		Me.extractAirVolumeflowInputControl.MinValue = Me._xcubeValues.Min(Function(xcubevalue) xcubevalue.V_min)
		Me.extractAirVolumeflowInputControl.MaxValue = Me._xcubeValues.Max(Function(xcubevalue) xcubevalue.V_max)
	End Sub

	Private Sub InitializeControls()
		' Without input data or options data, the whole control is disabled and no values are
		' written to the fields.
		If Me.XCubeData Is Nothing OrElse Me.XCubeData.XCubeOptionsData Is Nothing Then
			Me.Enabled = False
			Return
		End If
		Me.UpdateData(True)
	End Sub

	Private Sub AddEventHandler()
		' Removing first means repeated calls leave only one subscription per field, because
		' RemoveHandler on a delegate that is not attached does nothing.
		Me.RemoveEventHandler()
		AddHandler Me.extractAirVolumeflowInputControl.Validated, AddressOf Me.ExtractAirVolumeflowInputControlValidated
		AddHandler Me.extractAirPressureDropInputControl.Validated, AddressOf Me.ExtractAirPressureDropInputControlValidated
		AddHandler Me.supplyAirVolumeflowInputControl.Validated, AddressOf Me.SupplyAirVolumeflowInputControlValidated
		AddHandler Me.supplyAirPressureDropInputControl.Validated, AddressOf Me.SupplyAirPressureDropInputControlValidated
	End Sub

	Private Sub RemoveEventHandler()
		RemoveHandler Me.extractAirVolumeflowInputControl.Validated, AddressOf Me.ExtractAirVolumeflowInputControlValidated
		RemoveHandler Me.extractAirPressureDropInputControl.Validated, AddressOf Me.ExtractAirPressureDropInputControlValidated
		RemoveHandler Me.supplyAirVolumeflowInputControl.Validated, AddressOf Me.SupplyAirVolumeflowInputControlValidated
		RemoveHandler Me.supplyAirPressureDropInputControl.Validated, AddressOf Me.SupplyAirPressureDropInputControlValidated
	End Sub

	Public Sub UpdateLanguage()
		Dim localizedOptions As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		Me.extractAirLabelControl.Text = localizedOptions.Translate("Extract air")
		Me.supplyAirLabelControl.Text = localizedOptions.Translate("Supply air")
		Me.volumeflowLabelControl.Text = localizedOptions.Translate("Volume flow")
		Me.pressureDropLabelControl.Text = localizedOptions.Translate("Ext. pressure drop")
	End Sub

	Public Sub UpdateSystemOfUnits()
	End Sub

	Public Sub UpdatePriceSettings()
	End Sub

	Public Sub UpdateMarketArea()
	End Sub

	Private Sub ExtractAirVolumeflowInputControlValidated(ByVal sender As Object, ByVal e As EventArgs)
		' This expects XCubeData and its XCubeInputData to be set when the field validates.
		Dim ODValue As Double = Me.XCubeData.XCubeInputData.ExtractAirVolumeflow
		' The new value is stored and the event raised only when IsEqual, called with 3, reports a
		' difference. Leaving a field without changing it therefore does not notify listeners.
		If Not Me.extractAirVolumeflowInputControl.InternalValue.IsEqual(ODValue, 3) Then
			Me.XCubeData.XCubeInputData.ExtractAirVolumeflow = Me.extractAirVolumeflowInputControl.InternalValue
			RaiseEvent XCubeInputDataChanged(Me, e)
		End If
	End Sub

	Private Sub ExtractAirPressureDropInputControlValidated(ByVal sender As Object, ByVal e As EventArgs)
		' This follows the same compare, store and raise pattern, applied to the extract air
		' pressure drop.
		Dim ODValue As Double = Me.XCubeData.XCubeInputData.ExtractAirPressure
		If Not Me.extractAirPressureDropInputControl.InternalValue.IsEqual(ODValue, 3) Then
			Me.XCubeData.XCubeInputData.ExtractAirPressure = Me.extractAirPressureDropInputControl.InternalValue
			RaiseEvent XCubeInputDataChanged(Me, e)
		End If
	End Sub

	Private Sub SupplyAirVolumeflowInputControlValidated(ByVal sender As Object, ByVal e As EventArgs)
		' This follows the same pattern for supply air volume flow, whose field shares its bounds
		' with extract air.
		Dim ODValue As Double = Me.XCubeData.XCubeInputData.SupplyAirVolumeflow
		If Not Me.supplyAirVolumeflowInputControl.InternalValue.IsEqual(ODValue, 3) Then
			Me.XCubeData.XCubeInputData.SupplyAirVolumeflow = Me.supplyAirVolumeflowInputControl.InternalValue
			RaiseEvent XCubeInputDataChanged(Me, e)
		End If
	End Sub

	Private Sub SupplyAirPressureDropInputControlValidated(ByVal sender As Object, ByVal e As EventArgs)
		' This follows the same pattern for the supply air pressure drop, which has no bounds set
		' by SetRanges.
		Dim ODValue As Double = Me.XCubeData.XCubeInputData.SupplyAirPressure
		If Not Me.supplyAirPressureDropInputControl.InternalValue.IsEqual(ODValue, 3) Then
			Me.XCubeData.XCubeInputData.SupplyAirPressure = Me.supplyAirPressureDropInputControl.InternalValue
			RaiseEvent XCubeInputDataChanged(Me, e)
		End If
	End Sub

	''' <summary>
	''' Updates the control with data or vise versa.
	''' </summary>
	''' <param name="writeToControl">if set to <c>true</c> [write to control].</param>
	Public Sub UpdateData(ByVal writeToControl As Boolean)
		' With no data assigned, neither direction does anything.
		If Me.XCubeData Is Nothing Then
			Return
		End If
		With Me.XCubeData.XCubeInputData
			If writeToControl Then
				' The handlers are detached before the four fields are written and reattached
				' afterwards, so they do not run while the stored values are being loaded into the
				' fields.
				Me.RemoveEventHandler()
				Me.extractAirVolumeflowInputControl.InternalValue = .ExtractAirVolumeflow
				Me.extractAirPressureDropInputControl.InternalValue = .ExtractAirPressure
				Me.supplyAirVolumeflowInputControl.InternalValue = .SupplyAirVolumeflow
				Me.supplyAirPressureDropInputControl.InternalValue = .SupplyAirPressure
				Me.AddEventHandler()
			Else
				' Reading back copies all four field values without comparing them and raises no
				' XCubeInputDataChanged event.
				.ExtractAirVolumeflow = extractAirVolumeflowInputControl.InternalValue
				.ExtractAirPressure = extractAirPressureDropInputControl.InternalValue
				.SupplyAirVolumeflow = supplyAirVolumeflowInputControl.InternalValue
				.SupplyAirPressure = supplyAirPressureDropInputControl.InternalValue
			End If
		End With
	End Sub

#End Region

End Class
