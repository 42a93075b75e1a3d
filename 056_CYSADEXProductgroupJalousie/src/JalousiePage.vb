Imports System.ComponentModel
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.Jalousie.Data
Imports CYSADEX.Productgroup.Services
Imports CYSADEX.Core.Extensions
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports Tools

<ToolboxItem(False)>
Public Class JalousiePage
    Inherits ProductPage

#Region "Fields"

    Private inputControl As New JalousiePageInputControl

    Private resultControl As New JalousieResultControl

    Private matrixControl As New JalousieMatrixControl

    Private gridController As IJalousieTechnicalDataController
#End Region

#Region "Properties"

    Public Overrides Property ProductData As IProductData
        Get
            Return MyBase.ProductData
        End Get
        Set(ByVal value As IProductData)
            MyBase.ProductData = value


            ' Throws InvalidCastException for any data that is not a JalousieData; the page only
            ' works with that type.
            Dim jalousieProductData = CType(value, JalousieData)

            'Update Gridcontroller with new size and construction type
            gridController = New JalousieTechnicalDataController(jalousieProductData.AirVolumeflow.Value, jalousieProductData.Angle, CType(System.Enum.Parse(GetType(JZConstructionType), jalousieProductData.ConstructionType), JZConstructionType), jalousieProductData.OCVariant)
            If Not jalousieProductData.IsAirVolumeflowValid Then
                If gridController IsNot Nothing Then
                    gridController.SetDuctVelocity(JalousieData.AirVelocity.Value, JalousieData.AirVolumeflow.Value)
                End If
            End If

            ' Exactly one signature of option "01" in part "04" must be marked default: none
            ' leaves Nothing and the property access throws; more than one makes SingleOrDefault
            ' throw.
            inputControl.anbauteilAuswahlControl.DefaultAccessory = jalousieProductData.OrderCode.GetPart("04").GetOption("01").GetSignatures().SingleOrDefault(Function(s) s.IsDefault).SignaturKey
            inputControl.anbauteilAuswahlControl.CurrentOrderCode = jalousieProductData.OrderCode

            ' Ranges go into the new controller before the matrix binds to its PresentationData,
            ' so the first fill already respects the limits.
            UpdateRangesController(jalousieProductData)

            'Input-Controls die Beziehung zur Datenschicht setzen
            inputControl.GridController = gridController

            'connect matrix to technicaldatacontroller
            matrixControl.DataSource = gridController.PresentationData

            ' The matrix is refreshed before the results because UpdateResultControl reads the
            ' matrix's selected cell.
            UpdateMatrixControl()

            UpdateResultControl()
        End Set
    End Property

    Public ReadOnly Property JalousieData As JalousieData
        Get
            Return CType(MyBase.ProductData, JalousieData)
        End Get
    End Property

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        components.Add(inputControl)
        ' Adding the child controls to components disposes them together with the page.
        components.Add(resultControl)
        components.Add(matrixControl)
    End Sub

#End Region

