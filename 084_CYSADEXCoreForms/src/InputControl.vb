Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Extensions
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.Mask
Imports CommonServiceLocator
Imports System.Globalization
Imports Tools.Interchange

Partial Public Class InputControl

#Region "Konstruktor"

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        _errorProvider = New DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider()
        _ID = Guid.NewGuid

        ' These fields must be set before the Update calls below, which read them.
        _MinValue = Double.NegativeInfinity
        _MaxValue = Double.PositiveInfinity
        _LowerBoundIsIncluded = DefaultLowerBoundIsIncluded
        _UpperBoundIsIncluded = DefaultUpperBoundIsIncluded
        _CustomRangeFormat = Nothing
        _CustomDecimalPrecision = DefaultCustomDecimalPrecision
        _InternalValue = DefaultInternalValue
        _IsOptional = DefaultIsOptional
        _MustBeValid = DefaultMustBeValid
        _ErrorTextID = DefaultErrorTextID
        _ToolTipTitleID = DefaultToolTipTitleID
        _ToolTipID = DefaultToolTipID
        ' Nothing means both displayed bounds are rounded to nearest.
        _ExtendedRangeMin = CType(Nothing, Boolean?)
        _ExtendedRangeMax = CType(Nothing, Boolean?)
        _ComparisonPrecisionMinValue = DefaultComparisonPrecisionMinValue
        _ComparisonPrecisionMaxValue = DefaultComparisonPrecisionMaxValue

        UpdateInputFormat()
        UpdateLabelRange()
        UpdateLabelUnit()
        UpdateInputText()
        UpdateDropdown()

        ' Enter runs validation without leaving the field.
        CType(TextInput.Properties, RepositoryItemTextEdit).ValidateOnEnterKey = True
        ' Replaces the widths from InitializeComponent with the defaults named in the DefaultValue
        ' attributes, so the designer serialises only widths that differ.
        TableLayoutPanel1.ColumnStyles(0).Width = DefaultLabelWidth
        TableLayoutPanel1.ColumnStyles(1).Width = DefaultSpezCharWidth
        TableLayoutPanel1.ColumnStyles(2).Width = DefaultInputWidth
        TableLayoutPanel1.ColumnStyles(3).Width = DefaultUnitWidth
        TableLayoutPanel1.ColumnStyles(4).Width = DefaultRangeWidth

        ' Overrides the Single cell borders set in InitializeComponent.
        TableLayoutPanel1.CellBorderStyle = DefaultCellBorderstyle

        LabelForTextInput.Visible = DefaultLabelVisibility
        TextInput.Visible = DefaultInputVisibility
        LabelUnit.Visible = DefaultUnitVisibility
        LabelRange.Visible = DefaultRangeVisibility
        LabelComment.Visible = DefaultCommentVisibility

        TextInput.ShowToolTips = DefaultShowToolTips
        TextInput.ToolTipIconType = DefaultToolTipIconType

        ' The first four handlers are removed again in Dispose.
        AddHandler TextInput.KeyDown, AddressOf TextInputBox_KeyDown
        AddHandler TextInput.Validating, AddressOf TextInputBox_Validating
        AddHandler TextInput.Validated, AddressOf TextInputBox_Validated
        AddHandler TextInput.MouseUp, AddressOf TextInputBox_Up
        AddHandler TextInput.SelectedValueChanged, AddressOf Me.TextInputBox_SelectedIndexChanged

    End Sub

#End Region

#Region "Eigenschaften"

#Region "Default-Werte"

    Private Const DefaultUnit As clsUnits.eUnit = CType(-1, clsUnits.eUnit)
    Private Const DefaultMetric As String = "DE_lps"
    Private Const DefaultLabelWidth As Integer = 75
    Private Const DefaultSpezCharWidth As Integer = 5
    Private Const DefaultInputWidth As Integer = 80
    Private Const DefaultUnitWidth As Integer = 50
    Private Const DefaultRangeWidth As Integer = 75
    Private Const DefaultLabelVisibility As Boolean = True
    Private Const DefaultInputVisibility As Boolean = True
    Private Const DefaultUnitVisibility As Boolean = True
    Private Const DefaultRangeVisibility As Boolean = True
    Private Const DefaultCommentVisibility As Boolean = False
    Private Const DefaultMinValue As Double = Double.NegativeInfinity
    Private Const DefaultMaxValue As Double = Double.PositiveInfinity
    Private Const DefaultZeroAllowed As Boolean = False
    Private Const DefaultLowerBoundIsIncluded As Boolean = True
    Private Const DefaultUpperBoundIsIncluded As Boolean = True
    Private Const DefaultCustomRangeFormat As String = ""
    Private Const DefaultErrorTextID As String = ""
    Private Const DefaultMustBeValid As Boolean = True
    Private Const DefaultIsOptional As Boolean = False
    Private Const DefaultIsEmpty As Boolean = False
    Private Const DefaultInternalValue As Double = 0.0
    Private Const DefaultCustomDecimalPrecision As Integer = -1
    Private Const DefaultShowToolTips As Boolean = True
    Private Const DefaultToolTipIconType As ToolTipIconType = CType(9, ToolTipIconType)
    Private Const DefaultToolTipTitleID As String = ""
    Private Const DefaultToolTipID As String = ""
    Private Const DefaultReadOnly As Boolean = False

    Private Const DefaultComparisonPrecisionMinValue As Double = 0.001
    Private Const DefaultComparisonPrecisionMaxValue As Double = 0.001

    Private Const DefaultShowCommentToolTips As Boolean = False
    Private Const DefaultCellBorderstyle As TableLayoutPanelCellBorderStyle = TableLayoutPanelCellBorderStyle.None

#End Region

#Region "Label"

    ''' <summary>
    ''' Die Eigenschaft gibt an oder setzt den Idfentifier für die Bezeichnung.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt an oder setzt den Idfentifier für die Bezeichnung."), System.ComponentModel.Category("Configuration Label")>
    Public Property LabelID As String
        Get
            Return _LabelID
        End Get
        Set(value As String)
            _LabelID = value
            Translate()
        End Set
    End Property
    Private _LabelID As String = String.Empty

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt BorderStyle für TextInput-control
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt an oder setzt BorderStyle für das TextInput-control."), System.ComponentModel.Category("Appearance")>
    Public Property TextInputBorderStyle As DevExpress.XtraEditors.Controls.BorderStyles
        Get
            Return TextInput.BorderStyle
        End Get
        Set(value As DevExpress.XtraEditors.Controls.BorderStyles)
            TextInput.BorderStyle = value
            Translate()
        End Set
    End Property


    ''' <summary>
    ''' Die Eigenschaft gibt den Bereich an oder setzt diesen, der vor
    ''' dem Eingabefeld zur Verfügung gestellt wird. Die Eigenschaft wird in der Tabelle im Bereich Labels abgespeichert.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt den Bereich an oder setzt diesen, der vor dem Eingabefeld zur Verfügung gestellt wird."),
    System.ComponentModel.Category("Configuration Label"),
    System.ComponentModel.DefaultValue(DefaultLabelWidth)>
    Public Property LabelWidth As Single
        Get
            Return TableLayoutPanel1.ColumnStyles(0).Width
        End Get
        Set(value As Single)
            TableLayoutPanel1.ColumnStyles(0).Width = value
        End Set
    End Property

    ''' <summary>
    ''' Die Eigenschaft schaltet die Sichtbarkeit des Labels ein bzw. aus.
    ''' Die Position des Eingabefelds ist von dieser Eigenschaft nicht berührt. Verwenden Sie 'LabelWidth' um die Position zu verändern.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Die Eigenschaft schaltet die Sichtbarkeit des Labels ein bzw. aus. Die Position des Eingabefelds ist von dieser Eigenschaft nicht berührt. Verwenden Sie 'LabelWidth' um die Position zu verändern."),
    System.ComponentModel.Category("Configuration Label"),
    System.ComponentModel.DefaultValue(DefaultLabelVisibility)>
    Public Property LabelIsVisible As Boolean
        Get
            Return LabelForTextInput.Visible
        End Get
        Set(value As Boolean)
            LabelForTextInput.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt den Abstand des Labels
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gets or sets labels margin; usefull for e.g. subscripted character"), System.ComponentModel.Category("Appearance")>
    Public Property LabelMargin As System.Windows.Forms.Padding
        Get
            Return LabelForTextInput.Margin
        End Get
        Set(value As System.Windows.Forms.Padding)
            LabelForTextInput.Margin = value
            Translate()
        End Set
    End Property
    ''' <summary>
    ''' Aufgerufen nach Klick in Labelbereich
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LabelForTextInput_Click(sender As Object, e As EventArgs) Handles LabelForTextInput.Click
        ' Raised with this control as sender, not the inner label.
        RaiseEvent LabelClick(Me, e)
    End Sub
    Public Event LabelClick As EventHandler

