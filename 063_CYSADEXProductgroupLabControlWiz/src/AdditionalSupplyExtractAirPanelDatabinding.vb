' Binds a wizard panel to the additional supply/extract air devices held in the wizard data. It
' exposes the selected device's settings and the panel's fixed or derived visibility, enablement
' and label values. While no device is selected, the current-item getters fall back to defaults
' and the setters do nothing, so the panel can bind before a selection exists. Property changes on
' the selected device arrive through OnSupplyExtractAirDataChanged, which re-raises notifications
' for dependent panel properties or triggers a recalculation. Order-code matching and series
' mapping adjust the base behaviour for the "DummySerieLab" and "-2014" series names.
Imports System.ComponentModel
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Services
Public Class AdditionalSupplyExtractAirPanelDatabinding
    Inherits AbstractSystemRelevantPanelDatabinding(Of AdditionalSupplyExtractAirData)

#Region "Public#Properties"

    ''' <summary>
    ''' The panel's item list is the wizard data's own collection of additional supply/extract air
    ''' devices, so edits made through the panel land directly in the wizard's model.
    ''' </summary>
    Public Overrides ReadOnly Property SupplyExtractAirItems As IEnumerable(Of AdditionalSupplyExtractAirData)
        Get
            Return Me._WizardData.AdditionalSupplyExtractAirDevices
        End Get
    End Property

#Region "CurrentProperties"
    Public Overrides Property VolumeflowType As VolumeflowTypeData
        Get
            ' With no device selected the panel shows VolumeflowTypeData.DefaultValue; once a
            ' device is selected, its own value is read and written.
            Return If(_CurrentSupplyExtractAirItem Is Nothing, VolumeflowTypeData.DefaultValue, _CurrentSupplyExtractAirItem.VolumeflowType)
        End Get
        Set(ByVal value As VolumeflowTypeData)
            If _CurrentSupplyExtractAirItem IsNot Nothing Then _CurrentSupplyExtractAirItem.VolumeflowType = value
        End Set
    End Property

    Public Overrides Property ConnectionType As ConnectionTypeData
        Get
            ' The fallback connection type depends on the room's system, so an empty panel can
            ' show different defaults for different rooms.
            Return If(_CurrentSupplyExtractAirItem Is Nothing, ConnectionTypeData.DefaultValue(_RoomData.System), _CurrentSupplyExtractAirItem.ConnectionType)
        End Get
        Set(ByVal value As ConnectionTypeData)
            If _CurrentSupplyExtractAirItem IsNot Nothing Then _CurrentSupplyExtractAirItem.ConnectionType = value
        End Set
    End Property

    Public Overrides Property ExtItemSelectionType As ExtItemSelectionData
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing, ExtItemSelectionData.DefaultValue, _CurrentSupplyExtractAirItem.ExtItemSelectionType)
        End Get
        Set(ByVal value As ExtItemSelectionData)
            If _CurrentSupplyExtractAirItem IsNot Nothing Then
                _CurrentSupplyExtractAirItem.ExtItemSelectionType = value
            End If
        End Set
    End Property

    Public Overrides Property ThirdPartyItem() As String
        Get
            Return If(_CurrentSupplyExtractAirItem Is Nothing, String.Empty, _CurrentSupplyExtractAirItem.ThirdPartyItem)
        End Get
        Set(ByVal value As String)
            If _CurrentSupplyExtractAirItem IsNot Nothing Then
                _CurrentSupplyExtractAirItem.ThirdPartyItem = value
                ' The third-party item text can change the results, so the selected device
                ' recalculates right after the new text is stored; nothing happens while no device
                ' is selected.
                CurrentSupplyExtractAirItem.recalculate()
            End If
        End Set
    End Property

#End Region

