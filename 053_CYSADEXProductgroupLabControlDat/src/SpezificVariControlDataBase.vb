' Implements the variable-control behaviour shared by the series classes: controller and actuator
' names looked up from legacy component rows, volume-flow flags, a control mode, and a silencer
' accessory group. Each constructor finishes by building the accessory data, which registers a
' "Silencers" group holding one entry and selects it. SetSilencer later rewrites that entry in
' place to carry the chosen silencer or to revert to "SilencerNone". GetAccessoryData hands out
' that same object. Controller and Actuator run the same query and matching rule, so both names
' come from the same component row.
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.UI
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports Tools

<Serializable()> _
<System.Runtime.Serialization.DataContract()> _
Public MustInherit Class SpezificVariControlDataBase
    Inherits SpezificLabDataBase


    Public Sub New(ordercode As Model.IOC.IOrderCode, isSubPosition As Boolean)
        MyBase.New(ordercode, isSubPosition)
        ' Runs after the base constructor, so with the four-argument form the part "08" defaults
        ' are already set. Overridable members called from here run before any derived constructor
        ' body, so overrides must not rely on fields set there.
        CreateAcccessoryData()
    End Sub

    Public Sub New(ordercode As Model.IOC.IOrderCode, isSubPosition As Boolean, defaultVmin As Double, defaultVmax As Double)
        MyBase.New(ordercode, isSubPosition, defaultVmin, defaultVmax)
        CreateAcccessoryData()
    End Sub

    Public Overrides ReadOnly Property HasControllerComponent As Boolean
        Get
            Return MyBase.HasControllerComponent
        End Get
    End Property

    Private Function GetControlComponent() As LabControlComponentData
        Return Nothing
    End Function


    ''' <summary>
    ''' Queries the component rows for the current series alias and takes the first match in
    ''' returned order. A row matches when its ControlComponent equals the presentation of part "04"
    ''' option "01" and its SignalOption is either empty or contains the presentation of part "05"
    ''' option "01". That row's translated controller is returned, or an empty string when no row
    ''' matches. Each read runs the query again.
    ''' </summary>
    Public Overrides ReadOnly Property Controller As String
        Get
            Dim controllerName As String = String.Empty
            Dim ts = ServiceLocator.Current.GetInstance(Of ITranslatingService)

            Dim listselect As IEnumerable(Of CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy) = Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition(New IWhereCondition() {
                                                   New EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.SerieAlias)}))

            For Each comp In listselect
                If comp.ControlComponent = _newOrdercode.GetPart("04").GetOption("01").CurrentPresentation And comp.SignalOption = "" Then
                    controllerName = ts.Translate(comp.Controller)
                    Exit For
                End If

                If comp.ControlComponent = _newOrdercode.GetPart("04").GetOption("01").CurrentPresentation AndAlso comp.SignalOption.Contains(_newOrdercode.GetPart("05").GetOption("01").CurrentPresentation) Then
                    controllerName = ts.Translate(comp.Controller)
                    Exit For
                End If
            Next

            Return controllerName
        End Get
    End Property

    ''' <summary>
    ''' Uses the same row selection as Controller and returns the matching row's translated
    ''' actuator.
    ''' </summary>
    Public Overrides ReadOnly Property Actuator As String
        Get
            Dim actuatorName As String = String.Empty
            Dim ts = ServiceLocator.Current.GetInstance(Of ITranslatingService)

            Dim listselect As IEnumerable(Of CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy) = Zalnero.GetLegacy_VFC_ComponentsForSeries(New AndCondition(New IWhereCondition() {
                                                   New EqualCondition(CYSADEX.Data.Models.VFC_ComponentsForSeriesLegacy.Column.Series, _newOrdercode.SerieAlias)}))

            For Each comp In listselect
                If comp.ControlComponent = _newOrdercode.GetPart("04").GetOption("01").CurrentPresentation And comp.SignalOption = "" Then
                    actuatorName = ts.Translate(comp.Actuator)
                    Exit For
                End If

                If comp.ControlComponent = _newOrdercode.GetPart("04").GetOption("01").CurrentPresentation AndAlso comp.SignalOption.Contains(_newOrdercode.GetPart("05").GetOption("01").CurrentPresentation) Then
                    actuatorName = ts.Translate(comp.Actuator)
                    Exit For
                End If
            Next

            Return actuatorName
        End Get
    End Property

    Public Overrides ReadOnly Property CanHaveAccessories As Boolean
        Get
            Return False
        End Get
    End Property

#Region "Accessory"
    Protected WithEvents _AccessoryData As IAccessoryData
    Protected _SilencerId As Integer
    Protected _SilencerSelectionId As Integer

    ''' <summary>
    ''' Registers groups through the overridable AddAcccessoryData before storing the object, then
    ''' applies the default selection.
    ''' </summary>
    Protected Overridable Sub CreateAcccessoryData()
        Dim accessoryData = New AccessoryDataBase()

        AddAcccessoryData(accessoryData)

        _AccessoryData = accessoryData

        UpdateAccessorySelections()
    End Sub

    ''' <summary>
    ''' The ids returned by AddGroup and AddAccessory are kept so SetSilencer and
    ''' SetDefaultOrPreSelections can find the group and its entry later.
    ''' </summary>
    Protected Overridable Sub AddAcccessoryData(accessoryData As IAccessoryData)
        _SilencerId = accessoryData.AddGroup("Silencers", False)
        _SilencerSelectionId = accessoryData.AddAccessory("SilencerNone", Nothing, _SilencerId, IAccessory.InfoType.None, 1)
    End Sub

    Public Overrides Sub UpdateAccessorySelections()
        ' Clearing the WithEvents field detaches any handlers bound through Handles clauses while
        ' the selection changes. Reassigning it attaches them again, so they do not react to this
        ' programmatic update.
        Dim accessoryData = DirectCast(_AccessoryData, IAccessoryData)
        _AccessoryData = Nothing
        SetDefaultOrPreSelections(accessoryData)
        _AccessoryData = accessoryData
    End Sub

    ''' <summary>
    ''' Selects the silencer entry by its stored index, so every refresh sets the group back to that
    ''' entry.
    ''' </summary>
    Protected Overridable Sub SetDefaultOrPreSelections(accessoryData As IAccessoryData)
        accessoryData.Groups.ElementAtOrDefault(_SilencerId).SelectedIndex = _SilencerSelectionId
    End Sub

    Public Overrides Function GetAccessoryData() As IAccessoryData
        Return _AccessoryData
    End Function
#End Region

    Public Overrides ReadOnly Property HasConstantVolumeFlow As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property HasControllerOutput As Boolean

        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property HasVolumeFlow As Boolean

        Get
            ' True unless part "08" as a whole is unchecked.
            Return Not (_newOrdercode.GetPart("08").AccessState = Model.Enumeration.AccessState.Unchecked)
        End Get
    End Property

    ''' <summary>
    ''' Only the entry registered as "SilencerNone" is modified. Its name becomes the silencer order
    ''' code and its order code a wrapper around the silencer's own order code; passing Nothing
    ''' resets both.
    ''' </summary>
    Public Overrides Sub SetSilencer(SilencerData As LabControlSilencerData)
        If SilencerData Is Nothing = True Then
            _AccessoryData.Groups(_SilencerId).Accessories(_SilencerSelectionId).Name = "SilencerNone"
            _AccessoryData.Groups(_SilencerId).Accessories(_SilencerSelectionId).Ordercode = Nothing
        Else
            _AccessoryData.Groups(_SilencerId).Accessories(_SilencerSelectionId).Name = SilencerData.OrderCode
            _AccessoryData.Groups(_SilencerId).Accessories(_SilencerSelectionId).Ordercode = New OrderCodeWrapper(SilencerData.SilencerData.OrderCode)
        End If
    End Sub

    Public Overrides ReadOnly Property ControlMode As String
        Get
            Dim mode As String
            Dim ts = ServiceLocator.Current.GetInstance(Of ITranslatingService)
            ' Only the "BM0-J6" presentation of part "04" option "01" yields a mode text; any
            ' other presentation gives an empty string.
            If _newOrdercode.GetPart("04").GetOption("01").CurrentPresentation = "BM0-J6" Then
                mode = ts.Translate("BM0-J6_Connection")
            Else
                mode = String.Empty
            End If

            Return mode

        End Get
    End Property


End Class
