' Supplies display values for a controller row by reading and writing the order code of the
' inherited model, building on LabControlBindingDataBase. SerieCladdingAndSilencer and Size map to
' option 01 of parts 01 and 02 of that order code, and the first also appends silencer details
' when the model has them. Most of the remaining overrides and interface members return fixed
' values. These hide the V1 to V5 columns, the option columns and the variable volume flow switch,
' and they leave the titles empty.
Option Strict On

Imports CYSADEX.Productgroup.LabControl

Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Core.Model.IOC
Public Class ControllersBindingDataBase
	Inherits LabControlBindingDataBase
	Implements IControllersBindingDataBase

	Public Overrides Property SerieCladdingAndSilencer() As String
		Get
			Dim result As String = String.Empty

			' The text starts with the series alias, followed directly by the current presentation
			' of part 01, option 01.
			result = Me._model.NewOrdercode.SerieAlias + Me._model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation

			If Me._model.SilencerData IsNot Nothing Then

				' Appends the silencer as "+" and the series, then the order code's text before
				' the first slash with the series removed, then "/x" and the length. Example:
				' Series AB, OrderCode AB12/34 and Length 5 give +AB 12/x5.
				With Me._model.SilencerData
					'RKLTSCA*70S                    02 01+70 S7 / x 5
					result &= String.Format("+{0} {1}/x{2}", .Series, .OrderCode.Split("/"c)(0).Replace(.Series, ""), .Length)
				End With

			End If
			Return result
		End Get


		Set(value As String)

			' Only the prefix of the incoming text is checked. A value starting with TVRD selects
			' option D, and any other value selects None. The rest of the text is not stored, so
			' reading the property back rebuilds it from the order code.
			Dim isDummy As Boolean = value.StartsWith("TVRD")

			Me._model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(isDummy, "D", "None"))
		End Set
	End Property

	Public Overrides Property Size() As String
		Get
			' Size is the presentation of part 02, option 01, passed as text both ways.
			Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
		End Get
		Set(value As String)
			_model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
		End Set
	End Property


	Public Overrides ReadOnly Property ControlModeOption() As IOrderCodeOption
		Get
			Throw New NotImplementedException()
		End Get
	End Property

	Public Overrides ReadOnly Property V1Visible() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property V1Titel() As String
		Get
			Return String.Empty
		End Get
	End Property

	Public Overrides ReadOnly Property V2Visible() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property V2Titel() As String
		Get
			Return String.Empty
		End Get
	End Property

	Public Overrides ReadOnly Property V3Visible() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property V3Titel() As String
		Get
			Return String.Empty
		End Get
	End Property

	Public Overrides ReadOnly Property V3RangeMin() As Double
		Get
			' Both V3 range ends are NaN, so neither yields a usable numeric limit.
			Return Double.NaN
		End Get
	End Property

	Public Overrides ReadOnly Property V3RangeMax() As Double
		Get
			Return Double.NaN
		End Get
	End Property

	Public Overrides ReadOnly Property V4Visible() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property V4Titel() As String
		Get
			Return String.Empty
		End Get
	End Property

	Public Overrides ReadOnly Property V5Visible() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property V5Titel() As String
		Get
			Return String.Empty
		End Get
	End Property

	Public Overrides ReadOnly Property V6Visible() As Boolean
		Get
			Throw New NotImplementedException()
		End Get
	End Property

	Public Overrides ReadOnly Property V6Titel() As String
		Get
			Return String.Empty
		End Get
	End Property

	''' <summary>
	''' Tells the base class that the size column holds strings, matching the text that Size
	''' returns.
	''' </summary>
	Protected Overrides ReadOnly Property SizeColumnType() As Type
		Get
			Return GetType(String)
		End Get
	End Property

	Public ReadOnly Property Option1Visible() As Boolean Implements IControllersBindingDataBase.Option1Visible
		Get
			Return False
		End Get
	End Property
	Public ReadOnly Property Option2Visible() As Boolean Implements IControllersBindingDataBase.Option2Visible
		Get
			Return False
		End Get
	End Property
	Public ReadOnly Property Option3Visible() As Boolean Implements IControllersBindingDataBase.Option3Visible
		Get
			Return False
		End Get
	End Property

	Public ReadOnly Property Option4Visible() As Boolean Implements IControllersBindingDataBase.Option4Visible
		Get
			Return False
		End Get
	End Property
	Public ReadOnly Property Option5Visible() As Boolean Implements IControllersBindingDataBase.Option5Visible
		Get
			Return False
		End Get
	End Property

	Public ReadOnly Property Option6Visible() As Boolean Implements IControllersBindingDataBase.Option6Visible
		Get
			Return False
		End Get
	End Property

	Public ReadOnly Property ConstantVolumFlowEnabled() As Boolean Implements IControllersBindingDataBase.ConstantVolumFlowEnabled
		Get
			Throw New NotImplementedException()
		End Get
	End Property

	Public ReadOnly Property VariableVolumeFlowEnabled() As Boolean Implements IControllersBindingDataBase.VariableVolumeFlowEnabled
		Get
			Return False
		End Get
	End Property

	Public ReadOnly Property IsPanelExpanded() As Boolean Implements IControllersBindingDataBase.IsPanelExpanded
		Get
			Return False
		End Get
	End Property

	Public ReadOnly Property IsProductSubItem() As Boolean Implements IControllersBindingDataBase.IsProductSubItem
		Get
			Return False
		End Get
	End Property

	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements IControllersBindingDataBase.PropertyChanged

	Public Sub New(model As CYSADEX.Productgroup.LabControl.Data.LabControlData)
		' Passes the model to the base class; the order-code properties above read it through the
		' inherited _model.
		MyBase.New(model)
	End Sub

	Public Sub RemoveEventHandler()
		Throw New NotImplementedException()
	End Sub

	Protected Overrides Sub SetRelevantOperatingValuesInternal()
		Throw New NotImplementedException()
	End Sub

	Protected Overrides Sub SetSeriesData()
		Throw New NotImplementedException()
	End Sub
End Class
