' Silencer product module that builds its page, calculates air velocity, pressure drop, sound
' power, weight and insertion loss from the order code's dimensions, and checks the air velocity
' against a minimum. Order code dimensions are divided by 1000 before use. The series name decides
' which fields count: the MSA group uses slot width, splitter amount and height, while the CA
' group uses the width as the slot width. SetPositionData, UpdateControls and Recalculate all
' remember the air velocity, call Calculate and run CheckResults only when the velocity changed.
' As a sub item, the layout is read-only and the order code buttons are disabled.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Productgroup.Compatibility
Imports CYSADEX.Productgroup.Silencers.Data
Imports CYSADEX.Productgroup.Silencers.Lib
Imports Tools.Interchange

Partial Public Class clsSilencers : Inherits ProductModuleBase

#Region "Fields"

    ''' <summary>
    ''' Used by Dispose to record exceptions instead of letting them escape.
    ''' </summary>
    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(clsSilencers).FullName)
    Private Shared ReadOnly LogType As String = NameOf(clsSilencers)

    Private bdsBinding As BindingSource
    Private bndBindX() As System.Windows.Forms.Binding

    Private Shared ntSpecialIndex As Integer = -1
    Private Shared ntSeparatorIndex As Integer = -1

    Private grbAcousticData As GroupBox
    Private grbResults As GroupBox
    Private grbMediaData As GroupBox
    Private grbVolumeFlow As GroupBox
    Private rlfResults As ResultFields
    Private tlpLayout As TableLayoutPanel
    Private txtVolumeFlow As InputField
    ''' <summary>
    ''' Its RecalculateNewOrderCode and RefreshOrderCodeButtons events are handled below to
    ''' recalculate and to refresh the button captions.
    ''' </summary>
    Private WithEvents ModuleLayout As SilencerLayout

    Private wsMedia As Core.Model.Media.MediaCollection
    Private WithEvents MediaViewer1 As Core.Forms.Controls.MediaViewer.MediaViewer

    ''' <summary>
    ''' Its ButtonClick event is handled by OrderCodeButtonClick. It is created lazily in
    ''' DisplayOrderCodeButtons and released in Dispose.
    ''' </summary>
    Private WithEvents ocButtons As Core.Forms.OrderCodeBar.ButtonDescriptions

    Private _IsProductSubItem As Boolean
    ''' <summary>
    ''' Makes Dispose release the child controls only once.
    ''' </summary>
    Private myRessourcesDisposed As Boolean = False

#End Region

#Region "Methods"

    ''' <summary>
    ''' txtVolumeFlow and grbResults must exist before this runs, because the two result rows take
    ''' their height from the volume flow field and are placed in the results group.
    ''' </summary>
    Private Sub InitGUIControls()
        Dim t = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        tabWizard.Text = t.Translate("Product selection")
        tabProduct.Text = t.Translate("Details")

        rlfResults = New ResultFields(2, txtVolumeFlow.Height)

        With rlfResults
            .Parent = grbResults
            .Title(0) = t.Translate("Air velocity")
            .Title(1) = t.Translate("Weight")
            .Unit(0) = Tools.Interchange.clsUnits.eUnit.velocity_0_5
            .Unit(1) = Tools.Interchange.clsUnits.eUnit.weight_1
        End With
    End Sub

    ''' <summary>
    ''' Builds a 2 by 2 grid: input and media on top, results and acoustics below. The inner margins
    ''' leave a gap only between neighbouring cells.
    ''' </summary>
    Private Sub InitGUILayout()
        Dim t = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        '
        'Layoutgroupboxes
        '
        grbVolumeFlow = New GroupBox
        With grbVolumeFlow
            .Dock = DockStyle.Fill
            .Margin = New Padding(0, 3, 3, 2)
            .Text = t.Translate("Input")
        End With

        'mediadata
        grbMediaData = New GroupBox
        With grbMediaData
            .Dock = DockStyle.Fill
            .Margin = New Padding(3, 3, 0, 2)
            .Text = t.Translate("Application/Photo/Video")
        End With

        'Results
        grbResults = New GroupBox
        With grbResults
            .Dock = DockStyle.Fill
            .Margin = New Padding(0, 2, 3, 3)
            .Text = t.Translate("Results")
        End With

        'Acoustic data
        grbAcousticData = New GroupBox
        With grbAcousticData
            .Dock = DockStyle.Fill
            .Margin = New Padding(3, 2, 0, 3)
            .Text = t.Translate("Acoustic results") & " / " & t.Translate("Insertion loss")
        End With

        'tableLayoutPanel tlpLayout
        tlpLayout = New TableLayoutPanel
        With tlpLayout
            .Parent = _productPage
            .Dock = DockStyle.Fill
            .Margin = New Padding(0)
            .ColumnCount = 2
            ' The column percentages 45 and 55 and the row percentages 60 and 40 each add up to
            ' 100, so the grid fills the product page.
            .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 45.0F))
            .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 55.0F))
            .RowCount = 2
            .RowStyles.Add(New RowStyle(SizeType.Percent, 60.0F))
            .RowStyles.Add(New RowStyle(SizeType.Percent, 40.0F))

            .Controls.Add(grbVolumeFlow, 0, 0)
            .Controls.Add(grbMediaData, 1, 0)
            .Controls.Add(grbResults, 0, 1)
            .Controls.Add(grbAcousticData, 1, 1)
        End With
    End Sub

    ''' <summary>
    ''' The layout asks for a recalculation after it changes the order code. This runs only
    ''' Calculate, without the air velocity check.
    ''' </summary>
    Private Sub ModuleLayout_RecalculateNewOrderCode() Handles ModuleLayout.RecalculateNewOrderCode
        Call Calculate(CType(ProductDataObject, SilencersData))
    End Sub

    Private Sub ModuleLayout_RefreshOrderCodeButtons() Handles ModuleLayout.RefreshOrderCodeButtons
        Call RefreshOrderCodeButtonsText()
    End Sub