#End Region

#Region "Unit der Einheit"

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt die Einheit.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt die Einheit."), System.ComponentModel.Category("Configuration Unit"),
    System.ComponentModel.DefaultValue(DefaultUnit)>
    Public Property Unit As clsUnits.eUnit
        Get
            Return _Unit
        End Get
        Set(value As clsUnits.eUnit)
            _Unit = value
            ' In the development environment only the field is set. Label, range, mask, text and
            ' dropdown are refreshed only at run time.
            If Not CYSADEX.Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment Then
                UpdateLabelUnit()
                UpdateLabelRange()
                UpdateInputFormat()
                UpdateInputText()
                UpdateDropdown()
            End If
        End Set
    End Property
    Private _Unit As clsUnits.eUnit

    ''' <summary>
    ''' Die Eigenschaft gibt den Bereich an oder setzt diesen, der vor
    ''' dem Eingabefeld aufgenommen wird. Die Eigenschaft wird in der Tabelle im Bereich UnitLabels abgespeichert.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt den Bereich an oder setzt diesen, der vor dem Eingabefeld zur Verfügung gestellt wird."),
     System.ComponentModel.Category("Configuration Unit"),
     System.ComponentModel.DefaultValue(DefaultUnitWidth)>
    Public Property UnitWidth As Single
        Get
            Return TableLayoutPanel1.ColumnStyles(3).Width
        End Get
        Set(value As Single)
            TableLayoutPanel1.ColumnStyles(3).Width = value
        End Set
    End Property

    ''' <summary>
    ''' Die Eigenschaft schaltet die Sichtbarkeit des Labels ein bzw. aus.
    ''' Die Position des Eingabefelds ist von dieser Eigenschaft nicht berührt. Verwenden Sie 'LabelWidth' um die Position zu verändern.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Die Eigenschaft schaltet die Sichtbarkeit des Labels ein bzw. aus. Die Position des Eingabefelds ist von dieser Eigenschaft nicht berührt. Verwenden Sie 'LabelWidth' um die Position zu verändern."),
     System.ComponentModel.Category("Configuration Unit"),
     System.ComponentModel.DefaultValue(DefaultUnitVisibility)>
    Public Property UnitIsVisible As Boolean
        Get
            Return LabelUnit.Visible
        End Get
        Set(value As Boolean)
            LabelUnit.Visible = value
        End Set
    End Property

#End Region

