#Region "Imports"

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraNavBar

Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Math.Calculators
Imports CYSADEX.Core.Math.Common
Imports CYSADEX.Core.Math.Common.Airdiffusers
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Caching

Imports CYSADEX.Productgroup.NozzleTube.Data

Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports Tools.Interchange

#End Region

Partial Public Class NozzleTubeDiffuserLayout
  Inherits UserControl

#Region "Dimensions and Variables"

  ''' <summary>
  ''' Boxes each Double as Object so that List(Of Double).ConvertAll can produce the Object array
  ''' that AddRange on the diameter and nozzle-distance combo fields takes.
  ''' </summary>
  Private DblObjConverter As Converter(Of Double, [Object]) = Function(i)
                                                                Return i
                                                              End Function

  ''' <summary>
  ''' Set by InitGui; every field reads from and writes to its properties, so it must be assigned
  ''' before any other method here runs.
  ''' </summary>
  Private _dataObject As NozzleTubeDiffuserData

  ''' <summary>
  ''' Its OrdercodeChanged event reloads all fields, and _Input_Validated calls its
  ''' DisplayOrderCodeButtons, so it must be assigned before the user edits anything.
  ''' </summary>
  Private WithEvents _Module As NozzleTubeDiffuserModule
  ''' <summary>
  ''' True while InitValues pushes data into the fields, so the Validated and SelectIndexChanged
  ''' events raised by that filling are ignored by _Input_Validated instead of being written back.
  ''' </summary>
  Private _Initializing As Boolean

  ''' <summary>
  ''' Each field's Name, minus its five-character "Input" prefix, must match a MinMaxValue property
  ''' of the data object for InitValues to fill it, and must match a case in _Input_Validated for
  ''' edits to be written back.
  ''' </summary>
  Private WithEvents _InputVolumeflow As InputField
  Private WithEvents _InputTZL As InputField
  Private WithEvents _InputTAL As InputField

  Private WithEvents _InputRoomSide1 As InputField
  Private WithEvents _InputRoomSide2 As InputField
  Private WithEvents _InputRoomHeight As InputField
  Private WithEvents _InputResidenceHeight As InputField
  Private WithEvents _InputAssemblyHeight As InputField

  Private WithEvents _InputNumberOfOutlets As InputField
  Private WithEvents _InputTubeLength As InputField
  Private WithEvents _InputTubeDistance As InputField
  Private WithEvents _InputDistanceX As InputField
  Private WithEvents _InputBlowDirection As RadioGroup
  Private WithEvents _InputDiameter As InputField
  Private WithEvents _InputRowsInner As InputField
  Private WithEvents _InputRowsOuter As InputField
  Private WithEvents _InputNozzleDistance As InputField

  ''' <summary>
  ''' All three start on the first tube property; PerformCalculations then gives the right and
  ''' middle diagrams their own entries.
  ''' </summary>
  Private _TubeDiagramLeft As NozzleTubeDiagram
  Private _TubeDiagramMiddle As NozzleTubeDiagram
  Private _TubeDiagramRight As NozzleTubeDiagram

  ''' <summary>
  ''' The left and right grids have five rows, the middle grid four, because row 4 is never written
  ''' for the middle path.
  ''' </summary>
  Private _ResultfieldAeroDynamicLeft As ResultFields
  Private _ResultfieldAeroDynamicMiddle As ResultFields
  Private _ResultfieldAeroDynamicRight As ResultFields
  ''' <summary>
  ''' Shared by every instance of this control: each constructor replaces it with units built from
  ''' the current unsaved unit settings, and all input fields and the airflow display use it.
  ''' </summary>
  Private Shared _SettingsUnits As clsUnits

  ''' <summary>
  ''' Each array groups the controls of one output column (three labels, diagram panel, aerodynamic
  ''' panel, acoustic chart) so visibility and captions can be set per column in one loop.
  ''' </summary>
  Private OutputLeft As Control() = {lblLeftNozzle1, lblLeftNozzle2, lblLeftNozzle3, pnlNozzlesLeft, pnlAeroLeft, ctlAcousticLeft}
  Private OutputMiddle As Control() = {lblMiddleNozzle1, lblMiddleNozzle2, lblMiddleNozzle3, pnlNozzlesMiddle, pnlAeroMiddle, ctlAcousticMiddle}
  Private OutputRight As Control() = {lblRightNozzle1, lblRightNozzle2, lblRightNozzle3, pnlNozzlesRight, pnlAeroRight, ctlAcousticRight}

  ' Translating service for multi language support
  Private _service As ITranslatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()

#End Region

#Region "Properties"

  Friend Property [Module] As NozzleTubeDiffuserModule
    Get
      Return _Module
    End Get
    Set(value As NozzleTubeDiffuserModule)
      _Module = value
    End Set
  End Property

#End Region

#Region "Constructor"

  Public Sub New()
    MyBase.New()

    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()

    ' The settingsunits from the settingsservice, to change values
    Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
    _SettingsUnits = New clsUnits(settingsService.GetUnsavedSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

    ' Reassigned after InitializeComponent because, when the field initializers ran, the designer
    ' controls were still Nothing and the arrays held only Nothing entries.
    OutputLeft = {lblLeftNozzle1, lblLeftNozzle2, lblLeftNozzle3, pnlNozzlesLeft, pnlAeroLeft, ctlAcousticLeft}
    OutputMiddle = {lblMiddleNozzle1, lblMiddleNozzle2, lblMiddleNozzle3, pnlNozzlesMiddle, pnlAeroMiddle, ctlAcousticMiddle}
    OutputRight = {lblRightNozzle1, lblRightNozzle2, lblRightNozzle3, pnlNozzlesRight, pnlAeroRight, ctlAcousticRight}

    ' Add any initialization after the InitializeComponent() call.
    InitializeComponent2()

  End Sub

  Private Sub InitializeComponent2()

    grpMedia.Controls.Add(mvwMedia)
    grpMedia.Dock = DockStyle.Top

    mvwMedia.Height = 344

    grpMedia.BringToFront()

    grpInput.Controls.Add(navInput)
    grpInput.Controls.Add(pnlVolumeflow)

    grpInput.Dock = DockStyle.Fill

    grpInput.BringToFront()

    ' Make NavBarControlinputs transparend
    navInput.Appearance.GroupBackground.BackColor = Color.Transparent

    ' Make textboxes transparent
    pnlAeroLeft.Appearance.BackColor = Color.Transparent
    pnlAeroMiddle.Appearance.BackColor = Color.Transparent
    pnlAeroRight.Appearance.BackColor = Color.Transparent

    '0.Labels left
    For Each labelControl As LabelControl In OutputLeft.OfType(Of LabelControl)()
      labelControl.AutoSizeMode = LabelAutoSizeMode.Vertical
      labelControl.Dock = DockStyle.Fill
      labelControl.BringToFront()
      labelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
      labelControl.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
    Next

    '0.Labels middle
    For Each labelControl As LabelControl In OutputMiddle.OfType(Of LabelControl)()
      labelControl.AutoSizeMode = LabelAutoSizeMode.Vertical
      labelControl.Dock = DockStyle.Fill
      labelControl.BringToFront()
      labelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
      labelControl.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
    Next

    '0.Labels right
    For Each labelControl As LabelControl In OutputRight.OfType(Of LabelControl)()
      labelControl.AutoSizeMode = LabelAutoSizeMode.Vertical
      labelControl.Dock = DockStyle.Fill
      labelControl.BringToFront()
      labelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
      labelControl.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
    Next
  End Sub

#End Region

#Region "Gui"

  ''' <summary>
  ''' Order matters: _dataObject first because every later step reads it; then captions and labels,
  ''' input fields (which need its valid diameter and nozzle distance lists), diagrams (which need
  ''' its first tube property), result controls, and only then InitValues, whose PerformCalculations
  ''' writes into the diagrams and result fields created just before.
  ''' </summary>
  Friend Sub InitGui(dataObject As NozzleTubeDiffuserData)
    _dataObject = dataObject

    SetCaptions()

    CreateInputFields()

    CreateTubeDiagram()

    CreateOutputAerodynamic()
    CreateOutputAcoustic()

    InitValues()
  End Sub

  ' Code zum Fixen von exception beim Hochskalieren vom Fenster
  Private Sub TableLayoutColumnWithFix(sender As Object, e As EventArgs) Handles TableLayoutPanel2.SizeChanged

    ' Only widths above 326 are clamped; narrower widths are left unchanged.
    If TableLayoutPanel2.ColumnStyles(1).Width > 326 Then

      TableLayoutPanel2.ColumnStyles(1).Width = 326

    End If

  End Sub

  Private Sub SendProductDataChangedEvent()

    ' Resolves the notification service on every call and publishes the whole data object, not
    ' only the changed value.
    ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New DataChangedMessage(_dataObject))

  End Sub

  ''' <summary>
  ''' Reloads every input field from the data object and recomputes; runs at start, after each
  ''' accepted edit and after an order code change.
  ''' </summary>
  Private Sub InitValues()

    ' Set before filling so the change events raised by the fields do not loop back through
    ' _Input_Validated.
    _Initializing = True

    Dim MissingProperties As New List(Of String)

    ' The radio group is not an InputField, so it is set directly here; the reflection loop below
    ' does not reach it.
    _InputBlowDirection.Value = _dataObject.BlowDirection

    ' Set input fields
    Dim inputfieldLists As Control() = {
      pnlVolumeflow,
      ccRoomData,
      ccTubeConfig
    }

    ' Only direct children of the three containers are visited; the helper panels in ccRoomData
    ' are not InputFields and OfType skips them.
    For Each Parent As Control In inputfieldLists
      For Each inputfield As InputField In Parent.Controls.OfType(Of InputField)()

        ' Substring(5) drops the "Input" prefix of the control's Name, so "InputVRoom" looks up
        ' VRoom and "InputtZL" looks up tZL; IgnoreCase lets the remaining name differ from the
        ' property only in letter case.
        Dim propertyInfo As Reflection.PropertyInfo = _dataObject.[GetType]().GetProperty(inputfield.Name.Substring(5), Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)

        ' A field is filled only when the property exists and its type is named MinMaxValue;
        ' otherwise its stripped name is collected as missing.
        If propertyInfo IsNot Nothing AndAlso propertyInfo.PropertyType.Name.Equals("MinMaxValue") Then

          inputfield.GetValueFrom(DirectCast(propertyInfo.GetValue(_dataObject, Nothing), MinMaxValue))

        Else

          MissingProperties.Add(inputfield.Name.Substring(5))

        End If

      Next
    Next

    ' Show missing properties on startup
    If MissingProperties.Count > 0 Then

      ' Shows all missing names in one message box, one per line, on every call of InitValues,
      ' which includes each accepted edit.
      XtraMessageBox.Show(String.Join(vbCrLf, MissingProperties.ToArray()), "Missing Properties")

    End If

    ' Cleared before PerformCalculations and the nozzle distance update below, so changes made
    ' from here on are no longer suppressed.
    _Initializing = False

    ' CInt rounds a fractional count to the nearest integer with halves to even, for example 2.5
    ' gives 2.
    Dim integer_NumberOfOutlets = CInt(_dataObject.NumberOfOutlets.Value)
    _InputTubeDistance.changeVisibility(integer_NumberOfOutlets)

    PerformCalculations()


    ' More than one inner nozzle row fixes the nozzle distance at 0.1 and locks the field;
    ' _Input_Validated applies the same rule when RowsInner is edited, so both places must change
    ' together.
    If _InputRowsInner.Value > 1 Then
      _InputNozzleDistance.Enabled = False
      _InputNozzleDistance.Value = 0.1
    Else
      _InputNozzleDistance.Enabled = True
    End If
  End Sub

  ''' <summary>
  ''' Translates group, tab and navigation captions, then the column labels, then the five
  ''' indicators, whose short labels keep fixed symbols while their tooltips get a translated
  ''' description in front.
  ''' </summary>
  Private Sub SetCaptions()

    grpInput.Text = _service.Translate("Input")
    grpMedia.Text = _service.Translate("Application/Photo/Video")
    tabConfiguration.TabPages(0).Text = _service.Translate("Configuration")
    tabConfiguration.TabPages(1).Text = _service.Translate("Aerodynamic results")
    tabConfiguration.TabPages(2).Text = _service.Translate("Acoustic results")

    NavBarGroupRoomData.Caption = _service.Translate("Room Data")
    NavBarGroupDiffuser.Caption = _service.Translate("Nozzle tube configuration")

    SetConfigurationLables()

    IndicatorF1.Text = "v\R"
    IndicatorF1.CaptionToolTip = String.Format("{0} v\R", _service.Translate("Duct velocity"))

    IndicatorF2.Text = "v\D"
    IndicatorF2.CaptionToolTip = String.Format("{0} v\D", _service.Translate("Nozzle velocity"))

    IndicatorF3.Text = "v\R\ / v\d\"
    IndicatorF3.CaptionToolTip = String.Format("{0} v\R\ / v\D", _service.Translate("Ratio"))

    IndicatorF4.Text = _service.Translate("Number of nozzle rows")
    IndicatorF4.CaptionToolTip = _service.Translate("Number of nozzle rows")

    IndicatorF5.Text = "Lw"
    IndicatorF5.CaptionToolTip = String.Format("{0} Lw", _service.Translate("Sound power level"))

  End Sub

  ''' <summary>
  ''' Builds the column captions from the outlet count: the left column always shows (1), the right
  ''' column shows LeftText, and the middle shows the outlets beyond two. Example: 5 outlets give
  ''' left (1), middle (3), right (1); 2 outlets give middle () and right (1), with the middle
  ''' column hidden by PerformCalculations.
  ''' </summary>
  Private Sub SetConfigurationLables()

    Dim LeftText As String = String.Empty
    Dim MiddleText As String = String.Empty

    If Not IsNothing(_dataObject) Then

      ' Counts of 1 or less match no case and leave both texts empty; the right and middle columns
      ' are hidden then.
      Select Case _dataObject.NumberOfOutlets.Value
      Case 2.0
        LeftText = "1"
      Case Is > 2.0
        LeftText = "1"

        ' For 4 outlets this gives 4 - 2 = 2, shown as "middle (2)".
        MiddleText = CStr(_dataObject.NumberOfOutlets.Value - 2)
      End Select

    End If

    For Each labelControl As LabelControl In OutputLeft.OfType(Of LabelControl)()
      labelControl.Text = _service.Translate("left") & " (1)"
    Next

    For Each labelControl As LabelControl In OutputMiddle.OfType(Of LabelControl)()
      labelControl.Text = _service.Translate("middle") & " (" & MiddleText & ")"
    Next

    For Each labelControl As LabelControl In OutputRight.OfType(Of LabelControl)()
      labelControl.Text = _service.Translate("right") & " (" & LeftText & ")"
    Next

  End Sub

  ''' <summary>
  ''' Rebuilds every input control. Each field is docked Top and brought to front after getting its
  ''' parent; WinForms docks the front-most control last, so the fields stack top to bottom in
  ''' creation order.
  ''' </summary>
  Private Sub CreateInputFields()

    ' Create Input Fields
    ' Dispose all input field from the panels
    For Each Panel As Control In {
      pnlVolumeflow,
      ccRoomData,
      ccTubeConfig
    }
      Panel.Controls.Clear()
    Next

    'Dieser Abschnitt definiert die Eingabefelder
    _InputVolumeflow = New InputField("InputVolumeFlow", InputField.eInputFieldStyle.TextEdit, _SettingsUnits, clsUnits.eUnit.Airflow, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 32, 79, 100, Nothing, "")
    With _InputVolumeflow
      .Name = "InputVRoom"
      .Titel = $"V\{_service.Translate("Room")}\"
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = pnlVolumeflow
      .BringToFront()
    End With

    'Temperature Difference ZL
    _InputTZL = New InputField("InputtZL", InputField.eInputFieldStyle.TextEdit, _SettingsUnits, clsUnits.eUnit.temperaturedifference, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 32, 79, 100, Nothing, "")
    With _InputTZL
      .Name = "InputtZL"
      .Titel = "t\Z\"
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = pnlVolumeflow
      .BringToFront()
    End With

    'Temperature Difference AL
    _InputTAL = New InputField("InputtAL", InputField.eInputFieldStyle.TextEdit, _SettingsUnits, clsUnits.eUnit.temperaturedifference, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 32, 79, 100, Nothing, "")
    With _InputTAL
      .Name = "InputtAL"
      .Titel = "t\A\"
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = pnlVolumeflow
      .BringToFront()
    End With

    ' Sizes the panel to end one pixel below its last field, tAL.
    pnlVolumeflow.Height = _InputTAL.Bottom + 1


    'Number Outlets
    _InputNumberOfOutlets = New InputField("InputNumberOfOutlets", InputField.eInputFieldStyle.TextEdit, _SettingsUnits, clsUnits.eUnit.number, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 28, 90, 100, Nothing, "")
    With _InputNumberOfOutlets
      .txtMinMaxValue = New MinMaxValue
      .Name = "InputNumberOfOutlets"
      .Titel = _service.Translate("Number of diffusors")
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = ccTubeConfig
      .BringToFront()
    End With

    'Diffuser Length
    _InputTubeLength = New InputField("InputTubeLength", InputField.eInputFieldStyle.TextEdit, _SettingsUnits, clsUnits.eUnit.Dimension, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 28, 90, 100, Nothing, "")
    With _InputTubeLength
      .Name = "InputTubeLength"
      .Titel = _service.Translate("Diffuser length")
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = ccTubeConfig
      .BringToFront()
    End With

    'Nozzle-Distance
    _InputTubeDistance = New InputField("InputTubeDistance", InputField.eInputFieldStyle.TextEdit, _SettingsUnits, clsUnits.eUnit.Length, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 28, 90, 100, Nothing, "")
    With _InputTubeDistance
      .Name = "InputTubeDistance"
      .Titel = _service.Translate("Distance betw. diff.") & "{ a} "
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = ccTubeConfig
      .BringToFront()
    End With

    'Wall-Distance
    _InputDistanceX = New InputField("InputDistanceX", InputField.eInputFieldStyle.TextEdit, _SettingsUnits, clsUnits.eUnit.Length, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 28, 90, 100, Nothing, "")
    With _InputDistanceX
      .Name = "InputDistanceX"
      .Titel = _service.Translate("Distance from wall ") & "{ x} "
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = ccTubeConfig
      .BringToFront()
    End With

    'Direction of air
    _InputBlowDirection = New RadioGroup()
    ' Its Value is overwritten by InitValues from BlowDirection, and _Input_Validated casts it
    ' back to the direction enum.
    With _InputBlowDirection
      .Name = "InputBlowDirection"
      .Text = _service.Translate("Air direction")
      .Choice1 = _service.Translate("down")
      .Choice2 = _service.Translate("up")
      .Value = 0
      .Dock = DockStyle.Top
      .Parent = ccTubeConfig
      .BringToFront()
    End With

    'NozzleDiameter
    _InputDiameter = New InputField("InputDiameter", InputField.eInputFieldStyle.ComboBoxEdit, _SettingsUnits, clsUnits.eUnit.Dimension, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 28, 90, 100, Nothing, "")
    With _InputDiameter
      ' Offers the data object's valid diameters when it has a list; otherwise a fixed list of
      ' seven diameters is offered.
      If _dataObject.ValidDiameters IsNot Nothing Then
        .AddRange(_dataObject.ValidDiameters.ConvertAll(DblObjConverter).ToArray())
      Else
        Dim stepTemp As New List(Of Double) From {
          0.16, 0.2, 0.25, 0.315, 0.4, 0.45, 0.5
        }
        .AddRange(stepTemp.ConvertAll(DblObjConverter).ToArray())
      End If

      .Name = "InputDiameter"
      .Titel = _service.Translate("Diameter")
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = ccTubeConfig
      .BringToFront()
    End With

    'NozzleRows
    _InputRowsOuter = New InputField("InputRowsOuter", InputField.eInputFieldStyle.TextEdit, _SettingsUnits, clsUnits.eUnit.number, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 28, 90, 100, Nothing, "")
    With _InputRowsOuter
      .Name = "InputRowsOuter"
      .Titel = _service.Translate("Nozzle rows outer")
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = ccTubeConfig
      .BringToFront()
      .txtMinMaxValue = New MinMaxValue(0, 0, 9)
    End With

    'NozzleRows
    _InputRowsInner = New InputField("InputRowsInner", InputField.eInputFieldStyle.TextEdit, _SettingsUnits, clsUnits.eUnit.number, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 28, 90, 100, Nothing, "")
    With _InputRowsInner
      .Name = "InputRowsInner"
      .Titel = _service.Translate("Nozzle rows inner")
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = ccTubeConfig
      .BringToFront()
      .txtMinMaxValue = New MinMaxValue(0, 0, 9)
    End With

    'Distance of the Nozzles
    _InputNozzleDistance = New InputField("InputNozzleDistance", InputField.eInputFieldStyle.ComboBoxEdit, _SettingsUnits, clsUnits.eUnit.Distance, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 28, 90, 100, Nothing, "")

    With _InputNozzleDistance
      ' Same fallback pattern as the diameter: the data object's list if present, otherwise eleven
      ' fixed steps from 0.1 to 0.2 in 0.01 increments.
      If _dataObject.ValidNozzleDistance IsNot Nothing Then
        .AddRange(_dataObject.ValidNozzleDistance.ConvertAll(DblObjConverter).ToArray())
      Else
        Dim steptemp As New List(Of Double) From {
          0.1, 0.11, 0.12,
          0.13, 0.14, 0.15,
          0.16, 0.17, 0.18,
          0.19, 0.2
        }
        .AddRange(steptemp.ConvertAll(DblObjConverter).ToArray())
      End If
      .Name = "InputNozzleDistance"
      .Titel = _service.Translate("Distance of the nozzels")
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = ccTubeConfig
      .BringToFront()
    End With

    ' Sizes the navigation group's client area to end four pixels below the last tube field.
    ccTubeConfig.OwnerGroup.GroupClientHeight = _InputNozzleDistance.Bottom + 4

    'InputRoomSide1
    _InputRoomSide1 = New InputField("InputRoomSide1", InputField.eInputFieldStyle.TextEdit, _SettingsUnits, clsUnits.eUnit.Length, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 28, 90, 100, Nothing, "")

    ' Helper panels docked Fill in ccRoomData, the second nested in the first; they hold no input
    ' fields, and InitValues passes over them because it only looks for InputField children.
    Dim leftPanel As New DevExpress.XtraEditors.PanelControl()

    With leftPanel
      .Dock = DockStyle.Fill
      .BringToFront()
      .Parent = ccRoomData
      .Height = _InputRoomSide1.Height
      .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
    End With

    With _InputRoomSide1
      .Name = "InputRoomSide1"
      .Titel = _service.Translate("Roomside 1") & " (l1)"
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = ccRoomData
      .BringToFront()
    End With


    'InputRoomSide2
    _InputRoomSide2 = New InputField("InputRoomSide2", InputField.eInputFieldStyle.TextEdit, _SettingsUnits, clsUnits.eUnit.Length, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 28, 90, 100, Nothing, "")

    Dim rightPanel As New DevExpress.XtraEditors.PanelControl()

    With rightPanel
      .Dock = DockStyle.Fill
      .BringToFront()
      .Parent = leftPanel
    End With

    With _InputRoomSide2
      .Name = "InputRoomSide2"
      .Titel = _service.Translate("Roomside 2") & " (l2)"
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = ccRoomData
      .BringToFront()
    End With

    'RoomHeight
    _InputRoomHeight = New InputField("InputRoomHeight", InputField.eInputFieldStyle.TextEdit, _SettingsUnits, clsUnits.eUnit.Length, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 28, 90, 100, Nothing, "")
    With _InputRoomHeight
      .Name = "InputRoomHeight"
      .Titel = _service.Translate("Room height") & " (hR)"
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = ccRoomData
      .BringToFront()
    End With

    'Residence Height
    _InputResidenceHeight = New InputField("InputResidenceHeight", InputField.eInputFieldStyle.TextEdit, _SettingsUnits, clsUnits.eUnit.Length, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 28, 90, 100, Nothing, "")
    With _InputResidenceHeight
      .Name = "InputResidenceHeight"
      .Titel = _service.Translate("Height of residence")
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = ccRoomData
      .BringToFront()
    End With

    'AssemblyHeight
    _InputAssemblyHeight = New InputField("InputAssemblyHeight", InputField.eInputFieldStyle.TextEdit, _SettingsUnits, clsUnits.eUnit.Length, InputField.eLabelDimensions.None, InputField.eLabelRange.None, 46, 28, 90, 100, Nothing, "")
    With _InputAssemblyHeight
      .Name = "InputAssemblyHeight"
      .Titel = _service.Translate("Discharge height") & " (hD)"
      .PositivOnly = True
      .NoValueProvidedText = " "
      .Dock = DockStyle.Top
      .Parent = ccRoomData
      .BringToFront()
    End With

    ' The room data group ends six pixels below the discharge height field, the last one created.
    ccRoomData.OwnerGroup.GroupClientHeight = _InputAssemblyHeight.Bottom + 6

    With navInput
      For index = 2 To 0
        .Groups(index).Expanded = .Height >= .Groups(index).ControlContainer.Bottom
      Next

    End With
  End Sub

  ''' <summary>
  ''' All three diagrams start on the first tube property, so _NozzleTubeProperties must hold at
  ''' least one entry when this runs.
  ''' </summary>
  Private Sub CreateTubeDiagram()

    'Set the ratio for the Diagrampanels
    pnlNozzlesLeft.PadToRatio
    pnlNozzlesMiddle.PadToRatio
    pnlNozzlesRight.PadToRatio

    _TubeDiagramLeft = New NozzleTubeDiagram With {
      .NozzleTubeProperty = _dataObject._NozzleTubeProperties(0),
      .Parent = pnlNozzlesLeft,
      .Dock = DockStyle.Fill
    }

    _TubeDiagramMiddle = New NozzleTubeDiagram With {
      .NozzleTubeProperty = _dataObject._NozzleTubeProperties(0),
      .Parent = pnlNozzlesMiddle,
      .Dock = DockStyle.Fill
    }

    _TubeDiagramRight = New NozzleTubeDiagram With {
      .NozzleTubeProperty = _dataObject._NozzleTubeProperties(0),
      .Parent = pnlNozzlesRight,
      .Dock = DockStyle.Fill
    }
  End Sub

  ''' <summary>
  ''' Creates the result grids only on the first call and reconfigures them on every call. Rows are
  ''' V (airflow), then v\1, v\2, v\h1 and, for left and right only, v\L (speeds).
  ''' </summary>
  Private Sub CreateOutputAerodynamic()

    'A controlHolding the output fields for the aerodynamics

    If _ResultfieldAeroDynamicLeft Is Nothing Then
      _ResultfieldAeroDynamicLeft = New ResultFields(5, 24)
    End If

    With _ResultfieldAeroDynamicLeft
      .Parent = pnlAeroLeft
      .Dock = DockStyle.Fill
      .AutoSize = True
      .BringToFront()

      .TextAlignment = ContentAlignment.MiddleLeft

      .Height = pnlAeroLeft.Height

      .ColumnStyles(2).Width = 60
      .ColumnStyles(3).Width = 60

      'Definition of all output fields
      .ValueLabel(0).Text = ""
      .Title(0) = "V"
      .Unit(0) = clsUnits.eUnit.Airflow
      .[Sign](0) = "="

      .ValueLabel(1).Text = ""
      .Title(1) = "v\1"
      .Unit(1) = clsUnits.eUnit.Speed
      .[Sign](1) = "="

      .ValueLabel(2).Text = ""
      .Title(2) = "v\2"
      .Unit(2) = clsUnits.eUnit.Speed
      .[Sign](2) = "="

      .ValueLabel(3).Text = ""
      .Title(3) = "v\h1"
      .Unit(3) = clsUnits.eUnit.Speed
      .[Sign](3) = "="

      .ValueLabel(4).Text = ""
      .Title(4) = "v\L"
      .Unit(4) = clsUnits.eUnit.Speed
      .[Sign](4) = "="

      .BackColor = Color.FromArgb(215, 228, 249)
    End With

    If _ResultfieldAeroDynamicMiddle Is Nothing Then
      _ResultfieldAeroDynamicMiddle = New ResultFields(4, 24)
    End If
    With _ResultfieldAeroDynamicMiddle
      .Parent = pnlAeroMiddle
      .Dock = DockStyle.Fill
      .AutoSize = True
      .BringToFront()

      .TextAlignment = ContentAlignment.MiddleLeft

      .Height = pnlAeroMiddle.Height

      .ColumnStyles(2).Width = 60
      .ColumnStyles(3).Width = 60

      'Definition of all output fields
      .ValueLabel(0).Text = ""
      .Title(0) = "V"
      .Unit(0) = clsUnits.eUnit.Airflow
      .[Sign](0) = "="

      .ValueLabel(1).Text = ""
      .Title(1) = "v\1"
      .Unit(1) = clsUnits.eUnit.Speed
      .[Sign](1) = "="

      .ValueLabel(2).Text = ""
      .Title(2) = "v\2"
      .Unit(2) = clsUnits.eUnit.Speed
      .[Sign](2) = "="

      .ValueLabel(3).Text = ""
      .Title(3) = "v\h1"
      .Unit(3) = clsUnits.eUnit.Speed
      .[Sign](3) = "="

      .BackColor = Color.FromArgb(215, 228, 249)

    End With

    If _ResultfieldAeroDynamicRight Is Nothing Then

      _ResultfieldAeroDynamicRight = New ResultFields(5, 24)

    End If
    With _ResultfieldAeroDynamicRight
      .Parent = pnlAeroRight
      .Dock = DockStyle.Fill
      .AutoSize = True
      .BringToFront()

      .TextAlignment = ContentAlignment.MiddleLeft

      .Height = pnlAeroMiddle.Height

      .ColumnStyles(2).Width = 60
      .ColumnStyles(3).Width = 60

      'Definition of all output fields
      .ValueLabel(0).Text = ""
      .Title(0) = "V"
      .Unit(0) = clsUnits.eUnit.Airflow
      .[Sign](0) = "="

      .ValueLabel(1).Text = ""
      .Title(1) = "v\1"
      .Unit(1) = clsUnits.eUnit.Speed
      .[Sign](1) = "="

      .ValueLabel(2).Text = ""
      .Title(2) = "v\2"
      .Unit(2) = clsUnits.eUnit.Speed
      .[Sign](2) = "="

      .ValueLabel(3).Text = ""
      .Title(3) = "v\h1"
      .Unit(3) = clsUnits.eUnit.Speed
      .[Sign](3) = "="

      .ValueLabel(4).Text = ""
      .Title(4) = "v\L"
      .Unit(4) = clsUnits.eUnit.Speed
      .[Sign](4) = "="

      .BackColor = Color.FromArgb(215, 228, 249)
    End With
  End Sub

  ''' <summary>
  ''' All three acoustic charts share the same output definition list and the same initial value
  ''' array; PerformCalculations replaces OutputValues with a new array for each active path.
  ''' </summary>
  Private Sub CreateOutputAcoustic()

    'Displaying acoustics data
    Dim acOut As New List(Of AcousticDataControlOutput)

    Dim aco As New AcousticDataControlOutput("L\WA", "36", clsUnits.eUnit.Loudness, Nothing)
    acOut.Add(aco)

    aco = New AcousticDataControlOutput("L\WNC", "23", clsUnits.eUnit.NoiseCriterion, Nothing)
    acOut.Add(aco)

    aco = New AcousticDataControlOutput("Δp\t", "10", clsUnits.eUnit.Pressuredrop, Nothing)
    acOut.Add(aco)

    Dim fields = {"36", "23", "10"}
    For Each control In {ctlAcousticLeft, ctlAcousticMiddle, ctlAcousticRight}
      ' Eight entries, one per octave band that PerformCalculations later fills from 63 Hz to 8000
      ' Hz.
      control.FrequencyLWValues = New Double(7) {}
      control.OutputFields = acOut
      control.OutputValues = fields
      control.BackColor = Color.FromArgb(215, 228, 249)
      For Each xtraTabControl In control.Controls.OfType(Of DevExpress.XtraTab.XtraTabControl)()
        xtraTabControl.BackColor = Color.Transparent
      Next
    Next


  End Sub

  ''' <summary>
  ''' Recomputes all visible output. The left column is always shown, the right when there is more
  ''' than one outlet, the middle when there are more than two.
  ''' </summary>
  Private Sub PerformCalculations()

    For Each item In OutputMiddle
      item.Visible = IIf(_dataObject.NumberOfOutlets.Value > 2.0, True, False)
    Next

    For Each item In OutputRight
      item.Visible = IIf(_dataObject.NumberOfOutlets.Value > 1.0, True, False)
    Next

    'Update the Tubepanels
    Select Case _dataObject.NumberOfOutlets.Value
      ' Any count other than 1 or 2 takes the Case Else branch; for three or more outlets the
      ' middle column stands for every outlet beyond two.
      Case 1.0
        _TubeDiagramLeft.NozzleTubeProperty = _dataObject._NozzleTubeProperties(0)
      Case 2.0
        _TubeDiagramLeft.NozzleTubeProperty = _dataObject._NozzleTubeProperties(0)
        _TubeDiagramRight.NozzleTubeProperty = _dataObject._NozzleTubeProperties(1)
      Case Else
        _TubeDiagramLeft.NozzleTubeProperty = _dataObject._NozzleTubeProperties(0)
        _TubeDiagramMiddle.NozzleTubeProperty = _dataObject._NozzleTubeProperties(1)
        _TubeDiagramRight.NozzleTubeProperty = _dataObject._NozzleTubeProperties(2)

    End Select

    ' Ordered left, right, middle, so path 0 fills the left column, path 1 the right and path 2
    ' the middle; with two outlets the second path therefore lands in the right column, matching
    ' the diagrams above.
    Dim AcoustChart() As AcousticDataControl = {ctlAcousticLeft, ctlAcousticRight, ctlAcousticMiddle}
    Dim ResultFields() As ResultFields = {_ResultfieldAeroDynamicLeft, _ResultfieldAeroDynamicRight, _ResultfieldAeroDynamicMiddle}

    ' Initialize with white
    Dim color1 As Color = Color.White
    Dim color2 As Color = Color.White
    Dim color3 As Color = Color.White
    Dim color4 As Color = Color.White
    Dim color5 As Color = Color.White

    'Updating the tables and controls for the all paths
    For pathNumber As Integer = 0 To 2

      ' At most three paths are computed; with five outlets, paths 0 to 2 run and the middle
      ' result covers the three inner outlets.
      If _dataObject.NumberOfOutlets.Value > pathNumber Then

        ' Each path has its own calculator from the data object; its octave levels are clamped at
        ' 0 before charting, so negative levels draw as zero.
        Dim calculator As SlotDiffuserCalculator = _dataObject.GetCalculator(pathNumber)

        'Update LWog
        AcoustChart(pathNumber).FrequencyLWValues = {
          System.Math.Max(calculator.SchallleistungspegelOktaven.Hz0063, 0),
          System.Math.Max(calculator.SchallleistungspegelOktaven.Hz0125, 0),
          System.Math.Max(calculator.SchallleistungspegelOktaven.Hz0250, 0),
          System.Math.Max(calculator.SchallleistungspegelOktaven.Hz0500, 0),
          System.Math.Max(calculator.SchallleistungspegelOktaven.Hz1000, 0),
          System.Math.Max(calculator.SchallleistungspegelOktaven.Hz2000, 0),
          System.Math.Max(calculator.SchallleistungspegelOktaven.Hz4000, 0),
          System.Math.Max(calculator.SchallleistungspegelOktaven.Hz8000, 0)
            }

        ' Acoustic Output
        AcoustChart(pathNumber).OutputValues = {
          calculator.Schallleistungspegel.ToString("n2"),
          calculator.LwNC.ToString("n2"),
          calculator.Druckabfall.ToString("n2")
            }

        'Set Lwg
        If Not IsNothing(calculator.Schallleistungspegel) Then

          ' Each active path overwrites LWA, so the value kept is that of the last path processed:
          ' left for one outlet, right for two, middle for three or more.
          _dataObject.LWA = calculator.Schallleistungspegel

        End If

        With ResultFields(pathNumber)
          'Update outputfields

          .ValueLabel(0).Text = _SettingsUnits.DisplayValue(calculator.Volumenstrom, clsUnits.eUnit.Airflow)
          ' Rows 1 and 2 show VR and VD with two decimals in the current culture; unlike row 0
          ' they are not passed through the unit settings.
          .ValueLabel(1).Text = calculator.VR.ToString("n2")
          .ValueLabel(2).Text = calculator.VD.ToString("n2")
          ' Values under 0.1 show the text "< 0.1"; the AirVelocity parse after the loop strips
          ' the "<" from exactly this text.
          .ValueLabel(3).Text = If(calculator.VH1 < 0.1, "< 0.1", calculator.VH1.ToString("n2"))

          ' The middle grid (path 2) has only four rows, so row 4 is written only for the left and
          ' right paths.
          If pathNumber <> 2 Then

            .ValueLabel(4).Text = If(calculator.VL < 0.1, "< 0.1", calculator.VL.ToString("n2"))

          End If
        End With

        ' The five indicators are shared by all paths. A path replaces what an earlier path set
        ' only when its rating is as bad or worse, so each indicator shows the worst path.
        Dim Indicator As Komfortindikator = _dataObject.GetCalculator(pathNumber).GetIndicator

        ' F1 Kanaleintrittsgeschwindigkeit
        If color1 = Color.White OrElse IsSecondIndicatorWorse(color1, Indicator.Kanaleintrittsgeschwindigkeit_Color) Then
          IndicatorF1.Color = Indicator.Kanaleintrittsgeschwindigkeit_Color

          ' A DarkGreen rating shows a full bar of 100 instead of the calculator's value; F4 below
          ' has no such override.
          If IndicatorF1.Color = Color.DarkGreen Then
            IndicatorF1.Value = 100
          Else
            IndicatorF1.Value = Indicator.Kanaleintrittsgeschwindigkeit_Value
          End If

          SetToolTipDependingOnColorstate(IndicatorF1)

          ' Stores the color now shown so later paths compare against it.
          color1 = IndicatorF1.Color

        End If

        ' F2 Duesengeschwindigkeit
        If color2 = Color.White OrElse IsSecondIndicatorWorse(color2, Indicator.Duesengeschwindigkeit_V2_Color) Then
          IndicatorF2.Color = Indicator.Duesengeschwindigkeit_V2_Color

          If IndicatorF2.Color = Color.DarkGreen Then
            IndicatorF2.Value = 100
          Else
            IndicatorF2.Value = Indicator.Duesengeschwindigkeit_V2_Value
          End If

          SetToolTipDependingOnColorstate(IndicatorF2)

          color2 = IndicatorF2.Color
        End If

        ' F3 Geschwindigkeitsverhaeltnis_
        If color3 = Color.White OrElse IsSecondIndicatorWorse(color3, Indicator.Geschwindigkeitsverhaeltnis_Color) Then
          IndicatorF3.Color = Indicator.Geschwindigkeitsverhaeltnis_Color

          If IndicatorF3.Color = Color.DarkGreen Then
            IndicatorF3.Value = 100
          Else
            IndicatorF3.Value = Indicator.Geschwindigkeitsverhaeltnis_Value
          End If

          SetToolTipDependingOnColorstate(IndicatorF3)

          color3 = IndicatorF3.Color
        End If

        ' F4 AnzahlDuesenReihen_
        If color4 = Color.White OrElse IsSecondIndicatorWorse(color4, Indicator.AnzahlDuesenReihen_Color) Then
          IndicatorF4.Color = Indicator.AnzahlDuesenReihen_Color
          IndicatorF4.Value = Indicator.AnzahlDuesenReihen_Value

          SetToolTipDependingOnColorstate(IndicatorF4)


          color4 = IndicatorF4.Color
        End If

        ' F5 Schallleistungspegel_Lw_
        If color5 = Color.White OrElse IsSecondIndicatorWorse(color5, Indicator.Schallleistungspegel_Lw_Color) Then
          IndicatorF5.Color = Indicator.Schallleistungspegel_Lw_Color

          If IndicatorF5.Color = Color.DarkGreen Then
            IndicatorF5.Value = 100
          Else
            IndicatorF5.Value = Indicator.Schallleistungspegel_Lw_Value
          End If
          SetToolTipDependingOnColorstate(IndicatorF5)

          color5 = IndicatorF5.Color
        End If

      End If

    Next

    ' Set Outputvalues to the dataObject
    Double.TryParse(AcoustChart(0).OutputValues(2), _dataObject.AirPressureDrop)
    ' Only the left path feeds AirPressureDrop and AirVelocity. "< 0.1" becomes 0.1 written with
    ' the current culture's decimal separator before parsing. A failed TryParse
    ' writes 0 into the property.
    Double.TryParse(ResultFields(0).ValueLabel(3).Text.Replace("<", "").Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator).Trim(), _dataObject.AirVelocity)

    ' Send data changed message
    SendProductDataChangedEvent()
  End Sub

  ''' <summary>
  ''' Picks the tooltip from the color's Name. Only named Color members have names such as "Red"; a
  ''' color built from ARGB values has a hex Name, matches no case, and the previous tooltip stays.
  ''' </summary>
  Private Sub SetToolTipDependingOnColorstate(indicator As Indicator)

    Select Case indicator.Color.Name

      Case "Red"
        ' Non-Ergomomic Range
        indicator.ToolTip = _service.Translate("only for industrial use")

      Case "Orange"
        ' NoveauErgonomic Range
        indicator.ToolTip = _service.Translate("lower until moderate level of comfort")

      Case "Yellow"
        ' Ergonomic Lower Range
        indicator.ToolTip = _service.Translate("moderate level of comfort")

      Case "LightGreen"
        ' Ergonomic Upper Range
        indicator.ToolTip = _service.Translate("moderate until good level of comfort")

      Case "DarkGreen"
        ' Eco Range
        indicator.ToolTip = _service.Translate("high level of comfort")

    End Select

  End Sub

  ''' <summary>
  ''' Ranks ratings from worst to best, Red 1 up to DarkGreen 5; White gets 10 so it counts as
  ''' better than any rating, and any other color gets 0, the worst.
  ''' </summary>
  Private Shared Function MapColorToIndex(color As Color) As Integer
    ' Modify the mapping according to your color severity criteria
    Select Case color.Name
      Case "Red"
        Return 1
      Case "Orange"
        Return 2
      Case "Yellow"
        Return 3
      Case "LightGreen"
        Return 4
      Case "DarkGreen"
        Return 5
      Case "White"
        Return 10
      Case Else
        Return 0
    End Select
  End Function

  ''' <summary>
  ''' True when the second color ranks the same as or lower than the first. Example: shown
  ''' LightGreen (4) and new Yellow (3) give 4 &gt;= 3, so Yellow replaces it; shown Yellow (3) and
  ''' new DarkGreen (5) give false, so Yellow stays. Equal ranks also replace, so the later path's
  ''' value is shown.
  ''' </summary>
  Private Shared Function IsSecondIndicatorWorse(color1 As Color, color2 As Color) As Boolean
    Dim severity1 As Integer = MapColorToIndex(color1)
    Dim severity2 As Integer = MapColorToIndex(color2)

    Return severity1 >= severity2
  End Function

#End Region

#Region "EventHandlers"

  ''' <summary>
  ''' A new order code reloads every field and recomputes without going through ParameterChanged.
  ''' </summary>
  Private Sub _Module_OrdercodeChanged(sender As Object, e As EventArgs) Handles _Module.OrdercodeChanged

    InitValues()

  End Sub

  Private Sub _Input_Validated(sender As [Object], e As EventArgs) Handles _InputTAL.Validated, _InputTZL.Validated, _InputVolumeflow.Validated, _InputNozzleDistance.SelectIndexChanged, _InputDistanceX.Validated, _InputTubeDistance.Validated _
                                                                    , _InputTubeLength.Validated, _InputNumberOfOutlets.Validated, _InputDiameter.SelectIndexChanged, _InputRowsOuter.Validated, _InputRowsInner.Validated _
                                                                    , _InputRoomSide1.Validated, _InputRoomSide2.Validated, _InputAssemblyHeight.Validated, _InputResidenceHeight.Validated, _InputRoomHeight.Validated, _InputBlowDirection.Validated

    ' Events raised while InitValues fills the fields are dropped here.
    If _Initializing Then
      Return
    End If

    Dim changed As Boolean = False
    ' Left unset when no case matches, but changed then stays False and the value is never read.
    Dim Attribute As InputAttributes

    ' Dispatch is by runtime type name and then by the control's Name string, so the Names set in
    ' CreateInputFields must match these cases exactly; Select Case on strings compares
    ' case-sensitively under the default Option Compare Binary.
    Select Case sender.[GetType]().Name
      Case "InputField"
        Dim i_input As InputField = DirectCast(sender, InputField)

        Select Case i_input.Name
          Case "InputVRoom"
            ' The Boolean from PutValueInto is kept in changed; only a True result runs the update
            ' block after the Select.
            changed = i_input.PutValueInto(_dataObject.VRoom)
            Attribute = InputAttributes.Volumeflow
          Case "InputtZL"
            changed = i_input.PutValueInto(_dataObject.tZL)
            Attribute = InputAttributes.tZL
          Case "InputtAL"
            changed = i_input.PutValueInto(_dataObject.tAL)
            Attribute = InputAttributes.tAL
          Case "InputRoomSide1"
            changed = i_input.PutValueInto(_dataObject.RoomSide1)
            Attribute = InputAttributes.RoomSide1
          Case "InputRoomSide2"
            changed = i_input.PutValueInto(_dataObject.RoomSide2)
            Attribute = InputAttributes.RoomSide2
          Case "InputRoomHeight"
            changed = i_input.PutValueInto(_dataObject.RoomHeight)
            Attribute = InputAttributes.RoomHeight
          Case "InputResidenceHeight"
            changed = i_input.PutValueInto(_dataObject.ResidenceHeight)
            Attribute = InputAttributes.ResidenceHeight
          Case "InputAssemblyHeight"
            changed = i_input.PutValueInto(_dataObject.AssemblyHeight)
            Attribute = InputAttributes.AssemblyHeight
          Case "InputNumberOfOutlets"
            changed = i_input.PutValueInto(_dataObject.NumberOfOutlets)
            Attribute = InputAttributes.NumberOfOutlets
          Case "InputTubeLength"
            changed = i_input.PutValueInto(_dataObject.TubeLength)
            Attribute = InputAttributes.TubeLength
          Case "InputTubeDistance"
            changed = i_input.PutValueInto(_dataObject.TubeDistance)
            Attribute = InputAttributes.TubeDistance
          Case "InputDistanceX"
            changed = i_input.PutValueInto(_dataObject.DistanceX)
            Attribute = InputAttributes.DistanceX
          Case "InputDiameter"
            changed = i_input.PutValueInto(_dataObject.Diameter)
            Attribute = InputAttributes.Diameter
          Case "InputRowsInner"
            changed = i_input.PutValueInto(_dataObject.RowsInner)
            Attribute = InputAttributes.RowsInner
            ' Same rule as at the end of InitValues; the field is locked and set to 0.1 before the
            ' data object is told of the RowsInner change.
            If i_input.Value > 1 Then
              _InputNozzleDistance.Enabled = False
              _InputNozzleDistance.Value = 0.1
            Else
              _InputNozzleDistance.Enabled = True
            End If
          Case "InputRowsOuter"
            changed = i_input.PutValueInto(_dataObject.RowsOuter)
            Attribute = InputAttributes.RowsOuter
          Case "InputNozzleDistance"
            changed = i_input.PutValueInto(_dataObject.NozzleDistance)
            Attribute = InputAttributes.NozzleDistance
        End Select

      Case "RadioGroup"
        Dim i_radioGroup As RadioGroup = DirectCast(sender, RadioGroup)

        Select Case i_radioGroup.Name
          Case "InputBlowDirection"
            ' The radio group counts as changed only when its value differs from the data
            ' object's; then it is cast to the direction enum and stored.
            If _dataObject.BlowDirection <> _InputBlowDirection.Value Then
              _dataObject.BlowDirection = CType(_InputBlowDirection.Value, direction)
              changed = True
              Attribute = InputAttributes.BlowDirection
            End If
        End Select
    End Select

    ' The data object reacts to the changed attribute first, is then marked dirty, the module
    ' redraws its order code buttons, and InitValues reloads every field from the data object and
    ' recomputes all paths.
    If changed Then

      _dataObject.ParameterChanged(Attribute)
      SetDirtyFlag()

      _Module.DisplayOrderCodeButtons(_Module.pnlOrdercode)

      ' InitValues raises _Initializing around its own filling, so the events this reload triggers
      ' are dropped and do not re-enter this handler.
      InitValues()
      ' Needed after InitValues because the outlet count may have changed and InitValues itself
      ' does not rebuild these labels.
      SetConfigurationLables()

    End If

  End Sub

  ''' <summary>
  ''' Keeps each nozzle panel padded to its ratio whenever its size changes.
  ''' </summary>
  Private Shared Sub pnlNozzles_SizeChanged(sender As Object, e As EventArgs) Handles pnlNozzlesLeft.SizeChanged _
                                                                            , pnlNozzlesMiddle.SizeChanged _
                                                                            , pnlNozzlesRight.SizeChanged

    DirectCast(sender, PanelControl).PadToRatio()

  End Sub

#End Region

#Region "Helper"

  ''' <summary>
  ''' sets dirty flag
  ''' </summary>
  Private Sub SetDirtyFlag()

    ' DirectCast requires the data object to derive from ProductData; otherwise it throws
    ' InvalidCastException.
    DirectCast(_dataObject, CYSADEX.Core.ProductData.ProductData).IsDirty = True

  End Sub

  ''' <summary>
  ''' Layout is suspended while sizes change so the three resizes are applied in one pass.
  ''' </summary>
  Private Sub NozzleTubeDiffuserLayout_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

    SuspendLayout()

    ' A width of 0 leaves the width unlimited; the height is capped 140 below the input group's
    ' height.
    navInput.MaximumSize = New Size(0, CInt(grpInput.Height - 140))

    ' The media group takes the input group's height, and the media view is set to 256, replacing
    ' the 344 set in InitializeComponent2.
    grpMedia.Size = New Size(grpMedia.Size.Width, grpInput.Size.Height)
    mvwMedia.Size = New Size(mvwMedia.Size.Width, 256)

    ResumeLayout()

  End Sub

#End Region


End Class
