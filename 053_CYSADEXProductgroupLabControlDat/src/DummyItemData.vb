' Placeholder lab item that carries an order code but reports no features: it is not selectable,
' has no accessories, controller, actuator or volume flow, and accepts no media. Its options table
' has the usual four columns but never any rows. Its accessory, silencer and update hooks do
' nothing or return Nothing.
Imports CYSADEX.Core.UI
Imports System.Runtime.Serialization

<Serializable(), DataContract()> Public Class DummyItemData
	Inherits SpezificLabDataBase

#Region "Constructors"

	''' <summary>
	''' The isSubPosition argument is not forwarded; the base constructor always receives False for
	''' it.
	''' </summary>
	Public Sub New(ByVal ordercode As Core.Model.IOC.IOrderCode, ByVal isSubPosition As Boolean)
		MyBase.New(ordercode, False)
	End Sub

#End Region

#Region " Properties "

	Public Overrides ReadOnly Property IsSelectable() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property Actuator() As String
		Get
			Return String.Empty
		End Get
	End Property

	Public Overrides ReadOnly Property CanHaveAccessories() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property Controller() As String
		Get
			Return String.Empty
		End Get
	End Property

	Public Overrides ReadOnly Property HasConstantVolumeFlow() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property HasControllerOutput() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property HasVolumeFlow() As Boolean
		Get
			Return False
		End Get
	End Property

       Public Overrides ReadOnly Property KeyForSeriesDataRepository() As String
           Get
               ' A fixed key, not one taken from the order code, so every dummy item yields the
               ' same key whatever its order code.
               Return "DummySerieLab"
           End Get
       End Property

#End Region

#Region " Public Methods "

       ''' <summary>
       ''' Builds only the column schema and adds no rows, so callers get an empty table with the
       ''' four standard option columns.
       ''' </summary>
       Public Overrides Function CreateOptionsTable() As System.Data.DataTable

           'Spaltendefinition
           Dim resultTable As New DataTable("OCOptionsTable")
           With resultTable.Columns
               .Add("Titel", System.Type.GetType("System.String"))
               .Add("Part", System.Type.GetType("System.String"))
               .Add("Text", System.Type.GetType("System.String"))
               .Add("OrderCodePart", System.Type.GetType("System.Int32"))
           End With

           Return resultTable
       End Function

       Public Overrides Sub UpdateAccessorySelections()
           ' nothing to do 
       End Sub

       Public Overrides Sub SetSilencer(ByVal SilencerData As LabControlSilencerData)
           'nothing to do
       End Sub

       Public Overrides Function GetAccessoryData() As IAccessoryData
           ' nothing to do
           Return Nothing
       End Function

       ''' <summary>
       ''' No medium is ever valid for a dummy item, whatever the medium or silencer data.
       ''' </summary>
       Public Overrides Function IsMediumValid(ByVal medium As Core.Model.Media.MediaItem, ByVal silencerData As LabControlSilencerData) As Boolean
           Return False
       End Function

#End Region

   End Class