#Region "Eigenschaften TextInput"

    ''' <summary>
    ''' Die Eigenschaft gibt die Breite des Eingabefeldes an oder setzt diese. Die Eigenschaft wird in der Tabelle im Bereich Configuration abgespeichert.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt die Breite des Eingabefeldes."),
     System.ComponentModel.Category("Configuration TextInput"),
     System.ComponentModel.DefaultValue(DefaultInputWidth)>
    Public Property InputWidth As Single
        Get
            Return TableLayoutPanel1.ColumnStyles(2).Width
        End Get
        Set(value As Single)
            TableLayoutPanel1.ColumnStyles(2).Width = value
        End Set
    End Property

    ''' <summary>
    ''' Die Eigenschaft überschreibt die Genauigkeit, die im Einheitensystem definiert ist.
    ''' Es können Werte zwischen 1 und 4 angegeben werden. Zum Zurücksetzen den Wert -1 verwenden.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Überschreibt die Genauigkeit, die im Einheitensystem definiert ist."), System.ComponentModel.Category("Configuration TextInput"),
    System.ComponentModel.DefaultValue(DefaultCustomDecimalPrecision)>
    Public Property CustomDecimalPrecision As Integer
        Get
            Return _CustomDecimalPrecision
        End Get
        Set(value As Integer)
            _CustomDecimalPrecision = value
            UpdateInputFormat()
            UpdateLabelRange()
        End Set
    End Property
    Private _CustomDecimalPrecision As Integer

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt, ob auch kein Wert angegeben werden kann.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt, ob auch kein Wert angegeben werden kann."),
    System.ComponentModel.Category("Configuration TextInput"),
    System.ComponentModel.DefaultValue(False)>
    Public Property IsOptional As Boolean
        Get
            Return _IsOptional
        End Get
        Set(value As Boolean)
            _IsOptional = value
            UpdateInputFormat()
        End Set
    End Property
    Private _IsOptional As Boolean

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt, ob kein Wert angegeben ist.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt, ob auch kein Wert angegeben werden kann."),
    System.ComponentModel.Category("Configuration TextInput"),
    System.ComponentModel.DefaultValue(False)>
    Public Property IsEmpty As Boolean
        Get
            ' Reads the editor, not InternalValue.
            Return TextInput.EditValue Is Nothing
        End Get
        Set(value As Boolean)
            ' Non-optional controls ignore this setter. Setting False on an empty field puts 0
            ' into it.
            If Me.IsOptional Then
                If value Then
                    TextInput.EditValue = Nothing
                    Me._InternalValue = Double.NaN
                ElseIf Not value AndAlso TextInput.EditValue Is Nothing Then
                    TextInput.EditValue = ConvertSI2UI(0.0)
                    _InternalValue = 0.0
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt den Text der angezeigt werden soll, wenn kein Wert angegeben ist. (Z. B. 'Keine Angabe' oder 'k.A.')
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt den Text der angezeigt werden soll, wenn kein Wert angegeben ist. (Z. B. 'Keine Angabe' oder 'k.A.')"),
    System.ComponentModel.Category("Configuration TextInput"),
    System.ComponentModel.DefaultValue(" ")>
    Public Property NoValueProvidedText As String
        Get
            Return TextInput.Properties.NullValuePrompt
        End Get
        Set(value As String)
            ' An empty string is stored as a single space. ParseInput and TextInputBox_Validated
            ' compare the text against this prompt.
            If value = String.Empty Then value = " "
            TextInput.Properties.NullValuePrompt = value
            TextInput.Properties.NullText = value
        End Set
    End Property

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt, ob die Eingabe geändert werden darf.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt, ob die Eingabe geändert werden darf."),
    System.ComponentModel.Category("Configuration TextInput"),
    System.ComponentModel.DefaultValue(False)>
    Public Property IsReadOnly As Boolean
        Get
            Return TextInput.Properties.ReadOnly
        End Get
        Set(value As Boolean)
            TextInput.Properties.ReadOnly = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets an array of standard values to be displayed as DropDown.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Configuration TextInput"),
     System.ComponentModel.Description("Gets or sets an array of standard values to be displayed as DropDown.")>
    Public Property StandardValues As Double()
        Get
            Return _StandardValues
        End Get
        Set(value As Double())
            _StandardValues = value
            UpdateDropdown()
        End Set
    End Property
    Private _StandardValues As Double()

    ''' <summary>
    ''' Determines if only standard values can be selected rather than allowing text input.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Configuration TextInput"),
     System.ComponentModel.Description("Determines if only standard values can be selected rather than allowing text input.")>
    Public Property StandardValuesExclusive As Boolean
        Get
            Return _StandardValuesExclusive
        End Get
        Set(value As Boolean)
            _StandardValuesExclusive = value
            UpdateDropdown()
        End Set
    End Property
    Private _StandardValuesExclusive As Boolean

#End Region

#Region "Eigenschaften Range"

    ''' <summary>
    ''' Die aktuell benutzte Vergleich-Genauigkeit für min-Wert.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Die aktuell benutzte Vergleich-Genauigkeit für min-Wert"), System.ComponentModel.Category("Configuration Range"),
    System.ComponentModel.DefaultValue(DefaultComparisonPrecisionMinValue)>
    Public Property ComparisonPrecisionMinValue As Double
        Get
            Return _ComparisonPrecisionMinValue
        End Get
        Set(value As Double)
            ' Used as the tolerance when the input is compared with MinValue in SI.
            _ComparisonPrecisionMinValue = value
        End Set
    End Property
    Private _ComparisonPrecisionMinValue As Double
    ''' <summary>
    ''' Die aktuell benutzte Vergleich-Genauigkeit für max-Wert.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Die aktuell benutzte Vergleich-Genauigkeit für max-Wert"), System.ComponentModel.Category("Configuration Range"),
    System.ComponentModel.DefaultValue(DefaultComparisonPrecisionMaxValue)>
    Public Property ComparisonPrecisionMaxValue As Double
        Get
            Return _ComparisonPrecisionMaxValue
        End Get
        Set(value As Double)
            _ComparisonPrecisionMaxValue = value
        End Set
    End Property
    Private _ComparisonPrecisionMaxValue As Double

    ''' <summary>
    ''' Die Eigenschaft gibt den miminal zulässigen Wert an oder setzt diesen. Die Eigenschaft wird intern im SI (Symbol) abgespeichert.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt den miminal zulässigen Wert."), System.ComponentModel.Category("Configuration Range"),
    System.ComponentModel.DefaultValue(DefaultMinValue)>
    Public Property MinValue As Double
        Get
            Return _MinValue
        End Get
        Set(value As Double)

            ' NaN means no lower bound and is stored as negative infinity. The value is in SI.
            ' Only the range label is refreshed; the shown text is not clamped again.
            If Double.IsNaN(value) Then _MinValue = Double.NegativeInfinity Else _MinValue = value
            UpdateLabelRange()
        End Set
    End Property
    Private _MinValue As Double

    ''' <summary>
    ''' Die Eigenschaft gibt den maximal zulässigen Wert an oder setzt diesen. Die Eigenschaft wird intern im SI (Symbol) abgespeichert.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt den maximal zulässigen Wert."), System.ComponentModel.Category("Configuration Range"),
    System.ComponentModel.DefaultValue(DefaultMaxValue)>
    Public Property MaxValue As Double
        Get
            Return _MaxValue
        End Get
        Set(value As Double)
            ' NaN means no upper bound and is stored as positive infinity, in SI.
            If Double.IsNaN(value) Then _MaxValue = Double.PositiveInfinity Else _MaxValue = value
            UpdateLabelRange()
        End Set
    End Property
    Private _MaxValue As Double

    ''' <summary>
    ''' Die Eigenschaft gibt an oder setzt an, ob 0 als zusätzlicher Wert erlaubt ist.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt an, ob 0 als zusätzlicher Wert erlaubgt ist."), System.ComponentModel.Category("Configuration Range"),
    System.ComponentModel.DefaultValue(DefaultZeroAllowed)>
    Public Property ZeroAllowed As Boolean
        Get
            Return _ZeroAllowed
        End Get
        Set(value As Boolean)
            _ZeroAllowed = value
            UpdateLabelRange()
        End Set
    End Property
    Private _ZeroAllowed As Boolean

    ''' <summary>
    ''' Die Eigenschaft gibt an, ob die gerundeten Grenzen auf den größeren bzw. kleineren Wert gesetzt werden sollen.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt an ob die gerundeten Grenzen auf den kleineren Wert gesetzt werden sollen."),
    System.ComponentModel.Category("Configuration Range")>
    Public Property ExtendedRangeMin As Boolean?
        Get
            Return _ExtendedRangeMin
        End Get
        Set(value As Boolean?)
            _ExtendedRangeMin = value
            UpdateLabelRange()
        End Set
    End Property
    Private _ExtendedRangeMin As Boolean?

    ''' <summary>
    ''' Die Eigenschaft gibt an, ob die gerundeten Grenzen auf den größeren bzw. kleineren Wert gesetzt werden sollen.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt an ob die gerundeten Grenzen auf den größeren Wert gesetzt werden sollen."),
    System.ComponentModel.Category("Configuration Range")>
    Public Property ExtendedRangeMax As Boolean?
        Get
            Return _ExtendedRangeMax
        End Get
        Set(value As Boolean?)
            _ExtendedRangeMax = value
            UpdateLabelRange()
        End Set
    End Property
    Private _ExtendedRangeMax As Boolean?

    ''' <summary>
    ''' Die Eigenschaft gibt an, ob die untere Grenze selbst zum Interval gehört oder nicht.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Die Eigenschaft gibt an, ob die untere Grenze selbst zum Interval gehört oder nicht."),
    System.ComponentModel.Category("Configuration Range"),
    System.ComponentModel.DefaultValue(DefaultLowerBoundIsIncluded)>
    Public Property LowerBoundIsIncluded As Boolean
        Get
            Return _LowerBoundIsIncluded
        End Get
        Set(value As Boolean)
            _LowerBoundIsIncluded = value
            UpdateLabelRange()
        End Set
    End Property
    Private _LowerBoundIsIncluded As Boolean

    ''' <summary>
    ''' Die Eigenschaft gibt an, ob die obere Grenze selbst zum Interval gehört oder nicht.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Die Eigenschaft gibt an, ob die obere Grenze selbst zum Interval gehört oder nicht."),
    System.ComponentModel.Category("Configuration Range"),
    System.ComponentModel.DefaultValue(DefaultUpperBoundIsIncluded)>
    Public Property UpperBoundIsIncluded As Boolean
        Get
            Return _UpperBoundIsIncluded
        End Get
        Set(value As Boolean)
            _UpperBoundIsIncluded = value
            UpdateLabelRange()
        End Set
    End Property
    Private _UpperBoundIsIncluded As Boolean

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt den benutzerdefinierten Format-String (nur wenn CustomDecimalPrecision > 0, ansonsten Default).
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt den benutzerdefinierten Format-String (e.g. '[{0}…{1}]')."), System.ComponentModel.Category("Configuration Range")>
    Public ReadOnly Property CustomRangeFormat As String
        Get
            Dim sResult As String
            ' Example: CustomDecimalPrecision 2 gives "({0:0.00}…{1:0.00})". Values of 0 or -1
            ' give the empty default.
            If CustomDecimalPrecision > 0 Then
                sResult = "({0:0." & New String("0"c, CustomDecimalPrecision) & "}" & "…" & "{1:0." & New String("0"c, CustomDecimalPrecision) & "})"
            Else
                sResult = DefaultCustomRangeFormat
            End If

            Return sResult

        End Get
    End Property
    Private _CustomRangeFormat As String

    ''' <summary>
    ''' Die Eigenschaft gibt den Format-String für den Range an.
    ''' Benutzerdefiniert falls CustomDecimalPrecision definiert ist ansonsten DefaultRangeFormat.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt den Format-String für den Range. Benutzerdefiniert falls CustomDecimalPrecision definiert ist ansonsten DefaultRangeFormat."),
    System.ComponentModel.Category("Configuration Range")>
    Public ReadOnly Property RangeFormat As String
        Get
            ' Precision 0 falls back to the unit's range format.
            If CustomDecimalPrecision > 0 Then
                Return CustomRangeFormat
            Else
                Return DefaultRangeFormat
            End If
        End Get
    End Property

    ''' <summary>
    ''' Die Eigenschaft gibt den in clsUnits für die Einheit hinterlegte Standard Format-String.
    ''' Benutzerdefiniert falls CustomDecimalPrecision definiert ist ansonsten DefaultRangeFormat.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt den in clsUnits für die Einheit hinterlegte Standard Format-String."),
    System.ComponentModel.Category("Configuration Range")>
    Public ReadOnly Property DefaultRangeFormat As String
        Get
            Dim objClsUnit As New clsUnits(GetCurrentMetric)
            Return objClsUnit.InputRangeFormat(_Unit)
        End Get
    End Property

    ''' <summary>
    ''' Die Eigenschaft gibt die Breite der Rangebeschriftung an oder setzt diese. Die Eigenschaft wird in der Tabelle im Bereich Configuration abgespeichert.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt die Breite der Rangebeschriftung an oder setzt diese."),
     System.ComponentModel.Category("Configuration Range"),
     System.ComponentModel.DefaultValue(DefaultRangeWidth)>
    Public Property RangeWidth As Single
        Get
            Return TableLayoutPanel1.ColumnStyles(4).Width
        End Get
        Set(value As Single)
            TableLayoutPanel1.ColumnStyles(4).Width = value
        End Set
    End Property

    ''' <summary>
    ''' Die Eigenschaft schaltet die Sichtbarkeit der Rangebeschriftung ein bzw. aus.
    ''' Die Position des Eingabefelds ist von dieser Eigenschaft nicht berührt. Verwenden Sie 'LabelWidth' um die Position zu verändern.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Die Eigenschaft schaltet die Sichtbarkeit der Rangebeschriftung ein bzw. aus. Die Position des Eingabefelds ist von dieser Eigenschaft nicht berührt. Verwenden Sie 'LabelWidth' um die Position zu verändern."),
    System.ComponentModel.Category("Configuration Range"),
    System.ComponentModel.DefaultValue(DefaultRangeVisibility)>
    Public Property RangeIsVisible As Boolean
        Get
            Return _rememberVisibilityOfRange
        End Get
        Set(value As Boolean)
            ' Stored separately because LabelRange.Visible is forced off while disabled. The wish
            ' is applied to the label only while enabled.
            _rememberVisibilityOfRange = value
            If Me.Enabled Then
                LabelRange.Visible = value
            End If
        End Set
    End Property
    Private _rememberVisibilityOfRange As Boolean = True

    ''' <summary>
    ''' Overloads only hides Control.Enabled, which is not overridable. Setting Enabled through a
    ''' Control reference skips the range-label handling below.
    ''' </summary>
    Overloads Property Enabled As Boolean
        Get
            Return MyBase.Enabled
        End Get

        Set(value As Boolean)
            If MyBase.Enabled = value Then Return
            ' The range label is hidden while the control is disabled and restored from
            ' RangeIsVisible when it is enabled again.
            LabelRange.Visible = value AndAlso RangeIsVisible
            MyBase.Enabled = value
        End Set
    End Property

    Public Property SpezChar As String
        Get
            Return LabelSpezChar.Text
        End Get
        Set(value As String)
            LabelSpezChar.Text = value
        End Set
    End Property