#End Region

#Region "Functions"

    Public Overrides ReadOnly Property Thumb() As System.Drawing.Bitmap
        Get
            Return My.Resources.Silencers.Silencers_16
        End Get
    End Property


    ''' <summary>
    ''' When this project is used as a submodule, then the parent project decides when and what will be calculated
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsProductSubItem() As Boolean
        Get
            Return _IsProductSubItem
        End Get
        Set(ByVal Value As Boolean)
            _IsProductSubItem = Value
        End Set
    End Property

    Public Overrides ReadOnly Property WillSetInitialFocus() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        cOrdercodeWidth = 10
    End Sub
    ''' <summary>
    ''' Calculate all the required values
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function Calculate(DataObject As IProductDataBase) As Boolean
        ' TryCast yields Nothing for any object that is not SilencersData, so both that case and a
        ' Nothing argument end in InvalidOperationException.
        Dim curProductData As SilencersData = TryCast(DataObject, SilencersData)
        If curProductData Is Nothing Then
            Throw New InvalidOperationException
        Else
            Dim serie As String
            Dim ocPart0 As String
            Dim hUnit As Double                 'Thickness Unit S
            Dim width As Double                 'Width
            Dim length As Double                'Length

            Dim slotWidth As Double             'Slot Width
            Dim planeAmount As Integer          'direction change amount
            Dim height As Double                'Height
            Dim withPerfPlate As Boolean        'mit Prallplatte
            Dim withAngleFrame As Boolean       'mit Winkelrahmen
            Dim vf2 As Boolean                  'VF2

            'Read params from data container
            With curProductData.SilencersOrdercode
                serie = .Serie
                ocPart0 = .Part(eOrderCodePart.productDetails_00)
                ' Order code sizes are divided by 1000, for example a width of 600 becomes 0.6.
                width = .Width / 1000
                length = .Length / 1000
                ' The splitter thickness is converted to an integer before it is divided, so 100
                ' becomes 0.1.
                hUnit = CInt(.SplitterThickness) / 1000

                ' A series in neither list keeps slotWidth, planeAmount and height at 0 and the
                ' three flags at False, and these zeros go into every calculation below.
                Select Case serie
                    Case "MSA", "MKA", "XSA", "XKA", "RKA"
                        slotWidth = CInt(.SlotWidth) / 1000
                        planeAmount = CInt(.SplitterAmount)
                        height = .Height / 1000
                        ' Each flag is True when its letter is found in product details part 00.
                        withPerfPlate = .Query("L", eOrderCodePart.productDetails_00)
                        withAngleFrame = .Query("G", eOrderCodePart.productDetails_00)
                    ' These series take the width as the slot width and leave height and
                    ' planeAmount at 0. Only they read the VF2 flag, from part 02.
                    Case "CA", "CF", "CS", "CAK", "CB", "CK"
                        slotWidth = CInt(.Width) / 1000
                        vf2 = .Query("VF2", eOrderCodePart.productDetails_02)
                End Select
            End With

            'Set volume flow default
            With curProductData
                ' The flow the page shows is taken only when no flow is set, so a flow the user
                ' entered is kept.
                If .Volumeflow Is Nothing Then .Volumeflow = .SelectionData.ProductSelectionData.AirVolumeFlow

                'calculate
                .AirVelocity = SilencersCalculation.AirVelocity(serie, .Volumeflow.Value, slotWidth, planeAmount, width, height)
                ' The pressure drop is computed after AirVelocity, but it takes the volume flow
                ' rather than the velocity.
                .AirPressureDrop = SilencersCalculation.AirPressureDrop(serie, .Volumeflow.Value, hUnit, slotWidth, width, height, length)
                ' The sound power calculation uses the air velocity and pressure drop just stored,
                ' so this order must stay.
                .Lw = SilencersCalculation.SoundPowerLevel(serie, .AirVelocity, .AirPressureDrop, hUnit, slotWidth, width, height)
                ' The single sound power level is the first entry of the Lw result.
                .SoundPowerLevel = .Lw(0)
                .Weight = SilencersCalculation.Weight(ocPart0, hUnit, slotWidth, planeAmount, width, height, length, withPerfPlate, withAngleFrame, vf2)
                ' Thickness and slot width are turned back into whole numbers, for example 0.1
                ' times 1000 gives 100.
                .InsertionLoss = SilencersCalculation.InsertionLoss(ocPart0, CInt(hUnit * 1000), CInt(slotWidth * 1000), length)

            End With
        End If
        ' Returns True whenever no exception was thrown, so callers cannot tell a failed
        ' calculation from this value.
        Return True
    End Function

    Private Sub CheckResults()
        'Attention: The Cancel value must be negated: True => OK, False => Cancel

        Dim serie As String
        Dim width As Double
        Dim slotWidth As Double
        Dim planeAmount As Integer
        Dim height As Double

        ' Reads the same dimensions as Calculate, using the same series rules and scaling, so the
        ' limit flow matches the computed velocity.
        With CType(ProductDataObject, SilencersData).SilencersOrdercode
            serie = .Serie
            width = .Width / 1000

            Select Case serie
                Case "MSA", "MKA", "XSA", "XKA", "RKA"
                    slotWidth = CInt(.SlotWidth) / 1000
                    planeAmount = CInt(.SplitterAmount)
                    height = .Height / 1000
                Case "CA", "CF", "CS", "CAK", "CB", "CK"
                    slotWidth = CInt(.Width) / 1000
            End Select
        End With

        Dim result As Boolean = True

        ' The minimum velocity is in the same units as AirVelocity.
        Dim airVelocityMinimum As Double = 20     '== AIR VELOCITY MIN

        ' Works the velocity formula backwards to find the volume flow that gives exactly the
        ' minimum velocity for these dimensions.
        Dim qMinAirVelocityMin As Double = SilencersCalculation.AirVolumeFlow(serie, airVelocityMinimum, slotWidth, planeAmount, width, height)

        ' The computed velocity is tested against the minimum, and the limit flow and the
        ' AirVelocityMin alert go with it.
        result = SilencersCalculation.CheckResults(CType(ProductDataObject, SilencersData).AirVelocity,
              0, airVelocityMinimum, qMinAirVelocityMin, SilencersAlerts.eAlerts.AirVelocityMin)

        CType(ProductDataObject, SilencersData).Cancel = Not result
    End Sub

    ''' <summary>
    ''' A mouse-up on a wired control asks whether to delete wizard data for that control, passing
    ''' an empty text.
    ''' </summary>
    Protected Sub Controls_MouseUp(Sender As Object, e As MouseEventArgs)
        Call Ask_DeleteWizardData(CType(Sender, Windows.Forms.Control), "")
    End Sub

    ''' <summary>
    ''' The child controls are released only on the first call with disposing True. The flag is set
    ''' even when disposing is False, and any exception is logged rather than rethrown. The base
    ''' Dispose runs in Finally, so it always runs.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If Not Me.myRessourcesDisposed Then
                If disposing Then
                    ' clean up managed resources

                    If Not MediaViewer1 Is Nothing Then
                        MediaViewer1.Dispose()
                        ' Each reference is set to Nothing after disposal, so a later call cannot
                        ' dispose it twice.
                        MediaViewer1 = Nothing
                    End If
                    If Not Me.ocButtons Is Nothing Then
                        Me.ocButtons.Dispose()
                        Me.ocButtons = Nothing
                    End If
                    If Not ModuleLayout Is Nothing Then
                        ModuleLayout.Dispose()
                        ModuleLayout = Nothing
                    End If
                End If
            End If
            Me.myRessourcesDisposed = True
        Catch ex As Exception
            Log.Error(ex)
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Public Overrides Sub Init(parent As Control)
        CreateNewSilencersObject(parent)
    End Sub

    ''' <summary>
    ''' Sets the Data for the Module
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub SetData()

        ' The base data is set first, so the layout is made read-only only after it holds the
        ' data.
        MyBase.SetData()
        If IsProductSubItem Then
            ModuleLayout.SetReadOnly()
        End If
    End Sub

    ''' <summary>
    ''' Return the text for the order code buttons.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function OrderCodeButtonsText() As String()
        ' MSA-group series show the complete code on one button. Other series are split at "/",
        ' the same separator the button bar is built with, so a code "A/B/C" gives three captions.
        Dim result As String()
        With ProductDataObject.OrderCode
            Select Case .Serie
                Case "MSA", "MKA", "XSA", "XKA", "RKA"
                    result = { .ToString(eFormatOptions.completeNumber, False, Tools.Interchange.OrderCode.eProductGroupType.unknown)}
                Case Else
                    result = .ToString(eFormatOptions.completeNumber, False, Tools.Interchange.OrderCode.eProductGroupType.unknown).Split("/"c)
            End Select
        End With
        Return result
    End Function

    Private Sub CreateNewSilencersObject(parent As Control)
        InitializeComponent(parent)
        ' The layout is created after InitializeComponent, which is expected to set up
        ' _productPage before the layout is added to it.
        ModuleLayout = New SilencerLayout
        With ModuleLayout
            .BringToFront()
            .Dock = DockStyle.Fill
            .Name = NameOf(ModuleLayout)
            _productPage.Controls.Add(ModuleLayout)
        End With
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' InitMediaData must run first, because this writes into MediaViewer1.
    ''' </summary>
    Protected Sub SetPhoto(Optional parentControl As Control = Nothing)
        Dim rep = ServiceLocator.Current.GetInstance(Of IMediumRepository)()
        wsMedia = New Core.Model.Media.MediaCollection
        wsMedia = Core.Model.Media.MediaCollection.Parse(rep.GetBySeries(ProductDataObject.OrderCode.Serie))
        For Each item In wsMedia
            ' Each medium of the series is marked valid when the product data accepts its photo
            ' key.
            item.IsValid = ProductDataObject.PhotoKeyIsValid(item.PhotoKey)
        Next
        MediaViewer1.Text = ProductDataObject.OrderCode.Serie
        MediaViewer1.Media = wsMedia
    End Sub

    Protected Sub InitMediaData(parent As Control)
        'lstPictures
        MediaViewer1 = New Core.Forms.Controls.MediaViewer.MediaViewer
        With MediaViewer1
            .Parent = parent
            .Dock = DockStyle.Fill
            .BringToFront()
            .Name = "lstPictures"
            .BackColor = Color.White
        End With
    End Sub


    ''' <summary>
    ''' Each dimension changed in the dialog becomes a fixed maximum in the wizard, divided by 1000.
    ''' Width and height apply only to splitter types, length goes to the splitter or circular
    ''' fields, and diameter applies only to circular types. Perf plate and angle frame are copied
    ''' for any type. For example, a splitter width changed from 600 to 800 sets WidthMaxValue to
    ''' 0.8 and FixedWidthIsChecked to True. Returns True when anything was adjusted.
    ''' </summary>
    Private Shared Function CarryOverChangedOrdercodeValuesToWizardData(
          previousOrderCode As SilencersOrderCode, newOrdercode As SilencersOrderCode,
          wizardData As SilencersSelectionData) As Boolean
        'Check for every key value whether it has changed and - if a fill value was set in this ordercode position -
        'whether pre-set values need to be reset


        Dim valuesAdjusted As Boolean = False
        If Not previousOrderCode.Width = newOrdercode.Width AndAlso wizardData.ProductSelectionData.IsSplitterType Then
            wizardData.ProductSelectionData.WidthMaxValue = newOrdercode.Width / 1000
            wizardData.ProductSelectionData.FixedWidthIsChecked = True
            valuesAdjusted = True
        End If

        If Not previousOrderCode.Height = newOrdercode.Height AndAlso wizardData.ProductSelectionData.IsSplitterType Then
            wizardData.ProductSelectionData.HeightMaxValue = newOrdercode.Height / 1000
            wizardData.ProductSelectionData.FixedHeightIsChecked = True
            valuesAdjusted = True
        End If

        If Not previousOrderCode.Length = newOrdercode.Length Then
            If wizardData.ProductSelectionData.IsSplitterType Then
                'Splitter type
                wizardData.ProductSelectionData.LengthMaxValue = newOrdercode.Length / 1000
                wizardData.ProductSelectionData.FixedLengthIsChecked = True
            Else
                'Circular type
                wizardData.ProductSelectionData.CircularLengthMaxValue = newOrdercode.Length / 1000
                wizardData.ProductSelectionData.CircularLengthIsFixed = True
            End If
            valuesAdjusted = True
        End If

        'Check to see whether the value is NaN first, as "nan <> x" returns FALSE!
        If Not Double.IsNaN(newOrdercode.Diameter) AndAlso Not previousOrderCode.Diameter = newOrdercode.Diameter AndAlso wizardData.ProductSelectionData.IsCircularType Then
            wizardData.ProductSelectionData.DiameterMaxValue = newOrdercode.Diameter / 1000
            wizardData.ProductSelectionData.DiameterIsFixed = True
            valuesAdjusted = True
        End If

        If Not newOrdercode.HasPerfPlate = previousOrderCode.HasPerfPlate Then
            wizardData.ProductSelectionData.WithPerfPlate = newOrdercode.HasPerfPlate
            valuesAdjusted = True
        End If

        If Not newOrdercode.HasAngleFrame = previousOrderCode.HasAngleFrame Then
            wizardData.ProductSelectionData.WithAngleFrame = newOrdercode.HasAngleFrame
            valuesAdjusted = True
        End If
        Return valuesAdjusted
    End Function

    Public Overrides Sub RemoveWizardData()
        MyBase.RemoveWizardData()
    End Sub

    Private Sub SetDataSource()
        ' The binding source is created once and reused, and only its data source is repointed.
        If bdsBinding Is Nothing Then
            bdsBinding = New BindingSource
        End If
        bdsBinding.DataSource = ProductDataObject
    End Sub

    ''' <summary>
    ''' Recalculates and rechecks the results like UpdateControls, then rebuilds the layout with the
    ''' new data.
    ''' </summary>
    Protected Overrides Sub SetPositionData()
        'Save the current air velocity
        Dim origAirVelocity As Double = CType(ProductDataObject, SilencersData).AirVelocity

        Call Calculate(ProductDataObject)
        'Check on results changed inside the calculation function
        If Not origAirVelocity = CType(ProductDataObject, SilencersData).AirVelocity Then Call CheckResults()

        ModuleLayout.InitGui(CType(ProductDataObject, SilencersData))
    End Sub

    ''' <summary>
    ''' Sets the HelpKeyword for the selected TabPage.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SetHelpKeywordForSelectedTabPage()
    End Sub

    ''' <summary>
    ''' Refreshes the displayed values according to the selected units.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub UnitsChanged()
    End Sub

    ''' <summary>
    ''' Updates the GUI Controls according to the contents of the objects data properties.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateControls()
        ' Same pattern as SetPositionData but without rebuilding the layout.
        Dim origAirVelocity As Double = CType(ProductDataObject, SilencersData).AirVelocity
        Call Calculate(CType(ProductDataObject, SilencersData))
        'Check on results changed inside the calculation function
        If Not origAirVelocity = CType(ProductDataObject, SilencersData).AirVelocity Then Call CheckResults()
    End Sub

#End Region

End Class
