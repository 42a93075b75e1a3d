' Provides a Panel-based base for product modules that holds the product data object, the
' order-code and accessories controls, and the tab pages built by InitializeComponent, while many
' overridable members are empty hooks. SetData stores the product's order code in the order-code
' panel's Tag, redraws the buttons, sets position data and publishes a DataChangedMessage. Prices
' are fetched in the background: UpdatePrices cancels any earlier request and starts
' GetPricesFromPriceService, which clears outdated prices and passes the collected order codes to
' IPriceService. The service's PricesChanged and StateChanged events are subscribed in the
' constructor and removed in Dispose; they are matched against the stored task id before prices
' are assigned and a change is announced.
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.UI
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Controls
Imports System.ComponentModel
Imports System.Threading.Tasks
Imports System.Threading
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CommonServiceLocator

Namespace Compatibility
    Public Class ProductModuleBase
        Inherits Panel

#Region "Designer Container"

        '''<summary>
        '''pnlAccessories
        '''</summary>
        Protected pnlAccessories As DevExpress.XtraEditors.XtraPanel
        ''' <summary>
        ''' pbtAccessories
        ''' </summary>
        Protected pbtAccessories() As DevExpress.XtraEditors.LabelControl
        ''' <summary>
        ''' Tooltips for pbtAccessories
        ''' </summary>
        Protected ttpAccessories() As ToolTip
        Protected grbAccessories As DevExpress.XtraEditors.GroupControl
        Protected grbAccessoriesDisplay As DevExpress.XtraEditors.GroupControl
        Protected lblAccessoriesDisplay As DevExpress.XtraEditors.LabelControl

        '''<summary>
        '''pnlOrdercode
        '''</summary>
        Private WithEvents _pnlOrdercode As DevExpress.XtraEditors.XtraPanel
        ''' <summary>
        ''' pbtOrdercode
        ''' </summary>
        Protected lblOrdercode() As DevExpress.XtraEditors.LabelControl
        ''' <summary>
        ''' Tooltips for pbtOrdercode
        ''' </summary>
        Protected ttpOrderCode() As ToolTip
        ''' <summary>
        ''' Container für nicht verwendete Controls
        ''' </summary>
        Protected pnlOrdercode2 As DevExpress.XtraEditors.XtraPanel
        ''' <summary>
        ''' Created by InitializeComponent inside pnlOrdercode2, and in turn hosts pnlOrdercode.
        ''' </summary>
        Protected grbOrdercode As DevExpress.XtraEditors.GroupControl
        Protected grbOrdercodeDisplay As DevExpress.XtraEditors.GroupControl
        ''' <summary>
        ''' Pixels added to the measured text width when pbtOrdercode_TextChanged resizes an
        ''' order-code button.
        ''' </summary>
        Protected cOrdercodeWidth As Integer = 6

#End Region