#End Region

#Region "Kommentar"

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt den Kommentar-Identifier. Die Eigenschaft wird in der Datenbank abgespeichert.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt den Kommentar-Identifier."),
    System.ComponentModel.Category("Configuration Comment")>
    Public Property CommentID As String
        Get
            Return _CommentID
        End Get
        Set(value As String)
            _CommentID = value
            Translate()
        End Set
    End Property
    Private _CommentID As String = String.Empty

    ''' <summary>
    ''' Die Eigenschaft schaltet die Sichtbarkeit des Kommentares ein bzw. aus. Die Position des Eingabefelds ist von dieser Eigenschaft nicht berührt.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Die Eigenschaft schaltet die Sichtbarkeit des Kommentares ein bzw. aus. Die Position des Eingabefelds ist von dieser Eigenschaft nicht berührt. Verwenden Sie 'LabelWidth' um die Position zu verändern."),
    System.ComponentModel.Category("Configuration Comment"),
    System.ComponentModel.DefaultValue(False)>
    Public Property CommentIsVisible As Boolean
        Get
            Return LabelComment.Visible
        End Get
        Set(value As Boolean)
            LabelComment.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt den Tootltip Title für den Kommentar
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Die Eigenschaft gibt oder setzt den Tootltip Title für den Kommentar"),
    System.ComponentModel.Category("Configuration Comment"),
    System.ComponentModel.DefaultValue("")>
    Public Property CommentToolTipTitle As String
        Get
            Return LabelComment.ToolTipTitle
        End Get
        Set(value As String)
            LabelComment.ToolTipTitle = value
        End Set
    End Property

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt den Tootltip text für den Kommentar
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Die Eigenschaft gibt oder setzt den Tootltip text für den Kommentar"),
    System.ComponentModel.Category("Configuration Comment"),
    System.ComponentModel.DefaultValue("")>
    Public Property CommentToolTip As String
        Get
            Return LabelComment.ToolTip
        End Get
        Set(value As String)
            LabelComment.ToolTip = value
        End Set
    End Property

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt, ob der Kommentar toolTip angezeigt werden soll oder nicht.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt, ob der Kommentar toolTip angezeigt werden soll oder nicht."),
    System.ComponentModel.Category("Configuration Comment"),
    System.ComponentModel.DefaultValue(DefaultShowCommentToolTips)>
    Public Property CommentShowToolTips As Boolean
        Get
            Return LabelComment.ShowToolTips
        End Get
        Set(value As Boolean)
            LabelComment.ShowToolTips = value
        End Set
    End Property

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt type des Tootltip-Icons für den Kommentar
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt type des Tootltip-Icons für den Kommentar"),
    System.ComponentModel.Category("Configuration Comment"),
    System.ComponentModel.DefaultValue(DefaultToolTipIconType)>
    Public Property CommentToolTipType As ToolTipIconType
        Get
            Return LabelComment.ToolTipIconType
        End Get
        Set(value As ToolTipIconType)
            LabelComment.ToolTipIconType = value
        End Set
    End Property

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt das image für den Kommentar
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt das Image für den Kommentar"),
    System.ComponentModel.Category("Configuration Comment")>
    Public Property CommentImage As Image
        Get
            Return LabelComment.Appearance.Image
        End Get
        Set(value As Image)
            LabelComment.Appearance.Image = value
        End Set
    End Property

    ''' <summary>
    ''' Gibt oder setzt das alignment für das Kommentar-Image
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt das alignment für das Kommentar-Image"),
    System.ComponentModel.Category("Configuration Comment"),
    System.ComponentModel.DefaultValue(16)>
    Public Property CommentImageAlignment As ContentAlignment
        Get
            Return LabelComment.Appearance.ImageAlign
        End Get
        Set(value As ContentAlignment)
            LabelComment.Appearance.ImageAlign = value
        End Set
    End Property
#End Region

#Region "ToolTips"

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt, ob der ToolTip angezeigt werden soll oder nicht.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt, ob die Eingabe geändert werden darf."),
    System.ComponentModel.Category("Configuration ToolTips"),
    System.ComponentModel.DefaultValue(DefaultShowToolTips)>
    Public Property ShowToolTips As Boolean
        Get
            Return TextInput.ShowToolTips
        End Get
        Set(value As Boolean)
            TextInput.ShowToolTips = value
        End Set
    End Property

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt type des Tootltip-Icons
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt den Icon-Typ für den Tooltip."),
    System.ComponentModel.Category("Configuration ToolTips"),
    System.ComponentModel.DefaultValue(DefaultToolTipIconType)>
    Public Property ToolTipIcon As ToolTipIconType
        Get
            Return TextInput.ToolTipIconType
        End Get
        Set(value As ToolTipIconType)
            TextInput.ToolTipIconType = value
        End Set
    End Property

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt den Tootltip Titel. Die Eigenschaft wird als Identifier in der Datenbank abgespeichert.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt den Identifier für den Tootltip Titel."),
    System.ComponentModel.Category("Configuration ToolTips"),
    System.ComponentModel.DefaultValue(DefaultToolTipTitleID)>
    Public Property ToolTipTitleID As String
        Get
            Return _ToolTipTitleID
        End Get
        Set(value As String)
            _ToolTipTitleID = value
            Translate()
        End Set
    End Property
    Private _ToolTipTitleID As String

    ''' <summary>
    ''' Die Eigenschaft gibt oder seft den Tootltip Text. Die Eigenschaft wird als Identifier in der Datenbank abgespeichert.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt den Identifier für den Tootltip Text."),
    System.ComponentModel.Category("Configuration ToolTips"),
    System.ComponentModel.DefaultValue(DefaultToolTipID)>
    Public Property ToolTipID As String
        Get
            Return _ToolTipID
        End Get
        Set(value As String)
            _ToolTipID = value
            Translate()
        End Set
    End Property
    Private _ToolTipID As String = String.Empty

#End Region

