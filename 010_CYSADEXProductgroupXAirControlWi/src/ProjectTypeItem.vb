' Wraps a project type value and a translation key as a lookup-edit item. Its display text is
' resolved through the located translating service, once on construction and again after
' deserialization. GetProjectTypeItems builds the fixed two-entry list that a form offers for
' selection.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CommonServiceLocator

Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.C02

<Serializable>
<DataContract()>
Public Class ProjectTypeItem
	Implements ILookUpEditItem
	''' <summary>
	''' DisplayText has no DataMember, so data-contract serialization leaves it out; the
	''' OnDeserialized hook below rebuilds it from UiId.
	''' </summary>
	Public Property DisplayText As String Implements ILookUpEditItem.DisplayText
	<DataMember()>
	Public Property UiId As String
	<DataMember()>
	Public Property ProjectType As XAirControlWizardProjectData.ProjectTypeEnum

	Public Sub New(_ProjectType As XAirControlWizardProjectData.ProjectTypeEnum, uiId As String)
		Me.UiId = uiId
		Me.ProjectType = _ProjectType
		Call Tranlate()
	End Sub
	Public Sub Tranlate()
		Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
		Me.DisplayText = ts.Translate(Me.UiId)
	End Sub
	<OnDeserialized>
	Friend Sub Translate(context As StreamingContext)
		Call Tranlate()
	End Sub

	''' <summary>
	''' Each call builds a new list and translates both entries again.
	''' </summary>
	Public Shared Function GetProjectTypeItems() As BindingList(Of ProjectTypeItem)
		Dim result = New BindingList(Of ProjectTypeItem) From {
			New ProjectTypeItem(XAirControlWizardProjectData.ProjectTypeEnum.X1_AIRCONTROL, "XAir_X1_AIRCONTROL"),
			New ProjectTypeItem(XAirControlWizardProjectData.ProjectTypeEnum.X2_AIRCONTROL, "XAir_X2_AIRCONTROL")
		}
		Return result
	End Function

End Class