#Region "Control Initialization"

    'Initialisiert alle anzuzeigenden Controls, die Referenz auf die UserControls wird in
    'der Basisklasse ProductPage in der Methode OnInitialize abgefragt
    Protected Overrides Sub InitializeControls()

        MyBase.InitializeControls()

        'Grundeinstellungen der TableLayoutPanel (Aufteilung der Seite)
        TableLayoutPanel.RowStyles.Clear()
        ' The page is split 55 % for the input area and 45 % for the matrix and results.
        TableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 55F))
        TableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 45F))

        'Input-Controls initialisieren
        inputControl.jalousieInputControl.Initialize()

        'Range-Controls initialisieren
        inputControl.rangeInputControl.Initialize()

        'Anbauteilauswahl initialisieren
        inputControl.anbauteilAuswahlControl.Initialize()

        'Bezeichnungen für die GroupControls der InputControls übersetzen
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        inputControl.inputLayoutControlGroup.Text = translatingService.Translate("Input")
        inputControl.rangeLayoutControlGroup.Text = translatingService.Translate("Threshold values")

        'Matrix- und Result-Controls initialisieren
        matrixControl.Initialize()
        resultControl.Initialize()

        'Grösseneinstellungen prüfen
        CheckSpecialSizes()

        'controls aktualsieren 
        UpdateMatrixControl()
        UpdateResultControl()

        UpdateTabControl()
    End Sub

    ''' <summary>
    ''' Initialisiert alle Data-Bindings zwischen Controls und Daten
    ''' </summary>
    Protected Overrides Sub InitializeDataBinding()
        MyBase.InitializeDataBinding()

        'Datenbindung Input-Controls
        inputControl.jalousieInputControl.JalousieData = JalousieData

        'Datenbindung Range-Controls
        inputControl.rangeInputControl.JalousieData = JalousieData

        ' Sets the selected part and the minimum torque from the current data, so this must follow
        ' the data assignment above.
        UpdateAnbauteilAuswahlControl()

        'Datenbindung Result-Controls
        resultControl.ProductData = JalousieData

        'Datenbindung Matrix-Controls
        matrixControl.JalousieData = JalousieData
    End Sub

#End Region

#Region "Page creation"

    ''' <summary>
    ''' Introduces the input control
    ''' </summary>
    Protected Overrides Function CreateInputControl() As Control
        Dim panel As New PanelControl With {
            .AutoScroll = True
        }
        panel.VerticalScroll.Visible = True
        panel.Name = "Input"
        panel.Location = New System.Drawing.Point(3, 3)
        panel.Controls.Add(inputControl)
        panel.Dock = DockStyle.Top
        ' A fixed height of 300 with AutoScroll means larger input content scrolls instead of
        ' pushing the results down.
        panel.Height = 300

        inputControl.Dock = DockStyle.Fill

        Return panel
    End Function

    Protected Overrides Function CreateResultLeftControl() As Control

        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim group As New GroupControl
        group.Name = "MatrixControl"
        group.Location = New System.Drawing.Point(3, 3)
        group.ShowCaption = True
        group.Text = translatingService.Translate("Multileaf damper")
        group.Controls.Add(matrixControl)
        matrixControl.Padding = New Padding(3)
        matrixControl.Dock = DockStyle.Fill

        Return group
    End Function

    Protected Overrides Function CreateResultRightControl() As Control

        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim group As New GroupControl
        group.Name = "ResultRight"
        group.Location = New System.Drawing.Point(3, 3)
        group.Text = translatingService.Translate("Results")
        group.Controls.Add(resultControl)
        resultControl.Dock = DockStyle.Fill

        Return group
    End Function

#End Region

#Region "Register events"

    Protected Overrides Sub AddEventHandler()
        MyBase.AddEventHandler()
        AddHandler inputControl.jalousieInputControl.JalousieInputDataChanged, AddressOf JalousieInputDataChanged
        AddHandler inputControl.jalousieInputControl.IsAirVolumflowValidInputDataChanged, AddressOf AirVolumflowValidInputDataChanged
        AddHandler inputControl.rangeInputControl.RangeInputDataChanged, AddressOf RangeInputDataChanged
        AddHandler inputControl.anbauteilAuswahlControl.SelectedPartChanged, AddressOf AnbauteilAuswahlControlSelectedPartChanged
        AddHandler matrixControl.JalousieMatrixSelectionChanged, AddressOf JalousieMatrixSelectionChanged
    End Sub

    Protected Overrides Sub RemoveEventHandler()
        RemoveHandler inputControl.jalousieInputControl.JalousieInputDataChanged, AddressOf JalousieInputDataChanged
        RemoveHandler inputControl.jalousieInputControl.IsAirVolumflowValidInputDataChanged, AddressOf AirVolumflowValidInputDataChanged
        RemoveHandler inputControl.rangeInputControl.RangeInputDataChanged, AddressOf RangeInputDataChanged
        RemoveHandler inputControl.anbauteilAuswahlControl.SelectedPartChanged, AddressOf AnbauteilAuswahlControlSelectedPartChanged

        RemoveHandler matrixControl.JalousieMatrixSelectionChanged, AddressOf JalousieMatrixSelectionChanged
        MyBase.RemoveEventHandler()
    End Sub

#End Region

