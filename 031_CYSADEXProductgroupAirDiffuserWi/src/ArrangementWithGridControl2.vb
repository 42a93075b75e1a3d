' Presents the input fields for placing diffusers across a room's width and length, and tells the
' host when a value changes. Each public property reads and writes one input control, and the host
' binds these properties by name. After a field passes validation, its handler pushes the value to
' the data source with WriteValue and raises ArrangementValuesChanged. UpdateControls, given
' orientation, spreading and an options flag, chooses which fields are shown and enabled.
' UpdateRanges pulls limits from the room's arrangement data, clamps the fields and writes every
' value back, and WithGrid switches every step between a raster layout and a spacing layout.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Data

''' <summary> The Arrangement UserControl. </summary>
Public Class ArrangementWithGridControl2
  ''' <summary>
  ''' Raised after the symmetry box changes or after a validated field has been written to its
  ''' binding; it passes on the triggering event's arguments.
  ''' </summary>
  Public Event ArrangementValuesChanged As EventHandler

  Public Sub New()
    MyBase.New()
    InitializeComponent()

  End Sub

#Region " Data "
  ''' <summary>
  ''' Nesting depth of BeginUpdate calls. Layout is suspended when the count goes from 0 to 1 and
  ''' resumed when it returns to 0, so each BeginUpdate needs exactly one matching EndUpdate.
  ''' </summary>
  Private _UpdateCounter As Integer

  ''' <summary>
  ''' Plain auto-property with no side effects, so it must be set before Load and before
  ''' UpdateControls or UpdateRanges, all of which read it to pick between raster and spacing
  ''' inputs.
  ''' </summary>
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property WithGrid As Boolean

#End Region

