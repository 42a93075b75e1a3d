' Hosts the lab-control product page: it builds the layout, order code buttons, media viewer and
' silencer accessory button, and keeps them in step with one LabControlData instance. SetData runs
' first and calls SetPositionData, which rebuilds binding data and layout components and then
' subscribes to the order code's Changed and StateInitialized events. Those events and the
' layout's events end in OrderCodeChanged or RefreshAccessoriesButtonsText, which mark the data
' dirty, refresh buttons and prices and publish change messages. Silencer sub-products are
' resolved through a per-instance cache, recalculated for the requested volume flow and handed to
' the layout and the VFC calculation as delegates.
Imports System.ComponentModel
Imports System.Linq
Imports DevExpress.Utils.Extensions
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.OrderCodeBar
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.Compatibility
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.Silencers
Imports CommonServiceLocator
Imports NLog
Imports Tools.Interchange

Public Class LabControlModule
    Inherits ProductModuleBase

    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(LabControlModule).FullName)
    Private Shared ReadOnly LogType As String = "LabControlModule"

    ''' <summary>
    ''' Keyed by the complete silencer order code; it lives as long as this module instance, and a
    ''' hit returns the same object that the earlier lookup stored.
    ''' </summary>
    Private SilencerCache As New Dictionary(Of String, IProductDataBase)

    ''' <summary>
    ''' The services are resolved once here and passed on to the layout in CreateGUI; Dispose sets
    ''' them to Nothing again.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        _SettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        _TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        _NotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        _PriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()

    End Sub

    Public Property AccessoryButton As Windows.Forms.Control

    ''' <summary>
    ''' Produces one LabControlSilencerData per volume flow in each list, so a key with three flows
    ''' yields three entries, each built by the order code and flow overload.
    ''' </summary>
    Private Function GetSilencersData(ByVal Data As Dictionary(Of String, List(Of Double))) As List(Of ISilencerData)

        Dim res As New List(Of ISilencerData)

        For Each item In Data

            For Each flowVolume In item.Value

                res.Add(New LabControlSilencerData(GetSilencersData(item.Key, flowVolume), String.Empty))
            Next
        Next

        Return res

    End Function
    ''' <summary>
    ''' Builds a map with the same keys as the input; each value wraps the product resolved for that
    ''' order code at its single flow.
    ''' </summary>
    Private Function GetSilencersData(ByVal Data As Dictionary(Of String, Double)) As Dictionary(Of String, ISilencerData)

        Dim res As New Dictionary(Of String, ISilencerData)
        Dim prd As IProductDataBase

        For Each item In Data

            prd = GetSilencersData(item.Key, item.Value)
            res.Add(item.Key, New LabControlSilencerData(prd, String.Empty))
        Next

        Return res

    End Function

    ''' <summary>
    ''' Returns Nothing when the silencer provider finds no product for the code; otherwise it
    ''' returns the cached or newly fetched product, recalculated for the flow when needed.
    ''' </summary>
    Private Function GetSilencersData(ByVal OrderCode As String, ByVal VolumeFlow As Double) As IProductDataBase

        Dim res As IProductDataBase
        Dim tempVolumeFlow As Double

        If SilencerCache.ContainsKey(OrderCode) Then
            res = SilencerCache(OrderCode)
        Else

            ' The provider is looked up by the enum member's name, so the registered key must
            ' match that name exactly.
            res = ServiceLocator.Current.GetInstance(Of IModuleProvider)([Enum].GetName(GetType(Tools.Interchange.OrderCode.eProductGroupType), Tools.Interchange.OrderCode.eProductGroupType.Silencer)).GetDataByOrderCode(New SimpleOrderCode(OrderCode))
            SilencerCache(OrderCode) = res
        End If

        If res IsNot Nothing Then

            ' The incoming flow is divided by 3.6 before it is compared and stored, so 360 becomes
            ' 100.
            tempVolumeFlow = VolumeFlow / 3.6

            ' A repeat request with the same flow on a cached product skips recalculation, because
            ' the cached instance already holds the value written on the first call; a zero or NaN
            ' value always forces a new calculation.
            If res.Volumeflow.Value <> tempVolumeFlow OrElse res.Volumeflow.Value = 0 OrElse Double.IsNaN(res.Volumeflow.Value) Then

                res.Volumeflow.Value = tempVolumeFlow
                res.QuantityForCalculation = 1
                res.Quantity = 1

#If PRODUCTGROUP_SILENCERS Then
                Dim calc As New clsSilencers

                ' The quantities are set to 1 first so the calculation runs for a single unit; a
                ' failed calculation is raised as an exception rather than returning stale data.
                If calc.Calculate(res) = False Then
                    Throw New InvalidOperationException
                End If

                calc.Dispose()
#End If

            End If
            Return res

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Turns the selection parameters into a concrete order code through the series' template and
    ''' then resolves it with the caching overload. For example, thickness 50 is written as "050"
    ''' and attachment defaults to "000".
    ''' </summary>
    Private Function GetSilencersData(ByVal Series As String, ByVal InsulationThickness As Integer,
                                      ByVal NominalWidth As Integer, ByVal Length As Integer,
                                      ByVal VolumeFlow As Double, Optional attachment As String = "000") As IProductDataBase

        ' SingleOrDefault throws if two filter entries share the series; no entry gives Nothing,
        ' which is raised as an InvalidOperationException below.
        Dim filterData = (From item In SilencerFilterData.GetSilencerFilterData(Me._LabControlData.SeriesData.Series, Me._BindingData.IsFlangedAtBothEnds, Me._BindingData.HasRaisedEdgeAtBothEnds)
                          Where item.Serie = Series).SingleOrDefault

        If filterData Is Nothing Then
            Throw New InvalidOperationException
        End If

        Dim tempOrderCode As String = filterData.OrderCodeTemplate

        tempOrderCode = tempOrderCode.Replace("%Series%", Series)
        tempOrderCode = tempOrderCode.Replace("%InsulationThickness%", InsulationThickness.ToString.PadLeft(3, "0"))
        tempOrderCode = tempOrderCode.Replace("%NominalWidth%", NominalWidth.ToString)
        ' The placeholder is spelled "%Lenght%", so the template must use that same spelling or
        ' the length is never filled in.
        tempOrderCode = tempOrderCode.Replace("%Lenght%", Length.ToString)
        tempOrderCode = tempOrderCode.Replace("%Connection%", attachment)

        Return GetSilencersData(tempOrderCode, VolumeFlow)

    End Function

    ''' <summary>
    ''' Starts from the series' default order code, moves it to the "Subproduct" rule set if that
    ''' set exists, writes the size into part "02" option "01", and returns a clone of the resulting
    ''' data.
    ''' </summary>
    Private Shared Function GetSilencersVfcData(series As String, size As String) As IProductDataBase

        Dim ds = ServiceLocator.Current.GetInstance(Of IDataService)

        Dim code = ds.GetDefaultOrderCodeBySerie(series, Tools.Interchange.OrderCode.eProductGroupType.SilencersVFC.ToString)
        ' The rule set and size are changed on the order code held by code, which is then passed
        ' to GetDataBySerie.
        Dim originalOrderCode = CType(code.OriginalOrderCode, IOrderCode)
        ' Options und Spheres auf Subproduct umstellen
        For Each name As String In OCService.GetInstance.GetAllRuleSetNames(originalOrderCode)
            If name = "Subproduct" Then originalOrderCode.SetRuleSetName(name)
        Next
        originalOrderCode.GetPart("02").GetOption("01").SetCurrentSignatureValue(size, True)

        Return ds.GetDataBySerie(Of IProductData)(code, Tools.Interchange.OrderCode.eProductGroupType.SilencersVFC.ToString).CloneDataContract

    End Function

#Region "Properties"

    Private WithEvents OCButtons As ButtonDescriptions

    Private WithEvents _ModuleLayout As LabControlLayout

    Private WithEvents _LabControlData As LabControlData

    Private _BindingData As ILabControlBindingData

    Private _LayoutComponents As Dictionary(Of LabControlLayouts, ILayoutComponent)

    Private _SettingsService As ISettingsService

    Private _TranslationService As ITranslatingService

    Private WithEvents _NotificationService As INotificationService
    Private _PriceService As IPriceService

#End Region

    Public Overrides Property ProductDataObject As IProductDataBase
        Get
            Return _LabControlData
        End Get
        Set(value As IProductDataBase)
            ' Any value that is not a LabControlData, not only Nothing, is rejected with
            ' ArgumentNullException.
            Dim newValue = TryCast(value, LabControlData)
            If newValue Is Nothing Then
                Throw New ArgumentNullException(NameOf(value))
            End If

            _LabControlData = newValue
        End Set
    End Property

    Public Overrides Sub RefreshOrderCodeButtonsText()
        Me.OCButtons.SetButtonProperties(_LabControlData.NewOrdercode, False)
        UpdatePrices()
    End Sub

    ''' <summary>
    ''' The buttons are created only on the first call; later calls just refresh their text and the
    ''' prices.
    ''' </summary>
    Public Overrides Sub DisplayOrderCodeButtons(ByVal parentPanel As DevExpress.XtraEditors.XtraPanel)
        If Me.OCButtons Is Nothing Then
            Me.OCButtons = New ButtonDescriptions(Me._LabControlData.NewOrdercode)
            Me.OCButtons.CreateControls(parentPanel)
        Else
            Me.RefreshOrderCodeButtonsText()
        End If
    End Sub

    Public Overrides ReadOnly Property Thumb As Bitmap
        Get
            Return My.Resources.LabControl.VFC
        End Get
    End Property

    Public ReadOnly Property BindingData As ILabControlBindingData
        Get
            Return _BindingData
        End Get
    End Property

    Public Overrides Sub Init(ByVal parent As System.Windows.Forms.Control)

        VFCVariantCalculator.Reset()
        ' The static delegate lets the VFC calculation resolve silencers through this instance's
        ' cache; Dispose clears it again.
        VFCSilencerCalculation.GetSilencersFunction = AddressOf GetSilencersData

        MyBase.Parent = parent
        CreateGUI(Me)

    End Sub

    ''' <summary>
    ''' The layout is created and wired here, but it is added to the page only in SetPositionData.
    ''' </summary>
    Private Sub CreateGUI(ByVal parent As System.Windows.Forms.Panel)

        parent.Controls.Clear()

        Cursor = Cursors.WaitCursor
        Me.InitializeComponent(parent)

        Me._ModuleLayout = New LabControlLayout(_TranslationService, _NotificationService, _SettingsService, _PriceService)
        With _ModuleLayout
            .BringToFront()
            .Dock = DockStyle.Fill
            .Name = "ModuleLayout"
            .GetSilencersData = AddressOf GetSilencersData
        End With

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The viewer shows the first media item whose IsValid is true; if none is valid, no item is
    ''' initialized.
    ''' </summary>
    Protected Sub SetPhoto(Optional parentControl As Windows.Forms.Control = Nothing)

        Dim media = _LabControlData.GetMedia()

        _ModuleLayout.MediaViewer1.Text = _LabControlData.NewOrdercode.GetPart(0).CurrentPresentation
        _ModuleLayout.MediaViewer1.Media = media

        AddHandler _ModuleLayout.MediaViewer1.MediaViewerDisposed, AddressOf _LabControlData.HandleMediaViewerDisposed

        Dim index As Integer = 0

        For Each item In media
            If item.IsValid Then
                _ModuleLayout.MediaViewer1.InitializeMedia(index, Nothing)
                Exit For
            End If
            index += 1
        Next

    End Sub

    ''' <summary>
    ''' The order matters: the buttons and accessory text must exist before SetPositionData rebuilds
    ''' the layout and starts listening to order code events.
    ''' </summary>
    Public Overrides Sub SetData()

        DisplayOrderCodeButtons(pnlOrdercode)

        RefreshAccessoriesButtonsText()

        SetPositionData()

    End Sub

    Protected Overrides Sub SetPositionData()

        ' The handlers are removed before UpdateData so the update does not trigger
        ' OrderCodeChanged. Removing them first also keeps repeated calls from subscribing twice.
        RemoveHandler _LabControlData.NewOrdercode.Changed, AddressOf OrderCodeChanged
        RemoveHandler _LabControlData.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized

        _LabControlData.UpdateData()

        Dim fac = LabControlLayoutFactory.GetInstance

        ' Binding data has to be created before the layout components, because the factory builds
        ' the components from it.
        _BindingData = fac.GetLabControlBindingData(_LabControlData)
        _LayoutComponents = fac.GetLayoutComponents(_BindingData, _LabControlData)

        _ModuleLayout.InitGui(_LayoutComponents, _BindingData)

        SendProductDataChangedEvent(_LabControlData, Nothing)

        Me._ProductPage.Controls.Add(_ModuleLayout)

        AddHandler _LabControlData.NewOrdercode.Changed, AddressOf OrderCodeChanged
        AddHandler _LabControlData.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized

    End Sub

    Sub OCButtons_ButtonClick(ByVal sender As Object, ByVal e As ButtonDescriptions.ButtonEventArgs) Handles OCButtons.ButtonClick

        If e.Button.Part.AccessState = AccessState.Editable Then

            ' The form edits a clone, so cancelling leaves the module's order code untouched.
            Dim frmOptStandard = BuildOptionsForm(e.Button.Part)

            Dim result As DialogResult

            result = frmOptStandard.ShowDialog
            frmOptStandard.Dispose()

            If result = Windows.Forms.DialogResult.OK Then

                Dim oc = CType(OCService.GetInstance, OCService)

                ' The focused index is captured before the state is copied and the buttons
                ' refreshed, then restored so focus stays on the edited part.
                Dim buttonIndex As Integer = OCButtons.GetIndexOfFocusedButton

                ' Only the state of the edited clone is copied into the existing order code, so
                ' the instance the event handlers are attached to stays the same.
                oc.SetState(Me._LabControlData.NewOrdercode, oc.GetState(frmOptStandard.Ordercode, Nothing), Nothing)

                Me.RefreshOrderCodeButtonsText()

                Me.SetDirtyFlag()

                OCButtons.SetFocusOnButton(buttonIndex)

            End If

        End If

    End Sub

    Private Sub OrderCodeChanged(sender As IOrderCode, changes As List(Of OrdercodeChangeInfo))

        OrderCodeChanged()

    End Sub

    Private Sub OrderCodeInitialized(sender As IOrderCode)

        OrderCodeChanged()

    End Sub

    ''' <summary>
    ''' Moves the event subscriptions from the replaced order code to the new one, so only the
    ''' current code drives updates.
    ''' </summary>
    Private Sub OrderCodeUpdated(oldOrdercode As CYSADEX.Core.Model.IOC.IOrderCode, newOrdercode As CYSADEX.Core.Model.IOC.IOrderCode) Handles _LabControlData.OrdercodeUpdated

        RemoveHandler oldOrdercode.Changed, AddressOf OrderCodeChanged
        RemoveHandler oldOrdercode.StateInitialized, AddressOf OrderCodeInitialized

        OrderCodeChanged()

        AddHandler newOrdercode.Changed, AddressOf OrderCodeChanged
        AddHandler newOrdercode.StateInitialized, AddressOf OrderCodeInitialized

    End Sub

    Private Sub SendOrderCodeChangedEvent()

        If Not IsDisposed Then

            Dim oc = New CYSADEX.Core.ProductData.OrderCodeWrapper(Me.ProductDataObject.OrderCode)

            _NotificationService.Publish(New OrderCodeChangedMessage(oc))
        End If

    End Sub

    ''' <summary>
    ''' Buttons and the dirty flag are updated every time; publishing is skipped while the layout
    ''' sets BlockMessages, but accessory selections are still refreshed.
    ''' </summary>
    Private Sub OrderCodeChanged()

        DisplayOrderCodeButtons(pnlOrdercode)
        SetDirtyFlag()

        If _ModuleLayout.BlockMessages = False Then
            SendOrderCodeChangedEvent()
            SendProductDataChangedEvent(Me.ProductDataObject, Nothing)
        End If

        _LabControlData.SpezificData.UpdateAccessorySelections()

    End Sub

    Private Function BuildOptionsForm(ByVal clickedPart As IOrderCodePart) As frmOptionStandard

        Dim frmOptStandard As New frmOptionStandard
        Dim formOrdercode As IOrderCode = Nothing

        formOrdercode = CType(CType(_LabControlData.NewOrdercode, ICloneable).Clone(), IOrderCode)

        frmOptStandard.Ordercode = formOrdercode

        ' The clicked part is looked up by key in the clone, so the form's layout refers to the
        ' copy and not to the live order code.
        Dim parts = CType(OCService.GetInstance, OCService).GetFormOptionsLayoutParts(formOrdercode.GetPart(clickedPart.Key), formOrdercode)

        frmOptStandard.Init(parts, Nothing, False)

        Return frmOptStandard

    End Function

    Protected Overrides Sub SetHelpKeywordForSelectedTabPage()

    End Sub

