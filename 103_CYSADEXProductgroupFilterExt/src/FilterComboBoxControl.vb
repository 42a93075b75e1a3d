' Shows a labelled numeric input with a unit label and a range label, laid out in a table, and
' keeps a Double value behind the input. The value moves both ways: setting InternalValue writes
' its text into the editor, and after the editor validates, any non-blank text is parsed back into
' the stored value. Setting StandardValues rebuilds the editor's drop-down and shows or hides its
' button. The label, range and width properties write straight into child controls or column
' styles, so the designer sees their changes at once.
Imports CYSADEX.Business.Product
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings.Data
Imports Tools.Interchange

Imports CommonServiceLocator

''' <summary>
''' All text and values arrive through the public properties; the control has no logic of its own
''' for choosing values.
''' </summary>
Public Class FilterComboBoxControl
    Const DefaultLabelWidth As Integer = 75
    Const DefaultInputWidth As Integer = 80
    Const DefaultUnitWidth As Integer = 50
    Const DefaultRangeWidth As Integer = 75

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TableLayoutPanel1.ColumnStyles(0).Width = DefaultLabelWidth
        ' Columns 0 to 3 are label, input, unit and range, all absolute widths in pixels; column 4
        ' takes the rest. The DefaultValue attributes of the width properties name these constants.
        TableLayoutPanel1.ColumnStyles(1).Width = DefaultInputWidth
        TableLayoutPanel1.ColumnStyles(2).Width = DefaultUnitWidth
        TableLayoutPanel1.ColumnStyles(3).Width = DefaultRangeWidth

        ' Wired once here, so the stored value is refreshed from the text only after the editor's
        ' own validation has passed.
        AddHandler TextInput.Validated, AddressOf TextInputBox_Validated
    End Sub

    Private Sub UpdateInputFormat()
        TextInput.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        TextInput.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        TextInput.Properties.Mask.ShowPlaceHolders = False
    End Sub

    ''' <summary>
    ''' Starts as an empty string, so the getter returns an empty string, not Nothing, until a value
    ''' is set.
    ''' </summary>
    Private _LabelID As String = String.Empty

    ''' <summary>
    ''' The setter shows the given string in the label as is, with no translation or lookup.
    ''' </summary>
    <System.ComponentModel.Category("Configuration Label")>
    <System.ComponentModel.Description("Gibt an oder setzt den Idfentifier für die Bezeichnung.")>
    Public Property LabelID As String
        Get
            Return _LabelID
        End Get
        Set(ByVal value As String)
            ' aktuellen Wert aus dem Control übernehmen
            _LabelID = value
            ' eigenen Wert aktualisieren
            Me.LabelForTextInput.Text = _LabelID
        End Set
    End Property

    ''' <summary>
    ''' Like LabelID, the value is written straight into LabelRange.
    ''' </summary>
    Private _RangeText As String = String.Empty

    <System.ComponentModel.Category("Configuration Range")>
    <System.ComponentModel.Description("Gibt den Text der Range an.")>
    Public Property RangeText As String
        Get
            Return _RangeText
        End Get
        Set(ByVal value As String)
            'aktuellen Wert aus dem Control übernehmen
            _RangeText = value
            'eigenen Wert aktualisieren
            Me.LabelRange.Text = _RangeText
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 0.0, which matches the DefaultValue attribute, so the designer does not
    ''' serialize an unset value.
    ''' </summary>
    Private _InternalValue As Double

    <System.ComponentModel.Category("Configuration TextInput")>
    <System.ComponentModel.Description("Gibt oder setzt den Wert.")>
    <System.ComponentModel.DefaultValue(0.0)>
    Public Property InternalValue As Double
        Get
            ' While the user is typing, this returns the last value set or validated, not the text
            ' now in the editor.
            Return _InternalValue
        End Get
        Set(ByVal value As Double)
            ' aktuellen Wert aus dem Control übernehmen
            _InternalValue = value
            ' eigenen Wert aktualisieren
            UpdateInputText()
        End Set
    End Property

    ''' <summary>
    ''' The width properties have no backing field and read and write the column style directly.
    ''' They are Single because ColumnStyle.Width is Single.
    ''' </summary>
    <System.ComponentModel.Category("Configuration Label")>
    <System.ComponentModel.Description("Gibt den Bereich an oder setzt diesen, der vor dem Eingabefeld zur Verfügung gestellt wird.")>
    <System.ComponentModel.DefaultValue(DefaultLabelWidth)>
    Public Property LabelWidth As Single
        Get
            Return TableLayoutPanel1.ColumnStyles(0).Width
        End Get

        Set
            TableLayoutPanel1.ColumnStyles(0).Width = Value
        End Set
    End Property

    <System.ComponentModel.Category("Configuration Unit")>
    <System.ComponentModel.Description("Gibt den Bereich an oder setzt diesen, der vor dem Eingabefeld zur Verfügung gestellt wird.")>
    <System.ComponentModel.DefaultValue(DefaultUnitWidth)>
    Public Property UnitWidth As Single
        Get
            Return TableLayoutPanel1.ColumnStyles(2).Width
        End Get

        Set
            TableLayoutPanel1.ColumnStyles(2).Width = Value
        End Set
    End Property

    <System.ComponentModel.Category("Configuration TextInput")>
    <System.ComponentModel.Description("Gibt oder setzt die Breite des Eingabefeldes.")>
    <System.ComponentModel.DefaultValue(DefaultInputWidth)>
    Public Property InputWidth As Single
        Get
            Return TableLayoutPanel1.ColumnStyles(1).Width
        End Get

        Set
            TableLayoutPanel1.ColumnStyles(1).Width = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing until it is set, and UpdateDropdown treats that the same as an empty array.
    ''' </summary>
    Private _StandardValues As Double()

    <System.ComponentModel.Category("Configuration TextInput")>
    <System.ComponentModel.Description("Gets or sets an array of standard values to be displayed as DropDown.")>
    Public Property StandardValues As Double()
        Get
            Return _StandardValues
        End Get
        Set(value As Double())
            _StandardValues = value
            ' Each assignment rebuilds the whole drop-down from the new array.
            UpdateDropdown()
        End Set
    End Property

    Private Sub UpdateDropdown()
        ' Clearing first stops repeated assignments from piling up; setting {1, 2} and then {3}
        ' leaves one item.
        TextInput.Properties.Items.Clear()
        ' Count here is the LINQ extension on the array. A Nothing or empty array takes the Else
        ' branch and hides button 0.
        If (_StandardValues IsNot Nothing AndAlso _StandardValues.Count > 0) Then
            TextInput.Properties.Items.AddRange(_StandardValues)
            TextInput.Properties.Buttons(0).Visible = True
            TextInput.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Else
            TextInput.Properties.Buttons(0).Visible = False
            TextInput.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        End If
    End Sub


    Private Sub UpdateInputText()
        ' CStr formats with the current culture, so 0.5 shows as "0,5" under a German culture.
        ' CDbl in the Validated handler reads it back with the same culture.
        TextInput.Text = CStr(_InternalValue)
    End Sub

    Private Sub TextInputBox_Validated(sender As Object, e As EventArgs)
        ' aktuellen Wert aus dem Control übernehmen
        If Not String.IsNullOrWhiteSpace(TextInput.Text) Then
            _InternalValue = CDbl(TextInput.Text)
        End If
        ' Raises this control's own Validated event, so code handling the user control learns that
        ' its inner editor has validated.
        MyBase.OnValidated(e)
    End Sub
End Class
