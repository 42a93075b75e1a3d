' Hosts the XCube product page, a user control that hands one shared XCubeData object to its
' input, option, air, heater/cooler, humidifier, result and acoustic child controls and runs
' calculations from that object. Me_Load binds the data, initializes the controls, subscribes to
' settings messages and control events, clears the result and runs a first calculation. Option
' drop-down changes are written into the original order code and published, and OnOrderCodeChanged
' copies order code options back into XCubeOptionsData. Input edits either clear the result at
' once or mark the data dirty, so that closing a drop-down clears it.
Imports DevExpress.XtraEditors
Imports System.Reflection
Imports System.ComponentModel
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms.Controls.MediaViewer
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.XCube.Data
Imports CYSADEX.Data
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataAccess.Interfaces
Imports NLog
Imports CommonServiceLocator
Imports CYSADEX.Productgroup.XCube.Data.Calculator
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Model.IOC
Imports Tools.Interchange

<ToolboxItem(False)>
Partial Public Class XCubeProductPage
    Inherits UserControl

    ''' <summary>
    ''' Shared NLog logger named after the class's full name. LogTypeName is the short class name
    ''' that the older methods pass as the first trace placeholder; the later methods format the
    ''' runtime type name instead.
    ''' </summary>
    Private Shared ReadOnly Log As Logger = LogManager.GetLogger(GetType(XCubeProductPage).FullName)
    Private Shared ReadOnly LogTypeName As String = NameOf(XCubeProductPage)
    ''' <summary>
    ''' The single product data object shared by the page and every child control. Only the
    ''' parameterized constructor sets it, so a page built with the parameterless constructor has no
    ''' data.
    ''' </summary>
    Private _XCubeData As XCubeData
    ''' <summary>
    ''' Gates the info dialogs in ResolveRoofFeetDependencies. Me_Load sets it to True, and
    ''' ShowInfoDialog sets it to False once the user ticks the dialog's checkbox.
    ''' </summary>
    Private _showInfDialog As Boolean
    ''' <summary>
    ''' Value table rows for the efficiency graph. The field starts as an empty list, so
    ''' GetEfficencyData produces no curves, and does not fail, until InitializeMediaViewer loads
    ''' the rows from the repository.
    ''' </summary>
    Private _xcubeValues As IEnumerable(Of XCube_VWerteLegacy) = New List(Of XCube_VWerteLegacy)

    ''' <summary>
    ''' Orders results ascending by XCubeType for SortResults. List.Sort is not stable, so results
    ''' with equal types may end up in any relative order.
    ''' </summary>
    Private Shared Function CompareXCubeResult(ByVal result1 As XCubeResult, ByVal result2 As XCubeResult) As Integer
        Return result1.XCubeType.CompareTo(result2.XCubeType)
    End Function

    ''' <summary>
    ''' Returns the shared data object. There is no setter: the instance is fixed by the constructor
    ''' and the same reference goes to every child control in InitializeDataBinding.
    ''' </summary>
    Public ReadOnly Property XCubeData() As XCubeData
        Get
            Return _XCubeData
        End Get
    End Property

    ''' <summary>
    ''' Switches the roof and feet info dialogs on or off; the backing field shows where it is
    ''' changed.
    ''' </summary>
    Public Property ShowInfDialog() As Boolean
        Get
            Return _showInfDialog
        End Get
        Set(ByVal value As Boolean)
            _showInfDialog = value
        End Set
    End Property

    ''' <summary>
    ''' Parameterless constructor used by the designer. It leaves XCubeData unset, so only the other
    ''' constructor produces a page that can load and calculate.
    ''' </summary>
    Public Sub New()
        'To avoid any exception when opening the product page in the designer, 
        'verify whether the control resides in a design time scenario. 
        'Do not write code after the call of the InitializeComponent() method. 
        'Write the code in the Me_Load method when your code has to be executed after the call of the InitializeComponent() method.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Log.Trace("{0}.{1}: {2}.", LogTypeName, MethodBase.GetCurrentMethod().Name, "Enter constructor without parameter")
        'This call is required by the designer.
        InitializeComponent()
        'This call add any initialization after the InitializeComponent() call.
        Log.Trace("{0}.{1}: {2}.", LogTypeName, MethodBase.GetCurrentMethod().Name, "Exit constructor without parameter")

    End Sub

    ''' <summary>
    ''' Runtime constructor. It stores the data before InitializeComponent and sets the device
    ''' configuration caption after it, because the group control only exists once the designer code
    ''' has run.
    ''' </summary>
    Public Sub New(ByVal data As XCubeData)

        'To avoid any exception when opening the product page in the designer, 
        'verify whether the control resides in a design time scenario. 
        'Do not write code after the call of the InitializeComponent() method. 
        'Write the code in the Me_Load method when your code has to be executed after the call of the InitializeComponent() method.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)

        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        'Set data object
        _XCubeData = data

        'This call is required by the designer.
        InitializeComponent()
        'This call add any initialization after the InitializeComponent() call.
        grbHeatRecoveryOperationgSideDropDown.Text = translator.Translate("Device configuration")

        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)

    End Sub

    ''' <summary>
    ''' Load runs the setup in a fixed order. Child controls receive the data before they are
    ''' initialized, and event handlers are attached only after initialization, so setup does not
    ''' trigger them. Results are cleared and the dirty flag reset before the first calculation.
    ''' </summary>
    Protected Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        'To avoid any exception when opening the product page in the designer, 
        'verify whether the control resides in a design time scenario. 
        'Do not write code after the call of the InitializeComponent() method. 
        'Write the code in the Me_Load method when your code has to be executed after the call of the InitializeComponent() method.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)

        ' Connect the controls to its data source
        InitializeDataBinding()

        InitializeControls()
        AddEventHandler()
        ResetResult()

        ' ResetResult does not touch IsDirty, so the flag is cleared here to start the page
        ' unedited.
        Me.SetDirtyFlag(False)

        ' Dialogs are allowed again on every load, even if the user switched them off earlier.
        ShowInfDialog = True

        ' Runs the initial calculation without the busy indicator. The sender is the Load sender,
        ' not calculateButton, so getResultListIndex restores the row of the project's saved
        ' selection instead of the row with the best energy label.
        OnCalculateButtonClickExtracted(sender, False)

        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Subscribes to the four global settings messages through the notification service, and
    ''' attaches the volume flow ratio check and the two accessory events of XCubeData.
    ''' RemoveEventHandler detaches exactly this set.
    ''' </summary>
    Private Sub AddEventHandler()
        'To avoid any exception when opening the product page in the designer, 
        'verify whether the control resides in a design time scenario. 
        'Do not write code after the call of the InitializeComponent() method. 
        'Write the code in the Me_Load method when your code has to be executed after the call of the InitializeComponent() method.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        'to decouple the data object from the GUI, use this eventhandler
        notificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
        notificationService.AddSubscriber(Of SystemOfUnitsChangedMessage)(AddressOf OnSystemOfUnitsChanged)
        notificationService.AddSubscriber(Of PriceSettingsChangedMessage)(AddressOf OnPriceSettingsChanged)
        notificationService.AddSubscriber(Of MarketAreaChangedMessage)(AddressOf OnMarketAreaChanged)

        ' Both volume flow inputs share one validator, because the ratio check always compares
        ' supply against extract, whichever of the two was edited.
        AddHandler xcubeInputControl.supplyAirVolumeflowInputControl.Validating, AddressOf InputControl_ValidatingVfQuotient
        AddHandler xcubeInputControl.extractAirVolumeflowInputControl.Validating, AddressOf InputControl_ValidatingVfQuotient
        AddHandler XCubeData.AccessoriesChanged, AddressOf Me.OnAccessoriesChanged
        AddHandler XCubeData.XCubeAccessoryChanged, AddressOf OnXCubeAccessoryChanged
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Undoes AddEventHandler. RemoveSubscriber(Me) drops all four message subscriptions in one
    ''' call, while each .NET event must be removed separately with the same delegate that was
    ''' added.
    ''' </summary>
    Private Sub RemoveEventHandler()
        'To avoid any exception when opening the product page in the designer, 
        'verify whether the control resides in a design time scenario. 
        'Do not write code after the call of the InitializeComponent() method. 
        'Write the code in the Me_Load method when your code has to be executed after the call of the InitializeComponent() method.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()

        notificationService.RemoveSubscriber(Me)
        RemoveHandler xcubeInputControl.supplyAirVolumeflowInputControl.Validating, AddressOf InputControl_ValidatingVfQuotient
        RemoveHandler xcubeInputControl.extractAirVolumeflowInputControl.Validating, AddressOf InputControl_ValidatingVfQuotient
        RemoveHandler XCubeData.AccessoriesChanged, AddressOf Me.OnAccessoriesChanged
        RemoveHandler XCubeData.XCubeAccessoryChanged, AddressOf OnXCubeAccessoryChanged
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub InitializeDataBinding()
        'To avoid any exception when opening the product page in the designer, 
        'verify whether the control resides in a design time scenario. 
        'Do not write code after the call of the InitializeComponent() method. 
        'Write the code in the Me_Load method when your code has to be executed after the call of the InitializeComponent() method.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)

        ' Every child control gets the same XCubeData reference, so an edit in one control is
        ' visible to all the others without copying.
        xcubeInputControl.XCubeData = XCubeData
        xcubeHeatRecoveryOperationgSideDropDown.XCubeData = XCubeData
        xcubeAirPropertiesWinterSummerDropDown.XCubeData = XCubeData
        ' After the assignment above, the drop-down's data is the shared object. This line
        ' restores the winter supply temperature from EditWinterSupplyTemp, the copy that
        ' OnWinterAirPropertiesDataChanged keeps in step with user edits.
        xcubeAirPropertiesWinterSummerDropDown.XCubeData.XCubeAirData.WinterAirProperties.SupplyAirTemperature = XCubeData.XCubeAirData.EditWinterSupplyTemp
        xcubeHeaterCoolerDropDown.XCubeData = XCubeData
        xcubeHumidifierDropDown.XCubeData = XCubeData
        xcubeResultGridControl.XCubeData = XCubeData
        xcubeResultAirPropertiesControl1.XCubeData = XCubeData
        XCubeResultEfficiencyControl1.XCubeData = XCubeData
        xcubeAcousticControl.XCubeData = XCubeData
        ' Translates the captions once the data is bound. The same method runs again on every
        ' LanguageChangedMessage.
        Me.UpdateLanguage()

        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)

    End Sub

    ''' <summary>
    ''' A change to a volume flow or pressure input invalidates the result. The dependent supply
    ''' temperature and heater/cooler air states are refreshed first, then the result is cleared and
    ''' the graph reselected.
    ''' </summary>
    Private Sub OnInputDataChanged(ByVal sender As Object, ByVal e As EventArgs) Handles xcubeInputControl.XCubeInputDataChanged
        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)

        xcubeAirPropertiesWinterSummerDropDown.UpdateSupplyAirTemperatureInputControl(False)
        xcubeHeaterCoolerDropDown.UpdateAirProperties(True)
        ResetResult()
        ShowEfficiencyGraph()
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub OnHeatRecoveryOptionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles xcubeHeatRecoveryOperationgSideDropDown.HeatRecoveryOptionChanged
        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)

        ' The heat recovery type is written into the original order code as its token. The change
        ' is then published and the result cleared, because the calculation depends on this type.
        Dim reoc As IOrderCode = XCubeData.Code.GetOriginalOrderCode(Of IOrderCode)()
        Dim hroType As String = XCubeOrderCodeHelper.GetHeatRecoveryToken(XCubeData.XCubeOptionsData.HeatRecoveryType)
        XCubeOrderCodeHelper.GetHeatRecoveryOption(reoc).SetCurrent(hroType)
        ' SendOrderCodeChangedMessage also publishes a DataChangedMessage, so the option change is
        ' reported twice: once as an order code change and once as a data change.
        SendOrderCodeChangedMessage(XCubeModule.ChannelKey)

        ResetResult()
        ShowEfficiencyGraph()
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub OnOperatingSideOptionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles xcubeHeatRecoveryOperationgSideDropDown.OperatingSideOptionChanged
        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)

        ' Maps the operating side to its order code letter. Any value other than left or right
        ' leaves the empty string, which is still passed to SetCurrent.
        Dim selectedOperatingSide = XCubeData.XCubeOptionsData.OperatingSide
        Dim operatingSideString = String.Empty

        If selectedOperatingSide = OperatingSide.LeftSidedOperation Then
            operatingSideString = "L"
        ElseIf selectedOperatingSide = OperatingSide.RightSidedOperation Then
            operatingSideString = "R"
        End If

        Dim reoc As IOrderCode = XCubeData.Code.GetOriginalOrderCode(Of IOrderCode)()
        XCubeOrderCodeHelper.GetOperatingSideOption(reoc).SetCurrent(operatingSideString)
        ' Like the heat recovery handler, this one clears the result and reselects the graph after
        ' publishing.
        SendOrderCodeChangedMessage(XCubeModule.ChannelKey)

        ResetResult()
        ShowEfficiencyGraph()
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub OnDeviceDivisionOptionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles xcubeHeatRecoveryOperationgSideDropDown.DeviceDivisionOptionChanged

        ' Writes the device division into the order code as "1P" or "3P"; any other value gives an
        ' empty string. Unlike the heat recovery and operating side handlers, this one neither
        ' clears the result nor updates the graph.
        Dim deviceDivisionType = XCubeData.XCubeOptionsData.DeviceDivision
        Dim deviceDivisionString = String.Empty

        If deviceDivisionType = DeviceDivisionEnums.device_1phase Then
            deviceDivisionString = "1P"
        ElseIf deviceDivisionType = DeviceDivisionEnums.device_3phase Then
            deviceDivisionString = "3P"
        End If

        Dim reoc As IOrderCode = XCubeData.Code.GetOriginalOrderCode(Of IOrderCode)()
        XCubeOrderCodeHelper.GetDeviceDivisionOption(reoc).SetCurrent(deviceDivisionString)
        SendOrderCodeChangedMessage(XCubeModule.ChannelKey)
    End Sub

    Private Sub OnFilterClassOptionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles xcubeHeatRecoveryOperationgSideDropDown.FilterClassOptionChanged
        ' Filter classes f1, f2 and f3 become the tokens "M6", "F7" and "F9"; any other value
        ' gives an empty string. The result is cleared because ToXCubeInput reads the filter class
        ' from the order code.
        Dim filterClass = XCubeData.XCubeOptionsData.FilterClass
        Dim filterClassString = String.Empty

        If filterClass = FilterClassEnum.f1 Then
            filterClassString = "M6"
        ElseIf filterClass = FilterClassEnum.f2 Then
            filterClassString = "F7"
        ElseIf filterClass = FilterClassEnum.f3 Then
            filterClassString = "F9"
        End If

        Dim reoc As IOrderCode = XCubeData.Code.GetOriginalOrderCode(Of IOrderCode)()
        XCubeOrderCodeHelper.GetFilterClassOption(reoc).SetCurrent(filterClassString)
        SendOrderCodeChangedMessage(XCubeModule.ChannelKey)
        ResetResult()
    End Sub

    Private Sub OnFeetOptionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles xcubeHeatRecoveryOperationgSideDropDown.feetOptionChanged
        ' FI, FO and none are stored under the same names. No result reset happens here, and
        ' ToXCubeInput does not use feet at all.
        Dim feet = XCubeData.XCubeOptionsData.Feet
        Dim feetString = String.Empty
        If feet = FeetEnum.FI Then
            feetString = "FI"
        ElseIf feet = FeetEnum.FO Then
            feetString = "FO"
        ElseIf feet = FeetEnum.none Then
            feetString = "none"
        End If

        Dim reoc As IOrderCode = XCubeData.Code.GetOriginalOrderCode(Of IOrderCode)()
        XCubeOrderCodeHelper.GetFeetOption(reoc).SetCurrent(feetString)
        ' Publishing an FI/FO change lets ResolveFeetRoofDependencies run for the new feet value
        ' when OnOrderCodeChanged receives the message.
        SendOrderCodeChangedMessage(XCubeModule.ChannelKey)
    End Sub

    ''' <summary>
    ''' A summer inlet change only marks the data dirty. The result is cleared later by
    ''' OnHeaterCoolerCloseUp when the drop-down closes.
    ''' </summary>
    Private Sub OnSummerAirPropertiesDataChanged(sender As Object, e As EventArgs) Handles xcubeAirPropertiesWinterSummerDropDown.XCubeSummerAirPropertiesDataChanged
        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        ShowEfficiencyGraph()
        SetDirtyFlag(True)
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)

    End Sub

    ''' <summary>
    ''' A winter inlet change also recomputes the heater/cooler air states. It saves the supply
    ''' temperature to EditWinterSupplyTemp, which InitializeDataBinding writes back on the next
    ''' load.
    ''' </summary>
    Private Sub OnWinterAirPropertiesDataChanged(sender As Object, e As EventArgs) Handles xcubeAirPropertiesWinterSummerDropDown.XCubeWinterAirPropertiesDataChanged
        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        ShowEfficiencyGraph()
        xcubeHeaterCoolerDropDown.UpdateAirProperties(True)
        XCubeData.XCubeAirData.EditWinterSupplyTemp = XCubeData.XCubeAirData.WinterAirProperties.SupplyAirTemperature
        SetDirtyFlag(True)
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Attached to the heater/cooler drop-down's winter change event but does nothing besides trace
    ''' logging.
    ''' </summary>
    Private Sub OnWinterAirPropertiesDataChangedByHeaterCooler(sender As Object, e As EventArgs) Handles xcubeHeaterCoolerDropDown.WinterAirPropertiesDataChangedByHeaterCooler
        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)

    End Sub


    ''' <summary>
    ''' A downstream pre-heater change refreshes the heater/cooler air properties with False and
    ''' marks the data dirty, instead of clearing the result at once.
    ''' </summary>
    Private Sub OnPreHeaterDownstreamDataChanged(sender As Object, e As EventArgs) Handles xcubeHeaterCoolerDropDown.PreHeaterDownstreamDataChanged
        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)

        xcubeHeaterCoolerDropDown.UpdateAirProperties(False)
        SetDirtyFlag(True)
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)

    End Sub
    ''' <summary>
    ''' Close handler shared by three drop-downs. The result is cleared only when something was
    ''' edited while a drop-down was open, so opening and closing one without a change keeps the
    ''' calculated grid.
    ''' </summary>
    Private Sub OnHeaterCoolerCloseUp(sender As Object, e As EventArgs) Handles xcubeHeaterCoolerDropDown.CloseUp, xcubeAirPropertiesWinterSummerDropDown.CloseUp, xcubeHumidifierDropDown.CloseUp
        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)

        'Reset the result if some data has changed
        If XCubeData.IsDirty Then
            ResetResult()
            SetDirtyFlag(False)
        End If

        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)

    End Sub

    ''' <summary>
    ''' Selection changes for coils, pre-heater and humidifier mark the data dirty and refresh the
    ''' commissioning cost text. The result itself is cleared later, on close-up.
    ''' </summary>
    Private Sub OnDataChanged(sender As Object, e As EventArgs) Handles xcubeHeaterCoolerDropDown.PreHeaterDataChanged, xcubeHumidifierDropDown.HumidifierDataChanged, xcubeHeaterCoolerDropDown.HeaterDataChanged, xcubeHeaterCoolerDropDown.ChillerDataChanged

        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        Me.SetDirtyFlag(True)
        XCubeData.UpdateCommitioningCostText()
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)

    End Sub

    ''' <summary>
    ''' Keeps the order code in step with the selected grid row: the row's XCubeType is matched to a
    ''' volume flow signature, which becomes the current option and is published. Afterwards the
    ''' detail panels, the acoustics and the media are refreshed.
    ''' </summary>
    Private Sub OnResultSelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles xcubeResultGridControl.XCubeResultSelectionChanged

        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)

        Dim selectedResult As XCubeResult = XCubeData.XCubeResultData.CurrentResultSelection

        If selectedResult IsNot Nothing Then
            Dim signature As ISignature = Me.GetSignature(selectedResult)

            ' Without a matching signature the method leaves here, so none of the panel, acoustic
            ' or media refreshes below run.
            If signature Is Nothing Then
                Exit Sub
            End If

            Dim reoc As IOrderCode = XCubeData.Code.GetOriginalOrderCode(Of IOrderCode)()

            XCubeOrderCodeHelper.GetVolumeflowOption(reoc).SetCurrent(signature)

            SendOrderCodeChangedMessage(XCubeModule.ChannelKey)

        End If

        ' These refreshes also run when the selection is Nothing, which brings the panels,
        ' acoustics and media to their empty state.
        xcubeResultAirPropertiesControl1.UpdateData(True)
        XCubeResultEfficiencyControl1.UpdateData(True)

        xcubeHeaterCoolerDropDown.SetHeaterCoolerAccessory()

        SetAcousticControlValues()

        ' Update the media control because it shows the resulting efficiency curve
        UpdateMediaViewer()

        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)

    End Sub

    ''' <summary>
    ''' Accessory changes are only forwarded as a DataChangedMessage carrying XCubeData.
    ''' </summary>
    Private Sub OnAccessoriesChanged(e As EventArgs)
        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        Me.OnDataChangedMessage(XCubeData)
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Every accessory change is checked against the roof and feet rules.
    ''' </summary>
    Private Sub OnXCubeAccessoryChanged(e As XCubeAccessoryChangedArgs)
        ResolveRoofFeetDependencies(e.Accessory)
    End Sub

    ''' <summary>
    ''' Keeps roof and feet consistent. Choosing a "Dach" entry turns feet FI into FO, and choosing
    ''' either roof module raises the "Dach" group from index 0 to 1. Index 0 counts as no selection
    ''' in all three checks. The first branch compares InternalName with the literal, whereas the
    ''' forced group is looked up by its translated name.
    ''' </summary>
    Private Sub ResolveRoofFeetDependencies(accessory As UI.AccessoryGroupBase)
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        If accessory.InternalName.Equals("Dach") AndAlso accessory.SelectedIndex > 0 Then
            ' Part "11", option "01" is the feet option; ResolveFeetRoofDependencies reads the
            ' same position.
            Dim currentFeetOption = XCubeData.OrderCode.GetPart("11").GetOption("01")
            If currentFeetOption.CurrentPresentation.Equals("FI") Then
                ' The order code now differs, so the change is published before the dialog is
                ' shown.
                currentFeetOption.SetCurrent("FO")
                SendOrderCodeChangedMessage(XCubeModule.ChannelKey)
                If ShowInfDialog Then
                    Dim notificationText = String.Format(translator.Translate("feet adaptation notification"))
                    ShowInfoDialog(notificationText)
                End If
            End If
        ElseIf accessory.InternalName.Equals("Roof (heater module)") AndAlso accessory.SelectedIndex > 0 Then
            ' The group is raised only from 0, so a roof entry the user already chose is kept.
            If XCubeData.GetAccessoryData().GetGroup(translator.Translate("Dach")).SelectedIndex = 0 Then
                XCubeData.GetAccessoryData().GetGroup(translator.Translate("Dach")).SelectedIndex = 1
                'Notification message
                If ShowInfDialog Then
                    Dim notificationText = String.Format(translator.Translate("roof adaptation notification"), translator.Translate("Roof"))
                    ShowInfoDialog(notificationText)
                End If
            End If
        ElseIf accessory.InternalName.Equals("Roof (heater and cooler module)") AndAlso accessory.SelectedIndex > 0 Then
            If XCubeData.GetAccessoryData().GetGroup(translator.Translate("Dach")).SelectedIndex = 0 Then
                XCubeData.GetAccessoryData().GetGroup(translator.Translate("Dach")).SelectedIndex = 1
                'Notification message
                If ShowInfDialog Then
                    Dim notificationText = String.Format(translator.Translate("roof adaptation notification"), translator.Translate("Roof"))
                    ShowInfoDialog(notificationText)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reverse rule, applied on every order code change: unless the feet are FO, the "Dach" group
    ''' is reset to index 0, so a roof can only stay selected together with FO feet. For example,
    ''' switching the feet to FI clears a chosen roof.
    ''' </summary>
    Private Sub ResolveFeetRoofDependencies(message As OrderCodeChangedMessage)
        Dim feetOption = message.OrderCode.OriginalOrderCode.GetPart("11").GetOption("01").CurrentPresentation
        If Not feetOption.Equals("FO") Then
            Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            XCubeData.GetAccessoryData().GetGroup(translator.Translate("Dach")).SelectedIndex = 0
        End If

    End Sub



    ''' <summary>
    ''' Shows an info box with a checkbox, passing the text a second time as the box's second
    ''' argument. Ticking the box sets ShowInfDialog to False, which silences every roof and feet
    ''' dialog of this page until the next Load.
    ''' </summary>
    Private Sub ShowInfoDialog(notificationText As String)
        ' The caller has already translated the text, and it is passed through Translate once more
        ' here; String.Format is called without arguments.
        Dim notificationTextTranslated = String.Format(ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(notificationText))

        Using messagebox = New CYSADEX.Core.Forms.Controls.MessageBoxWithCheckbox(notificationTextTranslated, notificationText)
            messagebox.StartPosition = FormStartPosition.CenterParent
            ' When DontShowAgain is set, no dialog appears and ShowInfDialog keeps its value.
            If Not messagebox.DontShowAgain Then
                messagebox.ShowDialog()
                If messagebox.chkShownState.CheckState = CheckState.Checked Then
                    ShowInfDialog = False
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Returns the volume flow signature whose SignaturKey equals the result's XCubeType, or
    ''' Nothing when none matches; OnResultSelectionChanged stops early on Nothing.
    ''' </summary>
    Private Function GetSignature(result As XCubeResult) As ISignature

        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        Dim oc As IOrderCode = XCubeData.Code.GetOriginalOrderCode(Of IOrderCode)()

        Dim querySignatures = From s In XCubeOrderCodeHelper.GetVolumeflowOption(oc).GetSignatures()
                              Where s.SignaturKey = result.XCubeType

        Dim signature = querySignatures.FirstOrDefault()
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)

        Return signature

    End Function


    '******************************  Initialize Controls  ******************************

    Private Sub InitializeControls()

        'To avoid any exception when opening the product page in the designer, 
        'verify whether the control resides in a design time scenario. 
        'Do not write code after the call of the InitializeComponent() method. 
        'Write the code in the Me_Load method when your code has to be executed after the call of the InitializeComponent() method.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        ' Each child control is initialized after InitializeDataBinding has given it the data. The
        ' media viewer follows, which also loads the graph rows, and then the calculate button is
        ' enabled.
        xcubeInputControl.Initialize()
        xcubeHeatRecoveryOperationgSideDropDown.Initialize()
        xcubeAirPropertiesWinterSummerDropDown.Initialize()
        xcubeHeaterCoolerDropDown.Initialize()
        xcubeHumidifierDropDown.Initialize()
        xcubeAcousticControl.Initialize()
        xcubeResultGridControl.Initialize()
        xcubeResultAirPropertiesControl1.Initialize()
        XCubeResultEfficiencyControl1.Initialize()
        InitializeMediaViewer()
        InitializeCalculationButton()

        ' Fills the acoustic series from the current selection, or with zeros when there is none.
        SetAcousticControlValues()

        ' Called with False here, whereas input and order code changes call it with True.
        xcubeHeaterCoolerDropDown.UpdateAirProperties(False)
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub InitializeCalculationButton()

        'To avoid any exception when opening the product page in the designer, 
        'verify whether the control resides in a design time scenario. 
        'Do not write code after the call of the InitializeComponent() method. 
        'Write the code in the Me_Load method when your code has to be executed after the call of the InitializeComponent() method.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        ' Starts the page in the state that asks for a calculation; ResetResult and the error
        ' paths return to the same state.
        calculateButton.Enabled = True
        XCubeData.NeedsCalculation = True
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Initializes the media viewer.
    ''' </summary>
    Private Sub InitializeMediaViewer()

        'To avoid any exception when opening the product page in the designer, 
        'verify whether the control resides in a design time scenario. 
        'Do not write code after the call of the InitializeComponent() method. 
        'Write the code in the Me_Load method when your code has to be executed after the call of the InitializeComponent() method.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        ' Loads all rows of the value table once. GetEfficencyData filters them every time the
        ' graph is drawn.
        Dim service As IXCube_VWerteRepository = ServiceLocator.Current.GetInstance(Of IXCube_VWerteRepository)()
        _xcubeValues = service.GetAll()
        Dim reoc = XCubeData.Code.GetOriginalOrderCode(Of IOrderCode)()
        mediaViewer.Text = reoc.Serie
        ' Media are fetched by the order code's series, and GetMedia sets each item's validity.
        mediaViewer.Media = GetMedia(reoc)
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub SetAcousticControlValues()
        'To avoid any exception when opening the product page in the designer, 
        'verify whether the control resides in a design time scenario. 
        'Do not write code after the call of the InitializeComponent() method. 
        'Write the code in the Me_Load method when your code has to be executed after the call of the InitializeComponent() method.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        ' Each acoustic series holds nine values: the eight bands in the order the properties are
        ' listed, followed by the total. With no selected result every series becomes nine zeros,
        ' because New Double(8) has an upper bound of 8.
        If XCubeData.XCubeResultData.CurrentResultSelection Is Nothing Then
            xcubeAcousticControl.FrequencyAULValues() = New Double(8) {}
            xcubeAcousticControl.FrequencyZULValues() = New Double(8) {}
            xcubeAcousticControl.FrequencyABLValues() = New Double(8) {}
            xcubeAcousticControl.FrequencyFOLValues() = New Double(8) {}
            xcubeAcousticControl.FrequencyRADValues() = New Double(8) {}
        Else
            Dim resAul = XCubeData.XCubeResultData.CurrentResultSelection.AkustikAbluftDruck
            Dim resFol = XCubeData.XCubeResultData.CurrentResultSelection.AkustikAbluftSaug
            Dim resZul = XCubeData.XCubeResultData.CurrentResultSelection.AkustikZuluftDruck
            Dim resAbl = XCubeData.XCubeResultData.CurrentResultSelection.AkustikZuluftSaug
            Dim resRad = XCubeData.XCubeResultData.CurrentResultSelection.AbstrahlungGehaeuse

            Dim colAul() As Double = {resAul.Acoustics625, resAul.Acoustics125, resAul.Acoustics250, resAul.Acoustics500, resAul.Acoustics1000, resAul.Acoustics2000, resAul.Acoustics4000, resAul.Acoustics8000, resAul.AcousticsTotal}
            Dim colFol() As Double = {resFol.Acoustics625, resFol.Acoustics125, resFol.Acoustics250, resFol.Acoustics500, resFol.Acoustics1000, resFol.Acoustics2000, resFol.Acoustics4000, resFol.Acoustics8000, resFol.AcousticsTotal}
            Dim colZul() As Double = {resZul.Acoustics625, resZul.Acoustics125, resZul.Acoustics250, resZul.Acoustics500, resZul.Acoustics1000, resZul.Acoustics2000, resZul.Acoustics4000, resZul.Acoustics8000, resZul.AcousticsTotal}
            Dim colAbl() As Double = {resAbl.Acoustics625, resAbl.Acoustics125, resAbl.Acoustics250, resAbl.Acoustics500, resAbl.Acoustics1000, resAbl.Acoustics2000, resAbl.Acoustics4000, resAbl.Acoustics8000, resAbl.AcousticsTotal}
            Dim colRad() As Double = {resRad.Acoustics625, resRad.Acoustics125, resRad.Acoustics250, resRad.Acoustics500, resRad.Acoustics1000, resRad.Acoustics2000, resRad.Acoustics4000, resRad.Acoustics8000, resRad.AcousticsTotal}

            ' Series and arrays are paired as written: AUL gets colAbl (AkustikZuluftSaug), ZUL
            ' gets colZul (AkustikZuluftDruck), ABL gets colFol (AkustikAbluftSaug), FOL gets
            ' colAul (AkustikAbluftDruck) and RAD gets colRad (AbstrahlungGehaeuse).
            xcubeAcousticControl.FrequencyAULValues() = colAbl
            xcubeAcousticControl.FrequencyZULValues() = colZul
            xcubeAcousticControl.FrequencyABLValues() = colFol
            xcubeAcousticControl.FrequencyFOLValues() = colAul
            xcubeAcousticControl.FrequencyRADValues() = colRad

        End If

        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub


    '******************************  Performance Map  ******************************

    Private Sub UpdateEfficiencyGraph(mediaItem As MediaItem)

        'To avoid any exception when opening the product page in the designer, 
        'verify whether the control resides in a design time scenario. 
        'Do not write code after the call of the InitializeComponent() method. 
        'Write the code in the Me_Load method when your code has to be executed after the call of the InitializeComponent() method.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        ' Renders the efficiency graph from the current data into two images: 320×240 with the
        ' small legend and 1000×660 with the normal one. Both are converted through the SkiaSharp
        ' helper, and the graph is disposed once both images exist.
        Using graph = New EfficencyGraph()
            'Initialize the graph with the current efficiency data
            graph.DataSource = GetEfficencyData()

            'Generate the small and large graph image for the media item
            mediaItem.ImageSmall = Global.SkiaSharp.SKImage.FromBitmap(New Global.CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb().ConvertToSKBitmap(graph.GetImage(320, 240, EfficencyGraph.GanttLegendStyle.Small)))
            mediaItem.ImageLarge = Global.SkiaSharp.SKImage.FromBitmap(New Global.CYSADEX.Core.SkiaSharp.Helper.Vb.SkiaSharpHelperVb().ConvertToSKBitmap(graph.GetImage(1000, 660, EfficencyGraph.GanttLegendStyle.Normal)))
        End Using
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Shows the efficiency graph.
    ''' </summary>
    Private Sub ShowEfficiencyGraph()

        'To avoid any exception when opening the product page in the designer, 
        'verify whether the control resides in a design time scenario. 
        'Do not write code after the call of the InitializeComponent() method. 
        'Write the code in the Me_Load method when your code has to be executed after the call of the InitializeComponent() method.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        If mediaViewer Is Nothing Then
            Return
        End If
        ' Invoke needs a window handle, so before the handle is created no graph gets selected.
        ' Invoke runs SetMediaViewerSelectionIndex synchronously on the UI thread.
        If Me.IsHandleCreated Then
            Me.Invoke(New MethodInvoker(AddressOf SetMediaViewerSelectionIndex))
        End If

        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Sets the selection index of the mediaviewer.
    ''' </summary>
    Private Sub SetMediaViewerSelectionIndex()
        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        ' Picks the first graph item that EnableDisableMedium marked valid, which is one whose
        ' PhotoKey is "XCUBE".
        Dim index As Integer = mediaViewer.Media.Where(Function(x) x.Type = MediaType.Graph AndAlso x.IsValid).FirstOrDefault().Index
        mediaViewer.SelectionIndex = index
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Accepts a missing data object, so it can run before data exists. IsDirty is the flag
    ''' OnHeaterCoolerCloseUp checks before clearing the result.
    ''' </summary>
    Private Sub SetDirtyFlag(ByVal isDirty As Boolean)
        If XCubeData IsNot Nothing Then
            XCubeData.IsDirty = isDirty
        End If
    End Sub

    ''' <summary>
    ''' Works in the opposite direction to the option handlers. The inputs are refreshed, and heat
    ''' recovery, operating side, device division, filter class and feet are read from the order
    ''' code into XCubeOptionsData. The option drop-down and heater/cooler then show them, the roof
    ''' rule is applied and the result is cleared.
    ''' </summary>
    Public Sub OnOrderCodeChanged(ByVal message As OrderCodeChangedMessage)
        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)

        Dim orderCode = message.OrderCode
        xcubeInputControl.UpdateData(True)
        xcubeAirPropertiesWinterSummerDropDown.UpdateSupplyAirTemperatureInputControl(False)
        XCubeData.XCubeOptionsData.HeatRecoveryType = XCubeOrderCodeHelper.GetHeatRecoveryTypeByOrderCode(orderCode)
        XCubeData.XCubeOptionsData.OperatingSide = XCubeOrderCodeHelper.GetOperatingSideByOrderCode(orderCode)
        XCubeData.XCubeOptionsData.DeviceDivision = XCubeOrderCodeHelper.GetDeviceDivisionByOrderCode(orderCode)
        XCubeData.XCubeOptionsData.FilterClass = XCubeOrderCodeHelper.GetFilterClassByOrderCode(orderCode)
        XCubeData.XCubeOptionsData.Feet = XCubeOrderCodeHelper.GetFeetByOrderCode(orderCode)

        xcubeHeatRecoveryOperationgSideDropDown.UpdateData(True)
        xcubeHeaterCoolerDropDown.SetHeaterCoolerAccessory()
        xcubeHeaterCoolerDropDown.UpdateAirProperties(True)
        ' Runs after the options have been read back, so the roof rule sees the feet value of this
        ' message.
        ResolveFeetRoofDependencies(message)
        ResetResult()
        ShowEfficiencyGraph()
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Manual calculation, also reached through F5 in ProcessCmdKey. It passes True so the busy
    ''' indicator shows, and its sender is the button, which makes getResultListIndex focus the best
    ''' energy label.
    ''' </summary>
    Public Sub OnCalculateButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles calculateButton.Click
        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)
        OnCalculateButtonClickExtracted(sender, True)
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Shared by the button and Me_Load. It calculates, reselects the graph and refreshes the
    ''' acoustics, and NeedsCalculation stays True only when no result row is selected afterwards.
    ''' </summary>
    Public Sub OnCalculateButtonClickExtracted(sender As Object, usePastTime As Boolean)
        Log.Trace("{0}.{1}: Enter.", LogTypeName, MethodBase.GetCurrentMethod().Name)

        CalculateResultGrid(sender, usePastTime)
        ShowEfficiencyGraph()
        SetAcousticControlValues()
        XCubeData.NeedsCalculation = XCubeData.XCubeResultData.CurrentResultSelection Is Nothing
        Log.Trace("{0}.{1}: Exit.", LogTypeName, MethodBase.GetCurrentMethod().Name)
    End Sub

    Private Sub CalculateResultGrid(ByVal sender As Object, ByVal usePastTime As Boolean)
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: Enter.", classMethodName)

        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim calculatingText = translator.Translate("Calculating ...")
        Dim index As Integer
        ' Pastime is created with the translated "Calculating ..." text and disposed when its
        ' Using block ends.
        If usePastTime Then
            Log.Debug("{0}: Start using PastTime.", classMethodName)
            Using New Pastime(calculatingText, True)
                index = CalculateResultGridExtracted(sender)
            End Using
            Log.Debug("{0}: Finish using PastTime.", classMethodName)
        Else
            index = CalculateResultGridExtracted(sender)
        End If

        Log.Debug("{0}: Setting FocusedRowHandle.", classMethodName)
        ' The focused row is set from the returned index. That index is 0 when there are no
        ' results, and -1 when a saved project selection is missing from the new list.
        xcubeResultGridControl.gridView.FocusedRowHandle = index
        Log.Debug("{0}: Set FocusedRowHandle.", classMethodName)
        Log.Trace("{0}: Exit.", classMethodName)

    End Sub


    ''' <summary>
    ''' Runs the calculation with the button disabled, so it cannot be started twice. On success the
    ''' new list replaces XCubeData's results and the grid is refreshed. Any exception is logged and
    ''' shown, then ResetResult runs, the button is re-enabled and NeedsCalculation is set to True.
    ''' Returns the row to focus.
    ''' </summary>
    Private Function CalculateResultGridExtracted(sender As Object) As Integer
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: Enter.", classMethodName)
        Dim resultListIndex As Integer = 0
        Log.Debug("{0}: Disabling CalculateButton.", classMethodName)
        calculateButton.Enabled = False
        Log.Debug("{0}: Disabled CalculateButton.", classMethodName)
        Try
            Log.Debug("{0}: Setting focus to Grid.", classMethodName)
            ' Focus moves to the grid before the calculation starts.
            xcubeResultGridControl.gridControl.Focus()
            Log.Debug("{0}: Set focus to Grid.", classMethodName)

            Dim xcubeResults As List(Of XCubeResult) = CalculateResults()

            ' With no results the button stays disabled unless it carries a tooltip, which
            ' InputControl_ValidatingVfQuotient sets for the ratio warning.
            If xcubeResults Is Nothing OrElse xcubeResults.Count = 0 Then
                Log.Debug("{0}: No results so return.", classMethodName)
                If Not String.IsNullOrEmpty(calculateButton.ToolTip) Then
                    calculateButton.Enabled = True
                End If
                Return 0
            End If

            ' The index is taken from the new, sorted list before that list is stored, so it
            ' matches the rows the grid will show.
            resultListIndex = getResultListIndex(xcubeResults, sender)

            XCubeData.XCubeResultData.XCubeResults = xcubeResults

            Log.Debug("{0}: Start UpdateData grid.", classMethodName)
            xcubeResultGridControl.UpdateData(True)
            Log.Debug("{0}: End UpdateData grid.", classMethodName)

        Catch ex As XCubeCalculatorException
            Log.Error(ex)
            ShowErrorMessageBox("calculate", ex)
            ResetResult()
            calculateButton.Enabled = True
            XCubeData.NeedsCalculation = True
        Catch ex As Exception
            Log.Error(ex)
            ShowErrorMessageBox("calculate", ex)
            ResetResult()
            calculateButton.Enabled = True
            XCubeData.NeedsCalculation = True
        End Try
        Return resultListIndex
    End Function

    ''' <summary>
    ''' Builds the input from the current data, runs a new XCubeCalculator and sorts the results by
    ''' XCubeType. An InvalidEnumArgumentException from ToHeatRecovery passes through here to the
    ''' catch blocks of CalculateResultGridExtracted.
    ''' </summary>
    Private Function CalculateResults() As List(Of XCubeResult)
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")
        Dim calc As XCubeCalculator = New XCubeCalculator()
        ' Writes a separator line with the current date and time to the Trace listeners before
        ' each run.
        Trace.WriteLine($"{Environment.NewLine}------- Neue Berechnung ------- {DateTime.Now.ToShortDateString()} {DateTime.Now.ToShortTimeString()}-------")

        Dim xcubeResults = calc.Calculate(ToXCubeInput(XCubeData)).ToList()
        If xcubeResults IsNot Nothing AndAlso xcubeResults.Count > 0 Then
            xcubeResults = SortResults(xcubeResults)
        End If
        Log.Trace("{0}: {1}.", classMethodName, "Exit")

        Return xcubeResults
    End Function

    ''' <summary>
    ''' Chooses the row to focus. After a button click it is the first row with the lowest
    ''' EnergyLabel: labels 3, 1, 2, 1 give index 1. Otherwise it is the row whose XCubeType equals
    ''' the project's saved selection; with no saved selection it stays 0, and a saved type missing
    ''' from the list gives -1.
    ''' </summary>
    Private Function getResultListIndex(results As List(Of XCubeResult), sender As Object) As Integer
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")
        Dim resultIndex As Integer = 0
        If sender Is calculateButton Then
            Log.Trace("{0}: {1}.", classMethodName, "sender Is calculateButton")
            ' Min would throw on an empty list, but the only caller returns early when there are
            ' no results.
            Dim xcubeResultWithBestEnergyLabel = results.Min(Function(i) i.EnergyLabel)
            resultIndex = results.FindIndex(Function(j) j.EnergyLabel = xcubeResultWithBestEnergyLabel)
        Else
            Log.Trace("{0}: {1}.", classMethodName, "sender IsNot calculateButton")
            Dim resultData = XCubeData.XCubeResultData
            If resultData.ProjectResultSelection IsNot Nothing Then
                Log.Trace("{0}: {1}.", classMethodName, ".ProjectResultSelection IsNot Nothing")
                resultIndex = results.FindIndex(Function(i) i.XCubeType.Equals(resultData.ProjectResultSelection.XCubeType))
            Else
                Log.Trace("{0}: {1}.", classMethodName, ".ProjectResultSelection Is Nothing")
            End If
        End If
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
        Return resultIndex
    End Function

    ''' <summary>
    ''' Shows the translated fixed error text followed by the exception message in quotes. The
    ''' caption is the untranslated word passed in by the caller.
    ''' </summary>
    Private Sub ShowErrorMessageBox(ByVal caption As String, ByVal ex As Exception)
        Dim errorMessage As String = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Während der Berechnung sind Fehler aufgetreten.")
        XtraMessageBox.Show(String.Format("{0} '{1}'", errorMessage, ex.Message), caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Publishes a DataChangedMessage for the given product data. ResetResult, accessory changes
    ''' and every order code publication report through here.
    ''' </summary>
    Public Sub OnDataChangedMessage(ByVal productdataobject As Model.Positions.IProductData)
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")

        ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(Of DataChangedMessage)(
                                New DataChangedMessage(productdataobject))
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
    End Sub

    Private Sub OnLanguageChanged(ByVal message As LanguageChangedMessage)
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")
        UpdateLanguage()
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
    End Sub

    ''' <summary>
    ''' Called from InitializeDataBinding at load and on every LanguageChangedMessage. It translates
    ''' the data object first, then each child control, then the page's own captions.
    ''' </summary>
    Private Sub UpdateLanguage()
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")

        XCubeData.UpdateLanguage()

        xcubeInputControl.UpdateLanguage()
        xcubeAirPropertiesWinterSummerDropDown.UpdateLanguage()
        xcubeHeatRecoveryOperationgSideDropDown.UpdateLanguage()
        xcubeHeaterCoolerDropDown.UpdateLanguage()
        xcubeHumidifierDropDown.UpdateLanguage()
        xcubeResultGridControl.UpdateLanguage()
        xcubeResultAirPropertiesControl1.UpdateLanguage()
        XCubeResultEfficiencyControl1.UpdateLanguage()

        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        calculateButton.Text = translator.Translate("calculate")
        inputGroupControl.Text = translator.Translate("Input")
        mediaViewerGroupControl.Text = translator.Translate("Application/Photo/Video")
        acousticResultPage.Text = translator.Translate("Acoustic results")
        resultPage.Text = translator.Translate("Results")
        grbHeaterCoolerDropDown.Text = translator.Translate("Cooler/Heater")
        grbAirPropertiesWinterSummerDropDown.Text = translator.Translate("Inlet temperatures")
        result2Page.Text = translator.Translate("EfficiencyXCube")

        translator = Nothing
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
    End Sub


    ''' <summary>
    ''' Forwards a change in the system of units to the child controls that show converted values.
    ''' </summary>
    Private Sub OnSystemOfUnitsChanged(ByVal message As SystemOfUnitsChangedMessage)
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")
        xcubeInputControl.UpdateSystemOfUnits()
        xcubeAirPropertiesWinterSummerDropDown.UpdateSystemOfUnits()
        xcubeHeatRecoveryOperationgSideDropDown.UpdateSystemOfUnits()
        xcubeHeaterCoolerDropDown.UpdateSystemOfUnits()
        xcubeHumidifierDropDown.UpdateSystemOfUnits()
        xcubeResultGridControl.UpdateSystemOfUnits()
        xcubeResultAirPropertiesControl1.UpdateSystemOfUnits()
        XCubeResultEfficiencyControl1.UpdateSystemOfUnits()
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
    End Sub

    ''' <summary>
    ''' Forwards changed price settings to the controls that show prices or results.
    ''' </summary>
    Private Sub OnPriceSettingsChanged(ByVal message As PriceSettingsChangedMessage)
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")
        xcubeInputControl.UpdatePriceSettings()
        xcubeResultGridControl.UpdatePriceSettings()
        xcubeResultAirPropertiesControl1.UpdatePriceSettings()
        XCubeResultEfficiencyControl1.UpdatePriceSettings()
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
    End Sub

    ''' <summary>
    ''' Forwards a market area change to the same four controls that receive price settings.
    ''' </summary>
    Private Sub OnMarketAreaChanged(ByVal message As MarketAreaChangedMessage)
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")
        xcubeInputControl.UpdateMarketArea()
        xcubeResultGridControl.UpdateMarketArea()
        xcubeResultAirPropertiesControl1.UpdateMarketArea()
        XCubeResultEfficiencyControl1.UpdateMarketArea()
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
    End Sub

    ''' <summary>
    ''' Publishes XCubeData's code on the given channel, then a DataChangedMessage, so every option
    ''' change is also reported as changed product data.
    ''' </summary>
    Private Sub SendOrderCodeChangedMessage(ByVal channelKey As Object)
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")
        Dim orderCodeChangedMessage = New OrderCodeChangedMessage(XCubeData.Code)
        ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(Of OrderCodeChangedMessage)(New MsgChannel(channelKey), orderCodeChangedMessage)
        Me.OnDataChangedMessage(XCubeData)

        Log.Trace("{0}: {1}.", classMethodName, "Exit")
    End Sub

    ''' <summary>
    ''' Maps XCubeData into calculator input. Heat recovery comes from the options data, while
    ''' filter class and device division are read from the order code. Before the winter properties
    ''' are read, their supply temperature is assigned from XcubeWRGData.
    ''' </summary>
    Private Function ToXCubeInput(ByVal productData As XCubeData) As XCubeInput
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")

        Dim rrt = ToHeatRecovery(productData.XCubeOptionsData.HeatRecoveryType)

        Dim inputData = productData.XCubeInputData

        Dim airWinter = productData.XCubeAirData.WinterAirProperties
        airWinter.SupplyAirTemperature = productData.XcubeWRGData.WinterAirProperties.SupplyAirTemperature
        Dim airSummer = productData.XCubeAirData.SummerAirProperties

        Dim heaterCoolerInput = xcubeHeatRecoveryOperationgSideDropDown.SelectedHeatRecoveryIndex

        Dim result = New XCubeInput() With
        {.PwwInHeater = New CoilIn(productData.XCubeHeaterData),
         .PwwInCooler = New CoilIn(productData.XCubeChillerData)}

        With result
            ' The heater coil's air inlet volume is the supply volume flow times 3.6: for example,
            ' 1.5 gives 5.4.
            .PwwInHeater.AirInletVolume = inputData.SupplyAirVolumeflow * 3.6!
            .KindOfHeaterOrCooler = productData.XCubeHeaterData.HeaterTypeSelection
            .ChillerSelection = productData.XCubeChillerData.ChillerTypeSelection
            .PreHeater = productData.XCubePreHeaterData

            .FilterClass = XCubeOrderCodeHelper.GetFilterClassByOrderCode(productData.OrderCode)
            .DeviceDivision = XCubeOrderCodeHelper.GetDeviceDivisionByOrderCode(productData.OrderCode)
            .KindOfHeatRecovery = rrt

            With .SupplyAirData
                .Volumeflow = inputData.SupplyAirVolumeflow
                .ExternalPressureDrop = inputData.SupplyAirPressure
                .TemperatureWinter = airWinter.SupplyAirTemperature
                .TemperatureSummer = airSummer.SupplyAirTemperature
                .RelativeHumidityWinter = airWinter.SupplyAirHumidity
                .RelativeHumiditySummer = airSummer.SupplyAirHumidity
            End With

            With .ExtractAirData
                .Volumeflow = inputData.ExtractAirVolumeflow
                .ExternalPressureDrop = inputData.ExtractAirPressure
                .TemperatureWinter = airWinter.ExtractAirTemperature
                .TemperatureSummer = airSummer.ExtractAirTemperature
                .RelativeHumidityWinter = airWinter.ExtractAirHumidity
                .RelativeHumiditySummer = airSummer.ExtractAirHumidity
            End With

        End With
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
        Return result
    End Function


    ''' <summary>
    ''' Only rrg and wrg map to a kind of heat recovery. Any other value is logged and thrown as
    ''' InvalidEnumArgumentException, which CalculateResultGridExtracted catches and reports as a
    ''' calculation error.
    ''' </summary>
    Private Function ToHeatRecovery(ByVal heatRecoveryType As HeatRecoveryType) As KindOfHeatRecovery
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")

        Select Case heatRecoveryType
            Case HeatRecoveryType.rrg
                Log.Trace("{0}: {1}.", classMethodName, "Exit")
                Return KindOfHeatRecovery.RRG
            Case HeatRecoveryType.wrg
                Log.Trace("{0}: {1}.", classMethodName, "Exit")
                Return KindOfHeatRecovery.WRG
            Case Else
                Log.Error(New InvalidEnumArgumentException())
                Throw New InvalidEnumArgumentException()
        End Select

    End Function


    ''' <summary>
    ''' Clears results and selection, refreshes the result views, media validity and acoustics, and
    ''' publishes a data change. It leaves the button enabled and NeedsCalculation True. Does
    ''' nothing when there is no data object or result data.
    ''' </summary>
    Private Sub ResetResult()
        If XCubeData Is Nothing OrElse XCubeData.XCubeResultData Is Nothing Then
            Return
        End If
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")
        XCubeData.XCubeResultData.XCubeResults = New List(Of XCubeResult)
        XCubeData.XCubeResultData.CurrentResultSelection = Nothing

        ' These refreshes run after the selection is set to Nothing, so each view shows its empty
        ' state.
        xcubeResultGridControl.UpdateData(True)
        xcubeResultAirPropertiesControl1.UpdateData(True)
        XCubeResultEfficiencyControl1.UpdateData(True)

        ' The media are refreshed only after InitializeMediaViewer has assigned them.
        If mediaViewer.Media IsNot Nothing Then
            UpdateMediaViewer()
        End If

        ' With the selection now Nothing, the acoustic series are set to zeros.
        SetAcousticControlValues()

        OnDataChangedMessage(XCubeData)
        calculateButton.Enabled = True
        XCubeData.NeedsCalculation = True
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
    End Sub

    ''' <summary>
    ''' Re-evaluates every media item against the current order code and then reinitializes the
    ''' viewer with the new validity flags.
    ''' </summary>
    Private Sub UpdateMediaViewer()
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")

        Dim reoc As IOrderCode = XCubeData.Code.GetOriginalOrderCode(Of IOrderCode)()

        If mediaViewer Is Nothing Then
            Log.Trace("{0}: {1}.", classMethodName, "Exit")
            Return
        End If

        mediaViewer.Text = reoc.Serie

        If Not IsNothing(mediaViewer.Media) Then
            For Each mediaItem In mediaViewer.Media
                EnableDisableMedium(mediaItem, reoc)
            Next

            ' Reinitialized only when media exist; the caption text is set in either case.
            mediaViewer.InitializeMedia(True)
        End If
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
    End Sub

    Private Function GetMedia(ByVal orderCode As IOrderCode) As MediaCollection
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")
        Dim mediaRepository As IMediumRepository = ServiceLocator.Current.GetInstance(Of IMediumRepository)()

        ' Parses the repository's media for the series into a collection and marks each item valid
        ' or invalid for this order code.
        Dim result As MediaCollection = MediaCollection.Parse(mediaRepository.GetBySeries(orderCode.Serie))

        For Each mediaItem In result
            EnableDisableMedium(mediaItem, orderCode)
        Next
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
        Return result
    End Function

    ''' <summary>
    ''' Marks an item valid when its PhotoKey equals a key built from the order code. The default
    ''' key is "Serie-hr"; Photo_Small adds operating side and volume flow, and Graph uses the fixed
    ''' "XCUBE". Example with series "S", heat recovery "R", side "L" and volume "10": Photo_Small
    ''' needs "S-R-L-10", any other non-graph type needs "S-R".
    ''' </summary>
    Private Sub EnableDisableMedium(ByVal mediaItem As MediaItem, ByVal orderCode As IOrderCode)
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")

        Const pattern As String = "{0}-{1}"
        Const patternFK As String = "{0}-{1}-{2}"
        Const patternPhoto As String = "XCUBE"

        Dim hr As String = XCubeOrderCodeHelper.GetHeatRecoveryOption(orderCode).CurrentPresentation
        Dim dir As String = XCubeOrderCodeHelper.GetOperatingSideOption(orderCode).CurrentPresentation
        Dim vol As String = XCubeOrderCodeHelper.GetVolumeflowOption(orderCode).CurrentPresentation

        Dim key As String = String.Format(pattern, orderCode.Serie, hr)

        Select Case mediaItem.Type
            Case MediaType.Photo_Small
                key = String.Format(patternFK, key, dir, vol)
            Case MediaType.Graph
                key = patternPhoto
        End Select

        ' String.Equals compares ordinally, so the key must match exactly, including case.
        mediaItem.IsValid = mediaItem.PhotoKey.Equals(key)
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
    End Sub

    ''' <summary>
    ''' The viewer requests a dynamic item's images, and the efficiency graph is rendered into that
    ''' item on demand; a request without an item is ignored.
    ''' </summary>
    Private Sub OnMediaViewerDynamicPaintingRequired(ByVal sender As Object, ByVal e As DynamicPaintingRequiredEventArgs) Handles mediaViewer.DynamicPaintingRequired

        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")

        Dim mediaItem As MediaItem = e.MediaItem

        If mediaItem Is Nothing Then
            Return
        End If

        UpdateEfficiencyGraph(mediaItem)
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
    End Sub

    ''' <summary>
    ''' The current point is the larger of the two volume flows: supply 2000 and extract 2500 give
    ''' 2500.
    ''' </summary>
    Private Function GetEfficencyData() As EfficencyData
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")

        'Current
        Dim current As Double = Math.Max(XCubeData.XCubeInputData.SupplyAirVolumeflow, XCubeData.XCubeInputData.ExtractAirVolumeflow)

        Log.Trace("{0}: {1}.", classMethodName, "Exit")
        Return GetEfficencyData(current)
    End Function

    ''' <summary>
    ''' Builds the graph data: an axis label, the unit in the current system, and the current point
    ''' converted from SI. It then adds one row for each value table entry whose Typ starts with the
    ''' first letter of the heat recovery token.
    ''' </summary>
    Private Function GetEfficencyData(nominalVolumeflow As Double) As EfficencyData
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")

        Dim sousc As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
        Dim result As New EfficencyData()

        'Set axis-information
        result.AxisLabel = "Volume flow"
        result.AxisUnit = GetUnitText(clsUnits.eUnit.cum)

        'Current
        result.Current = sousc.ConvertFromSItoUI(nominalVolumeflow, clsUnits.eUnit.cum)

        Dim heatRecoveryLetter As Char = XCubeOrderCodeHelper.GetHeatRecoveryToken(XCubeData.XCubeOptionsData.HeatRecoveryType).First()

        For Each aeroduct In _xcubeValues.Where(Function(i) i.Typ.StartsWith(heatRecoveryLetter))
            Dim V_min_ As Double = sousc.ConvertFromSItoUI(Convert.ToDouble(aeroduct.V_min), clsUnits.eUnit.cum)
            Dim V_max_ As Double = sousc.ConvertFromSItoUI(Convert.ToDouble(aeroduct.V_max), clsUnits.eUnit.cum)
            Dim V1_min_ As Double = sousc.ConvertFromSItoUI(Convert.ToDouble(aeroduct.V1_min), clsUnits.eUnit.cum)
            Dim V1_max_ As Double = sousc.ConvertFromSItoUI(Convert.ToDouble(aeroduct.V1_max), clsUnits.eUnit.cum)
            Dim V2_max_ As Double = sousc.ConvertFromSItoUI(Convert.ToDouble(aeroduct.V2_max), clsUnits.eUnit.cum)
            Dim V3_max_ As Double = sousc.ConvertFromSItoUI(Convert.ToDouble(aeroduct.V3_max), clsUnits.eUnit.cum)
            Dim V4_max_ As Double = sousc.ConvertFromSItoUI(Convert.ToDouble(aeroduct.V4_max), clsUnits.eUnit.cum)
            ' Each limit is converted and clamped to the range V_min to V_max. With V_min 500 and
            ' V_max 4000, a V1_min of 300 becomes 500 and a V4_max of 5000 becomes 4000; values
            ' inside the range stay unchanged.
            result.Add(aeroduct.Typ, Math.Max(V_min_, Math.Min(V_max_, V1_min_)), Math.Max(V_min_, Math.Min(V_max_, V1_max_)), Math.Max(V_min_, Math.Min(V_max_, V2_max_)),
            Math.Max(V_min_, Math.Min(V_max_, V3_max_)), Math.Max(V_min_, Math.Min(V_max_, V4_max_)))
        Next

        ' Legend texts for the four velocity bands. The n1 format follows the current culture, so
        ' 1.6 may appear as "1,6".
        result.V1Text = String.Format("V1 (< {0:n1} m/s)", 1.6D)
        result.V2Text = String.Format("V2 ({0:n1} - {1:n1} m/s)", 1.6D, 1.8)
        result.V3Text = String.Format("V3 ({0:n1} - {1:n1} m/s)", 1.8, 2)
        result.V4Text = String.Format("V4 ({0:n1} - {1:n1} m/s)", 2, 2.2D)
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
        Return result
    End Function

    ''' <summary>
    ''' Unit text for the system of units whose shortcut is stored in the unit settings.
    ''' </summary>
    Private Function GetUnitText(unit As clsUnits.eUnit) As String
        Return New clsUnits(GetCurrentMetric()).Unit(unit)
    End Function

    Private Function GetCurrentMetric() As String
        Return ServiceLocator.Current.GetInstance(Of Settings.ISettingsService).GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut
    End Function

    ''' <summary>
    ''' Sorts the list in place and returns the same list; Nothing passes through unchanged.
    ''' </summary>
    Private Function SortResults(ByVal results As List(Of XCubeResult)) As List(Of XCubeResult)
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")
        If results IsNot Nothing Then
            results.Sort(AddressOf CompareXCubeResult)
        End If
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
        Return results
    End Function

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")
        ' F5 acts only while the calculate button is enabled. PerformClick raises Click with the
        ' button as sender, which gives the best energy label path. Returning True stops further
        ' handling of the key; other keys go to the base implementation.
        If keyData = Keys.F5 AndAlso calculateButton.Enabled() Then
            calculateButton.PerformClick()
            If xcubeResultGridControl.CanFocus Then
                xcubeResultGridControl.Focus()
            End If
            Log.Trace("{0}: {1}.", classMethodName, "Exit")
            Return True ' user did press one of the key, default processing
            'is stopped
        Else
            Log.Trace("{0}: {1}.", classMethodName, "Exit")
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

    ''' <summary>
    ''' Runs when either volume flow input is validated. It converts both values to display units
    ''' and rounds them with CInt. A ratio above 1:2 shows a warning image and tooltip on the button
    ''' and keeps it enabled. e.Cancel is never set, so the user can leave the input despite the
    ''' warning.
    ''' </summary>
    Private Sub InputControl_ValidatingVfQuotient(sender As Object, e As CancelEventArgs)
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")

        Dim ic = TryCast(sender, InputControl)
        Dim sousc As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()

        If ic Is Nothing Then
            Log.Trace("{0}: {1}.", classMethodName, "Exit")
            Return
        End If

        Dim val1 = CInt(sousc.ConvertFromSItoUI(Me.xcubeInputControl.supplyAirVolumeflowInputControl.InternalValue, clsUnits.eUnit.cum))
        Dim val2 = CInt(sousc.ConvertFromSItoUI(Me.xcubeInputControl.extractAirVolumeflowInputControl.InternalValue, clsUnits.eUnit.cum))

        If ValidatingVfQuotient(val1, val2) Then
            Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            calculateButton.Image = My.Resources.Warning18
            calculateButton.ToolTip = translatingService.Translate("max. ratio SUP and ETA 1:2")
            calculateButton.Enabled = True
            XCubeData.NeedsCalculation = True
        Else
            ' Without the warning the normal image returns and the tooltip is cleared, which
            ' CalculateResultGridExtracted then sees as no warning.
            calculateButton.Image = My.Resources.cmdCalculateNew_Image
            calculateButton.ToolTip = String.Empty
        End If
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
    End Sub

    ''' <summary>
    ''' True when the larger flow exceeds twice the smaller. 3000 and 1400 give 3000 &gt; 2800, so
    ''' True; 3000 and 1500 give False because equality passes. With one value at 0, any positive
    ''' other value is True, and two zeros give False.
    ''' </summary>
    Private Function ValidatingVfQuotient(supply As Integer, extract As Integer) As Boolean
        Dim val1 = Math.Max(extract, supply)
        Dim val2 = Math.Min(extract, supply)

        Return val1 > (2 * val2)
    End Function


    ''' <summary>
    ''' Sets the heater, chiller, humidifier and pre-heater selections to none, and sets
    ''' CalculatedWRGSelection to True on the heater, chiller and humidifier data.
    ''' </summary>
    Private Sub ResetControlsData()
        Dim classMethodName = $"{Me.GetType().Name}.{MethodBase.GetCurrentMethod().Name}"
        Log.Trace("{0}: {1}.", classMethodName, "Enter")

        XCubeData.XCubeHeaterData.HeaterTypeSelection = KindOfCoil.none
        XCubeData.XCubeHeaterData.CalculatedWRGSelection = True
        XCubeData.XCubeChillerData.CalculatedWRGSelection = True
        XCubeData.XCubeChillerData.ChillerTypeSelection = ChillerSelection.none

        XCubeData.XCubeHumidifierData.HumidifierSelection = HumidifierSelection.none
        XCubeData.XCubeHumidifierData.CalculatedWRGSelection = True

        XCubeData.XCubePreHeaterData.PreHeaterTypeSelection = KindOfHeatRegister.none
        Log.Trace("{0}: {1}.", classMethodName, "Exit")
    End Sub

End Class