#Region "Methods for the personal Layout"

    Private Sub ModuleLayout_RefreshOrderCodeButtons() Handles _ModuleLayout.RefreshOrderCodeButtons

        Me.RefreshOrderCodeButtonsText()
        Me.SetPhoto(_ModuleLayout.grpMediaControl)

    End Sub

    ''' <summary>
    ''' Works out the connection code from part "03" and the binding flags before building the
    ''' silencer. Any exception raised while building or applying the selection is caught here and
    ''' not passed on.
    ''' </summary>
    Private Sub ModuleLayout_SelectionWithSilencer(ByVal series As String, insulationThickness As Integer, nominalWidth As Integer, length As Integer, volumeFlow As Double) Handles _ModuleLayout.SelectionWithSilencer

        Try
            Dim connection = "000"
            Dim part As IOrderCodePart = _LabControlData.NewOrdercode.GetPart("03")

            ' A "D2" signature wins over the flags, giving "VD2"; otherwise flanged ends give
            ' "VF2", raised edges give "BK2", and anything else keeps "000". Without part "03",
            ' the result is always "000".
            If part IsNot Nothing Then
                If part.GetOption("01").CurrentSignature.SignaturKey = "D2" Then
                    connection = "VD2"
                ElseIf _BindingData.IsFlangedAtBothEnds Then
                    connection = "VF2"
                ElseIf _BindingData.HasRaisedEdgeAtBothEnds Then
                    connection = "BK2"
                End If
            End If

            Dim silencerData = GetSilencersData(series, insulationThickness, nominalWidth, length, volumeFlow, connection)

            _LabControlData.SetSilencerData(New LabControlSilencerData(silencerData, "SubPosition"))

            RefreshAccessoriesButtonsText()
            SetDirtyFlag()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ModuleLayout_SelectionWithVfcSilencer(ByVal series As String, size As String) Handles _ModuleLayout.SelectionWithVFCSilencer

        Try

            ' The VFC silencer is built from series and size only; no volume flow or cache is
            ' involved.
            _LabControlData.SetSilencerData(New LabControlSilencerData(GetSilencersVfcData(series, size), "SubPosition"))
            RefreshAccessoriesButtonsText()
            SetDirtyFlag()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Clearing the silencer data makes the accessory button show the "without silencer" text.
    ''' </summary>
    Private Sub ModuleLayout_SelectionWithoutSilencer() Handles _ModuleLayout.SelectionWithoutSilencer

        _LabControlData.SetSilencerData(Nothing)
        RefreshAccessoriesButtonsText()
        SetDirtyFlag()

    End Sub

    Private Sub ModuleLayout_AccessoryAdded() Handles _ModuleLayout.AccessoryAdded
        UpdatePrices()
    End Sub