#Region "Properties / Fields"

        ''' <summary>
        ''' Shared NLog logger named after the class's full type name; it records exceptions caught
        ''' in Dispose and in the price task code.
        ''' </summary>
        Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(ProductModuleBase).FullName)
        Private Shared ReadOnly LogTypeName As String = "ProductModuleBase"


        Private _ModuleName As String
        Private _ModuleVersion As String
        Protected _HelpProvider As HelpProvider

        ''' <summary>
        ''' Gets or sets the current Product Data.
        ''' </summary>
        Public Overridable Property ProductDataObject As IProductDataBase
        ''' <summary>
        ''' Stays Nothing until Components is first read, so Dispose only disposes a container that
        ''' was actually created.
        ''' </summary>
        Private _components As IContainer
        Protected tabWizard As TabPage
        Protected tabProduct As DevExpress.XtraTab.XtraTabPage
        Protected tabDrawing As DevExpress.XtraTab.XtraTabPage
        ''' <summary>
        ''' Page for product data
        ''' </summary>
        Protected _productPage As DevExpress.XtraEditors.XtraPanel
        Private _subProductTree As String
        Protected tabOrderDetails As DevExpress.XtraEditors.XtraPanel

        ''' <summary>
        ''' Returns the tab page containing the module and the product data
        ''' </summary>
        Public ReadOnly Property ProductTab As DevExpress.XtraTab.XtraTabPage
            Get
                ' Nothing until InitializeComponent has built the tab page.
                Return tabProduct
            End Get
        End Property

        Public ReadOnly Property ProductPagePanel As DevExpress.XtraEditors.XtraPanel
            Get
                ' Nothing until InitializeComponent has created the panel and docked it in
                ' tabProduct.
                Return _productPage
            End Get
        End Property


        Public ReadOnly Property OrderDetailsPanel As DevExpress.XtraEditors.XtraPanel
            Get
                Return tabOrderDetails
            End Get
        End Property

        Public ReadOnly Property Components As IContainer
            Get
                ' Lazy creation, so a module that never registers components does not allocate a
                ' container.
                If _components Is Nothing Then
                    _components = New System.ComponentModel.Container()
                End If

                Return _components
            End Get
        End Property
        ''' <summary>
        ''' gets or sets the module's name
        ''' </summary>
        Public Property ModuleName As String
            Get
                Return _ModuleName
            End Get
            Set(value As String)
                _ModuleName = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the module's version
        ''' </summary>
        Public Property ModuleVersion As String
            Get
                Return _ModuleVersion
            End Get
            Set(value As String)
                _ModuleVersion = value
            End Set
        End Property

        ''' <summary>
        ''' image that is shown in the wizard
        ''' </summary>
        Public Overridable ReadOnly Property Thumb As Bitmap
            Get
                ' The base module supplies no wizard image, so derived modules override this to
                ' show one.
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' order code panel
        ''' </summary>
        Public Property pnlOrdercode As DevExpress.XtraEditors.XtraPanel
            Get
                Return _pnlOrdercode
            End Get
            Set(value As DevExpress.XtraEditors.XtraPanel)
                ' InitializeComponent assigns the new order-code panel through this setter.
                _pnlOrdercode = value
            End Set
        End Property

        Public Overridable ReadOnly Property WillSetInitialFocus As Boolean
            Get
                ' By default the module reports that it does not set the initial focus itself.
                Return False
            End Get
        End Property

#End Region

#Region "Constructor / Init"

        Public Sub New()

            ' No subscription is made when EnvironmentHelper.InDevelopmentEnvironment is true;
            ' Dispose applies the same test before it unsubscribes.
            If Not EnvironmentHelper.InDevelopmentEnvironment Then
                ' The handlers stay attached to the resolved price service until Dispose removes
                ' them, so the service's event delegates keep referencing this module until then.
                With ServiceLocator.Current.GetInstance(Of IPriceService)
                    AddHandler .PricesChanged, AddressOf PriceService_PricesChanged
                    AddHandler .StateChanged, AddressOf PriceService_StateChanged
                End With
            End If

        End Sub

        ''' <summary>
        ''' Returns the control that contains the module
        ''' </summary>
        Public Overridable Function GetProductPage() As Control
            Return _productPage
        End Function

        ''' <summary>
        ''' Returns the control that contains the order code
        ''' </summary>
        Public Overridable Function OrderCodeControl() As Control
            Return pnlOrdercode
        End Function


        ''' <summary>
        ''' DisplayAccessoriesButtons stellt die Bedienelemente für Aero-Zubehöre dar
        ''' </summary>
        Public Overridable Sub DisplayAccessoriesButtons()

        End Sub

        ''' <summary>
        ''' alle Zubehör-Piktogramm erhalten Tooltipps per Remarks-Property
        ''' </summary>
        Public Overridable Sub InitAccessoriesButtonToolTipps()

        End Sub


        ''' <summary>
        ''' Neuberechnung anstoßen (durch Click auf Zubehör-Piktogramm)
        ''' </summary>
        Public Overridable Sub pbtAccessories_Click(Sender As Object, e As EventArgs)

        End Sub

        Public Overridable Function Calculate(ByVal DataObject As IProductDataBase) As Boolean
            Return Nothing
        End Function

        ''' <summary>
        ''' Initialisiert das Controlmodul
        ''' </summary>
        Public Overridable Sub Init(ByVal parent As Control)

        End Sub

        Protected Overridable Sub SetPositionData()

        End Sub

        Public Overridable Sub InitOrdercodeButtonToolTipps(ByVal ocButtons As OrderCodeBar.ButtonDescriptions)

        End Sub

        Public Overridable Sub InitOrdercodeButtonToolTipps(ByVal pbtOrdercode() As DevExpress.XtraEditors.LabelControl)

        End Sub

        ''' <summary>
        ''' Shows a translated yes/no message. On Yes it calls RemoveWizardData and, if c is given,
        ''' focuses c. The return value tells whether the user agreed.
        ''' </summary>
        Public Overridable Function Ask_DeleteWizardData(Optional ByVal c As Control = Nothing, Optional ByVal sNodeName As String = "") As Boolean
            Dim DialogResult As DialogResult
            Dim MessageText As String
            Dim myProductDataObject As IProductData
            Dim fbHasPositionChanged As Boolean = False
            ' Used only to read the program title shown in the message box caption.
            Dim settingService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

            'Product Version 3
            myProductDataObject = TryCast(Me.ProductDataObject, IProductData)

            fbHasPositionChanged = True
            If fbHasPositionChanged = False Then
                Ask_DeleteWizardData = True
            Else

                MessageText = ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("The choice of this product is based on the wizard selection. Changing the product will discard the wizard data.\nDo you want to change the product?")

                Dim mymessage As MessageBoxWithCheckbox
                Dim skipMessage As Boolean = False

                mymessage = New MessageBoxWithCheckbox(MessageText,
                                                       settingService.GetSettings(Of SettingsGlobalData).ProgramTitel,
                                                       MessageBoxButtons.YesNo,
                                                       MessageBoxDefaultButton.Button1)

                mymessage.MyStartPosition = FormStartPosition.CenterParent
                ' DontShowAgain is read before anything is shown; if it is already set, no dialog
                ' appears and the answer counts as Yes.
                skipMessage = mymessage.DontShowAgain

                If Not skipMessage Then
                    DialogResult = mymessage.ShowDialog()
                Else
                    ' A suppressed message counts as consent, so the wizard data is removed
                    ' without asking.
                    DialogResult = Windows.Forms.DialogResult.Yes
                End If

                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here once the result has been read.
                mymessage.Dispose()
                mymessage = Nothing

                ' Assigning to the function name sets the return value; here it is True only for a
                ' Yes result.
                Ask_DeleteWizardData = DialogResult = Windows.Forms.DialogResult.Yes
                If Ask_DeleteWizardData Then
                    ' The base RemoveWizardData does nothing; derived modules supply the actual
                    ' removal.
                    RemoveWizardData()
                    If c IsNot Nothing Then
                        ' Focus moves to the caller's control only after the user has agreed.
                        c.Focus()
                    End If
                End If
            End If
        End Function

#End Region

#Region "Dispose"
        ''' <summary>
        ''' Indicates whether the <see cref="Dispose()">Dispose</see>-method was already called, 
        ''' so a repetitive object disposing will be avoided.
        ''' </summary>
        Private myRessourcesDisposed As Boolean = False

        ''' <summary>
        ''' Release allocated memory.
        ''' </summary>
        ''' <param name="disposing">Pass True if you want to release all allocated resources (both unmanaged and managed).
        ''' Pass False to avoid double disposing of managed resources which are already disposed by the original 
        ''' <see cref="Dispose()">Dispose</see> method.</param>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)

            Try
                ' The flag guards against a second disposal of managed state; with disposing False
                ' only the base disposal runs.
                If disposing AndAlso (Me.myRessourcesDisposed = False) Then

                    ' Resolution needs a configured locator; this test mirrors the constructor's
                    ' development-environment condition.
                    If ServiceLocator.IsLocationProviderSet AndAlso Not EnvironmentHelper.InDevelopmentEnvironment Then
                        With ServiceLocator.Current.GetInstance(Of IPriceService)
                            ' Each RemoveHandler has its own Try, so a failure on one event does
                            ' not stop removal of the other.
                            Try
                                RemoveHandler .PricesChanged, AddressOf PriceService_PricesChanged

                            Catch
                            End Try

                            Try
                                RemoveHandler .StateChanged, AddressOf PriceService_StateChanged

                            Catch
                            End Try

                        End With
                    End If

                    ' Stop running background tasks for price update
                    CancelPriceTask()

                    ' Free other state (managed objects).
                    If Not (_components Is Nothing) Then
                        ' Present only if Components was accessed at some point.
                        _components.Dispose()
                    End If

                    If _HelpProvider IsNot Nothing Then
                        ' Clears this control's help settings on the shared HelpProvider.
                        _HelpProvider.ResetShowHelp(Me)
                    End If

                    ' deregistrieren der Ereignisbehandlungsroutinen
                    If pbtAccessories IsNot Nothing Then
                        ' Unhooks the Click handler from every accessory label; Nothing entries in
                        ' the array are skipped.
                        For Each pbt As DevExpress.XtraEditors.LabelControl In pbtAccessories
                            If pbt IsNot Nothing Then
                                RemoveHandler pbt.Click, AddressOf pbtAccessories_Click
                            End If
                        Next
                    End If
                End If

                ' Set only when no exception occurred before it; after a logged failure the flag
                ' stays False, so a later Dispose call tries again.
                Me.myRessourcesDisposed = True
            Catch ex As Exception
                Log.Error(ex)
            Finally
                ' In Finally, so the base Panel disposal runs even when cleanup above threw.
                MyBase.Dispose(disposing)
            End Try
        End Sub

#End Region

#Region "Module event handler"

        ''' <summary>
        ''' Disables all inputcontrols
        ''' </summary>
        Protected Overridable Sub EnableInputControls(ByVal enable As Boolean)

        End Sub

