' Displays a computed numeric result as one row of a five-column table layout: a label, a
' comparison sign, the value, its unit and a range label. The constructor resolves the settings
' service and builds the unit helper from the configured system of units. Setting Value redraws
' the row through UpdateResultDisplay. That method clamps the shown number to the unit's lowest
' and highest values and formats it with the unit's precision via Format. In the development
' environment no services are resolved, and text IDs are shown as they stand.
Option Strict On
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms.Controls.txLabel
Imports CYSADEX.Core.Settings.Data
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Tools.Interchange

Public Class ResultControl
    Inherits XtraUserControl

#Region " Field declarations "

    ''' <summary>
    ''' Assigned only through the Unit property, and only outside the development environment, so in
    ''' the designer it keeps its default enum value.
    ''' </summary>
    Private _Unit As clsUnits.eUnit
    Private _LabelID As String = String.Empty
    Private _CommentID As String = String.Empty
    ''' <summary>
    ''' Both stay Nothing in the development environment; settings is set to Nothing explicitly and
    ''' units is never created there.
    ''' </summary>
    Private settings As Settings.ISettingsService
    Private units As clsUnits

#End Region

#Region " default constructor "

    Public Sub New()
        InitializeComponent()
        ' In the development environment (e.g. the designer), resolving services through the
        ' ServiceLocator is skipped.
        If Not Extensions.EnvironmentHelper.InDevelopmentEnvironment Then
            Me.settings = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()

            ' The unit helper is built from the system-of-units shortcut stored in the unit
            ' settings; Unit, Format and UpdateResultDisplay all read through it.
            units = New clsUnits(Me.settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        Else
            Me.settings = Nothing
        End If
        ' Columns 0 to 4 hold label, comparison sign, value, unit and range, in that order; the
        ' width properties below read and write the same column styles.
        Me.TableLayoutPanel1.ColumnStyles(0).Width = ResultControl.DefaultLabelWidth
        Me.TableLayoutPanel1.ColumnStyles(1).Width = ResultControl.DefaultSpezCharWidth
        Me.TableLayoutPanel1.ColumnStyles(2).Width = ResultControl.DefaultInputWidth
        Me.TableLayoutPanel1.ColumnStyles(3).Width = ResultControl.DefaultUnitWidth
        Me.TableLayoutPanel1.ColumnStyles(4).Width = ResultControl.DefaultRangeWidth
    End Sub

#End Region

#Region " member constants "
    ''' <summary>
    ''' The -1 cast matches the DefaultValue(-1) attribute on the Unit property.
    ''' </summary>
    Private Const DefaultUnit As clsUnits.eUnit = CType(-1, clsUnits.eUnit)
    Private Const DefaultMetric As String = "DE_lps"
    ''' <summary>
    ''' Apart from DefaultSpezCharWidth, these widths are also named in DefaultValue attributes, so
    ''' the designer serializes a width only when it differs from the one set in the constructor.
    ''' </summary>
    Private Const DefaultLabelWidth As Integer = 75
    Private Const DefaultSpezCharWidth As Integer = 10
    Private Const DefaultInputWidth As Integer = 50
    Private Const DefaultUnitWidth As Integer = 50
    Private Const DefaultRangeWidth As Integer = 75


#End Region

#Region " Defaults "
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
    Private Const DefaultInternalValue As Double = 0
    Private Const DefaultCustomDecimalPrecision As Integer = -1
    Private Const DefaultShowToolTips As Boolean = True
    Private Const DefaultToolTipIconType As DevExpress.Utils.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
    Private Const DefaultToolTipTitleID As String = ""
    Private Const DefaultToolTipID As String = ""
    Private Const DefaultReadOnly As Boolean = False
    Private Const DefaultComparisonPrecisionMinValue As Double = 0.001
    Private Const DefaultComparisonPrecisionMaxValue As Double = 0.001
    Private Const DefaultShowCommentToolTips As Boolean = False

#End Region

#Region " Properties "

#Region " Label "
    <Description("Gibt an oder setzt den Identifier für die Bezeichnung."), Category("Configuration Label")>
    Public Property LabelID() As String
        Get
            Return Me._LabelID
        End Get
        Set(value As String)
            Me._LabelID = value
            ' Retranslates both the label and the comment, so the label follows a changed ID at
            ' once.
            Me.Translate()
        End Set
    End Property

    <Description("Gibt den Bereich an oder setzt diesen, der vor dem Eingabefeld zur Verfügung gestellt wird."), Category("Configuration Label"), DefaultValue(ResultControl.DefaultLabelWidth)>
    Public Property LabelWidth() As Single
        Get
            Return Me.TableLayoutPanel1.ColumnStyles(0).Width
        End Get
        Set(value As Single)
            Me.TableLayoutPanel1.ColumnStyles(0).Width = value
        End Set
    End Property

    <Description("Die Eigenschaft schaltet die Sichtbarkeit des Labels ein bzw. aus. Die Position des Eingabefelds ist von dieser Eigenschaft nicht berührt. Verwenden Sie 'LabelWidth' um die Position zu verändern."), Category("Configuration Label"), DefaultValue(ResultControl.DefaultLabelVisibility)>
    Public Property LabelIsVisible() As Boolean
        Get
            Return Me.LabelForTextInput.Visible
        End Get
        Set(value As Boolean)
            Me.LabelForTextInput.Visible = value
        End Set
    End Property

    <Description("Gets or sets labels margin; usefull for e.g. subscripted character"), Category("Appearance")>
    Public Property LabelMargin() As Padding
        Get
            Return Me.LabelForTextInput.Margin
        End Get
        Set(value As Padding)
            Me.LabelForTextInput.Margin = value
            ' Reapplies the translated texts after the margin changes.
            Me.Translate()
        End Set
    End Property

#End Region

#Region " Configuration Range "

    <Description("Die Eigenschaft schaltet die Sichtbarkeit der Rangebeschriftung ein bzw. aus. Die Position des Eingabefelds ist von dieser Eigenschaft nicht berührt. Verwenden Sie 'LabelWidth' um die Position zu verändern."), Category("Configuration Range"), DefaultValue(ResultControl.DefaultRangeVisibility)>
    Public Property RangeIsVisible() As Boolean
        Get
            ' Returns the remembered setting, not LabelRange.Visible, so the value survives while
            ' the control is disabled.
            Return _rememberVisibilityOfRange
        End Get
        Set(value As Boolean)
            _rememberVisibilityOfRange = value
            ' When disabled, the request is only stored and the range label is left as it is.
            If Me.Enabled Then Me.LabelRange.Visible = value
        End Set
    End Property

#End Region

#Region " Configuration Unit "
    <Description("Gibt oder setzt die Einheit."), Category("Configuration Unit"), DefaultValue(-1)>
    Public Property Unit As clsUnits.eUnit
        Get
            Return Me._Unit
        End Get
        Set(value As clsUnits.eUnit)
            ' In the development environment the assignment is dropped entirely, because units is
            ' not created there.
            If (Not Extensions.EnvironmentHelper.InDevelopmentEnvironment()) Then
                Me._Unit = value
                ' The unit label shows the text that the unit helper returns for this enum value.
                If Not VBLang.IsNothing(Me._Unit) Then Me.LabelUnit.Text = Me.units.Unit(Me._Unit)
            End If
        End Set
    End Property

    <Description("Gibt den Bereich an oder setzt diesen, der vor dem Eingabefeld zur Verfügung gestellt wird."), Category("Configuration Unit"), DefaultValue(ResultControl.DefaultUnitWidth)>
    Public Property UnitWidth() As Single
        Get
            Return Me.TableLayoutPanel1.ColumnStyles(3).Width
        End Get
        Set(value As Single)
            Me.TableLayoutPanel1.ColumnStyles(3).Width = value
        End Set
    End Property

    <Description("Die Eigenschaft schaltet die Sichtbarkeit des Labels ein bzw. aus. Die Position des Eingabefelds ist von dieser Eigenschaft nicht berührt. Verwenden Sie 'LabelWidth' um die Position zu verändern."), Category("Configuration Unit"), DefaultValue(ResultControl.DefaultUnitVisibility)>
    Public Property UnitIsVisible() As Boolean
        Get
            Return Me.LabelUnit.Visible
        End Get
        Set(value As Boolean)
            Me.LabelUnit.Visible = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Backing field of RangeIsVisible; it starts False, independent of DefaultRangeVisibility.
    ''' </summary>
    Private _rememberVisibilityOfRange As Boolean = False

    Private _Value As Double
    Public Property [Value]() As Double
        Get
            Return _Value
        End Get
        Set
            _Value = Value
            ' Every assignment redraws the displayed text, even when the value is unchanged.
            UpdateResultDisplay()
        End Set
    End Property
    ''' <summary>
    ''' Shows the value clamped to the unit's limits, with the sign telling which case applies: if
    ''' the lowest value is 0 and the value is -5, the row shows "&lt;" and the lowest value
    ''' formatted with Format.
    ''' </summary>
    Private Sub UpdateResultDisplay()
        Dim withLock = True
        ' Comparing True with the comparison result makes each branch run exactly when its
        ' comparison is True.
        If withLock = (_Value < units.LowestValue(Unit)) Then
            LabelSpezChar.Text = "<"
            lblValue.Text = units.LowestValue(Unit).ToString(Format)
        ElseIf withLock = (_Value > units.HighestValue(Unit)) Then
            LabelSpezChar.Text = ">"
            lblValue.Text = units.HighestValue(Unit).ToString(Format)
        Else
            LabelSpezChar.Text = "="
            lblValue.Text = _Value.ToString(Format)
        End If
    End Sub
    ''' <summary>
    ''' Builds a fixed-point format string from the unit's precision: a precision of 2 yields "F2",
    ''' so 3.14159 is shown as "3.14"; a precision of 0 yields "F0".
    ''' </summary>
    Public ReadOnly Property Format() As String
        Get
            Dim result As String
            Dim temp = Me.units.Precision(Me.Unit)
            If (temp = 0) Then
                result = "F0"
            Else
                result = $"F{Me.units.Precision(Me.Unit)}"
            End If

            Return result
        End Get
    End Property
#End Region

#Region " Methods "

#Region " Translate "

    Public Sub Translate()
        ' The comment label is translated in the same pass as the main label, from its own ID.
        Me.LabelForTextInput.Text = Me.Translate(_LabelID)
        Me.LabelComment.Text = Me.Translate(_CommentID)
    End Sub

    Private Function Translate(textID As String) As String
        Dim result As String = String.Empty

        If Not Extensions.EnvironmentHelper.InDevelopmentEnvironment Then
            ' Outside the development environment, translation goes to the ITranslatingService
            ' resolved on every call.
            result = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(textID)
        Else
            ' In the development environment the raw ID is shown, and a blank or whitespace ID
            ' becomes an empty string.
            result = If(String.IsNullOrWhiteSpace(textID), String.Empty, textID)
        End If

        Return result
    End Function

#End Region

#End Region

End Class