#Region "Wechsel der Bestellnummer von außen"
    ''' <summary>
    ''' Füllt die Matrix neu
    ''' </summary>
    Public Overrides Sub OnOrderCodeChanged(ByVal message As OrderCodeChangedMessage)

        'Wenn Luftstromteilung = ja, dann natürlich auf den 2ten tab gehen
        If JalousieData IsNot Nothing AndAlso JalousieData.SplitDirection <> SplitDirection.No Then
            mediaViewer.SelectionIndex = 1
        End If

        'Am Anfang so tun als sei kein Anbauteil definiert
        inputControl.anbauteilAuswahlControl.ChangeAccesoryAllowed = False

        ' The base class runs first so that JalousieData reflects the new order code before it is
        ' checked and read below.
        MyBase.OnOrderCodeChanged(message)
        If Not JalousieData Is Nothing Then

            CheckSpecialSizes()

            'Matrix füllen
            UpdateMatrixControl()

            'ResultControls aktualisieren
            UpdateResultControl()

            'Anbauteil
            UpdateAnbauteilAuswahlControl()

            UpdateMediaViewer()

            UpdateInputControl()

            ' Switched back on only after every control reflects the new order code; if an update
            ' above throws, changing the accessory stays disabled.
            inputControl.anbauteilAuswahlControl.ChangeAccesoryAllowed = True

            SendOrderCodeChangedMessage(JalousieModule.JalousieMessageChannelKey)

        End If
    End Sub
    Protected Overrides Sub EnableDisableMedium(ByVal mediaItem As MediaItem, ByVal orderCode As IOrderCode)
        ' Validity depends only on the photo key and media type as judged by the data.
        mediaItem.IsValid = JalousieData.IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type)
    End Sub
#End Region

#Region "Event handlers"

    ''' <summary>
    ''' Die Daten/Einstellungen der Eingabesteuerelemente bzbzl. JalousieInputcontrol (z.B. Vorgabe Geschwindigkeit / Volumenstrom)
    ''' haben sich geändert. Das Matrix-Control wird aktualisiert und alle weiteren Steuerelemente werden neu geladen
    ''' </summary>
    Private Sub JalousieInputDataChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateMatrixControl()
        UpdateResultControl()

        OnDataChangedMessage(ProductData)
        ' Marked dirty only after the change message has gone out.
        ProductData.IsDirty = True
    End Sub

    ''' <summary>
    ''' Wenn der Suchmodus auf Druckverlust oder Schallleistung gestellt wird, werden alle InputControls neu geladen
    ''' </summary>
    Private Sub AirVolumflowValidInputDataChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateMatrixControl()
        UpdateResultControl()

        ' Only a change of search mode toggles the tab visibility; plain value changes leave the
        ' tabs as they are.
        UpdateTabControl()

        OnDataChangedMessage(ProductData)
        ProductData.IsDirty = True

    End Sub

    ''' <summary>
    ''' Die Daten/Einstellungen der Eingabesteuerelemente bzbzl. JalousieInputcontrol (z.B. Vorgabe Geschwindigkeit / Volumenstrom)
    ''' haben sich geändert. Das Matrix-Control wird aktualisiert und alle weiteren Steuerelemente werden neu geladen
    ''' </summary>
    Private Sub RangeInputDataChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Limit changes only refilter the matrix; the result values stay as they are until a new
        ' cell is selected.
        UpdateRangesMatrixControl()
        OnDataChangedMessage(ProductData)
        ProductData.IsDirty = True
    End Sub


    Private Sub AnbauteilAuswahlControlSelectedPartChanged(ByVal sender As Object, ByVal e As EventArgs)
        'Geändderte Daten in das Datenmodell übertragen
        JalousieData.GetOptionSparePart().SetCurrent(inputControl.anbauteilAuswahlControl.SelectedPart)
        inputControl.anbauteilLayoutControlGroup.Text = inputControl.anbauteilAuswahlControl.GetText()
        ' The order code message goes out before the results are recalculated from the matrix
        ' cell.
        SendOrderCodeChangedMessage(JalousieModule.JalousieMessageChannelKey)

        OnDataChangedMessage(ProductData)

        UpdateResultControl()
        ProductData.IsDirty = True
    End Sub
#End Region