#End Region

#Region "Component Designer generated code"


        '''<summary>
        '''Erforderliche Methode für die Designerunterstützung.
        '''Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
        '''</summary>
        Protected Sub InitializeComponent(parent As Control)

            Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            'Product Page
            Me.tabProduct = New DevExpress.XtraTab.XtraTabPage
            With Me.tabProduct
                .Text = translatingService.Translate("Calculation")
                .Name = "tabProduct"
                .Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
            End With

            _productPage = New DevExpress.XtraEditors.XtraPanel
            With _productPage
                .Parent = Me.tabProduct
                .Dock = DockStyle.Fill
                .BringToFront()
                .BorderStyle = Me.BorderStyle
                .Text = "_productPage"
                .Name = "_productPage"
            End With


            'Drawing page
            Me.tabDrawing = New DevExpress.XtraTab.XtraTabPage
            With Me.tabDrawing
                .Text = translatingService.Translate("Drawing")
                .Name = "tabDrawing"
                .Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
            End With

            grbOrdercode = New DevExpress.XtraEditors.GroupControl
            With grbOrdercode
                .Parent = pnlOrdercode2
                .Dock = DockStyle.Fill
                .BringToFront()
                .Text = translatingService.Translate("Order code (Click button to modify code)")
                .Name = "grbOrdercode"
            End With

            pnlOrdercode = New DevExpress.XtraEditors.XtraPanel
            With pnlOrdercode
                .Parent = grbOrdercode
                .Dock = DockStyle.Fill
                .Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
                .Name = "pnlOrdercode"
            End With
        End Sub


