' Computes results for a slot-diffuser nozzle pipe from a set of input properties: nozzle and
' inlet velocities, nozzle count, pressure drop, octave-band and combined sound power, room air
' velocities and a comfort indicator. Each formula is delegated to SlotDiffuserFormulars and
' AirdiffusersFormulars. Results are read-only properties with no caching, so every read
' recomputes from the current inputs. Several results read other results: the sound levels use the
' nozzle count and both velocities, and the comfort indicator uses the combined level. Length
' inputs are multiplied by 1000 each time before they reach a formula.
Imports System.Collections.ObjectModel
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Math.Common
Imports CYSADEX.Core.Math.Formulars
Imports CYSADEX.Data

Namespace Calculators
Public Class SlotDiffuserCalculator
    Inherits Calculator

    Const STANDARD = 0

    ''' <summary>
    ''' Starts as NaN, unlike every other Double input here, so until it is set every formula that
    ''' takes the flow receives NaN.
    ''' </summary>
    Private _Volumenstrom As Double = Double.NaN

    <ComponentModel.Category("Eingabeparameter")>
    <ComponentModel.DisplayName("Volumenstrom [m/s]")>
    <ComponentModel.Description("Volumenstrom [m/s]")>
    Public Property Volumenstrom As Double
        Get
            Return _Volumenstrom
        End Get
        Set(value As Double)

            _Volumenstrom = value
            ' The string must match the property name exactly, because listeners such as data
            ' bindings look the change up by that name.
            OnPropertyChanged(New ComponentModel.PropertyChangedEventArgs("Volumenstrom"))

        End Set
    End Property

    Private _Luftdichte As Double = 1.2
    <ComponentModel.Category("Eingabeparameter")>
    <ComponentModel.DisplayName("Luftdichte [kg/m³]")>
    <ComponentModel.Description("Luftdichte [kg/m³]")>
    Public Property Luftdichte As Double
        Get
            Return _Luftdichte
        End Get
        Set(value As Double)

            _Luftdichte = value
            OnPropertyChanged(New ComponentModel.PropertyChangedEventArgs("Luftdichte"))

        End Set
    End Property

    Private _Deckenabstand As Double = 1.2
    <ComponentModel.Category("Eingabeparameter")>
    <ComponentModel.DisplayName("Deckenabstand h1 [m]")>
    <ComponentModel.Description("Deckenabstand h1 [m]")>
    Public Property Deckenabstand As Double
        Get
            Return _Deckenabstand
        End Get
        Set(value As Double)

            _Deckenabstand = value
            OnPropertyChanged(New ComponentModel.PropertyChangedEventArgs("Deckenabstand"))

        End Set
    End Property

    Private _Raumhoehe As Double = 3.0
    <ComponentModel.Category("Eingabeparameter")>
    <ComponentModel.DisplayName("Raumhöhe HR [m]")>
    <ComponentModel.Description("Raumhöhe HR [m]")>
    Public Property Raumhoehe As Double
        Get
            Return _Raumhoehe
        End Get
        Set(value As Double)

            _Raumhoehe = value
            OnPropertyChanged(New ComponentModel.PropertyChangedEventArgs("Raumhoehe"))

        End Set
    End Property

    Private _Duesenabstand As Double = 1.0
    <ComponentModel.Category("Eingabeparameter")>
    Public Property Duesenabstand As Double
        Get
            Return _Duesenabstand
        End Get
        Set(value As Double)

            _Duesenabstand = value
            OnPropertyChanged(New ComponentModel.PropertyChangedEventArgs("Duesenabstand"))

        End Set
    End Property

    ''' <summary>
    ''' Setting either row count raises no PropertyChanged event, unlike the inputs above. VL
    ''' returns 0 and VH1 passes its one-sided flag as True when either count is 0, and GetIndicator
    ''' uses the larger count.
    ''' </summary>
    Private _AnzahlReihenLinks As Int32
    Public Property AnzahlReihenLinks As Int32
        Get
            Return _AnzahlReihenLinks
        End Get
        Set(value As Int32)

            _AnzahlReihenLinks = value

        End Set
    End Property

    Private _AnzahlReihenRechts As Int32
    Public Property AnzahlReihenRechts As Int32
        Get
            Return _AnzahlReihenRechts
        End Get
        Set(value As Int32)

            _AnzahlReihenRechts = value

        End Set
    End Property

    ''' <summary>
    ''' Montagehoehe and Ausblasrichtung are handed unchanged to Raumluftgeschwindigkeit in VH1 and
    ''' VL, and setting them raises no PropertyChanged event.
    ''' </summary>
    Private _Montagehoehe As Double
    Public Property Montagehoehe As Double
        Get
            Return _Montagehoehe
        End Get
        Set(value As Double)

            _Montagehoehe = value

        End Set
    End Property

    Private _Ausblasrichtung As String
    Public Property Ausblasrichtung As String
        Get
            Return _Ausblasrichtung
        End Get
        Set(value As String)

            _Ausblasrichtung = value

        End Set
    End Property

    Private _Wandstrahl As Boolean
    Public Property Wandstrahl As Boolean
        Get
            Return _Wandstrahl
        End Get
        Set(value As Boolean)

            _Wandstrahl = value

        End Set
    End Property

    ''' <summary>
    ''' Only VH1 reads this spacing, and it passes it for both of its spacing arguments.
    ''' </summary>
    Private _Achsabstand2 As Double = 1.0
    <ComponentModel.Category("Eingabeparameter")>
    <ComponentModel.DisplayName("Achsabstand b [m]")>
    <ComponentModel.Description("Achsabstand b (nur gültig für Punktdurchlässe)")>
    Public Property Achsabstand2 As Double
        Get
            Return _Achsabstand2
        End Get
        Set(value As Double)

            _Achsabstand2 = value

            OnPropertyChanged(New ComponentModel.PropertyChangedEventArgs("Achsabstand2"))

        End Set
    End Property

    ''' <summary>
    ''' VL doubles this value before use, so the default 1.0 reaches the formula as 2.0.
    ''' </summary>
    Private _Wandabstand As Double = 1.0
    <ComponentModel.Category("Eingabeparameter")>
    <ComponentModel.DisplayName("Wandabstand [m]")>
    <ComponentModel.Description("Wandabstand [m]")>
    Public Property Wandabstand As Double
        Get
            Return _Wandabstand
        End Get
        Set(value As Double)

            _Wandabstand = value

            OnPropertyChanged(New ComponentModel.PropertyChangedEventArgs("Wandabstand"))

        End Set
    End Property

    ''' <summary>
    ''' Like Rohrdurchmesser and Duesenabstand, this value is multiplied by 1000 whenever a formula
    ''' receives it, so the default 5.0 is passed as 5000.
    ''' </summary>
    Private _Duesenrohrlaenge As Double = 5.0
    <ComponentModel.Category("Eingabeparameter")>
    Public Property Duesenrohrlaenge As Double
        Get
            Return _Duesenrohrlaenge
        End Get
        Set(value As Double)

            _Duesenrohrlaenge = value

            OnPropertyChanged(New ComponentModel.PropertyChangedEventArgs("Duesenrohrlaenge"))

        End Set
    End Property

    Private _Rohrdurchmesser As Double = 12.0
    <ComponentModel.Category("Eingabeparameter")>
    Public Property Rohrdurchmesser As Double
        Get
            Return _Rohrdurchmesser
        End Get
        Set(value As Double)

            _Rohrdurchmesser = value

            OnPropertyChanged(New ComponentModel.PropertyChangedEventArgs("Rohrdurchmesser"))

        End Set
    End Property

    Private _AnzahlDurchlaesse As Double = 1.0
    <ComponentModel.Category("Eingabeparameter")>
    <ComponentModel.DisplayName("Anzahl Durchlässe")>
    <ComponentModel.Description("Anzahl Durchlässe")>
    Public Property AnzahlDurchlaesse As Double
        Get
            Return _AnzahlDurchlaesse
        End Get
        Set(value As Double)

            _AnzahlDurchlaesse = value

            OnPropertyChanged(New ComponentModel.PropertyChangedEventArgs("AnzahlDurchlaesse"))

        End Set
    End Property

    ''' <summary>
    ''' Both temperature defaults are 2.0, so supply and exhaust start equal. VH1 and VL pass the
    ''' exhaust value before the supply value.
    ''' </summary>
    Private _TemperaturZuluft As Double = 2.0
    <ComponentModel.Category("Eingabeparameter")>
    <ComponentModel.DisplayName("TemperaturZuluft [°C]")>
    <ComponentModel.Description("TemperaturZuluft [°C]")>
    Public Property TemperaturZuluft As Double
        Get
            Return _TemperaturZuluft
        End Get
        Set(value As Double)

            _TemperaturZuluft = value

            OnPropertyChanged(New ComponentModel.PropertyChangedEventArgs("TemperaturZuluft"))

        End Set
    End Property

    Private _TemperaturAbluft As Double = 2.0
    <ComponentModel.Category("Eingabeparameter")>
    <ComponentModel.DisplayName("TemperaturAbluft [°C]")>
    <ComponentModel.Description("TemperaturAbluft [°C]")>
    Public Property TemperaturAbluft As Double
        Get
            Return _TemperaturAbluft
        End Get
        Set(value As Double)

            _TemperaturAbluft = value

            OnPropertyChanged(New ComponentModel.PropertyChangedEventArgs("TemperaturAbluft"))

        End Set
    End Property

    ''' <summary>
    ''' 8 Oktavbänder
    ''' </summary>
    Private _Frequenzen As Int32() = {63, 125, 250, 500, 1000, 2000, 4000, 8000}

    ''' <summary>
    ''' Returns the array itself, so a caller that changes an element changes the frequencies LwNC
    ''' passes. The order 63 to 8000 matches the eight Oktaven bands.
    ''' </summary>
    <ComponentModel.Category("Konstanten")>
    <ComponentModel.DisplayName("Frequenzbänder [Hz]")>
    <ComponentModel.Description("Frequenzbänder [Hz]")>
    Public ReadOnly Property Frequenzen As Int32()
        Get
            Return _Frequenzen
        End Get
    End Property

    ''' <summary>
    ''' Only the value 2 is tested. It makes VH1 take the left row count and VL the right, and the
    ''' default 0 or any other value does the reverse.
    ''' </summary>
    Private _TubePosition As Int32 = 0
    Public Property TubePosition As Int32
        Get
            Return _TubePosition
        End Get
        Set(value As Int32)

            _TubePosition = value

        End Set
    End Property

    <ComponentModel.Category("Ergebnisse")>
    <ComponentModel.DisplayName("Düsengeschwindigkeit [m/sec]")>
    Public ReadOnly Property Duesengeschwindigkeit() As Double
        Get
            ' Every length argument is scaled by 1000 here. With the defaults, the pipe diameter
            ' 12.0 goes in as 12000 and the nozzle spacing 1.0 as 1000.
            Return SlotDiffuserFormulars.Schlitzdurchlass.Duesengeschwindigkeit(Volumenstrom, Rohrdurchmesser * 1000.0, Duesenrohrlaenge * 1000, Duesenabstand * 1000, AnzahlReihenLinks, AnzahlReihenRechts)
        End Get
    End Property

    Public ReadOnly Property AnzahlDuesenTotal() As Double
        Get
            ' The count is returned as a Double, and callers convert it with CInt, which rounds
            ' halves to the even integer: 12.5 becomes 12 and 13.5 becomes 14.
            Return SlotDiffuserFormulars.Schlitzdurchlass.DuesenanzahlGesamt(Duesenrohrlaenge * 1000, Rohrdurchmesser * 1000, Duesenabstand * 1000, AnzahlReihenLinks, AnzahlReihenRechts)
        End Get
    End Property

    Public ReadOnly Property KanalGeschwindigkeit() As Double
        Get
            Return SlotDiffuserFormulars.Schlitzdurchlass.KanaleintrittgeschwindigkeitDuesenrohr(Rohrdurchmesser * 1000, Volumenstrom)
        End Get
    End Property

    <ComponentModel.Category("Ergebnisse")>
    <ComponentModel.DisplayName("Schalleistungspegel [Hz]")>
    Public ReadOnly Property SchallleistungspegelOktaven As Oktaven
        Get

            Dim result As New Oktaven

            ' An exception in any band stops the remaining bands and is swallowed. The bands set
            ' before it keep their levels, the rest stay as New Oktaven left them, and no error
            ' reaches the caller.
            Try

                result.Hz0063 = SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz63, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)
                result.Hz0125 = SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz125, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)
                result.Hz0250 = SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz250, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)
                result.Hz0500 = SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz500, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)
                result.Hz1000 = SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz1000, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)
                result.Hz2000 = SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz2000, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)
                result.Hz4000 = SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz4000, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)
                result.Hz8000 = SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz8000, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)

            Catch ex As Exception

            End Try
            Return result


        End Get
    End Property

    <ComponentModel.Category("Ergebnisse")>
    <ComponentModel.DisplayName("LWNC")>
    <ComponentModel.Description("...")>
    Public ReadOnly Property LwNC As Integer
        Get
            ' Rebuilds all eight band levels through SchallleistungspegelOktaven on each read. It
            ' pairs Frequenzen with ToLwList by position, so both must keep the same band order.
            Return AirdiffusersFormulars.Airdiffusers.LWNC(Frequenzen, SchallleistungspegelOktaven.ToLwList)
        End Get
    End Property

    Public ReadOnly Property Schallleistungspegel As Double
        Get

            ' Holds the same band frequencies as Frequenzen, as Doubles and in the same order as
            ' Lw, because dB_A pairs the two lists by position.
            Dim A As New List(Of Double)
            A.Add(63)
            A.Add(125)
            A.Add(250)
            A.Add(500)
            A.Add(1000)
            A.Add(2000)
            A.Add(4000)
            A.Add(8000)

            Dim Lw As New List(Of Double)


            ' Each band level is computed twice, once for the NaN test and once for the value. A
            ' NaN band is passed to dB_A as 0.0. With no Try here, a formula exception reaches the
            ' caller, unlike in SchallleistungspegelOktaven.
            Lw.Add(If(Double.IsNaN(SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz63, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)), 0.0, SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz63, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)))
            Lw.Add(If(Double.IsNaN(SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz125, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)), 0.0, SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz125, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)))
            Lw.Add(If(Double.IsNaN(SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz250, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)), 0.0, SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz250, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)))
            Lw.Add(If(Double.IsNaN(SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz500, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)), 0.0, SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz500, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)))
            Lw.Add(If(Double.IsNaN(SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz1000, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)), 0.0, SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz1000, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)))
            Lw.Add(If(Double.IsNaN(SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz2000, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)), 0.0, SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz2000, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)))
            Lw.Add(If(Double.IsNaN(SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz4000, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)), 0.0, SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz4000, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)))
            Lw.Add(If(Double.IsNaN(SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz8000, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)), 0.0, SlotDiffuserFormulars.Schlitzdurchlass.Schalleistungspegel(AirdiffusersFormulars.Oktavband.Hz8000, CInt(AnzahlDuesenTotal), Duesengeschwindigkeit, KanalGeschwindigkeit)))

            Return AirdiffusersFormulars.Airdiffusers.dB_A(A, Lw)


        End Get
    End Property

    Public ReadOnly Property Druckabfall() As Double
        Get
            ' Reads the backing fields directly, which hold the same values the properties return.
            Return SlotDiffuserFormulars.Schlitzdurchlass.DruckverlustDuesenrohr(_Rohrdurchmesser * 1000, _Volumenstrom, _Duesenrohrlaenge * 1000, _Duesenabstand * 1000, AnzahlReihenLinks, AnzahlReihenRechts)
        End Get
    End Property

    Public ReadOnly Property DuesenanzahlLinksRechts() As Double
        Get
            Return SlotDiffuserFormulars.Schlitzdurchlass.DuesenanzahlGesamt(_Duesenrohrlaenge * 1000, _Rohrdurchmesser * 1000, _Duesenabstand * 1000, AnzahlReihenLinks, AnzahlReihenRechts)
        End Get
    End Property

    Public ReadOnly Property DuesenanzahlMitte() As Double
        Get
            Return SlotDiffuserFormulars.Schlitzdurchlass.DuesenanzahlGesamt(_Duesenrohrlaenge * 1000, _Rohrdurchmesser * 1000, _Duesenabstand * 1000, AnzahlReihenRechts, AnzahlReihenRechts)
        End Get
    End Property

    Public ReadOnly Property VD() As Double
        Get
            Return Duesengeschwindigkeit
        End Get
    End Property

    Public ReadOnly Property VH1() As Double
        Get
            ' The row count is the left one when TubePosition is 2, otherwise the right one.
            ' Achsabstand2 is the spacing, the wall flag is False and the height is Raumhoehe
            ' minus Deckenabstand, which is 3.0 - 1.2 = 1.8 with the defaults.
            Return SlotDiffuserFormulars.Schlitzdurchlass.Raumluftgeschwindigkeit(_Duesenrohrlaenge * 1000, _Achsabstand2, _Rohrdurchmesser * 1000, Montagehoehe, If(TubePosition = 2, AnzahlReihenLinks, AnzahlReihenRechts), Ausblasrichtung, TemperaturAbluft, TemperaturZuluft, If(TubePosition = 2, AnzahlReihenLinks, AnzahlReihenRechts), _Achsabstand2, System.Math.Min(AnzahlReihenLinks, AnzahlReihenRechts) = 0, Raumhoehe, False, Raumhoehe - Deckenabstand, _Volumenstrom, _Duesenrohrlaenge * 1000, Duesenabstand * 1000, AnzahlReihenLinks, AnzahlReihenRechts)
        End Get
    End Property

    Public ReadOnly Property VR() As Double
        Get
            Return KanalGeschwindigkeit
        End Get
    End Property

    Public ReadOnly Property VL() As Double
        Get
            ' With no rows on one side, no velocity is computed and the result is 0.
            If System.Math.Min(AnzahlReihenLinks, AnzahlReihenRechts) = 0 Then
                Return 0
            Else
                ' Mirrors VH1: the right row count is used when TubePosition is 2, the spacing is
                ' twice Wandabstand and the wall flag is True. The one-sided argument is always
                ' False here, because this branch runs only when both counts are nonzero.
                Return SlotDiffuserFormulars.Schlitzdurchlass.Raumluftgeschwindigkeit(_Duesenrohrlaenge * 1000, _Wandabstand * 2, _Rohrdurchmesser * 1000, Montagehoehe, If(TubePosition = 2, AnzahlReihenRechts, AnzahlReihenLinks), Ausblasrichtung, TemperaturAbluft, TemperaturZuluft, If(TubePosition = 2, AnzahlReihenRechts, AnzahlReihenLinks), _Wandabstand * 2, System.Math.Min(AnzahlReihenLinks, AnzahlReihenRechts) = 0, Raumhoehe, True, Raumhoehe - Deckenabstand, _Volumenstrom, _Duesenrohrlaenge * 1000, Duesenabstand * 1000, AnzahlReihenLinks, AnzahlReihenRechts)
            End If
        End Get
    End Property

    Public ReadOnly Property GetIndicator() As Common.Airdiffusers.Komfortindikator
        Get
            Dim nAnzahlReihen As Int32
            ' Takes the larger row count, for example 3 from left 3 and right 2. On a tie the
            ' right count is taken, which has the same value.
            nAnzahlReihen = If(AnzahlReihenLinks > AnzahlReihenRechts, AnzahlReihenLinks, AnzahlReihenRechts)

            ' Reads three other results, so the eight band formulas run again, and an exception
            ' inside Schallleistungspegel reaches the caller here.
            Return SlotDiffuserFormulars.Schlitzdurchlass.BerechneKomfortindikator(KanalGeschwindigkeit, Duesengeschwindigkeit, nAnzahlReihen, Schallleistungspegel)
        End Get
    End Property

    Private Shared Function GetDouble(value As Object) As Double
        ' Maps DBNull.Value to NaN and converts anything else with CDbl, which throws for values
        ' that are not numeric.
        Return If(value Is DBNull.Value, Double.NaN, CDbl(value))
    End Function

    Public Overrides Function GetAvailableSeries() As ICollection(Of String)
        ' A Static local in an instance method is kept per instance, so each calculator builds the
        ' list on its first call. Later calls return the same collection, so anything a caller
        ' adds stays for that instance.
        Static Series As Collection(Of String)
        If Series Is Nothing Then
            Series = New Collection(Of String)
            Series.Add("DR30")

        End If
        Return Series
    End Function

    ''' <summary>
    ''' Holds a base constant and two factors, which a property grid shows as read-only because of
    ''' the ReadOnly attribute.
    ''' </summary>
    Public Class KorrigierteKonstante
        <ComponentModel.ReadOnly(True)>
        Public Property Basiskonstante As Double
        <ComponentModel.ReadOnly(True)>
        Public Property Korrekturfaktor1 As Double
        <ComponentModel.ReadOnly(True)>
        Public Property Korrekturfaktor2 As Double

        Public Overrides Function ToString() As String
            ' Base 1.5 with factors 0.9 and 1.1 gives "1.5 ;F1:0.9 ;F2:1.1", with the decimal
            ' separator taken from the current culture.
            Return String.Format("{0} ;F1:{1} ;F2:{2}",
                    Basiskonstante,
                    Korrekturfaktor1,
                    Korrekturfaktor2
                    )
        End Function

    End Class

    Public Enum Serientypen
        Punkt = 0
        Linie = 1
        Kugel = 2
    End Enum
    Public Enum Strahltypen
        Unbekannt = 0
        Freistrahl = 1
        Wand = 2
    End Enum

End Class
End Namespace
