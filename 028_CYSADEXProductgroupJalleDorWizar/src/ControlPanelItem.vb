' Supplies the selectable control-panel entries for a lookup control. Each entry pairs an order
' code with its display text. The shared factory builds the list from accessory records, read
' through a repository that it resolves from the service locator. Entries can be serialized, and
' equality compares both stored strings.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Productgroup.JalleDor.Common
Imports CYSADEX.Core.Forms
Imports CYSADEX.Data
Imports CYSADEX.Core
Imports CommonServiceLocator

<Serializable()> _
<DataContract()> _
Public Class ControlPanelItem
    Implements ILookUpEditItem
    <DataMember> Private _displayText As String
    Public Property DisplayText() As String Implements Forms.ILookUpEditItem.DisplayText
        Get
            Return _displayText
        End Get
        Set(ByVal value As String)
            _displayText = value
        End Set
    End Property

    <DataMember> Private _ordercode As String
    Public Property Ordercode As String
        Get
            Return _ordercode
        End Get
        Set(value As String)
            _ordercode = value
        End Set
    End Property

    Public Overrides Function Equals(obj As Object) As Boolean
        If TypeOf obj Is ControlPanelItem Then
            Dim item As ControlPanelItem = CType(obj, ControlPanelItem)
            ' Both strings must match. `And` evaluates both comparisons rather than
            ' short-circuiting. VB string `=` treats Nothing and an empty string as equal, so an
            ' item whose text is Nothing equals one whose text is "".
            Return (Ordercode = item.Ordercode And DisplayText = item.DisplayText)
        Else
            Return False
        End If
    End Function


    Public Sub New(ordercode As String, displaytext As String)
        _ordercode = ordercode
        _displayText = displaytext
    End Sub

    Public Shared Function GetControlPanelItems(linking As CrossLinking) As BindingList(Of ControlPanelItem)

        Dim whereConditions As New List(Of Data.DataConditions.Interfaces.IWhereCondition)
        ' Every query is limited to accessory rows whose control_panel column equals "display";
        ' the condition added next narrows the rows by the kind of linking.
        whereConditions.Add(New Data.DataConditions.Implementations.EqualCondition(Data.Models.ELNOLOR_AccessoriesLegacy.Column.control_panel, "display"))
        ' Only CrossLinking.DISPLAY selects "dp_display"; every other linking value falls through
        ' to "ethernet_display".
        If linking = CrossLinking.DISPLAY Then
            whereConditions.Add(New Data.DataConditions.Implementations.EqualCondition(Data.Models.ELNOLOR_AccessoriesLegacy.Column.dp_display, "dp_display"))

        Else
            whereConditions.Add(New Data.DataConditions.Implementations.EqualCondition(Data.Models.ELNOLOR_AccessoriesLegacy.Column.dp_display, "ethernet_display"))

        End If

        Dim whereCondition As Data.DataConditions.Interfaces.IWhereCondition = New Data.DataConditions.Implementations.AndCondition(whereConditions)

        ' The repository is resolved on every call, so ServiceLocator.Current must already be
        ' configured when this runs.
        Dim displayPanel = ServiceLocator.Current.GetInstance(Of Data.DataAccess.Interfaces.ITNC_AccessoriesRepository).Where(whereCondition)
        ' Rows are ordered by their sort value, which fixes the order the entries appear in; when
        ' nothing matches, an empty list is returned.
        Dim displayPanel2 As List(Of Data.Models.ELNOLOR_AccessoriesLegacy) = displayPanel.OrderBy(Function(p) p.sort).ToList()
        Dim dppanel As New BindingList(Of ControlPanelItem)
        For Each accessory In displayPanel2
            ' The identifier serves as both order code and display text, so the shown text is the
            ' raw identifier and is not translated.
            dppanel.Add(New ControlPanelItem(accessory.identifier, accessory.identifier))
        Next
        Return dppanel
    End Function

End Class