#End Region

#Region "Production related functions"

        ''' <summary>
        ''' Called by Ask_DeleteWizardData after the user agrees; the base version is empty.
        ''' </summary>
        Public Overridable Sub RemoveWizardData()

        End Sub

        ''' <summary>
        ''' Units have changed, all updates necessary
        ''' </summary>
        Public Overridable Sub UnitsChanged()

        End Sub

        ''' <summary>
        ''' Bestimmung der Aufrufe
        ''' </summary>
        Public Overridable Sub pbtOrdercode_Click(Sender As Object, e As EventArgs)

        End Sub

        ''' <summary>
        ''' Sets the configuration data in the module.
        ''' </summary>
        Public Overridable Sub SetData()

            ' Precondition: ProductDataObject must be a concrete ProductData with an order code,
            ' or the cast or the member access throws.
            SetOrderCode(CType(ProductDataObject, CYSADEX.Core.ProductData.ProductData).OrderCode)

            ' Receives the panel whose Tag now holds the current order code, so button drawing can
            ' read it from there.
            DisplayOrderCodeButtons(pnlOrdercode)

            ' Accessory buttons are redrawn after the order-code buttons, from the same product
            ' data.
            DisplayAccessoriesButtons()

            ' this is workaround to trigger the accessories identification using the pl-publishing file accessories table
            SetPositionData()

            ' Published last, so listeners see the product only after all display updates have
            ' been made.
            SendProductDataChangedEvent(ProductDataObject)
        End Sub

        ''' <summary>
        ''' Setzt den aktuellen OrderCode
        ''' </summary>
        Private Sub SetOrderCode(ByVal orderCode As Tools.Interchange.OrderCode.IOrdercodeBase)
            ' The panel's Tag is used as storage for the current order code object.
            pnlOrdercode.Tag = orderCode
        End Sub

        ''' <summary>
        ''' Anzeige der OrderCode-Buttons
        ''' </summary>
        Public Overridable Sub DisplayOrderCodeButtons(ByVal parentPanel As DevExpress.XtraEditors.XtraPanel)

        End Sub

        ''' <summary>
        ''' Returns the OrderCode Buttons Text
        ''' </summary>
        Public Overridable Function OrderCodeButtonsText() As String()

            ' Read only to decide whether shortcut markers are added.
            Dim settingService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            ' One text per order-code segment: a display string such as "A/B/C" gives three button
            ' texts.
            Dim myOrderCodeButtonsText As String() = CType(ProductDataObject, CYSADEX.Core.ProductData.ProductData).OrderCode.ToString(Tools.Interchange.eFormatOptions.Displayvalues).Split("/"c)

            'add Shortcuts
            If (settingService.GetSettings(Of SettingsShortCutsData).DisplayOCShortcuts) Then
                ' Example: index 0 with text "A" becomes "A (&1)"; the ampersand marks the
                ' following digit as access key, so from the tenth button on, "(&10)" still maps
                ' to key 1.
                For i As Integer = 0 To myOrderCodeButtonsText.GetUpperBound(0)
                    myOrderCodeButtonsText(i) = String.Format("{0} (&{1})", myOrderCodeButtonsText(i), (i + 1).ToString)
                Next
            End If

            ' The array has as many entries as the display string has slash-separated parts,
            ' including any empty ones.
            Return myOrderCodeButtonsText

        End Function

        ''' <summary>
        ''' Ändert die Breite des LabelControls des Auswahlbuttons
        ''' </summary>
        Public Sub pbtOrdercode_TextChanged(sender As Object, e As EventArgs)

            Dim oButton As DevExpress.XtraEditors.LabelControl

            ' Precondition: the sender must be a LabelControl; the cast is outside the Try and
            ' throws otherwise.
            oButton = DirectCast(sender, DevExpress.XtraEditors.LabelControl)
            ' Any exception inside is ignored, and the button then keeps its former size.
            Try
                Dim dpiY As Single
                ' Reading Handle creates the panel's window handle if it does not exist yet; the
                ' Graphics is used only to read the vertical DPI.
                Using g As Graphics = Graphics.FromHwnd(Me.Handle)
                    dpiY = g.DpiY
                End Using
                If dpiY < 120 Then
                    oButton.AutoSize = False
                    ' AutoSize is turned off first so the explicit width sticks; for example, text
                    ' measuring 40 px gives a 46 px wide button.
                    oButton.Width = Windows.Forms.TextRenderer.MeasureText(oButton.Text, oButton.Font).Width _
                                    + cOrdercodeWidth
                Else
                    oButton.AutoSize = False
                    oButton.Width = Windows.Forms.TextRenderer.MeasureText(oButton.Text, oButton.Font).Width _
                                    + cOrdercodeWidth
                End If
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Forces a refresh for the OrderCode Buttons
        ''' </summary>
        Public Overridable Sub RefreshOrderCodeButtonsText()

        End Sub

        ''' <summary>
        ''' used by the bindings of data to controls
        ''' </summary>
        Protected Overridable Sub FormatLabel(ByVal sender As Object, ByVal cevent As ConvertEventArgs)

            ' Binding Format handler: converts the bound value to the configured unit system and
            ' formats it by unit. The unit is taken from the bound control's Tag.
            Dim lang As String
            Dim unit As Tools.Interchange.clsUnits.eUnit
            Dim format As String = String.Empty
            Dim UnitsInstance As Tools.Interchange.clsUnits
            Dim value As Double
            Dim settingService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()

            ' A units object is built on every call from the current settings, so a change to the
            ' unit system takes effect at the next format.
            UnitsInstance = New Tools.Interchange.clsUnits(settingService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut)

            ' If the Tag is not an eUnit, unit keeps its default value and format stays empty.
            Dim pageLanguageUnit = DirectCast(DirectCast(sender, System.Windows.Forms.Binding).Control.Tag, Object)
            If TypeOf pageLanguageUnit Is Tools.Interchange.clsUnits.eUnit Then
                unit = CType(pageLanguageUnit, Tools.Interchange.clsUnits.eUnit)

                format = UnitsInstance.Format(unit)
            End If

            ' TypeName gives the runtime class name: a MinMaxValue is unwrapped to its Value,
            ' while other values are multiplied late-bound and must be numeric or convertible.
            Select Case TypeName(cevent.Value)
                Case "MinMaxValue"
                    value = DirectCast(cevent.Value, MinMaxValue).Value * UnitsInstance.Factor(unit)
                Case Else
                    value = cevent.Value * UnitsInstance.Factor(unit)
            End Select

            Select Case unit
                Case Tools.Interchange.clsUnits.eUnit.MeterPerSecond
                    ' Speeds of zero or below are shown as an empty string; for example, 0 gives
                    ' "".
                    If value > 0 Then
                        ' The unit format may be a composite string such as "{0:0.0}" or a plain
                        ' numeric format string, and each needs a different call.
                        If format.Contains("{"c) Then
                            cevent.Value = String.Format(format, value)
                        Else
                            cevent.Value = value.ToString(format)
                        End If
                    Else
                        cevent.Value = ""
                    End If

                Case Tools.Interchange.clsUnits.eUnit.Meter
                    ' The threshold is 0.1 base units scaled by the unit factor; with factor 1, a
                    ' value of 0.05 is shown as "< " followed by 0.1 formatted.
                    If value < 0.1 * UnitsInstance.Factor(unit) Then
                        cevent.Value = "< " & (0.1 * UnitsInstance.Factor(unit)).ToString(format)
                    Else
                        cevent.Value = value.ToString(format)
                    End If

                Case Tools.Interchange.clsUnits.eUnit.CentimeterPerMinute
                    ' Compared after conversion; for example, 12 is shown as "<15", and 15 or more
                    ' is formatted.
                    If value < 15 Then
                        cevent.Value = "<15"
                    Else
                        cevent.Value = value.ToString(format)
                    End If
                Case Tools.Interchange.clsUnits.eUnit.SqMMConductor

                    ' NaN is mapped to 0 before matching, so it falls into the 0 To 3 case.
                    ' Examples: 2.5 gives "", 7 gives "<10", negative values give "<10", and 16 is
                    ' formatted.
                    Select Case If(Double.IsNaN(value), 0.0, value)
                        Case 0 To 3
                            cevent.Value = ""
                        Case Double.NaN

                            cevent.Value = ""

                        Case Is < 10
                            cevent.Value = "<10"
                        Case Else
                            cevent.Value = value.ToString(format)
                    End Select

                Case Tools.Interchange.clsUnits.eUnit.Percent
                    cevent.Value = value.ToString(format)

                Case Else
                    cevent.Value = value.ToString(format)
            End Select

        End Sub

        Protected Overridable Sub SetHelpKeywordForSelectedTabPage()

        End Sub

        ''' <summary>
        ''' tab changed, 
        ''' this requires an exchange of the helpfile keyword, 
        ''' the function also does the necessary repaint on the new selected tab page
        ''' </summary>
        Protected Overridable Sub tabControlBase_SelectedIndexChanged(Sender As Object, e As EventArgs)

        End Sub

#End Region

#Region "Notifications"

        ''' <summary>
        ''' Only data that also implements Model.Positions.IProductData is published, and anything
        ''' else returns silently. With a channel the message goes to that channel, otherwise it
        ''' uses the service's default publish.
        ''' </summary>
        Protected Sub SendProductDataChangedEvent(ByVal data As IProductDataBase, Optional channel As MsgChannel = Nothing)

            Dim productData As CYSADEX.Core.Model.Positions.IProductData = TryCast(data, CYSADEX.Core.Model.Positions.IProductData)
            If productData Is Nothing Then Return

            With ServiceLocator.Current.GetInstance(Of INotificationService)

                If channel IsNot Nothing Then
                    .Publish(channel, New DataChangedMessage(productData))
                Else
                    .Publish(New DataChangedMessage(productData))
                End If
            End With
        End Sub