#Region "Visibility"
    Public Overrides ReadOnly Property IsDeviceFunctionsVisible As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeflowTypeVisible As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsExtItemTextVisible As Boolean
        Get
            ' True only when the selection type is THIRDPARTYITEM, and a missing selection type
            ' counts as hidden; OnSupplyExtractAirDataChanged re-raises this property whenever
            ' ExtItemSelectionType changes.
            If _CurrentSupplyExtractAirItem.ExtItemSelectionType IsNot Nothing Then
                Return _CurrentSupplyExtractAirItem.ExtItemSelectionType.Equals(ExtItemSelectionData.THIRDPARTYITEM)
            End If
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeflowEmergeVisible As Boolean
        Get
            ' Emergency and standby volume flow inputs are shown only when the flow is not
            ' constant, matching the SOMETIMES values that VolumeflowEmergeVisibility and
            ' VolumeflowStandbyVisibility return below.
            Return Not HasConstantVolumeFlow
        End Get
    End Property

    Public Overrides ReadOnly Property IsVolumeflowStandbyVisible As Boolean
        Get
            Return Not HasConstantVolumeFlow
        End Get

    End Property

#End Region

#Region "Visibility"

    ''' <summary>
    ''' Fixed visibility categories per panel area; the emergency, standby and external item text
    ''' areas are marked SOMETIMES, and their Is...Visible properties above decide at run time.
    ''' </summary>
    Public Overrides ReadOnly Property CompleteShutOffVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES
        End Get
    End Property

    Public Overrides ReadOnly Property ExternalExtractSupplyInfoVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overrides ReadOnly Property QuantityVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overrides ReadOnly Property DataFilterMiddleVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overrides ReadOnly Property ResultGridVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overrides ReadOnly Property ConnectionTypeVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overrides ReadOnly Property DeviceFunctionsVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
        End Get
    End Property

    Public Overrides ReadOnly Property SupplyExtractAirTypeVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overrides ReadOnly Property VolumeflowTypeVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overrides ReadOnly Property ExtItemSelectionVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS

        End Get
    End Property

    Public Overrides ReadOnly Property PaValueVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
        End Get
    End Property

    Public Overrides ReadOnly Property VolumeflowEmergeVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES
        End Get
    End Property

    Public Overrides ReadOnly Property VolumeflowStandbyVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES
        End Get
    End Property

    Public Overrides ReadOnly Property ExtItemTextVisibility As ISupplyExtractAirPanelDatabinding.Visibility
        Get
            Return ISupplyExtractAirPanelDatabinding.Visibility.SOMETIMES
        End Get
    End Property

#End Region

#Region "Enabled"

    Public Overrides ReadOnly Property IsConnectionTypeEnabled As Boolean
        Get
            ' Connection type is editable only while the edit area is enabled and the volume flow
            ' is variable; a VolumeflowType change re-raises this property so the control
            ' refreshes.
            Return IsEditAreaEnabled AndAlso HasVariableVolumeFlow
        End Get
    End Property

    Public Overrides ReadOnly Property IsExtItemSelectionEnabled As Boolean
        Get
            Return IsEditAreaEnabled

        End Get
    End Property
#End Region

#Region "Content"

    Public Overrides ReadOnly Property ItemSelectionLabelText As String
        Get
            Return "UIControllerSupply/Extract"
        End Get
    End Property

    Public Overrides ReadOnly Property NameGroupText As String
        Get
            Return "Supply air/Extract air name"
        End Get
    End Property

#End Region

#End Region

#Region "Constructor"

    Public Sub New(ByVal wizard As LabControlWizardData)
        MyBase.New(wizard)
        ' When the result grid already has rows, it is kept only if the first cell of the first
        ' row contains "-2014" and is reset otherwise; for example, a first cell "X-2014" keeps
        ' the rows, while "X" clears them.
        If ResultGrid IsNot Nothing AndAlso ResultGrid.Rows.Count > 0 AndAlso Not CStr(ResultGrid.Rows(0).ItemArray(0)).Contains("-2014") Then
            ResultGrid.Reset()
        End If
    End Sub

#End Region

