' Describes one loose component that can be picked from a lookup list: a text key, a controller
' count, whether a Profistecker is included, an order code and a category. GetLooseComponentItems
' builds the choices. The two controller entries come first and depend on whether linking is DP,
' followed by the relay and AS entries. The display text is a data member here, yet Tranlate still
' overwrites it from UiId on construction and after deserialization, so the stored text is
' replaced by the current translation.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.JalleDor.Common
<Serializable, DataContract>
Public Class LooseComponentItem
   Implements Forms.ILookUpEditItem

   <DataMember> Property ControllerNumber As ControllerNumber
   <DataMember> Property WithProfistecker As Boolean
   <DataMember> Dim _displayText As String
   <DataMember> Dim _type As eType
   <DataMember> Dim _uiId As String
   <DataMember> Dim _OrderCode As String
   Public Property DisplayText As String Implements Forms.ILookUpEditItem.DisplayText
      Get
         Return _displayText
      End Get
      Set(ByVal value As String)
         _displayText = value
      End Set
   End Property
   Public Property UiId As String
      Get
         Return _uiId
      End Get
      Set(ByVal value As String)
         _uiId = value
      End Set
   End Property
   Public Property OrderCode As String
      Get
         Return _OrderCode
      End Get
      Set(ByVal value As String)
         _OrderCode = value
      End Set
   End Property
   Public Property Type As eType
      Get
         Return _type
      End Get
      Set(ByVal value As eType)
         _type = value
      End Set
   End Property
   Public Enum eType
      none
      relay
      asep
      asemc
   End Enum
   Public Overrides Function Equals(obj As Object) As Boolean
      If Not (TypeOf (obj) Is LooseComponentItem) Then Return False
      Dim other As LooseComponentItem = CType(obj, LooseComponentItem)
      ' Equality uses UiId, DisplayText, ControllerNumber and WithProfistecker only. OrderCode and
      ' Type are left out, so two items that differ only in those count as equal.
      Return Me.UiId = other.UiId AndAlso Me.DisplayText = other.DisplayText _
         AndAlso Me.ControllerNumber = other.ControllerNumber _
         AndAlso Me.WithProfistecker = other.WithProfistecker
   End Function
   Public Sub New(uiId As String, controllerNumber As ControllerNumber, withProfiStecker As Boolean, _Ordercode As String, _etype As eType)
      Me.UiId = uiId
      Me.ControllerNumber = controllerNumber
      Me.WithProfistecker = withProfiStecker
      Me.OrderCode = _Ordercode
      Me.Type = _etype
      Me.Tranlate()
   End Sub
   Public Sub Tranlate()
      Dim _translationService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
      ' _DisplayText resolves to the _displayText field because Visual Basic names are
      ' case-insensitive. The result depends on whichever ITranslatingService the locator returns
      ' at call time.
      _DisplayText = _translationService.Translate(Me.UiId)
   End Sub
   <OnDeserialized>
   Friend Sub Translate(context As StreamingContext)
      Me.Tranlate()
   End Sub


   Public Shared Function GetLooseComponentItems(isDPLinking As Boolean) As BindingList(Of LooseComponentItem)
      Dim cols As New BindingList(Of LooseComponentItem)
      ' With DP linking, the controller entries use the PS keys with WithProfistecker True;
      ' otherwise they use the plain keys with False. Either way, the list starts with two
      ' controller entries.
      If isDPLinking Then
         cols.Add(New LooseComponentItem("SingleControllerLooseCompPS", Common.ControllerNumber.Single, True, "", eType.none))
         cols.Add(New LooseComponentItem("DoubleControllerLooseCompPS", Common.ControllerNumber.Double, True, "", eType.none))
      Else
         cols.Add(New LooseComponentItem("SingleControllerLooseComp", Common.ControllerNumber.Single, False, "", eType.none))
         cols.Add(New LooseComponentItem("DoubleControllerLooseComp", Common.ControllerNumber.Double, False, "", eType.none))
      End If

      ' The remaining three entries have no controller number, and only these carry an order code
      ' and a type other than none.
      cols.Add(New LooseComponentItem("RelayLooseComp", Common.ControllerNumber.none, False, "ELNOLOR-Z0094", eType.relay))
      cols.Add(New LooseComponentItem("AS-EP", Common.ControllerNumber.none, False, "AS-EP", eType.asep))
      cols.Add(New LooseComponentItem("AS-EM/C", Common.ControllerNumber.none, False, "AS-EM/C", eType.asemc))
      Return cols
   End Function
End Class