#End Region

    Public Overrides Sub InitAccessoriesButtonToolTipps()

        If _LabControlData.CanHaveSilencer() Then
            ' The tooltip array is rebuilt only when it is missing or does not hold exactly one
            ' entry, so repeated calls do not add more tooltips.
            If ttpAccessories Is Nothing OrElse ttpAccessories.Length <> 1 Then

                ReDim ttpAccessories(0)
                ttpAccessories(0) = New ToolTip

                ' Adding the tooltip to Components ties its disposal to the module.
                Me.Components.Add(ttpAccessories(0))

                With ttpAccessories(0)
                    ' After disposal the translating service may be set to Nothing, so the
                    ' untranslated text is used instead.
                    .SetToolTip(pbtAccessories(0), If(Not IsDisposed, _TranslationService.Translate("Select silencer"), "Select silencer"))
                    .AutoPopDelay = 10000
                    .InitialDelay = 100
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' The button text logic matches GetAccessoriesButtonsText, so the two must change together.
    ''' Photo and prices are refreshed even when no silencer is possible.
    ''' </summary>
    Private Sub RefreshAccessoriesButtonsText()

        If _LabControlData.CanHaveSilencer() Then

            Dim txt = $"{If(Not IsDisposed, _TranslationService.Translate("silencer"), "silencer")}: "

            If _LabControlData.SilencerData Is Nothing Then
                ' _accessoryButton is the backing field of the AccessoryButton auto-property,
                ' since the names differ only in case.
                _accessoryButton.Text = txt & If(Not IsDisposed, _TranslationService.Translate("without silencer"), "without silencer")
            Else
                _accessoryButton.Text = txt & _LabControlData.SilencerData.OrderCode
            End If
        End If

        SetPhoto(_ModuleLayout.grpMediaControl)

        UpdatePrices()

    End Sub

    ''' <summary>
    ''' Returns an empty string when the product cannot have a silencer.
    ''' </summary>
    Public Function GetAccessoriesButtonsText() As String

        If _LabControlData.CanHaveSilencer Then

            Dim txt = $"{If(Not IsDisposed, _TranslationService.Translate("silencer"), "silencer")}: "

            If _LabControlData.SilencerData Is Nothing Then
                txt &= If(Not IsDisposed, _TranslationService.Translate("without silencer"), "without silencer")
            Else
                txt &= _LabControlData.SilencerData.OrderCode
            End If

            Return txt
        Else
            Return String.Empty
        End If

    End Function

#Region " IDisposable Support "
    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Private myRessourcesDisposed As Boolean = False
    ''' <summary>
    ''' The flag makes repeated calls harmless. Any exception is logged, and the base Dispose still
    ''' runs in Finally.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not Me.myRessourcesDisposed Then
                If disposing Then
                    If _LabControlData IsNot Nothing Then

                        ' Detaching from the order code before dropping the data reference stops
                        ' its events from calling back into a disposed module.
                        RemoveHandler _LabControlData.NewOrdercode.Changed, AddressOf OrderCodeChanged
                        RemoveHandler _LabControlData.NewOrdercode.StateInitialized, AddressOf OrderCodeInitialized
                        _LabControlData = Nothing
                    End If

                    If _ModuleLayout IsNot Nothing Then
                        _ModuleLayout.Dispose()
                        _ModuleLayout = Nothing
                    End If

                    _NotificationService = Nothing
                    _PriceService = Nothing
                    _TranslationService = Nothing
                    _SettingsService = Nothing

                    ' Clearing the static delegate stops the shared VFC calculation from calling
                    ' back into this module after disposal.
                    Common.VFCSilencerCalculation.GetSilencersFunction = Nothing

                    ' Bereinigungscode hier: lokale Ressourcen freigeben
                    OCButtons = Nothing

                End If

            End If
            Me.myRessourcesDisposed = True
        Catch ex As Exception
            Log.Error(ex)
        Finally
            MyBase.Dispose(disposing)
        End Try

    End Sub

#End Region

    Private Sub SetDirtyFlag()

        _LabControlData.IsDirty = True

    End Sub

    ''' <summary>
    ''' UI changes in the layout go through the same update path as order code changes.
    ''' </summary>
    Private Sub _ModuleLayout_UIChanged(labControlLayout As LabControlLayout) Handles _ModuleLayout.UIChanged

        OrderCodeChanged()

    End Sub

End Class