#End Region

#Region "Get actual prices from PriceService."

        ''' <summary>
        ''' The background price request that is running now; it is Nothing when no request is
        ''' tracked.
        ''' </summary>
        Private _PriceTask As Task = Nothing
        ''' <summary>
        ''' Filled by the price service when the request is made. Events carrying a different id are
        ''' ignored, and CancelPriceTask clears it so results for a cancelled request are discarded.
        ''' </summary>
        Private _PriceTaskId As String = String.Empty
        Private _PriceTaskCancellationTokenSource As CancellationTokenSource
        Private _PriceTaskCancellationToken As CancellationToken

#Region "Task to request prices"

        ''' <summary>
        ''' Each call first cancels the previous request, so at most one price task is tracked at a
        ''' time.
        ''' </summary>
        Protected Sub UpdatePrices()

            Try
                CancelPriceTask()

                '' Start task to receive prices from MasterData,
                '' so that user interface remains responsive.

                _PriceTaskCancellationTokenSource = New CancellationTokenSource
                _PriceTaskCancellationToken = _PriceTaskCancellationTokenSource.Token
                ' A local copy is captured by the lambda, so the task keeps its own token even
                ' after CancelPriceTask resets the field.
                Dim token As CancellationToken = _PriceTaskCancellationToken

                ' Passing the token to StartNew also prevents the task from starting if
                ' cancellation comes before it is scheduled.
                _PriceTask = Task.Factory.StartNew(Sub() GetPricesFromPriceService(token), token)
            Catch ex As Exception
                ' Failures are logged only; no price events follow for this call.
                Log.Error(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Tries to receive prices from the PriceService for the given items from the current data object.
        ''' Has to be executed in a separate background task.
        ''' </summary>
        Private Sub GetPricesFromPriceService(token As CancellationToken)

            Try
                ' Collect all distinct ordercodes from all subproducts and own product.
                Dim ordercodesToRequest As IDictionary(Of String, Tools.Interchange.OrderCode.IOrdercodeBase) =
                    New Dictionary(Of String, Tools.Interchange.OrderCode.IOrdercodeBase)

                ' Uses the language chosen in the unit settings; when none is set, the thread
                ' culture is left as it is.
                Dim language As Language = ServiceLocator.Current.GetInstance(Of ISettingsService).
                                                   GetSettings(Of SettingsUnitsData).LanguageObject

                If language IsNot Nothing Then
                    Dim culture = CYSADEX.Core.CYSADEXGlobalization.Culture.GetLanguageCultureInfo(language)

                    ' The worker thread's UI culture is changed only when it differs from the
                    ' configured language.
                    If Not culture.Equals(Threading.Thread.CurrentThread.CurrentUICulture) Then
                        Threading.Thread.CurrentThread.CurrentUICulture = culture
                    End If
                End If

                ' first check own product's ordercode
                CheckedOrderCodeAdd(CType(ProductDataObject, CYSADEX.Core.ProductData.ProductData), ordercodesToRequest)

                ' then check ordercodes of subproducts.
                Dim subOrdercodes = ProductDataObject.GetSubProductOrdercodes
                ' A product without sub-products may return Nothing here, and then only its own
                ' order code is requested.
                If subOrdercodes IsNot Nothing Then
                    For Each ordercode As Tools.Interchange.OrderCode.IOrdercodeBase In subOrdercodes
                        ' Cancellation is checked before each sub-product code; once it is
                        ' requested, the method returns without asking the service.
                        If Not token.IsCancellationRequested Then
                            CheckedOrderCodeAdd(ordercode, ordercodesToRequest)
                        Else
                            Return
                        End If
                    Next
                End If

                ' The service is called only when at least one code needs a price and the request
                ' has not been cancelled.
                If ordercodesToRequest.Count > 0 AndAlso
                   Not token.IsCancellationRequested Then

                    ' The service writes its new task id into _PriceTaskId (ByRef); results arrive
                    ' through PricesChanged, tagged with that id.
                    ServiceLocator.Current.GetInstance(Of IPriceService).GetPrices(ordercodesToRequest.Values.ToList, _PriceTaskId)
                End If
            Catch ex As Exception
                ' Exceptions are logged and swallowed, so no PricesChanged event arrives for this
                ' request.
                Log.Error(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Checks if the ordercode of dataObject is already existing in the orderCodes list
        ''' and differs (which can only be the ordercode of the subproducts) or result in a sucess.
        ''' If so, delete the whole price of dataObject and add its ordercode to the list.
        ''' </summary>
        ''' <param name="dataObject">the product data object to fetch the ordercode from</param>
        ''' <param name="orderCodes">the list of product level ordercodes to the request to the price service</param>
        Private Sub CheckedOrderCodeAdd(dataObject As CYSADEX.Core.ProductData.ProductData, ByRef orderCodes As IDictionary(Of String, Tools.Interchange.OrderCode.IOrdercodeBase))

            ' Runs on the price task's thread, so any change notification from here is published
            ' from that worker thread.
            If dataObject IsNot Nothing Then
                If dataObject.OrderCode IsNot Nothing Then
                    ' The order code text is the dictionary key, so products with identical codes
                    ' are requested only once.
                    Dim ordercode = dataObject.OrderCode.ToString

                    If dataObject.Price IsNot Nothing Then
                        ' The existing price is kept only if its code text matches exactly, its
                        ' state is "SUCCESS" in any casing, and it is dated today; for example,
                        ' yesterday's successful price is dropped and requested again.
                        If String.Compare(dataObject.Price.OrdercodeText, ordercode) <> 0 _
                           OrElse String.Compare(dataObject.Price.State, "SUCCESS", True) <> 0 _
                           OrElse dataObject.Price.Date <> DateTime.Today Then
                            dataObject.Price = Nothing
                            ' Announced right away so displays stop showing the old price before
                            ' the new one arrives.
                            SendProductDataChangedEvent(dataObject)
                        End If
                    End If

                    ' Only a product left without a price gets its code added to the request.
                    If dataObject.Price Is Nothing Then
                        If Not orderCodes.ContainsKey(ordercode) Then
                            orderCodes.Add(ordercode, dataObject.OrderCode)
                        End If
                    End If

                Else
                    ' A product without an order code has its price cleared and a change announced
                    ' each time, and nothing is requested for it.
                    dataObject.Price = Nothing
                    SendProductDataChangedEvent(dataObject)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Overload for sub-product codes: it does no price check and only removes duplicates by
        ''' code text.
        ''' </summary>
        Private Sub CheckedOrderCodeAdd(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, ByRef ordercodes As IDictionary(Of String, Tools.Interchange.OrderCode.IOrdercodeBase))

            If ordercode IsNot Nothing Then
                Dim ordercodeText As String = ordercode.ToString
                If Not ordercodes.ContainsKey(ordercodeText) Then
                    ordercodes.Add(ordercodeText, ordercode)
                End If
            End If
        End Sub

        Private Sub CancelPriceTask()
            ' Without a tracked task there is nothing to cancel, and the fields stay unchanged.
            If _PriceTask IsNot Nothing Then
                Try
                    _PriceTaskCancellationTokenSource.Cancel()
                    ' Waits at most 500 ms; the fields below are reset whether or not the task
                    ' finished in that time.
                    _PriceTask.Wait(500)
                Catch agx As AggregateException
                    ' Cancellation exceptions count as handled. Other inner exceptions are logged,
                    ' and Handle rethrows them to the caller after Finally has run.
                    agx.Handle(Function(x)
                                   If TypeOf x Is OperationCanceledException Then
                                       Return True
                                   Else
                                       Log.Error(x)
                                       Return False
                                   End If
                               End Function)
                Catch ex As Exception
                    Log.Error(ex)
                Finally
                    ' The reset happens in Finally, so the next UpdatePrices always starts from an
                    ' empty state.
                    _PriceTaskCancellationTokenSource = Nothing
                    _PriceTaskCancellationToken = Nothing
                    _PriceTask = Nothing
                    _PriceTaskId = String.Empty
                End Try
            End If
        End Sub

#End Region


#Region "Handle PriceChanged and PriceState events"

        ''' <summary>
        ''' New/changed prices are received (after successful request via task).
        ''' Now add new prices to subproducts first, then to own product (respectively update existing prices).
        ''' </summary>
        Private Sub PriceService_PricesChanged(prices As IDictionary(Of PriceKey, IPrice), taskId As String)
            ' Task ids are compared ignoring case; events from other or cancelled requests do not
            ' touch this module's data.
            If String.Compare(taskId, _PriceTaskId, (StringComparison.InvariantCultureIgnoreCase)) = 0 AndAlso
               prices IsNot Nothing Then
                Dim changed As Integer = 0
                Dim psvc As IPriceService = ServiceLocator.Current.GetInstance(Of IPriceService)
                Try
                    ' Sub-product prices are set first and the number of changes is returned; an
                    ' exception here is ignored and counts as no change.
                    changed = ProductDataObject.SetSubProductPrices(prices)
                Catch ex As Exception

                End Try

                ' The product's own price is filled only when it has none, so a valid existing
                ' price is never replaced.
                If CheckedPriceUpdate(ProductDataObject,
                                      prices,
                                      psvc) Then
                    changed += 1
                End If

                ' One notification covers all changes; none is sent when nothing changed.
                If changed > 0 Then
                    SendProductDataChangedEvent(ProductDataObject)
                End If
            End If
        End Sub

        ''' <summary>
        ''' if price service state is "error" take it like we would have a connection error and to be seen
        ''' </summary>
        Private Sub PriceService_StateChanged(message As String, state As IPriceService.PriceState, taskId As String)

            ' A ServiceError for the current request is sent down the normal result path with an
            ' empty price set, so the data is handled just as if no prices had come back.
            If String.Compare(taskId, _PriceTaskId, StringComparison.InvariantCultureIgnoreCase) = 0 AndAlso
               state = IPriceService.PriceState.ServiceError Then
                PriceService_PricesChanged(New Dictionary(Of PriceKey, IPrice), taskId)
            End If
        End Sub

        Private Function CheckedPriceUpdate(dataObject As CYSADEX.Core.ProductData.ProductData,
                                            prices As IDictionary(Of PriceKey, IPrice),
                                            service As IPriceService) As Boolean

            Dim changed As Boolean = False
            Dim priceItem As IPrice = Nothing
            ' An existing price is never overwritten; a new one is taken only when the service
            ' reports a match for the product's order code, and priceItem then holds that price.
            If dataObject IsNot Nothing AndAlso
               dataObject.Price Is Nothing AndAlso
               service.ConnectOrdercodeWithPrices(dataObject.OrderCode, prices, priceItem) Then
                dataObject.Price = priceItem
                changed = True
            End If

            Return changed
        End Function

#End Region

#End Region

    End Class
End Namespace
