' Hosts the silencer product module: Init builds the layout page and an order code button panel
' and subscribes to order code change messages, while SetData pushes the current product data into
' the order code panel, the buttons and the layout. The product data object is the shared state,
' and it is replaced when an incoming order code belongs to another series. Clicking an order code
' button opens an edit dialog on a working copy of the order code. On OK the copy's state is
' written back, changed values are carried into the wizard data, the data is marked dirty, change
' messages are published and the layout is rebuilt. Click handlers are attached only when Init
' already finds a data object with an order code.
Imports CYSADEX.Core.Forms.OrderCodeBar
Imports CYSADEX.Core.Forms

Public Class clsGenericSilencers
    Inherits Compatibility.ProductModuleBase

    ' Erstellungsdatum : 07.02.2013

    Dim WithEvents ModuleLayout As SilencerGenericLayout
    ''' <summary>
    ''' Created once, by InitOrderCodeButtons or DisplayOrderCodeButtons, whichever first runs with
    ''' usable data; later calls only refresh the button texts.
    ''' </summary>
    Dim WithEvents ocButtons As ButtonDescriptions

    ''' <summary>
    ''' Holds the order code buttons when they are built during Init; OrderCodeControl returns it,
    ''' and it is Nothing until Init has run.
    ''' </summary>
    Private _genericOrderCodeControl As DevExpress.XtraEditors.XtraPanel

    ''' <summary>
    ''' The current product data. It is cast to GenericProductData wherever its order code is
    ''' needed, and OnOrderCodeChanged replaces it when the series changes.
    ''' </summary>
    Private _genericProductDataObject As Core.Model.Positions.IProductData

    ''' <summary>
    ''' When True, SetData makes the layout read-only and DisplayOrderCodeButtons disables every
    ''' button it creates.
    ''' </summary>
    Public Property IsProductSubItem As Boolean

    Public Overrides ReadOnly Property Thumb As Drawing.Bitmap
        Get
            Return My.Resources.Silencers.Silencers_16
        End Get
    End Property

    Public Overrides ReadOnly Property WillSetInitialFocus As Boolean
        Get

            Return True
        End Get
    End Property

    Public Property ProductDataObject As Core.Model.Positions.IProductData
        Get
            Return _genericProductDataObject
        End Get
        Set(ByVal value As Core.Model.Positions.IProductData)
            _genericProductDataObject = value
        End Set
    End Property

    Public Overrides Sub Init(ByVal parent As System.Windows.Forms.Control)
        CreateNewSilencersObject(parent)
    End Sub

    Private Sub CreateNewSilencersObject(ByVal parent As System.Windows.Forms.Control)
        MyBase.InitializeComponent(parent)

        ModuleLayout = New SilencerGenericLayout()
        With ModuleLayout
            .BringToFront()
            .Dock = System.Windows.Forms.DockStyle.Fill
            .Name = "ModuleLayout"
        End With

        _genericOrderCodeControl = New DevExpress.XtraEditors.XtraPanel With {.BorderStyle = BorderStyle.None}

        ' If the data object or its order code is still Nothing here, no buttons are made now;
        ' DisplayOrderCodeButtons later builds them on pnlOrdercode instead.
        InitOrderCodeButtons(_genericOrderCodeControl)

        _productPage.Controls.Add(ModuleLayout)

        ' Subskription für informierende Meldungen starten.
        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.INotificationService)() _
            .AddSubscriber(Of Core.OrderCodeChangedMessage)(AddressOf OnOrderCodeChanged)

        Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Handles OrderCodeChangedMessage, the same message type this module publishes after an edit,
    ''' so it also runs after its own dialogs close with OK.
    ''' </summary>
    Private Sub OnOrderCodeChanged(ByVal message As Core.OrderCodeChangedMessage)
        ' der neue Ordercode
        Dim neuerOrderCode As Core.Model.IOC.IOrderCode = message.OrderCode.GetOriginalOrderCode(Of Core.Model.IOC.IOrderCode)()
        Dim _genericProductData As GenericAdapter.Data.GenericProductData = TryCast(_genericProductDataObject, GenericAdapter.Data.GenericProductData)
        ' Nothing, or a data object of another type, ends handling here, leaving the order code
        ' and layout untouched.
        If _genericProductData Is Nothing Then Return
        Dim ocService As Core.Service.IOCService = CYSADEX.Core.Service.OCService.GetInstance()

        ' die Daten haben den falschen Ordercode. neuen DataObject anlegen
        If Not (_genericProductData.OrderCode.Serie.Equals(neuerOrderCode.Serie)) Then
            ' Example: data on "CA-2014" and a message carrying "CB-2014" load the default order
            ' code of "CB-2014" for that plug-in, then a fresh data object built from it. With an
            ' equal series the existing object is kept and only its state is updated.
            Dim ds As Core.Services.UI.IDataService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.Services.UI.IDataService)()
            Dim orderCode As Core.Model.Positions.ICode = ds.GetDefaultOrderCodeBySerie(neuerOrderCode.Serie, neuerOrderCode.PlugInName)
            _genericProductDataObject = ds.GetDataBySerie(Of Core.Model.Positions.IProductData)(orderCode, neuerOrderCode.PlugInName)
            ' Re-cast so the state copy below targets the new object's order code.
            _genericProductData = TryCast(_genericProductDataObject, GenericAdapter.Data.GenericProductData)
        End If

        ' den Zustand setzen
        ocService.SetState(_genericProductData.OrderCode, ocService.GetState(neuerOrderCode))

        ' Stores the order code in pnlOrdercode.Tag; SetPositionData then rebuilds the layout
        ' unless the layout reports a changed result selection.
        SetOrderCode(_genericProductData.OrderCode)
        SetPositionData()

    End Sub

    ''' <summary>
    ''' Runs in a fixed order: order code tag, order code buttons, accessory buttons, layout, then a
    ''' DataChangedMessage. Read-only mode is applied only after the layout has been initialised.
    ''' </summary>
    Public Overrides Sub SetData()
        ' das DataObject
        Dim data As GenericAdapter.Data.GenericProductData = TryCast(_genericProductDataObject, GenericAdapter.Data.GenericProductData)

        SetOrderCode(data.OrderCode)

        ' Ordercodebuttons erzeugen / aktualisieren
        DisplayOrderCodeButtons(pnlOrdercode)

        DisplayAccessoriesButtons()

        SetPositionData()

        SendGenericProductDataChangedEvent(_genericProductDataObject)

        If IsProductSubItem Then
            ModuleLayout.SetReadOnly()
        End If

    End Sub

    Private Sub SetOrderCode(ByVal orderCode As Core.Model.IOC.IOrderCode)
        pnlOrdercode.Tag = orderCode
    End Sub

    ''' <summary>
    ''' Leaves the layout alone while ModuleLayout.ResultSelectionChanged is True; otherwise InitGui
    ''' rebuilds it from ProductDataObject.
    ''' </summary>
    Protected Overrides Sub SetPositionData()

        If ModuleLayout.ResultSelectionChanged = True Then
        Else

            ' das DataObject
            Dim data As GenericAdapter.Data.GenericProductData = DirectCast(ProductDataObject, GenericAdapter.Data.GenericProductData)
            ModuleLayout.InitGui(data)

        End If

    End Sub

    Private Sub ModuleLayout_RefreshOrderCodeButtons() Handles ModuleLayout.RefreshOrderCodeButtons

        RefreshOrderCodeButtonsText()

    End Sub

    ''' <summary>
    ''' Builds the buttons on the given panel only if none exist yet, then always refreshes their
    ''' texts from the current order code.
    ''' </summary>
    Public Overrides Sub DisplayOrderCodeButtons(ByVal parentPanel As DevExpress.XtraEditors.XtraPanel)
        If ocButtons Is Nothing Then
            ocButtons = New ButtonDescriptions(DirectCast(_genericProductDataObject, GenericAdapter.Data.GenericProductData).OrderCode)
            ocButtons.CreateControls(parentPanel)

            If IsProductSubItem Then
                ' Select maps each button description to False, giving one False per entry, so
                ' every button is disabled.
                ocButtons.SetEnabled(ocButtons.Select(Function(i) False).ToArray())
            End If
        End If

        RefreshOrderCodeButtonsText()
    End Sub

    Public Sub InitOrderCodeButtons(ByVal parentPanel As DevExpress.XtraEditors.XtraPanel)

        ' No data object yet means nothing to build; the caller's panel stays empty.
        If _genericProductDataObject Is Nothing Then Return

        If ocButtons Is Nothing Then

            ' Achtung Ordercodebutton kann nothing sein
            Dim ocb As Core.Model.IOC.IOrderCode = TryCast(_genericProductDataObject, GenericAdapter.Data.GenericProductData).OrderCode
            If ocb Is Nothing Then
                Return
            End If

            ocButtons = New ButtonDescriptions(ocb)
            ocButtons.CreateControls(parentPanel)
            ' These handlers open the single-part and full order code dialogs; this is the only
            ' place they are attached.
            AddHandler ocButtons.ButtonClick, AddressOf ButtonDescriptions_ButtonClick
            AddHandler ocButtons.FullOrderCodeButtonClick, AddressOf FullButtonDescriptions_ButtonClick

        End If

    End Sub

    Private Sub FullButtonDescriptions_ButtonClick(ByVal sender As Object, ByVal e As ButtonDescriptions.ButtonEventArgs)
        ShowFullOrdercodeEditForm(e)

    End Sub

    Private Sub ButtonDescriptions_ButtonClick(ByVal sender As Object, ByVal e As ButtonDescriptions.ButtonEventArgs)

        ShowOrdercodeEditForm(e)
    End Sub

    ''' <summary>
    ''' The dialog works on a copy rebuilt from the current state via GetOrdercode, so the real
    ''' order code only changes when the caller copies the state back after OK.
    ''' </summary>
    Private Function BuildOrdercodePartForm(ByVal part As Core.Model.IOC.IOrderCodePart) As frmOptionStandard
        Dim ocService As Core.Service.IOCService = CYSADEX.Core.Service.OCService.GetInstance()

        Dim ordercode As Core.Model.IOC.IOrderCode = DirectCast(_genericProductDataObject, GenericAdapter.Data.GenericProductData).OrderCode
        Dim orderCodeState As Core.Model.IState.IOrdercodeState = ocService.GetState(ordercode)
        Dim workingOrderCode As Core.Model.IOC.IOrderCode = ocService.GetOrdercode(orderCodeState)
        ' The part is looked up by key in the working copy, so the dialog edits the copy's part,
        ' not the button's part.
        Dim workingPart As Core.Model.IOC.IOrderCodePart = workingOrderCode.GetPart(part.Key)

        ' Anmerkung vom 13.01.2020. Ordercode CA-2014_CZ: Beim 2. Baustein müssen die Stutzen (-> 4th Pattern) rausgerechnet werden
        Dim filteredParts As IEnumerable(Of Core.Model.IOC.IOrderCodePart) = ocService.GetFormOptionsLayoutParts(workingPart, workingOrderCode)


        Dim editForm As New frmOptionStandard With
            {
                .Ordercode = workingOrderCode
            }
        ' AndAlso binds tighter than OrElse, so the flag is key "05" in any series, or a CZ series
        ' with any key but "01". For example, "CK-2014_CZ" with part "03" gives True, and
        ' "CA-2014_CZ" with part "01" gives False.
        editForm.Init(filteredParts, workingPart, workingPart.Key = "05" OrElse
                      {"CA-2014_CZ", "CK-2014_CZ"}.Contains(ordercode.Serie) AndAlso workingPart.Key <> "01")

        Return editForm

    End Function

    ''' <summary>
    ''' Like BuildOrdercodePartForm, but the dialog gets every part of the working copy, no single
    ''' part and a False flag.
    ''' </summary>
    Private Function BuildFullOrdercodePartForm() As frmOptionStandardEx

        Dim ocService As Core.Service.IOCService = CYSADEX.Core.Service.OCService.GetInstance()
        Dim ordercode As Core.Model.IOC.IOrderCode = DirectCast(_genericProductDataObject, GenericAdapter.Data.GenericProductData).OrderCode
        Dim orderCodeState As Core.Model.IState.IOrdercodeState = ocService.GetState(ordercode)
        Dim workingOrderCode As Core.Model.IOC.IOrderCode = ocService.GetOrdercode(orderCodeState)
        Dim editForm As New frmOptionStandardEx With
            {
                .Ordercode = workingOrderCode
            }

        editForm.Init(workingOrderCode.GetParts(), Nothing, False)

        Return editForm

    End Function

    ''' <summary>
    ''' Does nothing while the data object or its order code is Nothing.
    ''' </summary>
    Public Overrides Sub RefreshOrderCodeButtonsText()
        If _genericProductDataObject Is Nothing Then
            Return
        End If

        Dim ocb As Core.Model.IOC.IOrderCode = DirectCast(_genericProductDataObject, GenericAdapter.Data.GenericProductData).OrderCode
        If ocb Is Nothing Then
            Return
        End If

        ' Button texts and properties are rebuilt from the data object's current order code.
        _ocButtons.SetButtonProperties(ocb, True)

    End Sub

    ''' <summary>
    ''' A clone taken before the dialog keeps the business values as they were, so they can be
    ''' compared with a clone taken after the state is written back.
    ''' </summary>
    Private Sub ShowOrdercodeEditForm(ByVal e As ButtonDescriptions.ButtonEventArgs)

        ' das DataObject
        Dim data As GenericAdapter.Data.GenericProductData = DirectCast(DirectCast(_genericProductDataObject, Core.Model.Positions.IData).Clone(), GenericAdapter.Data.GenericProductData)

        ' AccessState von buttonPart retten um es loop ende wieder restavieren zu können.
        Dim btnPartState As Core.Model.Enumeration.AccessState = e.Button.Part.AccessState

        ' AccessState von EditForm setzen
        If New String() {"MS-2014", "XS-2014", "CA-2014", "CAK-2014", "CB-2014", "CF-2014", "CS-2014"}.Contains(data.Code.Serie) Then
            ' Example: for "CS-2014" with part "02", the part is made Avaliable for the dialog;
            ' its saved state is restored once the dialog closes.
            If e.Button.Part.Key = "02" Then
                e.Button.Part.SetState(Core.Model.Enumeration.AccessState.Avaliable)
            End If

        ElseIf New String() {"CA-2014_CZ", "CK-2014_CZ"}.Contains(data.Code.Serie) Then
            If e.Button.Part.Key = "02" Then
                ' OrderCode muss(?) auf State.Avaliable gesetzt werden, ohne 04-Sonderausführung.
                ' Anmerkung vom 13.01.2020. Ordercode CA-2014_CZ: Beim 2. Baustein müssen die Stutzen (-> 4th Pattern) rausgerechnet werden
                For Each [option] As Core.Model.IOC.IOrderCodeOption In e.Button.Part.GetOptions().Where(Function(o) o.Key <> "04")
                    ' Only the options are set here, and option "04" keeps its state.
                    [option].SetState(Core.Model.Enumeration.AccessState.Avaliable)
                Next
            End If
        End If

        Dim step1editForm As frmOptionStandard = BuildOrdercodePartForm(e.Button.Part)

        ' On Cancel nothing is copied back, and only the part's state is restored below.
        If step1editForm.ShowDialog() = DialogResult.OK Then
            Dim ocService As Core.Service.IOCService = CYSADEX.Core.Service.OCService.GetInstance()
            ' jetztige ocstate auf orderCode setzen
            ocService.SetState(DirectCast(_genericProductDataObject, GenericAdapter.Data.GenericProductData).OrderCode, ocService.GetState(step1editForm.Ordercode))

            ' This clone reflects the new state, so CarryOver receives the old and new business
            ' values side by side.
            Dim changedData As GenericAdapter.Data.GenericProductData = DirectCast(DirectCast(_genericProductDataObject, Core.Model.Positions.IData).Clone(), GenericAdapter.Data.GenericProductData)

            ModuleLayout.CarryOverChangedOrdercodeValuesToWizardData(data.Business, changedData.Business)

            RefreshOrderCodeButtonsText()

            ' The dirty flag is set on the live object, not on either clone.
            DirectCast(_genericProductDataObject, Core.Model.Positions.IData).IsDirty = True

            ' Messages and the layout rebuild are skipped when no product page exists.
            If _productPage IsNot Nothing Then
                Dim ocRunde As New Tools.OrderCode.OrdercodeAdapter(DirectCast(_genericProductDataObject, GenericAdapter.Data.GenericProductData).OrderCode)
                ' The same adapter is passed for both arguments; the published message is built
                ' from the second.
                SendOrderCodeChangedEvent(ocRunde, ocRunde)
                SendGenericProductDataChangedEvent(ProductDataObject)
                ModuleLayout.InitGui(DirectCast(_genericProductDataObject, GenericAdapter.Data.GenericProductData))
            End If

        End If

        ' AccessState von e.Button.Part wieder zurücksetzen
        e.Button.Part.SetState(btnPartState)

    End Sub

    ''' <summary>
    ''' Same flow as ShowOrdercodeEditForm, but over all parts, with no access-state changes and so
    ''' nothing to restore.
    ''' </summary>
    Private Sub ShowFullOrdercodeEditForm(ByVal e As ButtonDescriptions.ButtonEventArgs)

        ' das DataObject
        Dim data As GenericAdapter.Data.GenericProductData = DirectCast(DirectCast(_genericProductDataObject, Core.Model.Positions.IData).Clone(), GenericAdapter.Data.GenericProductData)

        Dim editForm As frmOptionStandardEx = BuildFullOrdercodePartForm()

        If editForm.ShowDialog() = DialogResult.OK Then
            Dim ocService As Core.Service.IOCService = CYSADEX.Core.Service.OCService.GetInstance()
            ' jetztige ocstate auf orderCode setzen
            ocService.SetState(DirectCast(_genericProductDataObject, GenericAdapter.Data.GenericProductData).OrderCode, ocService.GetState(editForm.Ordercode))

            Dim changedData As GenericAdapter.Data.GenericProductData = DirectCast(DirectCast(_genericProductDataObject, Core.Model.Positions.IData).Clone(), GenericAdapter.Data.GenericProductData)

            ModuleLayout.CarryOverChangedOrdercodeValuesToWizardData(data.Business, changedData.Business)

            RefreshOrderCodeButtonsText()

            DirectCast(_genericProductDataObject, Core.Model.Positions.IData).IsDirty = True

            If _productPage IsNot Nothing Then
                Dim ocRunde As New Tools.OrderCode.OrdercodeAdapter(DirectCast(_genericProductDataObject, GenericAdapter.Data.GenericProductData).OrderCode)
                SendOrderCodeChangedEvent(ocRunde, ocRunde)

                SendGenericProductDataChangedEvent(ProductDataObject)
                ModuleLayout.InitGui(DirectCast(_genericProductDataObject, GenericAdapter.Data.GenericProductData))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Wraps the order code in an OrderCodeWrapper and publishes it on the default channel, which
    ''' reaches OnOrderCodeChanged through its subscription.
    ''' </summary>
    Private Sub SendOrderCodeChangedEvent(oldOrderCode As Tools.Interchange.OrderCode.IOrdercodeBase, ordercodeBase As Tools.Interchange.OrderCode.IOrdercodeBase)
        CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.INotificationService)() _
            .Publish(Of Core.OrderCodeChangedMessage)(New Core.OrderCodeChangedMessage(New Core.ProductData.OrderCodeWrapper(ordercodeBase)))
    End Sub

    ''' <summary>
    ''' A Nothing data object publishes nothing. Without a channel the message goes through the
    ''' default Publish overload, which every call in this class uses.
    ''' </summary>
    Private Sub SendGenericProductDataChangedEvent(ByVal data As Core.Model.Positions.IProductData, Optional channel As CYSADEX.Core.MsgChannel = Nothing)

        If data IsNot Nothing Then

            Dim srv As Core.INotificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.INotificationService)()

            If (channel IsNot Nothing) Then
                srv.Publish(Of Core.DataChangedMessage)(channel, New Core.DataChangedMessage(data))
            Else
                srv.Publish(Of Core.DataChangedMessage)(New Core.DataChangedMessage(data))
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the panel from CreateNewSilencersObject, which is Nothing before Init.
    ''' </summary>
    Public Overrides Function OrderCodeControl() As System.Windows.Forms.Control

        Return _genericOrderCodeControl
    End Function

End Class