#Region " Binding Properties "
  ''' <summary>
  ''' Backed directly by the check box instead of a field, so reading it always reflects what is
  ''' shown; any state other than Checked reads as False.
  ''' </summary>
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property IsSymmetric As Boolean
    Get
      Return isSymmetricCheckEdit.CheckState = CheckState.Checked
    End Get
    Set(value As Boolean)
      ' Maps True to Checked and False to Unchecked; a change made here reaches
      ' OnSymmetricCheckStateChanged through the check box's CheckStateChanged event.
      isSymmetricCheckEdit.CheckState = CType(If(value = True, CheckState.Checked, CheckState.Unchecked), CheckState)
    End Set
  End Property

  ''' <summary>
  ''' This property and the numeric ones after it hold no value of their own and read or write one
  ''' input control's InternalValue, so bindings, UpdateRanges and the user all work on the same
  ''' number.
  ''' </summary>
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property NumberOfGridsInWidth As Double
    Get
      Return rasterInWidthInputControl.InternalValue
    End Get
    Set(value As Double)
      rasterInWidthInputControl.InternalValue = value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property NumberOfGridsInLength As Double
    Get
      Return rasterInLengthInputControl.InternalValue
    End Get
    Set(value As Double)
      rasterInLengthInputControl.InternalValue = value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property FrontLengthInLength As Double
    Get
      Return frontLengthInLengthInputControl.InternalValue
    End Get
    Set(value As Double)
      frontLengthInLengthInputControl.InternalValue = value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property FrontLengthInWidth As Double
    Get
      Return frontLengthInWidthInputControl.InternalValue
    End Get
    Set(value As Double)
      frontLengthInWidthInputControl.InternalValue = value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property NumberOfRowsInWidth As Double
    Get
      Return numberOfRowsInWidthInputControl.InternalValue
    End Get
    Set(value As Double)
      numberOfRowsInWidthInputControl.InternalValue = value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property NumberOfRowsInLength As Double
    Get
      Return numberOfRowsInLengthInputControl.InternalValue
    End Get
    Set(value As Double)
      numberOfRowsInLengthInputControl.InternalValue = value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property NumberOfInWidth As Double
    Get
      Return numberOfInWidthInputControl.InternalValue
    End Get
    Set(value As Double)
      numberOfInWidthInputControl.InternalValue = value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property NumberOfInLength As Double
    Get
      Return numberOfInLengthInputControl.InternalValue
    End Get
    Set(value As Double)
      numberOfInLengthInputControl.InternalValue = value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property SpacingB As Double
    Get
      Return spacingBInputControl.InternalValue
    End Get
    Set(value As Double)
      spacingBInputControl.InternalValue = value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property SpacingA As Double
    Get
      Return spacingAInputControl.InternalValue
    End Get
    Set(value As Double)
      spacingAInputControl.InternalValue = value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property DistanceX1 As Double
    Get
      Return distanceX1InputControl.InternalValue
    End Get
    Set(value As Double)
      distanceX1InputControl.InternalValue = value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property DistanceX2 As Double
    Get
      Return distanceX2InputControl.InternalValue
    End Get
    Set(value As Double)
      distanceX2InputControl.InternalValue = value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property DistanceY1 As Double
    Get
      Return distanceY1InputControl.InternalValue
    End Get
    Set(value As Double)
      distanceY1InputControl.InternalValue = value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property DistanceY2 As Double
    Get
      Return distanceY2InputControl.InternalValue
    End Get
    Set(value As Double)
      distanceY2InputControl.InternalValue = value
    End Set
  End Property
#End Region
#Region " Event Handling "

  ''' <summary>
  ''' Sets range and raster visibility from WithGrid and the current counts before anything else
  ''' runs, so the first display already matches the data.
  ''' </summary>
  Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    If WithGrid = True Then
      frontLengthInWidthInputControl.RangeIsVisible = True
      frontLengthInLengthInputControl.RangeIsVisible = True
      numberOfRowsInWidthInputControl.RangeIsVisible = True
      numberOfRowsInLengthInputControl.RangeIsVisible = True
      numberOfInLengthInputControl.RangeIsVisible = True
      numberOfInWidthInputControl.RangeIsVisible = True
    End If
    ' A direction with one diffuser leaves nothing to space, so its raster input is hidden and
    ' disabled; e.g. NumberOfInWidth = 1 hides the width raster while NumberOfInLength = 3 keeps
    ' the length raster shown with its range.
    If WithGrid = True Then
      If NumberOfInWidth = 1 Then
        rasterInWidthInputControl.Enabled = False
        rasterInWidthInputControl.Visible = False
      Else
        rasterInWidthInputControl.Enabled = True
        rasterInWidthInputControl.RangeIsVisible = True
        rasterInWidthInputControl.Visible = True
      End If
      If NumberOfInLength = 1 Then
        rasterInLengthInputControl.Enabled = False
        rasterInLengthInputControl.Visible = False
      Else
        rasterInLengthInputControl.Enabled = True
        rasterInLengthInputControl.RangeIsVisible = True
        rasterInLengthInputControl.Visible = True
      End If
    Else
      ' Without a grid neither raster input takes part.
      rasterInWidthInputControl.Enabled = False
      rasterInWidthInputControl.Visible = False
      rasterInLengthInputControl.Enabled = False
      rasterInLengthInputControl.Visible = False
    End If

    ' Skipped when InDevelopmentEnvironment is true, so in that case no captions are translated
    ' and no Validated handlers are attached, and field edits never reach the bindings.
    If EnvironmentHelper.InDevelopmentEnvironment = False Then
      UpdateLanguage()
      UpdateControls()
      AddEventHandler()
    End If
  End Sub

  ''' <summary>
  ''' Links each input's Validated event to its own handler, so values are committed only after the
  ''' input has accepted them, not on every keystroke.
  ''' </summary>
  Private Sub AddEventHandler()
    AddHandler distanceY1InputControl.Validated, AddressOf OnDistanceY1ValueValidated
    AddHandler distanceY2InputControl.Validated, AddressOf OnDistanceY2ValueValidated
    AddHandler distanceX2InputControl.Validated, AddressOf OnDistanceX2ValueValidated
    AddHandler distanceX1InputControl.Validated, AddressOf OnDistanceX1ValueValidated

    AddHandler rasterInLengthInputControl.Validated, AddressOf OnRasterInLengthValueValidated
    AddHandler frontLengthInLengthInputControl.Validated, AddressOf OnFrontLengthInLengthValueValidated
    AddHandler numberOfRowsInLengthInputControl.Validated, AddressOf OnNumberOfRowsInLengthValueValidated
    AddHandler numberOfInLengthInputControl.Validated, AddressOf OnNumberOfInLengthValueValidated

    AddHandler rasterInWidthInputControl.Validated, AddressOf OnRasterInWidthValueValidated
    AddHandler frontLengthInWidthInputControl.Validated, AddressOf OnFrontLengthInWidthValueValidated
    AddHandler spacingBInputControl.Validated, AddressOf OnSpacingBValueValidated
    AddHandler spacingAInputControl.Validated, AddressOf OnSpacingAValueValidated
    AddHandler numberOfRowsInWidthInputControl.Validated, AddressOf OnNumberOfRowsInWidthValueValidated
    AddHandler numberOfInWidthInputControl.Validated, AddressOf OnNumberOfInWidthValueValidated
  End Sub

  ''' <summary>
  ''' Detaches exactly the handlers AddEventHandler attaches; each RemoveHandler must name the same
  ''' method as its AddHandler, or that handler stays attached.
  ''' </summary>
  Private Sub RemoveEventHandler()
    RemoveHandler distanceY1InputControl.Validated, AddressOf OnDistanceY1ValueValidated
    RemoveHandler distanceY2InputControl.Validated, AddressOf OnDistanceY2ValueValidated
    RemoveHandler distanceX2InputControl.Validated, AddressOf OnDistanceX2ValueValidated
    RemoveHandler distanceX1InputControl.Validated, AddressOf OnDistanceX1ValueValidated

    RemoveHandler rasterInLengthInputControl.Validated, AddressOf OnRasterInLengthValueValidated
    RemoveHandler frontLengthInLengthInputControl.Validated, AddressOf OnFrontLengthInLengthValueValidated
    RemoveHandler numberOfRowsInLengthInputControl.Validated, AddressOf OnNumberOfRowsInLengthValueValidated
    RemoveHandler numberOfInLengthInputControl.Validated, AddressOf OnNumberOfInLengthValueValidated

    RemoveHandler rasterInWidthInputControl.Validated, AddressOf OnRasterInWidthValueValidated
    RemoveHandler frontLengthInWidthInputControl.Validated, AddressOf OnFrontLengthInWidthValueValidated
    RemoveHandler spacingBInputControl.Validated, AddressOf OnSpacingBValueValidated
    RemoveHandler spacingAInputControl.Validated, AddressOf OnSpacingAValueValidated
    RemoveHandler numberOfRowsInWidthInputControl.Validated, AddressOf OnNumberOfRowsInWidthValueValidated
    RemoveHandler numberOfInWidthInputControl.Validated, AddressOf OnNumberOfInWidthValueValidated
  End Sub

  ''' <summary>
  ''' Wired with Handles rather than in AddEventHandler, so it is active from construction. The
  ''' null-conditional skips writing when no IsSymmetric binding exists, and UpdateControls
  ''' re-evaluates which distances are editable before the host is told.
  ''' </summary>
  Private Sub OnSymmetricCheckStateChanged(sender As Object, e As EventArgs) Handles isSymmetricCheckEdit.CheckStateChanged
    DataBindings("IsSymmetric")?.WriteValue()
    UpdateControls()
    RaiseEvent ArrangementValuesChanged(Me, e)
  End Sub

  ''' <summary>
  ''' Chooses the field layout for an orientation and spreading pair. With a grid, withOptions is
  ''' ignored. Without a grid and withOptions False, a fixed count-and-spacing layout is applied and
  ''' orientation and spreading are ignored. With withOptions True, both front lengths are shown
  ''' first and the orientation case may hide them again.
  ''' </summary>
  Friend Sub UpdateControls(ByVal orientationValue As Orientation, ByVal spreadingValue As Spreading, ByVal withOptions As Boolean)
    If WithGrid = True Then
      ' This outer BeginUpdate keeps layout suspended across the case method and the nested
      ' UpdateControls call; the matching EndUpdate is the last step of this method.
      BeginUpdate()
    Else
      If withOptions = False Then
        ' This path returns before any BeginUpdate, so its changes are batched only inside the
        ' parameterless UpdateControls, which brackets itself.
        UpdateForWithoutOptions()
        UpdateControls()
        Exit Sub
      End If

      BeginUpdate()
      UpdateForWithOptions()
    End If

    ' Exactly one case method runs for the four known combinations, e.g. Widthwise with Discrete
    ' shows diffuser counts and hides row counts and front lengths; any other value leaves the
    ' fields as the earlier steps set them.
    If orientationValue = Orientation.Widthwise AndAlso spreadingValue = Spreading.Continuous Then
      UpdateForWidthwiseAndContinuous()
    ElseIf orientationValue = Orientation.Widthwise AndAlso spreadingValue = Spreading.Discrete Then
      UpdateForWidthwiseAndDiscrete()
    ElseIf orientationValue = Orientation.Lengthwise AndAlso spreadingValue = Spreading.Continuous Then
      UpdateForLengthwiseAndContinuous()
    ElseIf orientationValue = Orientation.Lengthwise AndAlso spreadingValue = Spreading.Discrete Then
      UpdateForLengthwiseAndDiscrete()
    End If


    ' Runs after the case method, so raster visibility is decided here from the diffuser counts,
    ' replacing whatever the case method set for the raster inputs.
    If WithGrid = True Then
      If NumberOfInWidth = 1 Then
        rasterInWidthInputControl.Enabled = False
        rasterInWidthInputControl.Visible = False
      Else
        rasterInWidthInputControl.Enabled = True
        rasterInWidthInputControl.RangeIsVisible = True
        rasterInWidthInputControl.Visible = True
      End If
      If NumberOfInLength = 1 Then
        rasterInLengthInputControl.Enabled = False
        rasterInLengthInputControl.Visible = False
      Else
        rasterInLengthInputControl.Enabled = True
        rasterInLengthInputControl.RangeIsVisible = True
        rasterInLengthInputControl.Visible = True
      End If
    Else
      rasterInWidthInputControl.Enabled = False
      rasterInWidthInputControl.Visible = False
      rasterInLengthInputControl.Enabled = False
      rasterInLengthInputControl.Visible = False
    End If
    ' The parameterless overload runs last and, with a grid, enables both raster inputs and
    ' disables both spacing inputs. Only the Visible settings made earlier survive for these four
    ' inputs, not their Enabled settings.
    UpdateControls()
    EndUpdate()
  End Sub


  ''' <summary>
  ''' Fixed layout: diffuser counts in both directions, with no row counts or front lengths. A
  ''' spacing input appears only where more than one diffuser needs spacing, e.g. NumberOfInWidth =
  ''' 1 hides Spacing B while NumberOfInLength = 4 shows Spacing A with its range.
  ''' </summary>
  Private Sub UpdateForWithoutOptions()
    numberOfInWidthInputControl.Enabled = True
    numberOfInWidthInputControl.Visible = True
    numberOfRowsInWidthInputControl.Enabled = False
    numberOfRowsInWidthInputControl.Visible = False
    frontLengthInWidthInputControl.Enabled = False
    frontLengthInWidthInputControl.Visible = False

    numberOfInLengthInputControl.Enabled = True
    numberOfInLengthInputControl.Visible = True
    numberOfRowsInLengthInputControl.Enabled = False
    numberOfRowsInLengthInputControl.Visible = False
    frontLengthInLengthInputControl.Enabled = False
    frontLengthInLengthInputControl.Visible = False

    If NumberOfInWidth = 1 Then
      spacingBInputControl.Enabled = False
      spacingBInputControl.Visible = False
    Else
      spacingBInputControl.Enabled = True
      spacingBInputControl.RangeIsVisible = True
      spacingBInputControl.Visible = True
    End If
    If NumberOfInLength = 1 Then
      spacingAInputControl.Enabled = False
      spacingAInputControl.Visible = False
    Else
      spacingAInputControl.Enabled = True
      spacingAInputControl.RangeIsVisible = True
      spacingAInputControl.Visible = True
    End If
  End Sub

  ''' <summary>
  ''' Only makes both front-length inputs available; every other field is left for the orientation
  ''' case method to set.
  ''' </summary>
  Private Sub UpdateForWithOptions()
    frontLengthInWidthInputControl.Enabled = True
    frontLengthInWidthInputControl.Visible = True

    frontLengthInLengthInputControl.Enabled = True
    frontLengthInLengthInputControl.Visible = True
  End Sub

  ''' <summary>
  ''' Discrete lengthwise layout: counts and spacings in both directions, with no rows or front
  ''' lengths. With a grid, UpdateRanges gives the spacing inputs values but no bounds, and their
  ''' range display is not turned on here.
  ''' </summary>
  Private Sub UpdateForLengthwiseAndDiscrete()
    numberOfInWidthInputControl.Enabled = True
    numberOfInWidthInputControl.Visible = True
    numberOfRowsInWidthInputControl.Enabled = False
    numberOfRowsInWidthInputControl.Visible = False
    spacingBInputControl.Enabled = True
    If Me.WithGrid = False Then
      spacingBInputControl.RangeIsVisible = True
    End If
    spacingBInputControl.Visible = True
    frontLengthInWidthInputControl.Enabled = False
    frontLengthInWidthInputControl.Visible = False

    numberOfInLengthInputControl.Enabled = True
    numberOfInLengthInputControl.Visible = True
    numberOfRowsInLengthInputControl.Enabled = False
    numberOfRowsInLengthInputControl.Visible = False
    spacingAInputControl.Enabled = True
    If Me.WithGrid = False Then
      spacingAInputControl.RangeIsVisible = True
    End If
    spacingAInputControl.Visible = True
    frontLengthInLengthInputControl.Enabled = False
    frontLengthInLengthInputControl.Visible = False
  End Sub

  ''' <summary>
  ''' Continuous lengthwise layout: rows and spacing across the width, a front length along the
  ''' length, and no diffuser counts. With a grid, spacing B is hidden. Without one, spacing B
  ''' appears only for more than one row, e.g. NumberOfRowsInWidth = 2 shows it and 1 hides it.
  ''' </summary>
  Private Sub UpdateForLengthwiseAndContinuous()
    numberOfInWidthInputControl.Enabled = False
    numberOfInWidthInputControl.Visible = False
    numberOfRowsInWidthInputControl.Enabled = True
    numberOfRowsInWidthInputControl.Visible = True
    If Me.WithGrid = True Then
      spacingBInputControl.Enabled = False
      spacingBInputControl.Visible = False
    Else
      If NumberOfRowsInWidth = 1 Then
        spacingBInputControl.Enabled = False
        spacingBInputControl.Visible = False
      Else
        spacingBInputControl.Enabled = True
        spacingBInputControl.Visible = True
      End If
    End If
    frontLengthInWidthInputControl.Enabled = False
    frontLengthInWidthInputControl.Visible = False

    If Me.WithGrid = True Then
      If NumberOfGridsInWidth = 1 Then
        rasterInWidthInputControl.Enabled = False
        rasterInWidthInputControl.Visible = False
      Else
        rasterInWidthInputControl.Enabled = True
        rasterInWidthInputControl.Visible = True
      End If
    End If

    numberOfInLengthInputControl.Enabled = False
    numberOfInLengthInputControl.Visible = False
    numberOfRowsInLengthInputControl.Enabled = False
    numberOfRowsInLengthInputControl.Visible = False
    spacingAInputControl.Enabled = False
    spacingAInputControl.Visible = False
    frontLengthInLengthInputControl.Enabled = True
    frontLengthInLengthInputControl.Visible = True

    If Me.WithGrid = True Then
      rasterInLengthInputControl.Enabled = False
      rasterInLengthInputControl.Visible = False
    End If
  End Sub

  ''' <summary>
  ''' Discrete widthwise layout: counts and spacings in both directions, with no rows or front
  ''' lengths. With a grid, both spacing inputs are always shown. Without one, each spacing appears
  ''' only when its count is above 1, and the count ranges are made visible.
  ''' </summary>
  Private Sub UpdateForWidthwiseAndDiscrete()
    If WithGrid = True Then
      numberOfInWidthInputControl.Enabled = True
      numberOfInWidthInputControl.Visible = True
      numberOfRowsInWidthInputControl.Enabled = False
      numberOfRowsInWidthInputControl.Visible = False
      spacingBInputControl.Enabled = True
      spacingBInputControl.Visible = True
      frontLengthInWidthInputControl.Enabled = False
      frontLengthInWidthInputControl.Visible = False

      numberOfInLengthInputControl.Enabled = True
      numberOfInLengthInputControl.Visible = True
      numberOfRowsInLengthInputControl.Enabled = False
      numberOfRowsInLengthInputControl.Visible = False
      spacingAInputControl.Enabled = True
      spacingAInputControl.Visible = True
      frontLengthInLengthInputControl.Enabled = False
      frontLengthInLengthInputControl.Visible = False
    Else
      numberOfInWidthInputControl.Enabled = True
      numberOfInWidthInputControl.RangeIsVisible = True
      numberOfInWidthInputControl.Visible = True
      numberOfRowsInWidthInputControl.Enabled = False
      numberOfRowsInWidthInputControl.Visible = False
      frontLengthInWidthInputControl.Enabled = False
      frontLengthInWidthInputControl.Visible = False

      numberOfInLengthInputControl.Enabled = True
      numberOfInLengthInputControl.RangeIsVisible = True
      numberOfInLengthInputControl.Visible = True
      numberOfRowsInLengthInputControl.Enabled = False
      numberOfRowsInLengthInputControl.Visible = False
      frontLengthInLengthInputControl.Enabled = False
      frontLengthInLengthInputControl.Visible = False

      If NumberOfInWidth = 1 Then
        spacingBInputControl.Enabled = False
        spacingBInputControl.Visible = False
      Else
        spacingBInputControl.Enabled = True
        spacingBInputControl.RangeIsVisible = True
        spacingBInputControl.Visible = True
      End If
      If NumberOfInLength = 1 Then
        spacingAInputControl.Enabled = False
        spacingAInputControl.Visible = False
      Else
        spacingAInputControl.Enabled = True
        spacingAInputControl.RangeIsVisible = True
        spacingAInputControl.Visible = True
      End If
    End If
  End Sub

  ''' <summary>
  ''' Continuous widthwise layout: a front length across the width, rows along the length, and no
  ''' counts. With a grid, spacing A and the length front length are hidden. Without a grid, spacing
  ''' A shows only for more than one row.
  ''' </summary>
  Private Sub UpdateForWidthwiseAndContinuous()
    numberOfInWidthInputControl.Enabled = False
    numberOfInWidthInputControl.Visible = False
    numberOfRowsInWidthInputControl.Enabled = False
    numberOfRowsInWidthInputControl.Visible = False
    spacingBInputControl.Enabled = False
    spacingBInputControl.Visible = False
    frontLengthInWidthInputControl.Enabled = True
    frontLengthInWidthInputControl.Visible = True
    If Me.WithGrid = True Then
      rasterInWidthInputControl.Enabled = False
      rasterInWidthInputControl.Visible = False
    End If


    numberOfInLengthInputControl.Enabled = False
    numberOfInLengthInputControl.Visible = False
    numberOfRowsInLengthInputControl.Enabled = True
    numberOfRowsInLengthInputControl.Visible = True
    If Me.WithGrid = True Then
      spacingAInputControl.Enabled = False
      spacingAInputControl.Visible = False
      frontLengthInLengthInputControl.Enabled = False
      frontLengthInLengthInputControl.Visible = False
      If NumberOfRowsInLength = 1 Then
        rasterInLengthInputControl.Enabled = False
        rasterInLengthInputControl.Visible = False
      Else
        rasterInLengthInputControl.Enabled = True
        rasterInLengthInputControl.Visible = True
      End If
    Else
      If NumberOfRowsInLength = 1 Then
        spacingAInputControl.Enabled = False
        spacingAInputControl.Visible = False
      Else
        spacingAInputControl.Enabled = True
        spacingAInputControl.Visible = True
      End If
      frontLengthInLengthInputControl.Enabled = False
      frontLengthInLengthInputControl.Visible = False
    End If
  End Sub

  ''' <summary>
  ''' Applies the rules shared by every layout. The first distances are editable only when the
  ''' arrangement is not symmetric. The second distances are always disabled here and receive their
  ''' values in UpdateRanges.
  ''' </summary>
  Friend Sub UpdateControls()
    BeginUpdate()
    If WithGrid = True Then
      rasterInWidthInputControl.Enabled = True
      rasterInLengthInputControl.Enabled = True
      spacingAInputControl.Enabled = False
      spacingBInputControl.Enabled = False

      ' Parsed as IsSymmetric = (CheckState = Checked): the check box state is read and written
      ' back through the property, so the value stays the same.
      IsSymmetric = isSymmetricCheckEdit.CheckState = CheckState.Checked
    End If
    ' E.g. with symmetry checked, X1 and Y1 are disabled and UpdateRanges copies their values from
    ' the arrangement; with it unchecked, both are editable.
    distanceX1InputControl.Enabled = Not IsSymmetric
    distanceY1InputControl.Enabled = Not IsSymmetric
    distanceX2InputControl.Enabled = False
    distanceY2InputControl.Enabled = False
    If Me.WithGrid = False Then
      distanceX1InputControl.RangeIsVisible = True
      distanceY1InputControl.RangeIsVisible = True
      distanceX2InputControl.RangeIsVisible = True
      distanceY2InputControl.RangeIsVisible = True
    End If
    EndUpdate()
  End Sub

  ''' <summary>
  ''' Returns at once in the development environment, so the service locator is not queried there.
  ''' Otherwise captions and group titles go through Translate, while each input control's LabelID
  ''' receives its key text unchanged.
  ''' </summary>
  Friend Sub UpdateLanguage()
    If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub
    BeginUpdate()
    With CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
      isSymmetricCheckEdit.Properties.Caption = .Translate("Symmetrical arrangement")

      WidthGroupControl.Text = .Translate("Distances/Spacing and number of diffusers in width")
      LengthGroupControl.Text = .Translate("Distances/Spacing and number of diffusers in length")
      distanceWidthSimpleLabelItem.Text = .Translate("Distance from wall")
      distanceLengthSimpleLabelItem.Text = .Translate("Distance from wall")
    End With
    numberOfInLengthInputControl.LabelID = "Number of diff."
    numberOfInWidthInputControl.LabelID = "Number of diff."
    numberOfRowsInLengthInputControl.LabelID = "Number of rows"
    numberOfRowsInWidthInputControl.LabelID = "Number of rows"
    spacingAInputControl.LabelID = "Spacing A"
    spacingBInputControl.LabelID = "Spacing B"
    frontLengthInLengthInputControl.LabelID = "Front length"
    frontLengthInWidthInputControl.LabelID = "Front length"
    rasterInLengthInputControl.LabelID = "Raster"
    rasterInWidthInputControl.LabelID = "Raster"
    EndUpdate()
  End Sub

  ''' <summary>
  ''' Walks only the direct children in Controls; nested input controls keep their own Enabled
  ''' values, though under WinForms rules a disabled container makes its children unusable as well.
  ''' </summary>
  Friend Sub SetReadonly(ByVal isReadOnly As Boolean)
    For Each childControl As Control In Controls
      childControl.Enabled = Not isReadOnly
    Next
  End Sub

#Region " Value Changed Events "

  ''' <summary>
  ''' Each handler below commits one field: WriteValue pushes the property value into the bound
  ''' source, then the host is notified. It expects the host to have bound a property of exactly
  ''' this name.
  ''' </summary>
  Private Sub OnNumberOfInWidthValueValidated(sender As Object, e As EventArgs)
    DataBindings("NumberOfInWidth").WriteValue()
    RaiseEvent ArrangementValuesChanged(Me, e)
  End Sub

  Private Sub OnNumberOfRowsInWidthValueValidated(sender As Object, e As EventArgs)
    DataBindings("NumberOfRowsInWidth").WriteValue()
    RaiseEvent ArrangementValuesChanged(Me, e)
  End Sub

  Private Sub OnSpacingAValueValidated(sender As Object, e As EventArgs)
    DataBindings("SpacingA").WriteValue()
    RaiseEvent ArrangementValuesChanged(Me, e)
  End Sub

  Private Sub OnSpacingBValueValidated(sender As Object, e As EventArgs)
    DataBindings("SpacingB").WriteValue()
    RaiseEvent ArrangementValuesChanged(Me, e)
  End Sub

  Private Sub OnFrontLengthInWidthValueValidated(sender As Object, e As EventArgs)
    DataBindings("FrontLengthInWidth").WriteValue()
    RaiseEvent ArrangementValuesChanged(Me, e)
  End Sub

  ''' <summary>
  ''' Raster edits are committed and reported only with a grid; without one the value stays in the
  ''' input and the host is not notified.
  ''' </summary>
  Private Sub OnRasterInWidthValueValidated(sender As Object, e As EventArgs)
    If WithGrid = True Then
      DataBindings("NumberOfGridsInWidth").WriteValue()
      RaiseEvent ArrangementValuesChanged(Me, e)
    End If
  End Sub

  Private Sub OnDistanceX1ValueValidated(sender As Object, e As EventArgs)
    DataBindings("DistanceX1").WriteValue()
    RaiseEvent ArrangementValuesChanged(Me, e)
  End Sub

  Private Sub OnDistanceX2ValueValidated(sender As Object, e As EventArgs)
    DataBindings("DistanceX2").WriteValue()
    RaiseEvent ArrangementValuesChanged(Me, e)
  End Sub

  Private Sub OnNumberOfInLengthValueValidated(sender As Object, e As EventArgs)
    DataBindings("NumberOfInLength").WriteValue()
    RaiseEvent ArrangementValuesChanged(Me, e)
  End Sub

  Private Sub OnNumberOfRowsInLengthValueValidated(sender As Object, e As EventArgs)
    DataBindings("NumberOfRowsInLength").WriteValue()
    RaiseEvent ArrangementValuesChanged(Me, e)
  End Sub

  Private Sub OnFrontLengthInLengthValueValidated(sender As Object, e As EventArgs)
    DataBindings("FrontLengthInLength").WriteValue()
    RaiseEvent ArrangementValuesChanged(Me, e)
  End Sub

  Private Sub OnRasterInLengthValueValidated(sender As Object, e As EventArgs)
    If WithGrid = True Then
      DataBindings("NumberOfGridsInLength").WriteValue()
      RaiseEvent ArrangementValuesChanged(Me, e)
    End If
  End Sub

  Private Sub OnDistanceY1ValueValidated(sender As Object, e As EventArgs)
    DataBindings("DistanceY1").WriteValue()
    RaiseEvent ArrangementValuesChanged(Me, e)
  End Sub

  Private Sub OnDistanceY2ValueValidated(sender As Object, e As EventArgs)
    DataBindings("DistanceY2").WriteValue()
    RaiseEvent ArrangementValuesChanged(Me, e)
  End Sub