#Region "Update control contents"


    ''' <summary>
    ''' Aktualisiert die Matrix
    ''' </summary>
    Private Sub UpdateMatrixControl()

        ' Width and height are read before the refresh so the comparison below detects that the
        ' matrix moved away from the size in the data; the cell for that size is then selected
        ' again.
        Dim dataWidth As Integer = JalousieData.GetWidth()
        Dim dataHeight As Integer = JalousieData.GetHeight()

        'Matrix updaten
        matrixControl.UpdateData()

        'Wenn die Breite oder die Höhe verändert wurden, Sondergrößen prüfen und aktuelle Größe wieder auswählen
        If matrixControl.GetWidth() <> dataWidth OrElse matrixControl.GetHeight() <> dataHeight Then
            CheckSpecialSizes()
            matrixControl.SelectCell(dataWidth, dataHeight)
        End If

    End Sub

    Private Sub UpdateRangesMatrixControl()
        UpdateRangesController(JalousieData)
        matrixControl.UpdateData()
    End Sub

    Private Sub UpdateRangesController(ByVal data As JalousieData)
        'minima maxima vom Body übernehmen
        'Wenn die Werte außerhalb der Grenze sind, geht die Suche aus dem Ruder (oft bei Updaten von der auswahlmatrix aus)
        gridController.SetDuctVelocityMin(data.RangeAirVelocity.MinValue)
        gridController.SetDuctVelocityMax(data.RangeAirVelocity.MaxValue)

        gridController.SetPressureDropMin(data.RangeAirPressureDrop.MinValue)
        gridController.SetPressureDropMax(data.RangeAirPressureDrop.MaxValue)

        gridController.SetSoundPowerLevelMin(data.RangeSoundPowerLevel.MinValue)
        gridController.SetSoundPowerLevelMax(data.RangeSoundPowerLevel.MaxValue)
    End Sub

    Private Sub UpdateAnbauteilAuswahlControl()
        Dim signatureSet As ISignatureSet = JalousieData.GetOptionSparePart().GetSignatures()
        ' Only the first signature ending in "EX" decides whether explosion-protected parts may be
        ' chosen; with none they are not allowed.
        Dim allowedAccessories = signatureSet.Where(Function(i) i.Presentation.EndsWith("EX"))

        With inputControl.anbauteilAuswahlControl
            .SelectedPart = JalousieData.GetOptionSparePart().CurrentPresentation
            If allowedAccessories.Count > 0 Then
                .AllowExplosiveParts = allowedAccessories.First().State = AccessStateSignature.Allowed
            Else
                .AllowExplosiveParts = False
            End If
            .MinDrehmoment = JalousieData.Drehmoment 'oder serie
            inputControl.anbauteilLayoutControlGroup.Text = .GetText()
        End With

    End Sub

    ''' <summary>
    ''' Etwas (im OC) wurde geändert und wir holen uns den aktuellen Status
    ''' der Matrix und prüfen ob dort etwas angeklickt ist. Wenn der Benutzer nun bis zur Zelle hochblättert
    ''' muss der gleiche Bedienzustand, wie beim Wechsel der Zelle (JalousieMatrixSelectionChanged) erzeugt werden.
    ''' Ausserdem muss dem Body dann mitteilen, dass etwas verändert wurde --> MessageBus
    ''' </summary>
    Private Sub JalousieMatrixSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        'Das ausgewählte Datenelement des Ergebnisses der Matrix holen
        Dim gridPresentation As IJalousieTechnicalDataGridPresentation = TryCast(matrixControl.matrixGridControl.SelectedValue, IJalousieTechnicalDataGridPresentation)

        ' Without a selected cell nothing in the data changes and no message is sent.
        If Not gridPresentation Is Nothing Then
            Dim gridPresVolumeflow As Double = gridPresentation.TechnicalData.Volumeflow
            Dim gridPresVelocity As Double = gridPresentation.TechnicalData.DuctVelocity

            'wichtig nicht alles zuweisen, besser Membervariablen verwenden
            If JalousieData.IsAirVolumeflowValid Then
                ' Only the value derived from the cell is overwritten; the one the user entered as
                ' input stays.
                JalousieData.AirVelocity.Value = gridPresVelocity
            Else
                JalousieData.AirVolumeflow.Value = gridPresVolumeflow
            End If

            JalousieData.SoundPowerLevel.Value = gridPresentation.TechnicalData.SoundPowerLevel
            Dim matrixWidth As Integer = matrixControl.GetWidth()
            Dim matrixHeight As Integer = matrixControl.GetHeight()

            Dim orderCode As IOrderCodePart = JalousieData.OrderCode.GetPart("02")
            Dim widthOption As IOrderCodeOption = orderCode.GetOption("01")
            Dim heightOption As IOrderCodeOption = orderCode.GetOption("02")

            ' Width goes to option "01" and height to option "02" of part "02", taken from the
            ' matrix's current size.
            widthOption.SetCurrentSignatureValue(matrixWidth, True)
            heightOption.SetCurrentSignatureValue(matrixHeight, True)

            UpdateResultControl()

            UpdateAnbauteilAuswahlControl()

            UpdateInputControl()

            If JalousieData.SplitDirection <> SplitDirection.No Then
                mediaViewer.SelectionIndex = 1
            End If

            UpdateMediaViewer()

            OnDataChangedMessage(ProductData)
            ProductData.IsDirty = True

            ' Sent last, after results, accessory choice, inputs and media viewer show the new
            ' size.
            SendOrderCodeChangedMessage(JalousieModule.JalousieMessageChannelKey)
        End If
    End Sub

    Private Sub UpdateTabControl()
        ' Without a selected cell the tab visibility is left unchanged.
        If matrixControl.matrixGridControl.SelectedValue IsNot Nothing Then
            matrixControl.SetAirVolumnflowPageVisible(Not JalousieData.IsAirVolumeflowValid)
        End If
    End Sub

    Private Sub UpdateResultControl()

        ' A cell must be selected: Nothing fails on the first data access below, and a cell that
        ' is not an IJalousieTechnicalDataGridPresentation fails the cast.
        Dim cell As IBaseTechnicalDataGridPresentationNG = matrixControl.GetSelectedCell(Of IBaseTechnicalDataGridPresentationNG)()
        Dim presCell = CType(cell, IJalousieTechnicalDataGridPresentation)
        ' All eight values come from the cell, replacing whatever the user entered, including
        ' velocity and volume flow.
        JalousieData.AirVolumeflow.Value = presCell.TechnicalData.Volumeflow
        JalousieData.AirVelocity.Value = presCell.TechnicalData.DuctVelocity
        JalousieData.AirPressureDrop.Value = presCell.TechnicalData.PressureDrop
        JalousieData.SoundPowerLevel.Value = presCell.TechnicalData.SoundPowerLevel
        JalousieData.Weight.Value = presCell.TechnicalData.Weight
        JalousieData.SplitDirection = presCell.TechnicalData.Splitting
        JalousieData.Drehmoment = presCell.TechnicalData.MinTorque
        JalousieData.Lamellar = presCell.TechnicalData.NumberOfBlades

        resultControl.CurrentCell = cell
        resultControl.UpdateData(True)

        OnDataChangedMessage(ProductData)

    End Sub

    Private Sub UpdateInputControl()
        'Input Steuerelemente über die Datenänderung informieren
        inputControl.jalousieInputControl.UpdateData(True)
    End Sub

#End Region

#Region "Code für die Sondergröße"

    ''prüft,ob die Aktuelle Sondergröße im Gridcontroller vorhanden ist.
    Private Sub CheckSpecialSizes()
        gridController.SetVariant(JalousieData.OCVariant, JalousieData.OCVariant)
        Dim dataWidth As Integer = JalousieData.GetWidth
        Dim dataHeight As Integer = JalousieData.GetHeight

        ' A size not in the grid is added as the only special size, replacing earlier ones, and
        ' the search ranges are applied to the rebuilt grid.
        If gridController.HasSize(dataWidth, dataHeight) = False Then
            Me.Cursor = Cursors.WaitCursor
            gridController.RemoveSpecialSizes()
            gridController.AddSpecialSize(dataWidth, dataHeight)
            ' zugehörigen Bereich für die Suche aktualisieren.
            UpdateRangesMatrixControl()
            'matrix neu zuweien, damit updatedata Scrollbar berücksichtigt
            matrixControl.DataSource = gridController.PresentationData
            ' Reassigning the data source loses the selection, so the data's size is selected
            ' again.
            matrixControl.SelectCell(dataWidth, dataHeight)
            Me.Cursor = Cursors.Default
        End If
    End Sub

#End Region

End Class