#Region "Eigenschaft Fehlerprovider"

    Private _errorProvider As DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt den Fehlertext, der angezeigt werden soll, wenn eine unglültige Eingabe getätigt wurde.
    ''' Die Eigenschaft wird als Identifier in der Datenbank abgespeichert.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt den Fehlertext, der angezeigt werden soll, wenn eine unglültige Eingabe getätigt wurde."),
    System.ComponentModel.Category("Configuration ErrorProvider"),
    System.ComponentModel.DefaultValue(DefaultErrorTextID)>
    Public Property ErrorTextID As String
        Get
            Return _ErrorTextID
        End Get
        Set(value As String)
            _ErrorTextID = value
        End Set
    End Property
    Private _ErrorTextID As String = String.Empty

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt die Fehlerart.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt die Fehlerart."),
    System.ComponentModel.Category("Configuration ErrorProvider"),
    System.ComponentModel.DefaultValue(DefaultMustBeValid)>
    Public Property MustBeValid As Boolean
        Get
            Return _MustBeValid
        End Get
        Set(value As Boolean)
            _MustBeValid = value
        End Set
    End Property
    Private _MustBeValid As Boolean

#End Region

#Region "Eigenschaft Wert"

    ''' <summary>
    ''' Private Variable für den SI Wert
    ''' </summary>
    ''' <remarks></remarks>
    Private _InternalValue As Double

    ''' <summary>
    ''' Die Eigenschaft gibt oder setzt den Wert. Die Eigenschaft wird intern im SI (Symbol) abgespeichert.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt oder setzt den Wert."),
    System.ComponentModel.Category("Configuration TextInput"),
    System.ComponentModel.DefaultValue(DefaultInternalValue)>
    Public Property InternalValue As Double
        Get
            Return _InternalValue
        End Get
        Set(value As Double)
            ' The SI value is stored as given. It is not range-checked or rounded here.
            _InternalValue = value
            ' The call is marshalled to the UI thread only once a handle exists. UpdateInputText
            ' must run before UpdateInputFormat: for an optional NaN value, EditValue has to be
            ' cleared before the mask is chosen.
            If Me.InvokeRequired AndAlso Me.IsHandleCreated Then
                Me.Invoke(Sub() UpdateInputText())
                Me.Invoke(Sub() UpdateInputFormat())
            Else
                UpdateInputText()
                UpdateInputFormat()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Die Eigenschaft gibt den Wert aktuell eingegebenen Wert im SI System. Wichtig für die Validierung.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Gibt den Wert aktuell eingegebenen Wert im SI System. Wichtig für die Validierung."),
    System.ComponentModel.Category("Configuration TextInput")>
    Public ReadOnly Property EditValueAsInternalUnit As Double
        Get
            Dim dblResult As Double = Double.NaN

            Try
                ' Returns NaN for an empty editor or any conversion failure. The validation treats
                ' NaN as empty only for optional fields.
                If TextInput.EditValue Is Nothing Then
                    dblResult = Double.NaN
                Else
                    dblResult = GetInputAsSI()
                End If
            Catch ex As Exception
                dblResult = Double.NaN
            End Try

            Return dblResult
        End Get
    End Property

    <System.ComponentModel.Description("Der aktuell angezeigte Tooltip Text."),
    System.ComponentModel.Category("Configuration TextInput")>
    Public Property Tooltip As String
        Get
            Return TextInput.ToolTip
        End Get
        Set(value As String)
            TextInput.ToolTip = value
        End Set
    End Property

    ''' <summary>
    ''' Wenn gesetzt: Validierung während des Tippens des Textes
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Validierung während der Texteingabe wenn gesetzt"),
     System.ComponentModel.Category("Configuration TextInput"),
     System.ComponentModel.DefaultValue(False)>
    Public Property ValidateWhenTextChanged As Boolean
        Get
            Return _ValidateWhenTextChanged
        End Get
        Set(value As Boolean)
            _ValidateWhenTextChanged = value
        End Set
    End Property
    Private _ValidateWhenTextChanged As Boolean = False

    ''' <summary>
    ''' Die Eigenschaft gibt die ID des Controls. Die Eigenschaft wird in der Datenbank abgespeichert.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("ID des Controls, wird gesetzt nach der Initialisierung"),
    System.ComponentModel.Category("Initialisierung"),
    System.ComponentModel.DefaultValue(False),
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ID As Guid
        Get
            Return _ID
        End Get
        Set(value As Guid)
            ' The constructor assigns a new Guid to each instance.
            ' DesignerSerializationVisibility.Hidden keeps it out of designer code, so a fixed ID
            ' must be set at run time.
            _ID = value
        End Set
    End Property
    Private _ID As Guid

#End Region

#Region "ErrorProvider"

    Public ReadOnly Property HasErrors As Boolean
        Get
            ' True from a failed validation until a later one passes and clears the provider.
            Return _errorProvider.HasErrors
        End Get
    End Property

#End Region

#Region "Formating der Unit des Labors"

    ''' <summary>
    ''' Die Eigenschaft zeigt die Einheit, die mit der Unit verküpft ist. Die Eigenschaft ist schreibgeschützt.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Die Eigenschaft zeigt die Einheit, die mit der Unit verküpft ist. Die Eigenschaft ist schreibgeschützt."),
    System.ComponentModel.Category("Configuration Formating")>
    Public ReadOnly Property UnitString As String
        Get
            ' A new clsUnits is created on every read, so a changed system of units is picked up
            ' on the next read.
            Dim objClsUnits As New clsUnits(Me.GetCurrentMetric())
            Return objClsUnits.Unit(_Unit)

        End Get
    End Property

    ''' <summary>
    ''' Die Eigenschaft zeigt die Anzahl Nachkommastellen, die mit der Unit verküpft ist. Die Eigenschaft ist schreibgeschützt.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Die Eigenschaft zeigt die Anzahl Nachkommastellen, die mit der Unit verküpft ist. Die Eigenschaft ist schreibgeschützt."),
    System.ComponentModel.Category("Configuration Formating")>
    Public ReadOnly Property DecimalPlaces As Integer
        Get
            ' -1 means the unit system's precision is used. Any other value, including 0,
            ' overrides it.
            If _CustomDecimalPrecision = -1 Then
                Dim objClsUnits As New clsUnits(Me.GetCurrentMetric())
                Return objClsUnits.Precision(_Unit)
            Else Return _CustomDecimalPrecision
            End If
        End Get
    End Property

    ''' <summary>
    ''' Die Eigenschaft zeigt den Umrechnungs-Faktor, der mit der Unit verküpft ist. 
    ''' Die Eigenschaft ist schreibgeschützt und wird für den Direkt-Export des JSON Datei benötigt
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property Factor As Double
        Get
            Dim objClsUnits As New clsUnits(Me.GetCurrentMetric())
            Return objClsUnits.Factor(_Unit)
        End Get
    End Property

    ''' <summary>
    ''' Die Eigenschaft zeigt den Umrechnungs-Offset, der mit der Unit verküpft ist. 
    ''' Die Eigenschaft ist schreibgeschützt und wird für den Direkt-Export des JSON Datei benötigt
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property Offset As Double
        Get
            Dim objClsUnits As New clsUnits(Me.GetCurrentMetric())
            Return objClsUnits.Offset(_Unit)
        End Get
    End Property

    ''' <summary>
    ''' Die Eigenschaft zeigt den Format-String, der mit der Unit verküpft ist. Die Eigenschaft ist schreibgeschützt.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Die Eigenschaft zeigt den Format-String, der mit der Unit verküpft ist. Die Eigenschaft ist schreibgeschützt."),
    System.ComponentModel.Category("Configuration Formating")>
    Public ReadOnly Property Format As String
        Get
            Dim objClsUnits As New clsUnits(Me.GetCurrentMetric())
            Return objClsUnits.Format(_Unit, DecimalPlaces)
        End Get
    End Property
    Private Function GetCurrentMetric() As String
        Dim systemOfUnits As String = DefaultMetric
        ' Any exception from the locator or the settings service falls back to DefaultMetric.
        Try
            systemOfUnits = ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut
        Catch ex As Exception
            systemOfUnits = DefaultMetric
        End Try
        Return systemOfUnits
    End Function
#End Region

#End Region

#Region "Validierung der Eingabefelder"

    ''' <summary>
    ''' Handlers of this control's own Validating event read InternalValue. During the base call it
    ''' holds the value typed so far, converted to SI. Afterwards the stored value is put back, so
    ''' _InternalValue is only changed in TextInputBox_Validated.
    ''' </summary>
    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        Dim dblInternalValueSave = _InternalValue
        _InternalValue = GetInputAsSI()
        MyBase.OnValidating(e)
        ' The stored value is restored whatever the handlers did with e.Cancel, so rejected input
        ' never reaches _InternalValue from here.
        _InternalValue = dblInternalValueSave
    End Sub

    ''' <summary>
    ''' The control's Validated event is raised from TextInputBox_Validated through
    ''' MyBase.OnValidated instead, after the new value has been stored.
    ''' </summary>
    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
        'do not execute the base behavior (calls dispose)
    End Sub

    Private Sub TextInputBox_Validating(Sender As Object, e As System.ComponentModel.CancelEventArgs)

        ' Hidden instances always pass. Cancel stays as received, and no error is set or cleared.
        If Not Visible Then Return

        ' This message applies when parsing or conversion throws. Once the range check has run,
        ' the range message replaces it.
        Dim sResult As String = Translate("Invalid value input")

        Try
            Dim dblInputValue As Double = Me.EditValueAsInternalUnit

            ' An empty optional field passes regardless of MinValue, MaxValue and ZeroAllowed.
            If IsOptional AndAlso Double.IsNaN(dblInputValue) Then
                e.Cancel = False
            Else

                Dim dblLowerValue As Boolean

                ' Bounds and input are both compared in SI. ComparisonPrecisionMinValue is passed
                ' to the comparison as its tolerance, so it is in SI units as well.
                If _LowerBoundIsIncluded Then
                    dblLowerValue = _MinValue.IsLowerOrEqual(dblInputValue, Me.ComparisonPrecisionMinValue)
                Else
                    dblLowerValue = _MinValue.IsLower(dblInputValue, Me.ComparisonPrecisionMinValue)
                End If

                Dim dblUpperValue As Boolean

                If _UpperBoundIsIncluded Then
                    dblUpperValue = _MaxValue.IsGreaterOrEqual(dblInputValue, Me.ComparisonPrecisionMaxValue)
                Else
                    dblUpperValue = _MaxValue.IsGreater(dblInputValue, Me.ComparisonPrecisionMaxValue)
                End If

                ' Example: MinValue 1, MaxValue 5, ZeroAllowed True. Then 0 passes, while 0.5 and
                ' 6 fail. Zero is matched exactly, not within the comparison tolerance.
                e.Cancel = Not (dblLowerValue AndAlso dblUpperValue) AndAlso Not ((_ZeroAllowed AndAlso dblInputValue = 0))
                sResult = Translate("Value out of Range")
            End If

        Catch ex As Exception
            ' Any exception counts as a failed check and keeps the "Invalid value input" text.
            e.Cancel = True
        End Try

        'Essentially a repeat of OnValidating, which has no other override support besides this method.
        'OnValidating() only provides a mechanism to override and correct issues as needed within the control
        'itself. This is an additional surface for those who "use" the control.
        Dim bOnValidatingFailed As Boolean = e.Cancel
        ' External Validating handlers run with the same e and see Cancel as the range check left
        ' it. A failed range check was saved just before, so clearing Cancel in a handler cannot
        ' undo it.
        OnValidating(e)

        If e.Cancel = True Or bOnValidatingFailed Then
            Dim eErrorType As ErrorType

            eErrorType = If(_MustBeValid, ErrorType.Critical, ErrorType.Warning)
            ' With MustBeValid False the error shows as a warning and Cancel is reset. Focus can
            ' leave, and TextInputBox_Validated then stores the out-of-range value. With
            ' MustBeValid True focus stays in the field.
            e.Cancel = If(_MustBeValid, True, False)

            ' A custom error text replaces both built-in messages. Empty or whitespace-only IDs
            ' are ignored.
            If Not String.IsNullOrEmpty(ErrorTextID) AndAlso ErrorTextID.Trim <> String.Empty Then
                sResult = Translate(_ErrorTextID)
            End If

            ' HasErrors reads this provider, so it stays True until a later validation passes and
            ' ClearErrors runs.
            _errorProvider.SetError(TextInput, sResult, eErrorType)

        Else
            _errorProvider.ClearErrors()
        End If

    End Sub

    Private Sub TextInputBox_Validated(sender As Object, e As System.EventArgs)

        ' Optional fields treat blank text or the null prompt as empty and store NaN. Otherwise
        ' the parsed input is stored, including a value that only failed a warning-level check.
        If (Me.TextInput.Text.Trim = String.Empty Or Me.TextInput.Text = Me.NoValueProvidedText) And Me.IsOptional Then
            TextInput.EditValue = Nothing
            Me._InternalValue = Double.NaN
        Else
            _InternalValue = GetInputAsSI()
        End If

        ' MyBase bypasses the empty override above, so subscribers of Validated already see the
        ' updated _InternalValue.
        MyBase.OnValidated(e)
    End Sub

    ''' <summary>
    ''' Event während der Texteingabe
    ''' </summary>
    ''' <param name="sender">oblect</param>
    ''' <param name="e">Eventargs</param>
    ''' <remarks></remarks>
    Private Sub TextInput_TextChanged(sender As Object, e As EventArgs) Handles TextInput.TextChanged
        If _ValidateWhenTextChanged Then
            ' DoValidate runs the whole validation chain on every text change, including writes
            ' from UpdateInputText.
            TextInput.DoValidate()
        End If
    End Sub

    ''' <summary>
    ''' Ereignis bei Selection einer Item in Dropdown
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TextInputBox_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Forwarded with the inner editor as sender, not this control.
        RaiseEvent SelectedIndexChanged(sender, e)
    End Sub

    Public Delegate Sub SelectedIndexChangedEventHandler(ByVal Sender As Object, ByVal e As EventArgs)
    Public Event SelectedIndexChanged As SelectedIndexChangedEventHandler

    ''' <summary>
    ''' Parses UI-unit text with the current culture. Thousands separators, a leading sign and
    ''' leading whitespace are allowed; trailing whitespace and exponents are not. In de-DE,
    ''' "1.234,5" gives 1234.5.
    ''' </summary>
    Private Function ParseInput(ByVal text As String) As Double
        Dim result As Double = Double.NaN
        ' For optional fields, empty text or the null prompt means no value and returns NaN.
        If (text.Trim = String.Empty Or text = Me.NoValueProvidedText) And IsOptional Then
            result = Double.NaN
        Else
            Dim flags As NumberStyles = NumberStyles.AllowLeadingSign Or
                        NumberStyles.AllowDecimalPoint Or
                        NumberStyles.AllowThousands Or
                        NumberStyles.AllowLeadingWhite
            If Not Double.TryParse(text, flags, NumberFormatInfo.CurrentInfo, result) Then result = Double.NaN
        End If
        Return result
    End Function

    ''' <summary>
    ''' Reads Text rather than EditValue, so the value is taken as currently typed.
    ''' </summary>
    Private Function GetInputAsSI() As Double
        Return ConvertUI2SI(ParseInput(TextInput.Text))
    End Function

    ''' <summary>
    ''' A mouse-up without a selection ends with nothing selected. A drag selection is kept, and a
    ''' selection covering the whole text is reapplied with SelectAll.
    ''' </summary>
    Private Sub TextInputBox_Up(sender As Object, e As MouseEventArgs)
        Dim orgStartPos As Integer = 0
        Dim orgLength As Integer = 0

        If TextInput.SelectionLength > 0 Then
            orgStartPos = TextInput.SelectionStart
            orgLength = TextInput.SelectionLength
        End If

        ' Clears the selection state before the remembered selection is put back.
        TextInput.SelectAll()
        TextInput.DeselectAll()

        If orgLength > 0 Then
            If TextInput.Text.Length = orgLength Then
                TextInput.SelectAll()
            Else
                TextInput.Select(orgStartPos, orgLength)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Only optional fields get special key handling. Required fields always keep the numeric mask
    ''' set in UpdateInputFormat.
    ''' </summary>
    Private Sub TextInputBox_KeyDown(sender As Object, e As KeyEventArgs)

        If _IsOptional Then
            ' Removing the last character, or deleting the whole selection, empties the value
            ' directly rather than leaving an empty masked text.
            If KeyComandExecutionWillClearInputField(e) Then
                TextInput.EditValue = Nothing
                Me._InternalValue = Double.NaN
                e.Handled = True
            Else
                ' While an optional field is empty its mask is None. Only digit keys and the
                ' keypad decimal key get through. The first of them switches to the numeric mask
                ' before the key reaches the editor. A minus sign or the main-keyboard separator
                ' is suppressed in this state.
                If CType(TextInput.Properties, RepositoryItemPopupBaseAutoSearchEdit).Mask.MaskType = MaskType.None Then
                    If IsValidNumericChar(e) Then
                        CType(TextInput.Properties, RepositoryItemPopupBaseAutoSearchEdit).Mask.MaskType = MaskType.Numeric
                    Else
                        e.SuppressKeyPress = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Matching cases: text "5" with the caret after it and Backspace; text "5" with the caret
    ''' before it and Delete; or Delete with all text selected. An empty text with Delete also
    ''' matches the first case, since both lengths are 0.
    ''' </summary>
    Private Function KeyComandExecutionWillClearInputField(e As KeyEventArgs) As Boolean
        Dim bResult As Boolean = False

        If e.KeyCode = Keys.Delete AndAlso
            TextInput.SelectionStart = 0 AndAlso
            TextInput.SelectionLength = TextInput.Text.Length Then
            bResult = True
        ElseIf e.KeyCode = Keys.Delete AndAlso
            TextInput.SelectionStart = 0 AndAlso
            TextInput.Text.Length = 1 Then
            bResult = True
        ElseIf e.KeyCode = Keys.Back AndAlso
            TextInput.SelectionStart = 1 AndAlso
            TextInput.Text.Length = 1 Then
            bResult = True
        End If
        Return bResult
    End Function

    Private Function IsValidNumericChar(e As KeyEventArgs) As Boolean
        Dim bResult As Boolean = False

        ' KeyData includes modifiers, so Shift or Ctrl with a digit does not match.
        Select Case e.KeyData
            Case Keys.D0, Keys.NumPad0, Keys.D1, Keys.NumPad1, Keys.D2, Keys.NumPad2, Keys.D3, Keys.NumPad3, Keys.D4, Keys.NumPad4, Keys.D5, Keys.NumPad5, Keys.D6, Keys.NumPad6, Keys.D7, Keys.NumPad7, Keys.D8, Keys.NumPad8, Keys.D9, Keys.NumPad9
                bResult = True
            Case Keys.Decimal
                ' The keypad decimal key counts only when the unit shows decimals.
                If Me.DecimalPlaces > 0 Then
                    bResult = True
                Else
                    bResult = False
                End If
            Case Else
                bResult = False
        End Select
        Return bResult
    End Function

    ''' <summary>
    ''' Refreshes after a change of the system of units. The dropdown items are not rebuilt here.
    ''' </summary>
    Public Sub ConvertToUIMetric()
        UpdateLabelRange()
        UpdateLabelUnit()
        UpdateInputFormat()
        UpdateInputText()
    End Sub