#End Region

#End Region

#Region " Update Methods "

  ''' <summary>
  ''' Refreshes limits and derived values from the arrangement data, then pushes every field back to
  ''' its binding. Order matters: the arrangement computes its bounds, and with a grid recalculates,
  ''' before they are read. Bounds are set before values are clamped, and clamping happens before
  ''' WriteValue so the source receives the limited values.
  ''' </summary>
  Public Sub UpdateRanges(results As WizardResults)
    BeginUpdate()

    Dim arrangement = results.RoomWizardData.ArrangementData
    arrangement.EvaluateMaxAndMinValues()

    If WithGrid = True Then
      arrangement.Recalculate()
    End If

    ' In symmetric mode X1 and Y1 are disabled, so their values come from the arrangement;
    ' otherwise the user's values are kept and only their bounds change.
    If IsSymmetric Then
      distanceX1InputControl.InternalValue = arrangement.X1.Value
      distanceY1InputControl.InternalValue = arrangement.Y1.Value
    End If
    distanceX1InputControl.MinValue = arrangement.X1.MinValue
    distanceX1InputControl.MaxValue = arrangement.X1.MaxValue

    distanceY1InputControl.MinValue = arrangement.Y1.MinValue
    distanceY1InputControl.MaxValue = arrangement.Y1.MaxValue

    ' The second distances are always overwritten from the arrangement, regardless of symmetry.
    distanceX2InputControl.InternalValue = arrangement.X2

    distanceY2InputControl.InternalValue = arrangement.Y2

    ' Counts start at 1, and Math.Max keeps the upper limit at least 1, e.g. an
    ' ElementsInWidth.MaxValue of 0 gives a range of 1 to 1 rather than an empty one; row counts
    ' share the same limit.
    numberOfInWidthInputControl.MinValue = 1
    numberOfInWidthInputControl.MaxValue = System.Math.Max(1, arrangement.ElementsInWidth.MaxValue)
    numberOfRowsInWidthInputControl.MinValue = 1
    numberOfRowsInWidthInputControl.MaxValue = System.Math.Max(1, arrangement.ElementsInWidth.MaxValue)

    ' With a grid, SpacingInX bounds the raster input and spacing B just takes the arrangement's B
    ' value. Without one, the same bounds go to spacing B with its maximum raised to at least 1,
    ' and the front length ranges from 1 up to the arrangement's Width value.
    If Me.WithGrid = True Then
      rasterInWidthInputControl.MinValue = arrangement.SpacingInX.MinValue
      rasterInWidthInputControl.MaxValue = arrangement.SpacingInX.MaxValue
      rasterInWidthInputControl.RangeIsVisible = True
      spacingBInputControl.InternalValue = arrangement.B.Value
    Else
      spacingBInputControl.MinValue = arrangement.SpacingInX.MinValue
      spacingBInputControl.MaxValue = System.Math.Max(1, arrangement.SpacingInX.MaxValue)
      frontLengthInWidthInputControl.MinValue = 1
      frontLengthInWidthInputControl.MaxValue = arrangement.Width.Value
      frontLengthInWidthInputControl.RangeIsVisible = True
    End If


    ' The length direction mirrors the width block, using ElementsInLength, SpacingInY, A and
    ' Length.
    numberOfInLengthInputControl.MinValue = 1
    numberOfInLengthInputControl.MaxValue = System.Math.Max(1, arrangement.ElementsInLength.MaxValue)
    numberOfRowsInLengthInputControl.MinValue = 1
    numberOfRowsInLengthInputControl.MaxValue = System.Math.Max(1, arrangement.ElementsInLength.MaxValue)

    If Me.WithGrid = True Then
      rasterInLengthInputControl.MinValue = arrangement.SpacingInY.MinValue
      rasterInLengthInputControl.MaxValue = arrangement.SpacingInY.MaxValue
      rasterInLengthInputControl.RangeIsVisible = True
      spacingAInputControl.InternalValue = arrangement.A.Value
    Else
      spacingAInputControl.MinValue = arrangement.SpacingInY.MinValue
      spacingAInputControl.MaxValue = System.Math.Max(1, arrangement.SpacingInY.MaxValue)
      frontLengthInLengthInputControl.MinValue = 1
      frontLengthInLengthInputControl.MaxValue = arrangement.Length.Value
      frontLengthInLengthInputControl.RangeIsVisible = True
    End If

    ' Clamps each current value to the maximum just set. The same WithGrid choice as above decides
    ' whether the raster or spacing inputs, and whether the front lengths, are clamped.
    AdjustMinMaxValueForControl(distanceX1InputControl)
    AdjustMinMaxValueForControl(distanceY1InputControl)
    AdjustMinMaxValueForControl(distanceX2InputControl)
    AdjustMinMaxValueForControl(distanceY2InputControl)
    If Me.WithGrid = False Then
      AdjustMinMaxValueForControl(frontLengthInLengthInputControl)
      AdjustMinMaxValueForControl(frontLengthInWidthInputControl)
    End If
    AdjustMinMaxValueForControl(numberOfInWidthInputControl)
    AdjustMinMaxValueForControl(numberOfRowsInWidthInputControl)
    If Me.WithGrid = True Then
      AdjustMinMaxValueForControl(rasterInWidthInputControl)
    Else
      AdjustMinMaxValueForControl(spacingBInputControl)
    End If
    AdjustMinMaxValueForControl(numberOfInLengthInputControl)
    AdjustMinMaxValueForControl(numberOfRowsInLengthInputControl)
    If Me.WithGrid = True Then
      AdjustMinMaxValueForControl(rasterInLengthInputControl)
    Else
      AdjustMinMaxValueForControl(spacingAInputControl)
    End If

    ' Writes every field to the source even if unchanged, so the data reflects any clamped or
    ' copied values. Raster bindings are written only with a grid, as in the raster handlers.
    DataBindings("IsSymmetric").WriteValue()
    DataBindings("NumberOfInWidth").WriteValue()
    DataBindings("NumberOfRowsInWidth").WriteValue()
    DataBindings("SpacingA").WriteValue()
    DataBindings("SpacingB").WriteValue()
    DataBindings("FrontLengthInWidth").WriteValue()
    If Me.WithGrid = True Then
      DataBindings("NumberOfGridsInWidth").WriteValue()
    End If
    DataBindings("DistanceX1").WriteValue()
    DataBindings("DistanceX2").WriteValue()
    DataBindings("NumberOfInLength").WriteValue()
    DataBindings("NumberOfRowsInLength").WriteValue()
    DataBindings("FrontLengthInLength").WriteValue()
    If Me.WithGrid = True Then
      DataBindings("NumberOfGridsInLength").WriteValue()
    End If
    DataBindings("DistanceY1").WriteValue()
    DataBindings("DistanceY2").WriteValue()

    EndUpdate()
  End Sub

  ''' <summary>
  ''' Applies only the upper bound: a value of 12 with MaxValue 8 becomes 8, a value of 5 stays 5,
  ''' and a value below MinValue is left as it is.
  ''' </summary>
  Private Sub AdjustMinMaxValueForControl(ByVal inputControl As Core.Forms.InputControl)
    inputControl.InternalValue = System.Math.Min(inputControl.InternalValue, inputControl.MaxValue)
  End Sub

  ''' <summary>
  ''' Visibility follows enable, while the text is replaced in both cases, so a hidden label still
  ''' holds the latest text.
  ''' </summary>
  Public Sub UpdateTotalLengthInfoLabel(infoText As String, enable As Boolean)
    If enable Then
      totalLengthLabelItem.Visible = True
    Else
      totalLengthLabelItem.Visible = False
    End If
    totalLengthLabelItem.Text = infoText
  End Sub

  ''' <summary>
  ''' Nested calls only count, e.g. UpdateControls with arguments takes the counter to 1 and its
  ''' inner parameterless call takes it to 2, so SuspendLayout runs once.
  ''' </summary>
  Private Sub BeginUpdate()
    _UpdateCounter += 1
    If _UpdateCounter > 1 Then Exit Sub
    SuspendLayout()
  End Sub

  ''' <summary>
  ''' Continuing that example, the inner EndUpdate brings the counter back to 1 and does nothing;
  ''' the outer one brings it to 0 and calls ResumeLayout.
  ''' </summary>
  Private Sub EndUpdate()
    _UpdateCounter -= 1
    If _UpdateCounter > 0 Then Exit Sub
    ResumeLayout()
  End Sub
