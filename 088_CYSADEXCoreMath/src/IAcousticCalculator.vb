' Declares the contract for acoustic calculations on a unit given by size, pressure difference and
' volume flow. The octave methods take an Integer size and return Double arrays, one value per
' element. The averaging methods each reduce such arrays to a single Double. The _TZTA, TS and
' CalcLWA methods identify the unit by series and nominal-size strings instead. VolumeFlow2 is an
' optional second flow that defaults to 0.
Imports System
Imports System.Collections.Generic

Public Interface IAcousticCalculator

    ''' <summary>
    ''' The VolumeFlow2 default of 0 is compiled into each call site, so changing it requires
    ''' recompiling callers.
    ''' </summary>
    Function GetGeneratedOctaveSoundPowerLevel(ByVal size As Integer, ByVal DeltaP As Double, ByVal VolumeFlow As Double, WithSilencer As Boolean, Optional VolumeFlow2 As Double = 0) As Double()

    ''' <summary>
    ''' LW has the same Double() shape that the power-level methods return. A caller can pass their
    ''' result straight in, together with the same size and VolumeFlow.
    ''' </summary>
    Function GetGeneratedOctaveSoundPressureLevel(ByVal LW As Double(), ByVal size As Integer, ByVal VolumeFlow As Double, Optional VolumeFlow2 As Double = 0) As Double()

    Function GetRadiatedOctaveSoundPowerLevel(ByVal size As Integer, ByVal DeltaP As Double, ByVal VolumeFlow As Double, WithCladding As Boolean, Optional VolumeFlow2 As Double = 0) As Double()

    Function GetRadiatedOctaveSoundPressureLevel(ByVal LW As Double(), ByVal size As Integer, ByVal VolumeFlow As Double, Optional VolumeFlow2 As Double = 0) As Double()

    Function GetInsertionLossOctave(ByVal size As Integer) As Double()

    ''' <summary>
    ''' Only the generated average also takes size and flow. The radiated one below depends only on
    ''' the cladding flag and the array.
    ''' </summary>
    Function GetAverageGeneratedSoundLevel(ByVal size As Integer, ByVal VolumeFlow As Double, ByVal listGeneratedSoundLevel() As Double, Optional VolumeFlow2 As Double = 0) As Double
    Function GetAverageRadiatedSoundLevel(ByVal WithCladding As Boolean, ByVal listRadiatedSoundLevel() As Double) As Double
    ''' <summary>
    ''' Pairs a single level with an array of levels. The Radiated and Generated forms differ only
    ''' in which level and array they name.
    ''' </summary>
    Function GetAverageInsertionLossRadiated(ByVal lp_Ab As Double, ByVal listLwAb() As Double) As Double
    Function GetAverageInsertionLossGenerated(ByVal lp_Str As Double, ByVal listLwStr() As Double) As Double

    ''' <summary>
    ''' Size is passed as Integer in the octave methods but as String (NominalSize, size) in the
    ''' _TZTA and TS methods.
    ''' </summary>
    Function GetAverageInsertionLossRadiated_TZTA(ByVal hasCladding As Boolean, ByVal NominalSize As String, ByVal Vol As Double, ByVal dpStat As Double, ByVal size As String) As Double

    Function GetAverageInsertionLossGenerated_TZTA(ByVal serie As String, ByVal NominalSize As String, ByVal Vol As Double, ByVal dpStat As Double) As Double

    Function GetAverageInsertionLossGenerated_TZTA_TS(ByVal serie As String, ByVal NominalSize As String, ByVal Vol As Double, ByVal dpStat As Double) As Double

    Function CalcLWA_Generated_TS(ByVal serie As String, ByVal NominalSize As String, ByVal Vol As Double, ByVal dpStat As Double) As Double


    ''' <summary>
    ''' Takes hasCladding where the generated TS and TZTA counterparts take serie.
    ''' </summary>
    Function CalcLWA_Radiated(ByVal hasCladding As Boolean, ByVal NominalSize As String, ByVal Vol As Double, ByVal dpStat As Double) As Double

    ''' <summary>
    ''' Unlike the other string-keyed methods, this returns a Dictionary of String to Double rather
    ''' than one value. It also takes AEff and dPDyn instead of dpStat.
    ''' </summary>
    Function CalcLW_Generated_TS(ByVal serie As String, ByVal NominalSize As String, ByVal Vol As Double, ByVal AEff As Double, ByVal dPDyn As Double) As Dictionary(Of String, Double)

    Function CalcLWA_Generated_TZTA(ByVal serie As String, ByVal NominalSize As String, ByVal Vol As Double, ByVal dpStat As Double) As Double


End Interface
