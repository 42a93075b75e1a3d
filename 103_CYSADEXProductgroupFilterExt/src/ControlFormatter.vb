Option Explicit On

Imports CYSADEX.Core
Imports CommonServiceLocator

''' <summary>
''' Base for input-control formatters. Subclasses supply the label, range text, standard values,
''' unit and internal value.
''' </summary>
Public MustInherit Class ControlFormatter
    Implements IControlFormatter

#Region "Constructor"

    Protected Sub New()
        ' The translating service is resolved once per instance when the formatter is constructed.
        ' ServiceLocator.Current must therefore be set up before any formatter is created.
        Me.service = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    End Sub

#End Region

#Region "members"

    ''' <summary>
    ''' Protected so that subclasses can translate labels, ranges and units.
    ''' </summary>
    Protected service As ITranslatingService

#End Region

#Region "methodes"

    Public MustOverride Function FormatLabelId() As String Implements IControlFormatter.FormatLabelId

    Public MustOverride Function FormatRange() As String Implements IControlFormatter.FormatRange

    Public MustOverride Function FormatInputValues() As Double() Implements IControlFormatter.FormatInputValues

    Public MustOverride Function FormatUnit() As String Implements IControlFormatter.FormatUnit

    Public MustOverride Sub FormatAll() Implements IControlFormatter.FormatAll

    ''' <summary>
    ''' Gets the internal value.
    ''' </summary>
    ''' <returns>The internal value of control</returns>
    ''' <remarks>
    ''' </remarks>
    Public MustOverride Function GetInternalValue() As Double Implements IControlFormatter.GetInternalValue

    ''' <summary>
    ''' Sets the internal value.
    ''' </summary>
    ''' <param name="value">The <see cref="double">value</see> to set.</param>
    ''' <remarks>
    ''' </remarks>
    Public MustOverride Sub SetInternalValue(ByVal value As Double) Implements IControlFormatter.SetInternalValue

    ''' <summary>
    ''' Tests the internal value.
    ''' </summary>
    ''' <param name="value">The <see cref="double">double value</see> to test.</param>
    ''' <returns>0 if everything is OK, else the nearest bounding value.</returns>
    ''' <remarks>
    ''' This method gets a double value as input and tests, if it lies within a given range or is the same as one of the given standard values (values at which the associated inputcontrol will snap in).
    ''' If the input value lies within the given range, the method returns 0; 
    ''' if the input value lies out of the given range, it returns the bounding value of that range that is nearer to the input value.
    ''' </remarks>
    Public MustOverride Function TestInternalValue(ByVal value As Double) As Double Implements IControlFormatter.TestInternalValue

#End Region

End Class