#End Region

#Region " UserControl OnPropertyChanged Implementation "

  ''' <summary>Performs changes triggered by a Unit Systems change.</summary>
  Public Sub UpdateSystemOfUnits(systemOfUnits As Core.CYSADEXGlobalization.SystemOfUnits)
    ' Only the spacing, front-length and distance inputs are converted; count and raster inputs
    ' are not.
    spacingBInputControl.ConvertToUIMetric()
    frontLengthInWidthInputControl.ConvertToUIMetric()
    distanceX1InputControl.ConvertToUIMetric()
    distanceX2InputControl.ConvertToUIMetric()
    spacingAInputControl.ConvertToUIMetric()
    frontLengthInLengthInputControl.ConvertToUIMetric()
    distanceY1InputControl.ConvertToUIMetric()
    distanceY2InputControl.ConvertToUIMetric()
  End Sub

#End Region

  ''' <summary>
  ''' Both table panels share this handler. The panel's parent is resized to end 8 pixels below the
  ''' panel, e.g. a panel whose Bottom is 120 makes the parent 128 high, so the parent grows and
  ''' shrinks with its content.
  ''' </summary>
  Private Sub TableLayoutPanel_SizeChanged(sender As Object, e As EventArgs) Handles TableLayoutWidth.SizeChanged, TableLayoutLength.SizeChanged
    With DirectCast(sender, System.Windows.Forms.TableLayoutPanel)
      .Parent.Height = .Bottom + 8
    End With
  End Sub
End Class
