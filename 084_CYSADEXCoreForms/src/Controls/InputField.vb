' Builds a composite numeric input row from a title, one value editor (a NumbersOnlyTextBox or,
' for the combo-box styles, a NumbersOnlyComboBox), an optional unit label, an optional range
' label and, depending on the style, a check box or a radio button. The constructor picks one of
' two layouts: docked panels when no size types are passed, or a five-column TableLayoutPanel
' whose column order comes from style-specific field mappings. Afterwards most public properties
' forward to whichever editor the style created. SetUnits and the Application setter push unit
' changes into both labels and the editor. Radio-button styles act as a group within their parent,
' and FitLabel picks among the registered title texts by the width available.
#Region "Import"

Imports System.ComponentModel
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Extensions.Win
Imports Tools.Interchange

#End Region

Namespace Controls
    <ToolboxItem(False)>
    Partial Public Class InputField

#Region "Properties"

        ''' <summary>
        ''' Unit key handed to clsUnits for the unit label text, the range format tag and the
        ''' editors; setting it through the Application property refreshes all three.
        ''' </summary>
        Private _Application As clsUnits.eUnit
        ''' <summary>
        ''' Last value written to CheckboxEnabled; the getter returns this flag and does not read
        ''' any control.
        ''' </summary>
        Private _CheckboxEnabled As Boolean
        ''' <summary>
        ''' _dimensions and _range keep the label options because CreateControls reads these fields
        ''' rather than parameters.
        ''' </summary>
        Private _dimensions As eLabelDimensions
        Private _range As eLabelRange
        Private _Dimension As String
        Private _Name As String
        Private _Parent As Control
        ''' <summary>
        ''' Decides which editor exists and which extra control is added; nearly every property
        ''' branches on it through ValueFromCombobox.
        ''' </summary>
        Private _Style As eInputFieldStyle
        Private _TitelFormatString As String
        Private _units As clsUnits
        Private _width As Integer

        ''' <summary>
        ''' Size types for the five table columns, indexed by eFields value (0 Titel, 1 Value, 2
        ''' Unit, 3 Range, 4 AdditionalControl) and not by column position; only filled in the table
        ''' layout path.
        ''' </summary>
        Private _nSizeTypes() As SizeType
        ''' <summary>
        ''' Column widths in the same eFields indexing as _nSizeTypes; each entry is pixels or
        ''' percent according to the matching size type.
        ''' </summary>
        Private _columnWidths() As Integer
        ''' <summary>
        ''' _fieldColumnMapping and _columnFieldMapping are inverse lookups between a field and its
        ''' table column, both derived from the style.
        ''' </summary>
        Private _fieldColumnMapping As Dictionary(Of eFields, Integer)
        Private _columnFieldMapping As Dictionary(Of Integer, eFields)
        ''' <summary>
        ''' Child parts indexed by eFields value; a slot stays Nothing when that part is not
        ''' created, and AddControlsToTableLayoutPanel skips such slots.
        ''' </summary>
        Private _controls() As Control

#End Region

#Region "Member"

        Private bDebugMessage As Boolean = False
        Private chk As CheckBox
        ''' <summary>
        ''' Height given to the whole control at the end of the constructor; combo-box styles
        ''' replace it with the combo height plus 2 during initialization.
        ''' </summary>
        Private nRowHeight As Integer = 24
        Private rbt As RadioButton
        ''' <summary>
        ''' For any style exactly one of txt and cmb is created: the four combo-box styles get cmb,
        ''' the other four get txt.
        ''' </summary>
        Private txt As NumbersOnlyTextBox
        Private cmb As NumbersOnlyComboBox

        ''' <summary>
        ''' Gibt den bzw. die verschiedenen Texte im Label zurück.
        ''' Diese können nicht vom Benutzer, sondern nur vom Programmierer geändert werden.
        ''' </summary>
        Private _AllowedTexts As Dictionary(Of eTextMode, String)

        ''' <summary>
        ''' Mode last chosen by FitLabel; it starts as Undefined and changes only when FitLabel
        ''' finds registered texts.
        ''' </summary>
        Private _TextMode As eTextMode

#End Region

#Region "Events"

        ''' <summary>
        ''' Raised only when the radio button's checked state changes, see
        ''' InputField_CheckedChanged.
        ''' </summary>
        Public Event CheckedChanged As EventHandler
        ''' <summary>
        ''' Raised by the CheckboxVisible setter only when the visibility really changes while this
        ''' control itself is visible.
        ''' </summary>
        Public Event CheckboxVisibleChanged As EventHandler
        ''' <summary>
        ''' Wird ausgelöst, wenn sich das ausgewählte Item ändert.
        ''' </summary>
        ''' <remarks></remarks>
        Public Event SelectIndexChanged As EventHandler

#End Region

#Region "Delegates"

        ''' <summary>
        ''' Delegate types with the same signatures as EventHandler and CancelEventHandler.
        ''' </summary>
        Public Delegate Sub UpdateInfoDelegate(Sender As Object, e As EventArgs)
        Public Delegate Sub ValidatingDelegate(Sender As Object, e As CancelEventArgs)

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Forwards with the unit label switched on (WithDimensions) and hands the width array on
        ''' unchanged.
        ''' </summary>
        Public Sub New(Debugname As String, Style As eInputFieldStyle, units As clsUnits, Application As clsUnits.eUnit, ColumnWidthArray() As Integer, Optional nSizeTypes() As SizeType = Nothing)
            Me.New(Debugname, Style, units, Application, eLabelDimensions.WithDimensions, ColumnWidthArray, nSizeTypes)
        End Sub


        Public Sub New(Debugname As String, Style As eInputFieldStyle, units As clsUnits, Application As clsUnits.eUnit, Dimensions As eLabelDimensions, ColumnWidthArray() As Integer, Optional nSizeTypes() As SizeType = Nothing)
            ' Unpacks the width array: entries 0 to 2 are required, and entry 3 is used only when
            ' the array has exactly four entries, otherwise 100. Range is always WithRange and no
            ' Info text is passed.
            Me.New(Debugname, Style, units, Application, Dimensions, eLabelRange.WithRange, ColumnWidthArray(0), ColumnWidthArray(1), ColumnWidthArray(2), If(ColumnWidthArray.Length = 4, ColumnWidthArray(3), 100), nSizeTypes, "")
        End Sub


        ''' <summary>
        ''' The four widths are, in order, value editor, unit label, range label and additional
        ''' check box (defaults 40, 55, 70 and 100 pixels). Passing nSizeTypes switches to the table
        ''' layout, where the widths may become percentages.
        ''' </summary>
        Public Sub New(Debugname As String,
                       Style As eInputFieldStyle,
                       units As clsUnits,
                       Application As clsUnits.eUnit,
                       Optional Dimensions As eLabelDimensions = eLabelDimensions.WithDimensions,
                       Optional Range As eLabelRange = eLabelRange.WithRange,
                       Optional ColumnWidth1 As Integer = 40,
                       Optional ColumnWidth2 As Integer = 55,
                       Optional ColumnWidth3 As Integer = 70,
                       Optional ColumnWidth4 As Integer = 100,
                       Optional nSizeTypes() As SizeType = Nothing,
                       Optional Info As String = "")

            ' Packs the widths in the order both layout helpers expect: editor, unit, range,
            ' additional control.
            Dim nColumnWidth() As Integer = {ColumnWidth1, ColumnWidth2, ColumnWidth3, ColumnWidth4}

            ' All configuration fields are stored before a layout is chosen, because the table
            ' layout path reads _Style, _range, _dimensions, _units and Application instead of the
            ' parameters.
            _Name = Debugname
            _units = units
            _Application = Application
            _dimensions = Dimensions
            _range = Range
            _Style = Style

            ' Starts empty, so FitLabel changes nothing until texts are registered through the
            ' default property.
            _AllowedTexts = New Dictionary(Of eTextMode, String)
            _TextMode = eTextMode.Undefined

            Me.BorderStyle = BorderStyle.None
            Me.Dock = DockStyle.Top
            Me.TabStop = True

            ' Without size types the parts are docked inside panels, otherwise a TableLayoutPanel
            ' is built. The Info text reaches the text box only in the panel path.
            If nSizeTypes Is Nothing Then
                InitializeAsPanel(Style, units, Application, Dimensions, Range, nColumnWidth, Info)
            Else
                InitializeAsTableLayout(nColumnWidth, nSizeTypes)
            End If
            ' Applied after initialization, so a combo-box style has already replaced nRowHeight
            ' with the combo height plus 2.
            Me.Height = nRowHeight

            ' Select Case True runs only the first branch whose condition holds, so a selector
            ' control plus editor gets tab indices 0 and 1. A field with only a text box gets
            ' index 0, and a field with only a combo gets no tab index but selects its first item.
            Select Case True
                Case Not IsNothing(rbt) AndAlso Not IsNothing(txt)
                    rbt.TabIndex = 0
                    txt.TabIndex = 1
                Case Not IsNothing(chk) AndAlso Not IsNothing(txt)
                    chk.TabIndex = 0
                    txt.TabIndex = 1
                Case Not IsNothing(rbt) AndAlso Not IsNothing(cmb)
                    rbt.TabIndex = 0
                    cmb.TabIndex = 1
                Case Not IsNothing(chk) AndAlso Not IsNothing(cmb)
                    chk.TabIndex = 0
                    cmb.TabIndex = 1
                Case Not IsNothing(txt)
                    txt.TabIndex = 0
                Case Not IsNothing(cmb)
                    cmb.SelectedIndex = 0
                Case Else

            End Select

            ' One pixel of right and bottom padding around the whole row.
            Me.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)

            ' Entering the container hands focus to an inner part, see Me_Enter.
            AddHandler Me.Enter, AddressOf Me_Enter
        End Sub

#End Region

#Region "Initialize"

        ''' <summary>
        ''' Docking layout. Each right-docked part is brought to the front right after it is
        ''' created. Because docking follows z-order, each new part lands left of the ones docked
        ''' before it, so from the right edge inward the order is range label, unit label, editor
        ''' panel.
        ''' </summary>
        Private Sub InitializeAsPanel(Style As eInputFieldStyle, units As clsUnits, Application As clsUnits.eUnit, Dimensions As eLabelDimensions, Range As eLabelRange, nColumnWidth() As Integer, Optional Info As String = "")

            Dim pnl As Panel

            ' The range label takes the third width, plus 20 pixels when a unit label is also
            ' shown; without the unit label it gets exactly the third width.
            If Range = eLabelRange.WithRange Then
                Me.lblRange = New InputFieldLabel
                With Me.lblRange
                    .Parent = Me
                    .Dock = DockStyle.Right
                    .BringToFront()
                    If (Dimensions = eLabelDimensions.WithDimensions) Then
                        .Width = nColumnWidth(2) + 20
                    End If
                    If Dimensions = eLabelDimensions.WithOutDimensions Then
                        .Width = nColumnWidth(2)
                    End If
                    .Text = "LblRange"
                    .TextAlign = ContentAlignment.MiddleLeft
                    If Range = eLabelRange.WithRange Then
                        ' The range format from clsUnits is kept in Tag, separate from the
                        ' placeholder Text that the Range property later replaces.
                        .Tag = units.InputRangeFormat(Application)
                    End If
                End With
            End If
            If Dimensions = eLabelDimensions.WithDimensions Then
                Me.lblDimension = New InputFieldLabel
                With Me.lblDimension
                    .Parent = Me
                    .Dock = DockStyle.Right
                    .BringToFront()
                    .Width = nColumnWidth(1)
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = units.Unit(Application)
                    .TabStop = False
                End With
            End If

            ' The editor panel holds whichever editor the style gets and is sized by the first
            ' width.
            Me.txtPnl = New Panel
            With Me.txtPnl
                .Parent = Me
                .Dock = DockStyle.Right
                .BringToFront()
                .Width = nColumnWidth(0)
                .Padding = New Padding(0, 0, 0, 0)
                .Text = String.Format("txtPnl")
                .TabStop = False
            End With

            ' Combo-box styles skip the text box here and receive their combo in the next Select.
            Select Case Style

                Case eInputFieldStyle.ComboBoxWithCheckbox, eInputFieldStyle.ComboBoxWithCheckboxBehind, eInputFieldStyle.ComboBoxWithRadiobutton, eInputFieldStyle.ComboBox

                Case Else
                    ' Only the text box receives the Info string.
                    Me.txt = New NumbersOnlyTextBox(units, Application, Info)
                    With Me.txt
                        .Parent = Me.txtPnl
                        .Dock = DockStyle.Fill
                        .BringToFront()
                        .Text = String.Format("txt")
                        .Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                        ' Links the editor to the range label, which is Nothing when the field was
                        ' built with WithOutRange.
                        .lblInputRange = Me.lblRange
                        .TabStop = False
                    End With
                    ' Editor validation is relayed through _InputField_Validating and
                    ' _InputField_Validated to the base class, which raises this control's
                    ' Validating and Validated events.
                    AddHandler txt.NumbersOnlyTextBox_Validating, AddressOf _InputField_Validating
                    AddHandler txt.NumbersOnlyTextBox_Validated, AddressOf _InputField_Validated
            End Select

            Select Case Style
                Case eInputFieldStyle.ComboBoxWithCheckbox, eInputFieldStyle.ComboBoxWithCheckboxBehind, eInputFieldStyle.ComboBoxWithRadiobutton, eInputFieldStyle.ComboBox
                    Me.cmb = New NumbersOnlyComboBox(units, Application)
                    With Me.cmb
                        .Parent = Me.txtPnl
                        .Dock = DockStyle.Fill
                        .BringToFront()
                        ' DisableTextEditor limits the combo to picking entries from its list.
                        .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                        .Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                        .lblInputRange = Me.lblRange
                    End With
                    AddHandler cmb.SelectedIndexChanged, AddressOf InputField_SelectedIndexChanged
                    AddHandler cmb.Validating, AddressOf _InputField_Validating
                    AddHandler cmb.Validated, AddressOf _InputField_Validated
                    ' The row grows to the combo height plus 2; the constructor applies this after
                    ' initialization.
                    nRowHeight = cmb.Height + 2
            End Select

            ' Title panel with 2 pixels of top padding, which moves the title text down inside the
            ' row.
            pnl = New Panel
            With pnl
                .Dock = DockStyle.Fill
                .BringToFront()
                .Padding = New Padding(0, 2, 0, 0)
            End With

            ' Standard and ComboBox get only the title. Radio styles add a left-docked, auto-sized
            ' radio button before the title. Check box styles add a right-docked check box sized
            ' by the fourth width. In this layout the Behind styles look the same as their plain
            ' counterparts; only the table layout moves the check box behind the unit.
            Select Case Style

                Case eInputFieldStyle.Standard, eInputFieldStyle.ComboBox

                    Me.lblTitel = New txLabel
                    pnl.Parent = Me
                    With Me.lblTitel
                        .Parent = pnl
                        .Dock = DockStyle.Fill
                        .BringToFront()
                        .Text = "LblTitel"
                        .TabStop = False
                    End With

                Case eInputFieldStyle.Radiobutton, eInputFieldStyle.ComboBoxWithRadiobutton

                    Me.rbt = New RadioButton
                    With Me.rbt
                        .Parent = Me
                        .Dock = DockStyle.Left
                        .BringToFront()
                        .TextAlign = ContentAlignment.MiddleLeft
                        .AutoSize = True
                        .TabStop = False
                    End With
                    ' Clicking the radio button or the title runs InputField_Click, which checks
                    ' this field.
                    AddHandler rbt.Click, AddressOf InputField_Click
                    AddHandler rbt.CheckedChanged, AddressOf InputField_CheckedChanged

                    Me.lblTitel = New txLabel
                    pnl.Parent = Me
                    With Me.lblTitel
                        .Parent = pnl
                        .Dock = DockStyle.Fill
                        .BringToFront()
                        .Text = "LblTitel"
                        .TabStop = False
                    End With
                    pnl.BringToFront()
                    AddHandler Me.lblTitel.Click, AddressOf InputField_Click

                Case eInputFieldStyle.Checkbox, eInputFieldStyle.CheckboxBehind, eInputFieldStyle.ComboBoxWithCheckbox, eInputFieldStyle.ComboBoxWithCheckboxBehind

                    Me.chk = New CheckBox
                    With Me.chk
                        .Parent = Me
                        .Dock = DockStyle.Right
                        .BringToFront()
                        .Width = nColumnWidth(3)
                        .Text = String.Format("chk")
                        .TextAlign = ContentAlignment.MiddleLeft
                        .CheckAlign = ContentAlignment.MiddleLeft
                        .TabStop = False
                    End With
                    ' A click on the check box also goes through InputField_Click, which raises
                    ' this control's Click and moves focus to the editor.
                    AddHandler Me.chk.Click, AddressOf InputField_Click

                    Me.lblTitel = New txLabel
                    pnl.Parent = Me
                    With Me.lblTitel
                        .Parent = pnl
                        .Dock = DockStyle.Fill
                        .BringToFront()
                        .Text = "LblTitel"
                    End With

            End Select
        End Sub

#End Region

#Region "TableLayout Section"

        ''' <summary>
        ''' Initializes the InputField as TableLayoutPanel with two guaranteed columns (Label and txtPnl) and maximum three further columns dependent of eInputFieldStyle,
        ''' which correspond to the last three ColumnWidths passed in ColumnWidthArray.
        ''' </summary>
        ''' <param name="nColumnWidth">An array with four integer values which represent the desired width in pixel or factor of the desired width per column.</param>
        ''' <param name="nSizeTypes">An array of SizeType for each column (Percent or Absolute). The default value (Nothing) will return a TableLayoutPanel with all columns set to SizeType.Absolute.</param>
        Private Sub InitializeAsTableLayout(nColumnWidth As Integer(),
                                              ByVal nSizeTypes() As SizeType)
            ' The order matters: the widths need the completed size types, and both the panel and
            ' the placement need the column-to-field mapping. CreateControls must fill _controls
            ' before AddControlsToTableLayoutPanel reads it.
            Me._nSizeTypes = GetSizeTypes(nSizeTypes)
            Me._columnWidths = GetColumnWidths(nColumnWidth, Me._nSizeTypes)
            Me._fieldColumnMapping = DefineFieldColumnMapping(Me._Style)
            Me._columnFieldMapping = DefineColumnFieldMapping(Me._Style)
            Dim tlpInputField = CreateTableLayoutPanel(Me._columnWidths, Me._nSizeTypes, Me._columnFieldMapping)
            tlpInputField.Parent = Me
            CreateControls()
            AddControlsToTableLayoutPanel(tlpInputField)
        End Sub

        ''' <summary>
        ''' Returns the array of eFields in the order of the corresponding ColumnIndex; e.g. eFields.Titel at position 0.
        ''' </summary>
        Friend Shared Function DefineFieldColumnMapping(style As eInputFieldStyle) As Dictionary(Of eFields, Integer)
            ' Inverse of DefineColumnFieldMapping. The Behind styles place the additional control
            ' after the unit (Titel, Value, Unit, AdditionalControl, Range); every other style
            ' places it directly after the title. Each case adds all five fields exactly once.
            Dim Result As New Dictionary(Of eFields, Integer)
            Select Case style
                Case eInputFieldStyle.CheckboxBehind, eInputFieldStyle.ComboBoxWithCheckboxBehind
                    Result.Add(eFields.Titel, 0)
                    Result.Add(eFields.Value, 1)
                    Result.Add(eFields.Unit, 2)
                    Result.Add(eFields.AdditionalControl, 3)
                    Result.Add(eFields.Range, 4)
                Case Else
                    Result.Add(eFields.Titel, 0)
                    Result.Add(eFields.AdditionalControl, 1)
                    Result.Add(eFields.Value, 2)
                    Result.Add(eFields.Unit, 3)
                    Result.Add(eFields.Range, 4)
            End Select
            Return Result
        End Function

        ''' <summary>
        ''' Returns an array of eFields corresponding to the columns of the TableLayoutPanel (0-based).
        ''' </summary>
        Friend Shared Function DefineColumnFieldMapping(style As eInputFieldStyle) As Dictionary(Of Integer, eFields)
            ' Uses the same two orders as DefineFieldColumnMapping but keyed by column, so a
            ' change to the order has to be made in both functions.
            Dim Result As New Dictionary(Of Integer, eFields)
            Select Case style
                Case eInputFieldStyle.CheckboxBehind, eInputFieldStyle.ComboBoxWithCheckboxBehind
                    Result.Add(0, eFields.Titel)
                    Result.Add(1, eFields.Value)
                    Result.Add(2, eFields.Unit)
                    Result.Add(3, eFields.AdditionalControl)
                    Result.Add(4, eFields.Range)
                Case Else
                    Result.Add(0, eFields.Titel)
                    Result.Add(1, eFields.AdditionalControl)
                    Result.Add(2, eFields.Value)
                    Result.Add(3, eFields.Unit)
                    Result.Add(4, eFields.Range)
            End Select
            Return Result
        End Function

        ''' <summary>
        ''' Returns a list of absolute column widths with up to 5 entries in absolute values or factors.
        ''' If entries are missing in the passed list, 0 (zero) is taken.
        ''' </summary>
        Friend Shared Function GetColumnWidths(w() As Integer, nSizeTypes() As SizeType) As Integer()
            ' Slot 0 belongs to the title. The caller's w(0) to w(3) move to slots 1 to 4 (value,
            ' unit, range, additional control), and missing entries become 0.
            Dim Result = New Integer(4) {}
            Result(0) = 100
            For pos As Integer = 0 To w.Length - 1
                Result(pos + 1) = w(pos)
            Next
            ' Runs only when fewer than four widths were passed; for w.Length = 4 the range 4 To 3
            ' is empty.
            For pos As Integer = w.Length To 3
                Result(pos + 1) = 0
            Next

            ' The title gets whatever percentage the other Percent columns leave. Example: w =
            ' {40, 55, 70, 100} with size types {Percent, Percent, Absolute, Absolute, Absolute}
            ' gives 100 - 40 = 60, so the title is 60 %, the value 40 %, and the rest are pixels.
            ' nSizeTypes must hold five entries, as GetSizeTypes returns.
            Result(0) = 100 - If(nSizeTypes(1) = SizeType.Percent, Result(1), 0) - If(nSizeTypes(2) = SizeType.Percent, Result(2), 0) - If(nSizeTypes(3) = SizeType.Percent, Result(3), 0) - If(nSizeTypes(4) = SizeType.Percent, Result(4), 0)
            Return Result
        End Function

        ''' <summary>
        ''' Returns an array of SizeType to be used in the TableLayoutPanel with a length of 5.
        ''' Values in "nSizeTypes" are mapped onto the second and subsequent positions, the first column is always set to SizeType "Percent" and
        ''' default values are provided for possible missing values (SizeType "Absolute").
        ''' </summary>
        ''' <param name="nSizeTypes">An array of SizeType for each column (Percent or Absolute). The default value (Nothing) will return a TableLayoutPanel with all columns set to SizeType.Absolute.</param>
        Friend Shared Function GetSizeTypes(ByVal nSizeTypes() As SizeType) As SizeType()
            ' The title column is always Percent so that it takes the share GetColumnWidths leaves
            ' for it. The caller's entries shift one slot right, matching the width shift.
            ' Example: {Percent} becomes {Percent, Percent, Absolute, Absolute, Absolute}.
            Dim Result() As SizeType = New SizeType(4) {}
            Result(0) = SizeType.Percent
            ' Nothing yields Absolute for every column except the title.
            If nSizeTypes Is Nothing Then
                Result(1) = SizeType.Absolute
                Result(2) = SizeType.Absolute
                Result(3) = SizeType.Absolute
                Result(4) = SizeType.Absolute
            Else
                For pos As Integer = 0 To nSizeTypes.Length - 1
                    Result(pos + 1) = nSizeTypes(pos)
                Next
                ' Pads a shorter array with Absolute; empty when four types were passed.
                For pos As Integer = nSizeTypes.Length To 3
                    Result(pos + 1) = SizeType.Absolute
                Next
            End If
            Return Result
        End Function

        ''' <summary>
        ''' Creates a TableLayoutPanel based on the column widths and the style of the InputField with a ColumnCount of 5.
        ''' </summary>
        ''' <param name="columnWidths">An array with five integer values which represent the desired value in in pixel or factor of the width per column. This array with length 5 must be the return of the function GetColumnWidths.</param>
        ''' <param name="nSizeTypes">An array with 5 SizeTypes (Percent or Absolute) per column. This array with length 5 must be the return of the function GetSizeTypes.</param>
        Friend Shared Function CreateTableLayoutPanel(columnWidths() As Integer, nSizeTypes() As SizeType, columnFieldMapping As Dictionary(Of Integer, eFields)) As TableLayoutPanel
            Dim Result = New TableLayoutPanel

            With Result
                .Dock = DockStyle.Fill
                .BringToFront()
                .Padding = New Padding(0)
                .Margin = New Padding(0)

                .RowCount = 1
                ' A single row at 100 % stretches the parts to the full height of the field.
                .RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

                .ColumnCount = 5

                ' Column pos takes the size type and width of the field mapped to it, because both
                ' arrays are indexed by eFields value. Example for Standard: column 1 holds
                ' AdditionalControl, so it uses slot 4, which is the fourth caller width.
                For pos As Integer = 0 To 4
                    .ColumnStyles.Add(New ColumnStyle(nSizeTypes(columnFieldMapping(pos)), columnWidths(columnFieldMapping(pos))))
                Next

            End With
            Return Result
        End Function

        ''' <summary>
        ''' Creates the same parts as the panel path but without parents or docking order. Each part
        ''' is stored in _controls at its eFields index so that AddControlsToTableLayoutPanel can
        ''' place it in the right column. Application here is the property, which returns the
        ''' _Application the constructor stored.
        ''' </summary>
        Private Sub CreateControls()
            Me._controls = New Control(4) {}

            If Me._range = eLabelRange.WithRange Then
                Me.lblRange = New InputFieldLabel
                ' Slot 3 is eFields.Range.
                Me._controls(3) = Me.lblRange
                With Me.lblRange
                    .Dock = DockStyle.Fill
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = "LblRange"
                    If Me._range = eLabelRange.WithRange Then
                        .Tag = Me._units.InputRangeFormat(Application)
                    End If
                End With
            End If

            If Me._dimensions = eLabelDimensions.WithDimensions Then
                Me.lblDimension = New InputFieldLabel
                ' Slot 2 is eFields.Unit.
                Me._controls(2) = Me.lblDimension
                With Me.lblDimension
                    .Dock = DockStyle.Fill
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = Me._units.Unit(Application)
                    .TabStop = False
                End With
            End If

            Me.txtPnl = New Panel
            ' Slot 1 is eFields.Value; the editor itself becomes a child of this panel and not of
            ' the table.
            Me._controls(1) = Me.txtPnl
            With Me.txtPnl
                .Dock = DockStyle.Fill
                .Padding = New Padding(0)
                .Margin = New Padding(0)
                .Text = String.Format("txtPnl")
                .TabStop = False
            End With

            Select Case Me._Style
                Case eInputFieldStyle.ComboBoxWithCheckbox, eInputFieldStyle.ComboBoxWithCheckboxBehind, eInputFieldStyle.ComboBoxWithRadiobutton, eInputFieldStyle.ComboBox
                Case Else
                    Me.txt = New NumbersOnlyTextBox(Me._units, Application, "")
                    With Me.txt
                        .Parent = Me.txtPnl
                        .Dock = DockStyle.Fill
                        .Text = String.Format("txt")
                        .Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                        .lblInputRange = Me.lblRange
                        .TabStop = False
                    End With
                    AddHandler Me.txt.NumbersOnlyTextBox_Validating, AddressOf _InputField_Validating
                    AddHandler Me.txt.NumbersOnlyTextBox_Validated, AddressOf _InputField_Validated
            End Select

            Select Case Me._Style
                Case eInputFieldStyle.ComboBoxWithCheckbox, eInputFieldStyle.ComboBoxWithCheckboxBehind, eInputFieldStyle.ComboBoxWithRadiobutton, eInputFieldStyle.ComboBox
                    Me.cmb = New NumbersOnlyComboBox(Me._units, Application)
                    With Me.cmb
                        .Parent = Me.txtPnl
                        .Dock = DockStyle.Fill
                        .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                        .Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                        .lblInputRange = Me.lblRange
                    End With
                    AddHandler Me.cmb.SelectedIndexChanged, AddressOf InputField_SelectedIndexChanged
                    AddHandler Me.cmb.Validating, AddressOf _InputField_Validating
                    AddHandler Me.cmb.Validated, AddressOf _InputField_Validated
                    ' Same row-height adjustment as in the panel layout, applied by the
                    ' constructor afterwards.
                    Me.nRowHeight = Me.cmb.Height + 2
            End Select

            Dim pnl = New Panel
            With pnl
                .Dock = DockStyle.Fill
                .Padding = New Padding(0)
                .Margin = New Padding(0)
            End With

            Me.lblTitel = New txLabel
            ' Slot 0 is eFields.Titel; the title label sits inside this panel.
            Me._controls(0) = pnl
            With Me.lblTitel
                .Parent = pnl
                .Dock = DockStyle.Fill
                .Text = "LblTitel"
                .TabStop = False
            End With

            ' Slot 4 is eFields.AdditionalControl. Standard and ComboBox leave it Nothing, so
            ' their AdditionalControl column stays empty but keeps its column style.
            Select Case Me._Style
                Case eInputFieldStyle.Radiobutton, eInputFieldStyle.ComboBoxWithRadiobutton
                    Me.rbt = New RadioButton()
                    Me._controls(4) = Me.rbt
                    With Me.rbt
                        .Dock = DockStyle.Fill
                        .TextAlign = ContentAlignment.MiddleLeft
                        .AutoSize = True
                        .TabStop = False
                    End With
                    AddHandler Me.rbt.Click, AddressOf InputField_Click
                    AddHandler Me.rbt.CheckedChanged, AddressOf InputField_CheckedChanged
                    ' As in the panel layout, clicking the title of a radio field selects it
                    ' through InputField_Click.
                    AddHandler Me.lblTitel.Click, AddressOf InputField_Click
                Case eInputFieldStyle.ComboBoxWithCheckbox, eInputFieldStyle.ComboBoxWithCheckboxBehind, eInputFieldStyle.Checkbox
                    Me.chk = New CheckBox
                    Me._controls(4) = Me.chk
                    With Me.chk
                        .Dock = DockStyle.Fill
                        .Text = String.Format("chk")
                        .TextAlign = ContentAlignment.MiddleLeft
                        .CheckAlign = ContentAlignment.MiddleLeft
                        .TabStop = False
                    End With
                    AddHandler Me.chk.Click, AddressOf InputField_Click
                ' CheckboxBehind builds the same check box; its position behind the unit comes
                ' only from the column mapping.
                Case eInputFieldStyle.CheckboxBehind
                    Me.chk = New CheckBox
                    Me._controls(4) = Me.chk
                    With Me.chk
                        .Dock = DockStyle.Fill
                        .Text = String.Format("chk")
                        .TextAlign = ContentAlignment.MiddleLeft
                        .CheckAlign = ContentAlignment.MiddleLeft
                        .TabStop = False
                    End With
                    AddHandler Me.chk.Click, AddressOf InputField_Click
            End Select

        End Sub

        ''' <summary>
        ''' Adds controls to the input field and populates the TableLayoutPanel with the controls.
        ''' </summary>
        Private Sub AddControlsToTableLayoutPanel(tlpLayout As TableLayoutPanel)
            ' For each column, finds the field mapped to it and adds the stored part for that
            ' field, leaving the cell empty when no part was created.
            With tlpLayout
                For pos As Integer = 0 To 4
                    If Me._controls(Me._columnFieldMapping(pos)) IsNot Nothing Then
                        .Controls.Add(Me._controls(Me._columnFieldMapping(pos)), pos, 0)
                    End If
                Next
            End With
        End Sub

#End Region

#Region "Enumerationen"

        ''' <summary>
        ''' Only two distinct values exist and every alias maps to one of them; None and Horizontal
        ''' equal WithDimensions, so a unit label is still created for them.
        ''' </summary>
        Public Enum eLabelDimensions
            WithDimensions
            WithOutDimensions
            eLabelNormal = WithDimensions
            eDisplayUnit = WithDimensions
            eDefaultWidth = WithDimensions
            eLabelNone = WithOutDimensions
            eNone = WithOutDimensions
            None = WithDimensions
            Horizontal = WithDimensions
        End Enum

        ''' <summary>
        ''' Every alias equals WithRange, so only WithOutRange suppresses the range label.
        ''' </summary>
        Public Enum eLabelRange
            WithRange
            WithOutRange
            eLeft = WithRange
            None = WithRange
            Full = WithRange
        End Enum

        ''' <summary>
        ''' Eight distinct styles; the aliases share their values, so TextEdit, Double,
        ''' AllowDecimals and Percentage behave exactly like Standard.
        ''' </summary>
        Public Enum eInputFieldStyle
            Standard
            Radiobutton
            Checkbox
            CheckboxBehind
            ComboBox
            ComboBoxWithCheckbox
            ComboBoxWithCheckboxBehind
            ComboBoxWithRadiobutton
            Min_Max_ValueComboBoxNew = ComboBoxWithCheckbox
            eUnitType = Standard
            TextEdit = Standard
            ComboBoxEdit = ComboBox
            [Double] = Standard
            AllowDecimals = Standard
            Percentage = Standard
        End Enum

        ''' <summary>
        ''' The numeric values also serve as indices into _controls, _columnWidths and _nSizeTypes,
        ''' so reordering the members would shift all three arrays.
        ''' </summary>
        Public Enum eFields
            Titel
            Value
            Unit
            Range
            AdditionalControl
        End Enum

        ''' <summary>
        ''' Keys of _AllowedTexts; Symbol, Title and LCLanguage are aliases of Formula, Full and
        ''' Cut, and Undefined means FitLabel has not picked a mode yet.
        ''' </summary>
        Public Enum eTextMode
            Undefined = -1
            Formula = 0
            Full = 1
            Cut = 2
            Symbol = Formula
            Title = Full
            LCLanguage = Cut
        End Enum

#End Region

#Region "Allgemeine Properties"

        ''' <summary>
        ''' True for the four combo-box styles, which is exactly when cmb exists; ValueFromTextbox
        ''' is its complement over the eight styles.
        ''' </summary>
        Private ReadOnly Property ValueFromCombobox() As Boolean
            Get
                Select Case _Style
                    Case eInputFieldStyle.ComboBox, eInputFieldStyle.ComboBoxWithCheckbox, eInputFieldStyle.ComboBoxWithCheckboxBehind, eInputFieldStyle.ComboBoxWithRadiobutton
                        Return True
                    Case Else
                        Return False
                End Select
            End Get
        End Property
        Private ReadOnly Property ValueFromTextbox() As Boolean
            Get
                Select Case _Style
                    Case eInputFieldStyle.Standard, eInputFieldStyle.Radiobutton, eInputFieldStyle.Checkbox, eInputFieldStyle.CheckboxBehind
                        Return True
                    Case Else
                        Return False
                End Select
            End Get
        End Property

#End Region

#Region "validate properties"

        ''' <summary>
        ''' Passes through to the existing editor; this and the following pass-through properties
        ''' rely on the style to tell whether cmb or txt is present.
        ''' </summary>
        Public Property ErrorValidator As CustomErrorValidator
            Set(value As CustomErrorValidator)
                If ValueFromCombobox Then
                    Me.cmb.ErrorValidator = value
                Else
                    txt.ErrorValidator = value
                End If
            End Set
            Get
                If ValueFromCombobox Then
                    Return Me.cmb.ErrorValidator
                Else
                    Return txt.ErrorValidator
                End If
            End Get
        End Property

#End Region

#Region "Allgemeine Properties"

        ''' <summary>
        ''' Setzt für einen bestimmten <see cref="eTextMode"/> einen Text, oder liefert diesen zurück.
        ''' </summary>
        ''' <param name="key">Eines der Werte aus der Enumeration <see cref="eTextMode"/>.</param>
        ''' <value>Wird als Text verwendet, falls es sich im InputField für den angegebenen Modus ausreichend Platz hat.</value>
        Default Public Property AllowedTexts(key As eTextMode) As String
            Get
                ' Reads and writes take effect only once lblTitel exists, which both
                ' initializations create; otherwise Get returns Nothing and Set is ignored.
                ' Getting a mode that was never set throws KeyNotFoundException from the
                ' dictionary, while Set adds or replaces the entry.
                If Not Me.lblTitel Is Nothing Then
                    Return Me._AllowedTexts(key)
                End If
                Return Nothing
            End Get
            Set(value As String)
                If Not Me.lblTitel Is Nothing Then
                    Me._AllowedTexts(key) = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' IsOptional, NoValueProvidedText, ErrorProviderText and ErrorProvider each act on cmb or
        ''' on txt according to the style, never on both.
        ''' </summary>
        Public Property IsOptional As Boolean
            Get
                If Me.ValueFromCombobox Then
                    Return Me.cmb.IsOptional
                Else
                    Return Me.txt.IsOptional
                End If
            End Get
            Set(value As Boolean)
                If Me.ValueFromCombobox Then
                    Me.cmb.IsOptional = value
                Else
                    Me.txt.IsOptional = value
                End If
            End Set
        End Property
        Public Property NoValueProvidedText As String
            Get
                If Me.ValueFromCombobox Then
                    Return Me.cmb.NoValueProvidedText
                Else
                    Return Me.txt.NoValueProvidedText
                End If
            End Get
            Set(value As String)
                If Me.ValueFromCombobox Then
                    Me.cmb.NoValueProvidedText = value
                Else
                    Me.txt.NoValueProvidedText = value
                End If
            End Set
        End Property
        Public Property ErrorProviderText As String
            Get
                If Me.ValueFromCombobox Then
                    Return Me.cmb.ErrorProviderText
                Else
                    Return Me.txt.ErrorProviderText
                End If
            End Get
            Set(value As String)
                If Me.ValueFromCombobox Then
                    Me.cmb.ErrorProviderText = value
                Else
                    Me.txt.ErrorProviderText = value
                End If
            End Set
        End Property
        Public Property ErrorProvider As DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider
            Get
                If Me.ValueFromCombobox Then
                    Return Me.cmb.ErrorProvider
                Else
                    Return Me.txt.ErrorProvider
                End If
            End Get
            Set(value As DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider)
                If Me.ValueFromCombobox Then
                    Me.cmb.ErrorProvider = value
                Else
                    Me.txt.ErrorProvider = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Colors only the editor and not the container; the Enabled setter later resets the text
        ''' box to white.
        ''' </summary>
        Public Property Backcolor As Color
            Get
                If Me.ValueFromCombobox Then
                    Return Me.cmb.BackColor
                Else
                    Return Me.txt.backColor
                End If
            End Get
            Set(value As Color)
                If Me.ValueFromCombobox Then
                    Me.cmb.BackColor = value
                Else
                    Me.txt.backColor = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Reports the text box's Cancel only while the text box exists and is visible and enabled.
        ''' In every other case, combo fields included, the getter ends without a Return and yields
        ''' False.
        ''' </summary>
        Public ReadOnly Property Cancel As Boolean
            Get
                Select Case True
                    Case Not Me.txt Is Nothing AndAlso Me.txt.Visible AndAlso Me.txt.Enabled
                        Return Me.txt.Cancel
                    Case Not Me.cmb Is Nothing
                End Select
            End Get
        End Property
        ''' <summary>
        ''' Sets the caption of the check box, which the four check box styles create.
        ''' </summary>
        Public WriteOnly Property CheckBoxText() As String
            Set(ByVal value As String)
                chk.Text = value
            End Set
        End Property
        ''' <summary>
        ''' Enables or disables the editor and the unit label together, and shows the range label
        ''' only while enabled. The getter returns the stored flag and not a control state.
        ''' </summary>
        Public Property CheckboxEnabled() As Boolean
            Get
                Return _CheckboxEnabled
            End Get
            Set(ByVal value As Boolean)
                If Not Me.cmb Is Nothing Then
                    Me.cmb.Enabled = value
                ElseIf Not txt Is Nothing Then
                    Me.txt.Enabled = value
                End If
                Me.lblDimension.Enabled = value
                Me.lblRange.Visible = value
                Me._CheckboxEnabled = value
            End Set
        End Property
        ''' <summary>
        ''' Styles without a check box report False and ignore writes.
        ''' </summary>
        Public Property CheckboxVisible() As Boolean
            Get
                If Not Me.chk Is Nothing Then
                    Return Me.chk.Visible
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                If Not Me.chk Is Nothing AndAlso Me.chk.Visible <> value Then
                    Me.chk.Visible = value
                    If Me.Visible Then
                        RaiseEvent CheckboxVisibleChanged(Me, EventArgs.Empty)
                    End If
                End If
            End Set
        End Property
        Public Property Checked() As Boolean
            Get
                ' Reads the check box or the radio button; Standard and ComboBox have neither and
                ' throw NullReferenceException.
                Select Case _Style
                    Case eInputFieldStyle.Checkbox, eInputFieldStyle.CheckboxBehind, eInputFieldStyle.ComboBoxWithCheckbox, eInputFieldStyle.ComboBoxWithCheckboxBehind
                        Return Me.chk.Checked
                    Case eInputFieldStyle.Radiobutton, eInputFieldStyle.ComboBoxWithRadiobutton
                        Return Me.rbt.Checked
                    Case Else
                        Throw New NullReferenceException
                End Select
            End Get
            Set(ByVal Value As Boolean)
                Select Case _Style
                    Case eInputFieldStyle.Checkbox, eInputFieldStyle.CheckboxBehind, eInputFieldStyle.ComboBoxWithCheckbox, eInputFieldStyle.ComboBoxWithCheckboxBehind
                        Me.chk.Checked = Value
                    Case eInputFieldStyle.ComboBoxWithRadiobutton, eInputFieldStyle.Radiobutton
                        ' Checking a radio field first clears every RadioButton and every
                        ' InputField among the parent's children, this field included, and then
                        ' checks itself. Unchecked radio siblings are also disabled. Check box
                        ' siblings are unchecked too, while Standard and ComboBox siblings ignore
                        ' the call.
                        If Not Me.Parent Is Nothing Then
                            If Value = True Then
                                For Each C As Control In Me.Parent.Controls
                                    If TypeOf C Is RadioButton Then
                                        CType(C, RadioButton).Checked = False
                                    ElseIf TypeOf C Is InputField Then
                                        CType(C, InputField).Checked = False
                                    End If
                                Next
                            End If
                        End If
                        ' The field stays enabled exactly as long as it is checked, through the
                        ' Enabled property below.
                        Me.rbt.Checked = Value
                        Me.Enabled = Value
                    Case eInputFieldStyle.ComboBox
                        'do nothing
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Shows or hides only the text box.
        ''' </summary>
        Public WriteOnly Property DataVisible() As Boolean
            Set(ByVal Value As Boolean)
                txt.Visible = Value
            End Set
        End Property
        Public ReadOnly Property DebugName() As String
            Get
                Return _Name
            End Get
        End Property
        ''' <summary>
        ''' Reads the text box state, or the combo state for combo styles. The setter switches every
        ''' created part and TabStop together, resets the text box color to white and hides the
        ''' range label while disabled.
        ''' </summary>
        Public Property Enabled() As Boolean
            Get
                If Not txt Is Nothing Then
                    Return txt.Enabled
                Else
                    Return cmb.Enabled
                End If
            End Get
            Set(ByVal Value As Boolean)
                If Not txt Is Nothing Then
                    txt.Enabled = Value
                    txt.backColor = Color.White
                End If
                If Not cmb Is Nothing Then
                    cmb.Enabled = Value
                End If
                If Not txt Is Nothing Then
                    txt.Enabled = Value
                End If
                If Not rbt Is Nothing Then
                    rbt.Enabled = Value
                End If
                If Not chk Is Nothing Then
                    chk.Enabled = Value
                End If
                Me.TabStop = Value
                If Not IsNothing(lblRange) Then lblRange.Visible = Value
            End Set
        End Property
        ''' <summary>
        ''' Recomputed on each read from the current units and Application, so it follows SetUnits
        ''' and Application changes.
        ''' </summary>
        Public ReadOnly Property FormatString As String
            Get
                Return _units.Format(_Application, -1)
            End Get
        End Property
        ''' <summary>
        ''' Applied to every part that exists; missing parts are skipped, and the editor panel and
        ''' title panel keep their own margins.
        ''' </summary>
        Public WriteOnly Property InnerMargin As Padding
            Set(ByVal Value As Padding)
                If Not Me.cmb Is Nothing Then cmb.Margin = Value
                If Not Me.txt Is Nothing Then txt.Margin = Value
                If Not rbt Is Nothing Then rbt.Margin = Value
                If Not chk Is Nothing Then chk.Margin = Value
                If Not lblDimension Is Nothing Then lblDimension.Margin = Value
                If Not lblRange Is Nothing Then lblRange.Margin = Value
                If Not lblTitel Is Nothing Then lblTitel.Margin = Value
            End Set
        End Property
        ''' <summary>
        ''' Same selection of parts as InnerMargin, but for padding.
        ''' </summary>
        Public WriteOnly Property InnerPadding As Padding
            Set(ByVal Value As Padding)
                If Not Me.cmb Is Nothing Then cmb.Padding = Value
                If Not Me.txt Is Nothing Then txt.Padding = Value
                If Not rbt Is Nothing Then rbt.Padding = Value
                If Not chk Is Nothing Then chk.Padding = Value
                If Not lblDimension Is Nothing Then lblDimension.Padding = Value
                If Not lblRange Is Nothing Then lblRange.Padding = Value
                If Not lblTitel Is Nothing Then lblTitel.Padding = Value
            End Set
        End Property
        ''' <summary>
        ''' IntegerOnly, MaxValue and MinValue act on the text box only.
        ''' </summary>
        Public WriteOnly Property IntegerOnly As Boolean
            Set(ByVal Value As Boolean)
                txt.IntegerOnly = Value
            End Set
        End Property
        Public Property MaxValue As Double

            Get
                Return txt.MaxValue
            End Get
            Set(ByVal value As Double)
                txt.MaxValue = value
            End Set
        End Property
        Public Property MinValue As Double

            Get
                Return txt.MinValue
            End Get
            Set(ByVal value As Double)
                txt.MinValue = value
            End Set
        End Property
        ''' <summary>
        ''' Reports the existing editor's WasModified, or True when neither editor exists. The
        ''' setter reaches only the text box, so a combo keeps its own flag.
        ''' </summary>
        Public Property Modified As Boolean

            Get
                If Not Me.txt Is Nothing Then
                    Return Me.txt.WasModified
                ElseIf Not Me.cmb Is Nothing Then
                    Return Me.cmb.WasModified
                End If
                Return True
            End Get
            Set(ByVal value As Boolean)
                If Not Me.txt Is Nothing Then
                    Me.txt.WasModified = value
                    Return
                End If
            End Set
        End Property
        ''' <summary>
        ''' Acts on the text box only; combo fields ignore the value.
        ''' </summary>
        Public WriteOnly Property PositivOnly As Boolean
            Set(ByVal Value As Boolean)
                If Not Me.txt Is Nothing Then
                    Me.txt.PositivOnly = Value
                    Return
                End If
            End Set
        End Property
        ''' <summary>
        ''' TabStop follows the radio button's enabled state.
        ''' </summary>
        Public Property RadiobuttonEnabled() As Boolean
            Get
                Return rbt.Enabled
            End Get
            Set(ByVal Value As Boolean)
                rbt.Enabled = Value
                Me.TabStop = Value
            End Set
        End Property
        Public WriteOnly Property RadiobuttonVisible() As Boolean
            Set(ByVal Value As Boolean)
                If Not IsNothing(rbt) Then rbt.Visible = Value
            End Set
        End Property
        ''' <summary>
        ''' Visible text of the range label; the format string from clsUnits is kept separately in
        ''' Tag.
        ''' </summary>
        Public Property Range() As String
            Get
                Return lblRange.Text
            End Get
            Set(ByVal Value As String)
                lblRange.Text = Value
            End Set
        End Property
        Public Property Titel As String
            Get
                Return lblTitel.Text
            End Get
            Set(value As String)
                ' Nothing is stored as an empty string.
                lblTitel.Text = If(value Is Nothing, String.Empty, value)
            End Set
        End Property
        Public ReadOnly Property TitleFormatString As String
            Get
                Return _TitelFormatString
            End Get
        End Property
        ''' <summary>
        ''' For combo fields this is the combo's SelectedText; for text fields the raw EditValue as
        ''' a string, empty when it is Nothing.
        ''' </summary>
        Public ReadOnly Property EditValue As String
            Get
                If ValueFromCombobox() Then
                    Return cmb.SelectedText
                Else
                    Return If(txt.EditValue Is Nothing, String.Empty, txt.EditValue.ToString)
                End If
            End Get
        End Property
        ''' <summary>
        ''' Combo fields return cmb.Value and text fields EditValueAsInternalUnit, so the conversion
        ''' to the internal unit happens inside each editor.
        ''' </summary>
        Public ReadOnly Property EditValueAsInternalUnit As Double
            Get
                If ValueFromCombobox() Then
                    Return cmb.Value
                Else
                    Return txt.EditValueAsInternalUnit
                End If
            End Get
        End Property
        ''' <summary>
        ''' For combo fields the getter converts SelectedItem with CDbl while the setter goes
        ''' through cmb.Value; text fields use txt.Value both ways.
        ''' </summary>
        Public Property Value As Double
            Get
                If ValueFromCombobox() Then
                    Return CDbl(cmb.SelectedItem)
                Else
                    Return txt.Value
                End If
            End Get
            Set(value As Double)
                If ValueFromCombobox() Then
                    cmb.Value = CDbl(value)
                Else
                    txt.Value = CDbl(value)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Wraps the selected combo item. Setting selects value.Value, and Nothing is ignored.
        ''' </summary>
        Public Property cmbMinMaxValue As MinMaxValue
            Get
                Return New MinMaxValue(CDbl(cmb.SelectedItem))
            End Get
            Set(ByVal value As MinMaxValue)
                If value IsNot Nothing Then
                    Me.cmb.SelectedItem = value.Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing for text fields, and writes to them are ignored.
        ''' </summary>
        Public Property ValidItems() As Object()
            Get
                If Not Me.cmb Is Nothing Then Return Me.cmb.ValidItems
                Return Nothing
            End Get
            Set(ByVal value As Object())
                If Not Me.cmb Is Nothing Then Me.cmb.ValidItems = value
            End Set
        End Property

        ''' <summary>
        ''' Reads go straight to the text box; writing Nothing leaves the current value in place.
        ''' </summary>
        Public Property txtMinMaxValue As MinMaxValue
            Get
                Return txt.MinMaxValue
            End Get
            Set(ByVal value As MinMaxValue)
                If value IsNot Nothing Then txt.MinMaxValue = value
            End Set
        End Property

        ''' <summary>
        ''' Keeps the labels and the editor in step: refreshes the range format tag, the unit text
        ''' and the editor's units, the same refresh SetUnits performs.
        ''' </summary>
        Public Property Application As clsUnits.eUnit
            Get
                Return _Application
            End Get
            Set(value As clsUnits.eUnit)
                _Application = value

                If Not IsNothing(lblRange) Then lblRange.Tag = _units.InputRangeFormat(_Application)
                If Not IsNothing(lblDimension) Then lblDimension.Text = _units.Unit(_Application)

                If txt IsNot Nothing Then
                    txt.SetNewUnits(_units, _Application)
                End If
                If cmb IsNot Nothing Then
                    cmb.SetNewUnits(_units, _Application)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Mode chosen by the last FitLabel run, or Undefined before texts have been fitted.
        ''' </summary>
        Public ReadOnly Property TextMode As eTextMode
            Get
                Return _TextMode
            End Get
        End Property
        ''' <summary>
        ''' RangeAutosize and RangePadding act directly on the range label, which exists only with
        ''' WithRange.
        ''' </summary>
        Public Property RangeAutosize As Boolean
            Get
                Return lblRange.AutoSize
            End Get
            Set(value As Boolean)
                lblRange.AutoSize = value
            End Set
        End Property
        Public Property RangePadding As Padding
            Get
                Return lblRange.Padding
            End Get
            Set(value As Padding)
                lblRange.Padding = value
            End Set
        End Property

#End Region

#Region "normale Methoden"

        ''' <summary>
        ''' Appends to the combo's items without clearing them first; text fields ignore the call.
        ''' </summary>
        Public Sub AddRange(validValues As Object())
            If cmb IsNot Nothing Then cmb.ItemsAddRange(validValues)
        End Sub
        ''' <summary>
        ''' Reselects the former item after the list changed. It takes an equal item first,
        ''' otherwise the first item in list order that has the same type and compares greater,
        ''' otherwise the last item. When previousItem is Nothing or not IComparable, the first item
        ''' is taken. Example: previous 25 with items {10, 20, 30, 40} selects 30, and previous 50
        ''' selects 40. An empty list leaves the selection at -1.
        ''' </summary>
        Private Sub AdjustPreviousItemToNewRange(previousItem As Object)
            ' Cleared first so that SelectedIndex = -1 reliably means no match has been found yet.
            cmb.SelectedIndex = -1
            If cmb.Items IsNot Nothing AndAlso cmb.ItemsCount <> 0 Then
                Dim i As Integer
                For i = 0 To cmb.ItemsCount - 1
                    'Vorherigen Wert suchen
                    If cmb.Items(i).Equals(previousItem) Then
                        cmb.SelectedItem = cmb.Items(i)
                        Exit For
                    End If
                Next i
                If cmb.SelectedIndex = -1 Then
                    'Wert nicht gefunden, daher den nächstgrößeren nehmen
                    If previousItem IsNot Nothing AndAlso Not (previousItem.GetType().GetInterface("System.IComparable") Is Nothing) Then
                        'Wenn IComparable implementiert wird, kann sortiert werden
                        For i = 0 To cmb.ItemsCount - 1
                            ' Items of another type are skipped because CompareTo of the built-in
                            ' numeric types throws ArgumentException for an object of a different
                            ' type; an Integer 25 against Double items therefore lands on the last
                            ' item.
                            If cmb.Items(i).GetType().Equals(previousItem.GetType()) AndAlso DirectCast(cmb.Items(i), IComparable).CompareTo(DirectCast(previousItem, IComparable)) > 0 Then
                                cmb.SelectedItem = cmb.Items(i)
                                Exit For
                            End If
                        Next i
                        If cmb.SelectedIndex = -1 Then
                            'Wert nicht gefunden, daher höchsten Wert in Liste wählen
                            cmb.SelectedItem = cmb.Items(cmb.ItemsCount - 1)
                        End If
                    Else
                        cmb.SelectedItem = cmb.Items(0)
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' Empties the combo and clears its selection; text fields ignore the call.
        ''' </summary>
        Public Sub ClearRange()
            If cmb IsNot Nothing Then
                cmb.ItemsClear()
                cmb.SelectedIndex = -1
            End If
        End Sub

        ''' <summary>
        ''' Recomputes the title text; call it after the width or the registered texts change.
        ''' </summary>
        Public Sub UpdateLabels()
            FitLabel()
        End Sub
        ''' <summary>
        ''' Saves the selected item before ClearRange resets the selection, then refills the list.
        ''' With keepValue the old item or its nearest larger successor is selected again; otherwise
        ''' no reselection is attempted.
        ''' </summary>
        Public Sub NewRange(ByVal validValues As Object(), Optional keepValue As Boolean = False)
            If cmb IsNot Nothing Then
                Dim previousItem As Object = cmb.SelectedItem
                ClearRange()
                AddRange(validValues)
                If keepValue Then AdjustPreviousItemToNewRange(previousItem)
            End If
        End Sub

        ''' <summary>
        ''' Same refresh as the Application setter, but with a new clsUnits instance for the current
        ''' Application.
        ''' </summary>
        Public Sub SetUnits(ByVal Units As clsUnits)
            _units = Units
            If Not IsNothing(lblRange) Then lblRange.Tag = _units.InputRangeFormat(_Application)
            If Not IsNothing(lblDimension) Then lblDimension.Text = _units.Unit(_Application)

            If txt IsNot Nothing Then
                txt.SetNewUnits(_units, _Application)
            End If
            If cmb IsNot Nothing Then
                cmb.SetNewUnits(_units, _Application)
            End If
        End Sub
        ''' <summary>
        ''' The first pass finds the narrowest registered text, where equal widths go to the later
        ''' entry. The second pass takes, among texts at least that wide, the last one in
        ''' enumeration order that fits the control width minus horizontal padding and 2 pixels. If
        ''' none fits, the narrowest stays. Braces are removed before measuring, so they cost no
        ''' width.
        ''' </summary>
        Private Sub FitLabel()

            If _AllowedTexts IsNot Nothing And _AllowedTexts.Count > 0 Then
                Dim iMinStringWidth As Integer = Integer.MaxValue
                Dim iCurrentStringWidth As Integer
                Dim textSize As Size

                ' Ermittle den eTextMode mit der kleinsten benötigten Breite, und jeweils dessen Breite.

                For Each kvp As KeyValuePair(Of eTextMode, String) In _AllowedTexts
                    textSize = TextRenderer.MeasureText(kvp.Value.Replace("{", "").Replace("}", ""), Me.Font)
                    iCurrentStringWidth = textSize.Width

                    If iCurrentStringWidth <= iMinStringWidth Then
                        _TextMode = kvp.Key
                        iMinStringWidth = iCurrentStringWidth
                    End If
                Next

                For Each kvp As KeyValuePair(Of eTextMode, String) In _AllowedTexts
                    textSize = TextRenderer.MeasureText(kvp.Value.Replace("{", "").Replace("}", ""), Me.Font)
                    iCurrentStringWidth = textSize.Width

                    ' Example: a width of 120 with padding 0 and 1 leaves 117; for texts measuring
                    ' 20, 150 and 60 in that order, the 60 one wins because 150 does not fit.
                    If iCurrentStringWidth <= Me.Width - Me.Padding.Left - Me.Padding.Right - 2 AndAlso iCurrentStringWidth >= iMinStringWidth Then ' 2 für die Rahmenbreite.
                        _TextMode = kvp.Key
                    End If
                Next

                ' Assigns Text only when the chosen mode has an entry and the text differs from
                ' the current one.
                If _AllowedTexts.ContainsKey(_TextMode) AndAlso Me.Text <> Me(TextMode) Then Me.Text = Me(TextMode)
            End If
        End Sub

#End Region

#Region "Me-Events"
        ''' <summary>
        ''' Raises this control's Click for the inner part. For a RadioButton or LabelFormula sender
        ''' it makes sure this field is checked, and with it enabled. Finally focus moves to the
        ''' editor. A check box click only raises Click and moves focus; the toggle itself is left
        ''' to the CheckBox.
        ''' </summary>
        Private Sub InputField_Click(Sender As Object, e As EventArgs)
            OnClick(e)
            If TypeOf Sender Is LabelFormula Or TypeOf Sender Is RadioButton Then
                If Me.Checked = False Or Me.Enabled = False Then Me.Checked = True
            End If
            If txt IsNot Nothing Then
                txt.Focus()
            ElseIf cmb IsNot Nothing Then
                cmb.Focus()
            End If
        End Sub

        ''' <summary>
        ''' The public CheckedChanged is raised only for the radio button; check box changes are not
        ''' reported through it.
        ''' </summary>
        Private Sub InputField_CheckedChanged(Sender As Object, e As EventArgs)
            If TypeOf Sender Is RadioButton Then
                RaiseEvent CheckedChanged(Me, e)
            End If
            If txt IsNot Nothing Then
                txt.Focus()
            ElseIf cmb IsNot Nothing Then
                cmb.Focus()
            End If
        End Sub

        ''' <summary>
        ''' Passes focus to the first usable part: an enabled text box, else an enabled combo, else
        ''' the radio button. A check box field with a disabled editor keeps focus on the container.
        ''' </summary>
        Private Sub Me_Enter(Sender As Object, e As EventArgs)
            If txt IsNot Nothing AndAlso txt.Enabled Then
                txt.Focus()
            ElseIf cmb IsNot Nothing AndAlso cmb.Enabled Then
                cmb.Focus()
            ElseIf rbt IsNot Nothing Then
                rbt.Focus()
            End If
        End Sub

        ''' <summary>
        ''' Relays mouse-up from the labels and the editor panel as this control's MouseUp.
        ''' </summary>
        Private Sub Me_MouseUp(Sender As Object, e As MouseEventArgs) Handles txtPnl.MouseUp, lblTitel.MouseUp, lblDimension.MouseUp, lblRange.MouseUp
            OnMouseUp(e)
        End Sub

        ''' <summary>
        ''' Calls the base implementation directly because this class overrides OnValidating and
        ''' OnValidated with empty bodies, so the InputField's Validating and Validated events fire
        ''' only when the inner editor validates.
        ''' </summary>
        Private Sub _InputField_Validating(Sender As Object, e As CancelEventArgs)
            MyBase.OnValidating(e)
        End Sub

        Private Sub _InputField_Validated(sender As Object, e As EventArgs)
            MyBase.OnValidated(e)
        End Sub
        ''' <summary>
        ''' Focuses the editor when it is enabled, otherwise the check box or radio button. Each of
        ''' the eight styles has a branch, and Standard and ComboBox focus the editor
        ''' unconditionally.
        ''' </summary>
        Public Overloads Function Focus() As Boolean
            Select Case _Style
                Case eInputFieldStyle.Standard
                    Return txt.Focus

                Case eInputFieldStyle.ComboBox
                    Return cmb.Focus

                Case eInputFieldStyle.Checkbox, eInputFieldStyle.CheckboxBehind
                    If txt.Enabled Then
                        Return txt.Focus
                    Else
                        Return chk.Focus
                    End If


                Case eInputFieldStyle.Radiobutton
                    If txt.Enabled Then
                        Return txt.Focus
                    Else
                        Return rbt.Focus
                    End If

                Case eInputFieldStyle.ComboBoxWithRadiobutton
                    If cmb.Enabled Then
                        Return cmb.Focus()
                    Else
                        Return rbt.Focus
                    End If

                Case eInputFieldStyle.ComboBoxWithCheckbox, eInputFieldStyle.ComboBoxWithCheckboxBehind
                    If cmb.Enabled Then
                        Return cmb.Focus
                    Else
                        Return chk.Focus
                    End If

            End Select
        End Function
        ''' <summary>
        ''' The empty overrides keep the container's own validation from raising Validating and
        ''' Validated; the editor handlers above raise them through MyBase instead.
        ''' </summary>
        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
        End Sub
        Protected Overrides Sub OnValidated(ByVal e As EventArgs)
        End Sub

        ''' <summary>
        ''' Relays the combo's index change with empty event arguments, so subscribers see this
        ''' InputField as the sender and not the combo.
        ''' </summary>
        Private Sub InputField_SelectedIndexChanged(Sender As Object, e As EventArgs)
            RaiseEvent SelectIndexChanged(Me, EventArgs.Empty)
        End Sub

#End Region

    End Class
End Namespace
