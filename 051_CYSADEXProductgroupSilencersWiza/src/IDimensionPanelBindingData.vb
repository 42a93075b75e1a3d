' Defines each value a dimension panel binds to: width, height and length for the splitter kind,
' diameter and length for the circular kind. Each value comes with its limits, label and fixing
' flag. The splitter and circular binding data classes implement the interface. Each partial class
' here fills the members its panel kind lacks with plain auto-properties. The read-only ones among
' them return 0, False or Nothing. The writable ones only hold what is assigned to them.
Imports CYSADEX.Core

''' <summary>
''' Binding data of a dimension panel (IDimensionPanel.RefreshBindings): the splitter panel binds
''' width, height and length, the circular panel diameter and length.
''' </summary>
Public Interface IDimensionPanelBindingData
    ''' <summary>
    ''' Width, Height, Diameter and Length are the bound values. Their Min and Max members give the
    ''' range for each.
    ''' </summary>
    Property Width As Double
    ReadOnly Property WidthMin As Double
    ReadOnly Property WidthMax As Double
    ''' <summary>
    ''' Only width has a flag for allowing zero.
    ''' </summary>
    ReadOnly Property ZeroWidthAllowed As Boolean
    ReadOnly Property IsFixWidthVisible As Boolean
    ''' <summary>
    ''' Width, height and length use a visibility flag plus a checked state for fixing. Diameter
    ''' uses DiameterIsFixed instead.
    ''' </summary>
    Property FixedWidthIsChecked As Boolean
    ReadOnly Property WidthLabel As String
    Property Height As Double
    ReadOnly Property HeightMin As Double
    ReadOnly Property HeightMax As Double
    ReadOnly Property IsFixHeightVisible As Boolean
    Property FixedHeightIsChecked As Boolean
    ReadOnly Property HeightLabel As String
    ''' <summary>
    ''' Diameter and length also offer a list of valid values and a MinMaxValue, besides the plain
    ''' Min and Max.
    ''' </summary>
    ReadOnly Property ValidDiameterValues As Object()
    ReadOnly Property DiameterMinMaxValue As MinMaxValue
    Property Diameter As Double
    ReadOnly Property DiameterMin As Double
    ReadOnly Property DiameterMax As Double
    Property DiameterIsFixed As Boolean
    ReadOnly Property DiameterLabel As String
    ReadOnly Property ValidLengthValues As Object()
    ReadOnly Property LengthMinMaxValue As MinMaxValue
    Property Length As Double
    ReadOnly Property LengthMin As Double
    ReadOnly Property LengthMax As Double
    ReadOnly Property IsFixLengthVisible As Boolean
    Property FixedLengthIsChecked As Boolean
    ''' <summary>
    ''' Length carries both styles of fixing flag, and each panel kind leaves one style at its
    ''' defaults.
    ''' </summary>
    Property LengthIsFixed As Boolean
    ReadOnly Property LengthLabel As String
End Interface

''' <summary>
''' A circular silencer has no width or height: those members hold their defaults.
''' </summary>
Partial Class Dimension4CircularPanelBindingData
    Public Property Width As Double Implements IDimensionPanelBindingData.Width
    ''' <summary>
    ''' Read-only members without an initializer return their defaults. So WidthMin, WidthMax,
    ''' HeightMin and HeightMax read 0, the labels read Nothing, and the flags read False.
    ''' </summary>
    Public ReadOnly Property WidthMin As Double Implements IDimensionPanelBindingData.WidthMin
    Public ReadOnly Property WidthMax As Double Implements IDimensionPanelBindingData.WidthMax
    Public ReadOnly Property ZeroWidthAllowed As Boolean Implements IDimensionPanelBindingData.ZeroWidthAllowed
    Public ReadOnly Property IsFixWidthVisible As Boolean Implements IDimensionPanelBindingData.IsFixWidthVisible
    Public Property FixedWidthIsChecked As Boolean Implements IDimensionPanelBindingData.FixedWidthIsChecked
    Public ReadOnly Property WidthLabel As String Implements IDimensionPanelBindingData.WidthLabel
    Public Property Height As Double Implements IDimensionPanelBindingData.Height
    Public ReadOnly Property HeightMin As Double Implements IDimensionPanelBindingData.HeightMin
    Public ReadOnly Property HeightMax As Double Implements IDimensionPanelBindingData.HeightMax
    Public ReadOnly Property IsFixHeightVisible As Boolean Implements IDimensionPanelBindingData.IsFixHeightVisible
    Public Property FixedHeightIsChecked As Boolean Implements IDimensionPanelBindingData.FixedHeightIsChecked
    Public ReadOnly Property HeightLabel As String Implements IDimensionPanelBindingData.HeightLabel
    ''' <summary>
    ''' Of the length members, only these two are left at defaults for a circular panel.
    ''' </summary>
    Public ReadOnly Property IsFixLengthVisible As Boolean Implements IDimensionPanelBindingData.IsFixLengthVisible
    Public Property FixedLengthIsChecked As Boolean Implements IDimensionPanelBindingData.FixedLengthIsChecked
End Class

''' <summary>
''' A splitter silencer has no diameter: those members hold their defaults.
''' </summary>
Partial Class Dimension4SplitterPanelBindingData
    ''' <summary>
    ''' ValidDiameterValues and DiameterMinMaxValue read Nothing, and DiameterMin and DiameterMax
    ''' read 0.
    ''' </summary>
    Public ReadOnly Property ValidDiameterValues As Object() Implements IDimensionPanelBindingData.ValidDiameterValues
    Public ReadOnly Property DiameterMinMaxValue As MinMaxValue Implements IDimensionPanelBindingData.DiameterMinMaxValue
    Public Property Diameter As Double Implements IDimensionPanelBindingData.Diameter
    Public ReadOnly Property DiameterMin As Double Implements IDimensionPanelBindingData.DiameterMin
    Public ReadOnly Property DiameterMax As Double Implements IDimensionPanelBindingData.DiameterMax
    Public Property DiameterIsFixed As Boolean Implements IDimensionPanelBindingData.DiameterIsFixed
    Public ReadOnly Property DiameterLabel As String Implements IDimensionPanelBindingData.DiameterLabel
    ''' <summary>
    ''' The list and range forms of length stay unset for a splitter panel, and so does
    ''' LengthIsFixed.
    ''' </summary>
    Public ReadOnly Property ValidLengthValues As Object() Implements IDimensionPanelBindingData.ValidLengthValues
    Public ReadOnly Property LengthMinMaxValue As MinMaxValue Implements IDimensionPanelBindingData.LengthMinMaxValue
    Public Property LengthIsFixed As Boolean Implements IDimensionPanelBindingData.LengthIsFixed
End Class
