' Declares the contract for producing DataTables of calculated results across a volume-flow range,
' along with per-series noise arrays and insertion-loss averages built from them. Implementations
' expose a read-write unit set. Each table method also receives the display unit system and
' culture explicitly.
Imports System.ComponentModel
Imports Tools.Interchange
Imports CYSADEX.Core
Imports System.Data.Common
Imports System.Globalization

Public Interface IVFCCalculator


    ''' <summary>
    ''' Has both get and set, so callers can replace the unit set between calls on the same
    ''' implementation.
    ''' </summary>
    Property CurrentMetric() As clsUnits
    Function InitVFCSet() As DataTable


    ''' <summary>
    ''' VB binds optional arguments at the call site, so changing the defaults -1 and False
    ''' takes effect only when callers are recompiled.
    ''' </summary>
    Function CalculateVaryVFCSet(seriesList() As String,
                                  component As String,
                                  isVariable As Boolean,
                                  volumeFlowMin As Double,
                                  volumeFlowMax As Double,
                                  volumeFlowAccoustic As Double,
                                  paValue As Integer, displaySystemOfUnits As CYSADEXGlobalization.SystemOfUnits,
                                  displayCulture As CultureInfo,
                                  Optional seriesIndex As Integer = -1, Optional returnWholeResult As Boolean = False) As DataTable


    ''' <summary>
    ''' Differs from CalculateVaryVFCSet by taking isGeneric in place of component and isVariable.
    ''' Both take a minimum and maximum flow plus a separate acoustic flow.
    ''' </summary>
    Function CalculateVFCSet(seriesList() As String,
                              volumeFlowMin As Double,
                              volumeFlowMax As Double,
                              volumeFlowAccoustic As Double,
                              paValue As Integer,
                              displaySystemOfUnits As CYSADEXGlobalization.SystemOfUnits,
                              displayCulture As CultureInfo,
                              isGeneric As Boolean,
                              Optional seriesIndex As Integer = -1, Optional returnWholeResult As Boolean = False) As DataTable

    ''' <summary>
    ''' paValue is Integer here, while CalculateAverageInsertionLossRadiated takes _pValue as
    ''' Double.
    ''' </summary>
    Function CalculateRadiatedNoise(series As String, dimension As String, volumeFlow As Double, ByVal paValue As Integer) As Double()

    ''' <summary>
    ''' Same parameter list as CalculateRadiatedNoise, and likewise returns a Double array.
    ''' </summary>
    Function CalculateGeneratedNoise(series As String, dimension As String, volumeFlow As Double, ByVal paValue As Integer) As Double()


    ''' <summary>
    ''' Takes an average together with an octave array, matching the Double() returned by the noise
    ''' methods. The radiated form also needs hasCladding, a String size and the pressure value.
    ''' </summary>
    Function CalculateAverageInsertionLossRadiated(series As String, hasCladding As Boolean, average As Double, octave() As Double, vol As Double, size As String, ByVal _pValue As Double) As Double

    ''' <summary>
    ''' Needs only series, average, octaves and flow, with no size or pressure.
    ''' </summary>
    Function CalculateAverageInsertionLossGenerated(series As String, average As Double, octave() As Double, volumeFlow As Double) As Double


End Interface