#End Region

#Region "Spezielle Updatefunktionen für die Oberfläche"

    ''' <summary>
    ''' Writes InternalValue to the editor, clamped to the rounded bounds and formatted with Format.
    ''' _InternalValue itself is not clamped. With MaxValue 5 and InternalValue 7 the field shows 5
    ''' while InternalValue stays 7, and a later Validated stores the shown number.
    ''' </summary>
    Private Sub UpdateInputText()

        ' An optional field holding NaN shows the null prompt instead of a number.
        If Me.IsOptional AndAlso Double.IsNaN(Me.InternalValue) Then
            TextInput.EditValue = Nothing
            Return
        End If

        ' "inputtext" : es wird immer mit den OBEREN und UNTEREN ganzzahligen Werten gerechnet!
        ' dh bei KannStumpf-Einheiten bedeutet das: wenn der InternalValue geändert wird, springt die EditValue
        '  immer quantisiert (d.h. meist um die Einheit von 5 mm)

        dim dblMaxValue as double = GetRoundedMaxValue(_MaxValue)
        dim dblMinValue as double = GetRoundedMinValue(_MinValue)
        Dim dblValue As Double = Math.Max(Math.Min(dblMaxValue, ConvertSI2UI(_InternalValue)), dblMinValue)
        ' When ZeroAllowed is set, an exact zero escapes the clamp, so 0 is shown even with
        ' MinValue 1.
        If Me.ZeroAllowed AndAlso _InternalValue = 0.0
            dblValue = 0.0
        End If
        ' Writing Text raises TextChanged, which validates at once if ValidateWhenTextChanged is
        ' set.
        TextInput.Text = dblValue.ToString(Format)
    End Sub

    Private Sub UpdateInputFormat()
        Dim objInputProperties As RepositoryItemPopupBaseAutoSearchEdit = CType(TextInput.Properties, RepositoryItemPopupBaseAutoSearchEdit)
        CType(TextInput.Properties, RepositoryItemPopupBaseAutoSearchEdit).DisplayFormat.FormatType = FormatType.Numeric

        ' An empty optional field gets no mask, so it can stay empty and show NoValueProvidedText.
        ' TextInputBox_KeyDown switches to the numeric mask on the first digit.
        If _IsOptional
            If TextInput.EditValue Is Nothing OrElse Double.IsNaN(Me.InternalValue) Then
                objInputProperties.Mask.MaskType = MaskType.None
            Else
                objInputProperties.Mask.MaskType = MaskType.Numeric
            End If
        Else
            objInputProperties.Mask.MaskType = MaskType.Numeric
        End If

        Dim dec As String = ""

        ' Example: DecimalPlaces 2 gives "###,###,##0.00". DecimalPlaces 0 gives "###,###,##0",
        ' with no decimal separator.
        If DecimalPlaces > 0 Then dec = "." & New String("0"c, DecimalPlaces)
        Dim sMask As String = "###,###,##0" & dec

        objInputProperties.Mask.EditMask = sMask
        ' The edit mask is also used to format the text shown outside editing.
        objInputProperties.Mask.UseMaskAsDisplayFormat = True
        objInputProperties.Mask.ShowPlaceHolders = False
    End Sub

    ''' <summary>
    ''' There are four layouts. No bounds gives empty text. Only an upper bound gives "(≤max)". Only
    ''' a lower bound gives "(≥min)". Both bounds use RangeFormat with min and max. ZeroAllowed
    ''' inserts "0, " after the first character. Double.MinValue and Double.MaxValue count as
    ''' unbounded, like the infinities.
    ''' </summary>
    Private Sub UpdateLabelRange()
        Try
            Select Case True
                ' AndAlso binds tighter than OrElse. The text is empty when RangeFormat is Nothing
                ' or when both bounds are unbounded.
                Case RangeFormat Is Nothing OrElse (Double.IsNaN(_MinValue) OrElse Double.IsNegativeInfinity(_MinValue)) AndAlso (Double.IsNaN(_MaxValue) OrElse Double.IsPositiveInfinity(_MaxValue))
                    LabelRange.Text = ""
                Case Double.IsNaN(_MinValue) And Not Double.IsNaN(_MaxValue) OrElse Double.IsNegativeInfinity(_MinValue) And Not Double.IsNaN(_MaxValue) OrElse Double.MinValue = _MinValue And Not Double.IsNaN(_MaxValue)
                    ' Takes the last {…} placeholder of RangeFormat, so the max's number format
                    ' applies. Example: with "({0:0.00}…{1:0.00})" and max 5, an inclusive bound
                    ' gives "(≤5.00)" and an exclusive one "(<5.00)". RangeFormat must contain a
                    ' {…} placeholder here.
                    Dim sMaxRangeFormat As String = String.Format((If(_UpperBoundIsIncluded, "(≤%1)", "(<%1)")).Replace(
                        "%1", RangeFormat.Substring(RangeFormat.LastIndexOf("{"c), RangeFormat.LastIndexOf("}"c) - RangeFormat.LastIndexOf("{"c) + 1)), Me.GetRoundedMinValue(), Me.GetRoundedMaxValue())
                    ' Example: "(≤5.00)" becomes "(0, ≤5.00)".
                    LabelRange.Text = If(_ZeroAllowed, "(0, " & sMaxRangeFormat.Substring(1), sMaxRangeFormat)
                Case Not Double.IsNaN(_MinValue) And Double.IsNaN(_MaxValue) OrElse Not Double.IsNaN(_MinValue) And Double.IsPositiveInfinity(_MaxValue) OrElse Not Double.IsNaN(_MinValue) And Double.MaxValue = _MaxValue
                    ' Same as above but with the first placeholder. Only the min is passed, so
                    ' that placeholder must use index 0. Example: min 1 gives "(≥1.00)".
                    Dim sMinRangeFormat As String = String.Format((If(_LowerBoundIsIncluded, "(≥%1)", "(>%1)")).Replace(
                        "%1", RangeFormat.Substring(RangeFormat.IndexOf("{"c), RangeFormat.IndexOf("}"c) - RangeFormat.IndexOf("{"c) + 1)), Me.GetRoundedMinValue())
                    LabelRange.Text = If(_ZeroAllowed, "(0, " & sMinRangeFormat.Substring(1), sMinRangeFormat)
                Case Else
                    ' Example: min 1 and max 5 give "(1.00…5.00)", or "(0, 1.00…5.00)" with
                    ' ZeroAllowed. Substring(1) drops the first character, so RangeFormat must
                    ' begin with a one-character opening bracket.
                    Dim state As String = String.Format(RangeFormat, Me.GetRoundedMinValue(), Me.GetRoundedMaxValue())
                    LabelRange.Text = If(_ZeroAllowed, "(0, " & state.Substring(1), state)
            End Select

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub UpdateLabelUnit()
        LabelUnit.Text = UnitString
    End Sub

    ''' <summary>
    ''' Wenn der Wert gesetzt wird, müssen die Werte in UI konvertiert werden. True = alter Wert, False = neuer Wert
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    WriteOnly Property bSI2UI() As Boolean
        Set(ByVal value As Boolean)
            ' Also switches ConvertSI2UI to whole-number rounding, which affects the shown text,
            ' the range label and the dropdown. No update runs here, so the change appears on the
            ' next update call.
            _bSI2UI = value
        End Set
    End Property
    Dim _bSI2UI As Boolean = True

    ''' <summary>
    ''' Update kompletten DropDownliste des aktuellen Controls
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateDropdown(Optional bSI2UI As Boolean = True)

        ' Cleared first so that repeated calls do not append the items twice.
        TextInput.Properties.Items.Clear()

        If Not StandardValues Is Nothing AndAlso StandardValues.Count > 0 Then
            ' True: StandardValues are SI and are listed converted to the UI unit. False: they are
            ' listed as given.
            If _bSI2UI Then
                TextInput.Properties.Items.AddRange(Array.ConvertAll(StandardValues, SI2UI))
            Else
                TextInput.Properties.Items.AddRange(StandardValues)
            End If
            ' The combo button is shown only when there are standard values. Exclusive mode blocks
            ' typing, so only list items can be chosen.
            CType(TextInput.Properties, RepositoryItemButtonEdit).Buttons(0).Visible = True
            If StandardValuesExclusive Then
                CType(TextInput.Properties, RepositoryItemButtonEdit).TextEditStyle = TextEditStyles.DisableTextEditor
            Else
                CType(TextInput.Properties, RepositoryItemButtonEdit).TextEditStyle = TextEditStyles.Standard
            End If
        Else
            CType(TextInput.Properties, RepositoryItemButtonEdit).Buttons(0).Visible = False
            CType(TextInput.Properties, RepositoryItemButtonEdit).TextEditStyle = TextEditStyles.Standard
        End If
    End Sub

    Private SI2UI As New Converter(Of Double, Double)(AddressOf ConvertSI2UI)

    ''' <summary>
    ''' At design time a stub converts the value; at run time the conversion service does. With
    ''' _bSI2UI False the result is rounded to a whole number, halves to even: 12.5 gives 12 and
    ''' 13.5 gives 14.
    ''' </summary>
    Private Function ConvertSI2UI(ByVal siValue As Double) As Double

        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return ConvertSI2UIinternalForDesigner(siValue)
        End If

        Dim ret As Double
        Dim sOSUC As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
        If _bSI2UI Then
            ret = sOSUC.ConvertFromSItoUI(siValue, _Unit)
        Else
            ret = Math.Round(sOSUC.ConvertFromSItoUI(siValue, _Unit), 0)
        End If
        Return ret

    End Function
    ''' <summary>
    ''' There is no designer branch here. If the service cannot be resolved or throws, the UI value
    ''' is returned unchanged as SI.
    ''' </summary>
    Private Function ConvertUI2SI(ByVal uiValue As Double) As Double
        Try
            Dim sOSUC As ISystemOfUnitsConversionService = ServiceLocator.Current.GetInstance(Of ISystemOfUnitsConversionService)()
            Return sOSUC.ConvertFromUItoSI(uiValue, _Unit)
        Catch
            Return uiValue
        End Try
    End Function

    Private Function ConvertSI2UIinternalForDesigner(ByVal siValue As Double) As Double
        If Not EnvironmentHelper.InDevelopmentEnvironment Then Throw New NotSupportedException("Diese Fuktion ist 'ausschließlich' für den Designer-Modus gedacht.")

        If (Me.Unit = clsUnits.eUnit.DistanceMeter OrElse Me.Unit = clsUnits.eUnit.AirVelocity OrElse Me.Unit = clsUnits.eUnit.WaterVelocity) Then
            ' Design-time stub: only the three metre units are scaled by 1000, so 0.005 becomes 5.
            ' Other units show the SI number.
            Return siValue * 1000.0
        Else
            Return siValue
        End If
    End Function

    ''' <summary>
    '''  Methode sollte kein Parameter mit übergeben werden, wird der MinValue der Eigenschaft 'MinValue' verwendet,
    '''  ansonsten wird der eigner Wert angegeben, der über die Übergabeparamter optional mitgegeben werden kann.
    '''  Die Informationen zur gerundeten Zeichen befinden sich in der Eigeschaft 'DecimalPlaces'
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRoundedMinValue() As Double
        Return GetRoundedMinValue(_MinValue)
    End Function

    ''' <summary>
    ''' Converts the SI bound to the UI unit and rounds it to DecimalPlaces. ExtendedRangeMin
    ''' Nothing rounds to nearest, True rounds down (widening the range) and False rounds up
    ''' (narrowing it). Example with DecimalPlaces 2 and UI value 1.234: Nothing gives 1.23, True
    ''' gives 1.23, False gives 1.24.
    ''' </summary>
    Public Function GetRoundedMinValue(ByVal minValue As Double) As Double
        Dim ret As Double
        Dim dblValue As Double = ConvertSI2UI(minValue)
        ' Example: DecimalPlaces 2 gives 100, and 0 gives 1, which means whole numbers.
        Dim precision As Integer = CInt(Math.Pow(10, DecimalPlaces))

        If Not _ExtendedRangeMin.HasValue Then
            ' Math.Round rounds halves to even. For 0.125 the steps are 12.5, then 12, then 0.12.
            ret = Math.Round(dblValue * precision) / precision
        ElseIf _ExtendedRangeMin Then
            ret = Math.Floor(dblValue * precision) / precision
        Else
            ret = Math.Ceiling(dblValue * precision) / precision
        End If

        Return ret

    End Function
    ''' <summary>
    '''  Methode sollte kein Parameter mit übergeben werden, wird der MaxValue der Eigenschaft 'MaxValue' verwendet,
    '''  ansonsten wird der eigner Wert angegeben, der über die Übergabeparamter optional mitgegeben werden kann.
    '''  Die Informationen zur gerundeten Zeichen befinden sich in der Eigeschaft 'DecimalPlaces'
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRoundedMaxValue() As Double
        Return GetRoundedMaxValue(_MaxValue)
    End Function
    ''' <summary>
    ''' This mirrors the min version. True rounds up (widening upward) and False rounds down.
    ''' Example with DecimalPlaces 2 and UI value 4.567: Nothing gives 4.57, True gives 4.57, False
    ''' gives 4.56.
    ''' </summary>
    Private Function GetRoundedMaxValue(ByVal maxValue As Double) As Double
        Dim ret As Double
        Dim dblValue As Double = ConvertSI2UI(maxValue)
        Dim precision As Integer = CInt(Math.Pow(10, DecimalPlaces))

        If Not _ExtendedRangeMax.HasValue Then
            ret = Math.Round(dblValue * precision) / precision
        ElseIf _ExtendedRangeMax Then
            ret = Math.Ceiling(dblValue * precision) / precision
        Else
            ret = Math.Floor(dblValue * precision) / precision
        End If

        Return ret

    End Function

#End Region

#Region "Mehrsprachigkeit"

    ''' <summary>
    ''' Refreshes all four translated texts. Each ID setter calls this, so changing one ID
    ''' retranslates all of them.
    ''' </summary>
    Public Sub Translate()
        LabelForTextInput.Text = Translate(_LabelID)
        LabelComment.Text = Translate(_CommentID)
        TextInput.ToolTip = Translate(_ToolTipID)
        TextInput.ToolTipTitle = Translate(_ToolTipTitleID)
    End Sub

    Private Function Translate(textID As String) As String
        Dim textToReturn As String = String.Empty

        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            textToReturn = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(textID)
        Else
            ' In the designer the ID itself is shown, and blank IDs show as empty text.
            textToReturn = If(String.IsNullOrWhiteSpace(textID), String.Empty, textID)
        End If

        Return textToReturn
    End Function

#End Region

    Private Sub TextInput_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextInput.Popup
        'Selected wert markieren
        For Each item In TextInput.Properties.Items
            ' Matching is by string form, so an item is selected only when its ToString equals
            ' that of the edit value. For example, 2.5 does not match "2.50".
            If TextInput.EditValue IsNot Nothing AndAlso item.ToString = TextInput.EditValue.ToString Then
                TextInput.SelectedItem = item
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Event wenn in der Liste ein wert selection wird bearbeite Value
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    Private Sub TextInput_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextInput.SelectedValueChanged
        ' A NaN item in StandardValues acts as "no value". Equals is used because NaN = NaN is
        ' False, while Double.Equals treats NaN as equal to itself.
        If TextInput.SelectedItem IsNot Nothing AndAlso TextInput.SelectedItem.Equals(Double.NaN) Then
            TextInput.EditValue = Nothing
        End If
    End Sub

End Class