#Region "Protected#Methods"

    Protected Overrides Sub OnSupplyExtractAirDataChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        ' Base handling runs first, then the switch adds the notifications and recalculations
        ' specific to this panel.
        MyBase.OnSupplyExtractAirDataChanged(sender, e)
        Select Case e.PropertyName
            Case "VolumeflowType"
                ' A new volume flow type changes whether connection type is editable and which of
                ' the three volume flow fields and labels apply, so all of them are re-raised for
                ' the bindings to re-read.
                RaisePropertyChangedEvent("IsConnectionTypeEnabled")
                RaisePropertyChangedEvent("IsVolumeflow1Visible")
                RaisePropertyChangedEvent("IsVolumeflow2Visible")
                RaisePropertyChangedEvent("IsVolumeflow3Visible")
                RaisePropertyChangedEvent("VolumeFlow1Label")
                RaisePropertyChangedEvent("VolumeFlow2Label")
                RaisePropertyChangedEvent("VolumeFlow3Label")
            Case "SupplyExtractAirType"
                ' A changed supply/extract type leads to a recalculation of the selected device
                ' rather than to extra notifications.
                CurrentSupplyExtractAirItem.recalculate()

            Case "ExtItemSelectionType"

                RaisePropertyChangedEvent("IsExtItemTextVisible")
            Case "OrderCode"
                If OrderCode IsNot Nothing AndAlso OrderCode.Serie <> "DummySerieLab" Then

                End If

        End Select
    End Sub

#End Region

#Region "Public#OverrideMethods"

    Public Overrides Function createSupplyExtractAirData(ByVal roomData As RoomData) As AdditionalSupplyExtractAirData
        ' Creates a new device of this panel's type for the given room.
        Return New AdditionalSupplyExtractAirData(roomData)
    End Function
    Public Overrides ReadOnly Property ResultGridStatus As String
        Get
            ' Picks the result grid message. Incomplete information yields the third-party prompt
            ' when THIRDPARTYITEM is selected and "CompleteVolumeFlowInformation" otherwise. Any
            ' other status yields "NoMatchingResultAvailable".
            If _CurrentSupplyExtractAirItem.ResultGridStatus.Equals(AbstractSupplyExtractAirData.ResultGridStatusType.INCOMPLETEINFORMATION) Then
                If ExtItemSelectionType IsNot Nothing AndAlso ExtItemSelectionType.Equals(ExtItemSelectionData.THIRDPARTYITEM) Then
                    Return "Please enter the third party item"
                End If
                Return "CompleteVolumeFlowInformation"
            Else
                Return "NoMatchingResultAvailable"
            End If
        End Get
    End Property

    Default Public Overrides ReadOnly Property DoesOrderCodeMatch(series As String, dimension As String, Optional supplyExtractAirType As String = Nothing) As Boolean
        Get


            ' For "DummySerieLab" only the series name is compared; dimension and supply/extract
            ' type are ignored.
            If series.Equals("DummySerieLab") Then

                Return (Not OrderCode Is Nothing AndAlso OrderCode.Serie.Equals(series))

            End If


            ' Other series must also match the selected device's dimension, and the caller's
            ' supplyExtractAirType must equal the presentation of option "01" in order-code part
            ' "15". The null-conditional chain yields Nothing when that part or option is absent.
            ' Because VB string "=" treats Nothing like an empty string, an omitted type argument
            ' still matches in that case.
            Return Not OrderCode Is Nothing AndAlso OrderCode.Serie.Equals(series) AndAlso _
                dimension.Equals(_CurrentSupplyExtractAirItem.Dimension) AndAlso _
                supplyExtractAirType = OrderCode?.GetPart("15")?.GetOption("01")?.CurrentSignature.Presentation
        End Get
    End Property

#End Region

#Region "OverrideMethods"
    Public Overrides Function getMappedSeries() As String
        ' Series containing "-Vari-2014" keep the base mapping unchanged; every other series has
        ' "-2014" removed from the base result, so "X-2014" becomes "X".
        If OrderCode.Serie.Contains("-Vari-2014") Then
            Return MyBase.getMappedSeries()
        Else
            Return MyBase.getMappedSeries().Replace("-2014", String.Empty)

        End If

    End Function

#End Region

End Class
