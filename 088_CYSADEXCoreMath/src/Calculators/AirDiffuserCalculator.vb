' Holds one diffuser series' database constants together with the room and operating inputs, and
' derives jet, air-change, pressure and sound results from them on every property read. Parse
' writes the constants, whose setters raise no notifications. Input setters raise PropertyChanged
' through the base class. Result properties cache nothing and call the imported formula modules,
' so a changed input shows in the next read of any result. Serientyp steers many results: point
' series use both axis spacings and point formulas, while line and ball series share the line
' formulas with LaengeLiniendurchlass. Results chain: the effective impulse feeds Mischzahl and
' Exponent, which feed the end velocities and temperature differences.
Imports System.ComponentModel
Imports CYSADEX.Core.Math.Common
Imports CYSADEX.Core.Math.Formulars.GeneralDiffuserFormulars.Linien_Punkt_Durchlass
Imports CYSADEX.Core.Math.Formulars.AirdiffusersFormulars

Namespace Calculators

''' <summary>
''' Entspricht den Werten, welche aus der DB-Tabelle kommen.
''' </summary>
''' <remarks>
''' Properties heissen wie in der DB.
''' </remarks>
Partial Public Class AirDiffuserCalculator
    Inherits Calculator

    ''' <summary>
    ''' The numeric values 0, 1 and 2 matter, because Strahltyp is passed as a number (CDbl or CInt)
    ''' into the end-velocity and temperature formulas.
    ''' </summary>
    Public Enum Strahltypen As Integer
        Unbekannt
        Freistrahl
        Wand
    End Enum

    ''' <summary>
    ''' The eReihe names are aliases that share values with the first three members, and both
    ''' eReiheGemischt and eReiheWandstrahl equal Linie. Any Select Case on Serientyp therefore
    ''' cannot tell an alias from its base member.
    ''' </summary>
    Public Enum Serientypen As Integer
        Punkt
        Linie
        Kugel
        eReiheDrall = Punkt
        eReiheGemischt = Linie
        eReiheWandstrahl = Linie
        eReiheFreistrahl = Kugel
    End Enum

    ''' <summary>
    ''' Index of the standard diameter in Diameter; the pressure-drop and sound results read
    ''' Diameter(STANDARD).
    ''' </summary>
    Private Const STANDARD = 0

#Region "Datenbankkonstanten-Properties"

    ''' <summary>
    ''' The database-constant properties in this region are plain backing fields that raise no
    ''' change notification. ReadOnly(True) only affects property grids, so Parse and other code can
    ''' still set them.
    ''' </summary>
    Private _MaximalVolumenStrom As Double
    ''' <summary>
    ''' DB.Vmax
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Maximaler Volumenstrom [m³/h]")>
    <Description("Maximaler Volumenstrom [m³/h]")>
    <[ReadOnly](True)>
    Public Property MaximalVolumenStrom() As Double
        Get
            Return _MaximalVolumenStrom
        End Get
        Set(value As Double)
            _MaximalVolumenStrom = value
        End Set
    End Property

    Private _BasisLuftwechsel As Double
    ''' <summary>
    ''' DB.LW
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Basis-Luftwechsel [/h]")>
    <Description("Basis-Luftwechsel [/h]")>
    <[ReadOnly](True)>
    Public Property BasisLuftwechsel() As Double
        Get
            Return _BasisLuftwechsel
        End Get
        Set(value As Double)
            _BasisLuftwechsel = value
        End Set
    End Property

    Private _Austrittsflaeche As Double
    ''' <summary>
    ''' DB.A0
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Austrittsfläche [m²]")>
    <Description("Austrittsfläche pro 1 Luftdurchlass [m²]")>
    <[ReadOnly](True)>
    Public Property Austrittsflaeche() As Double
        Get
            Return _Austrittsflaeche
        End Get
        Set(value As Double)
            _Austrittsflaeche = value
        End Set
    End Property

    Private _BasisGeschwindigkeit As Double
    ''' <summary>
    ''' DB.V0
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Basisgeschwindigkeit [m/s]")>
    <Description("Basisgeschwindigkeit beim LuftDurchlass [m/s]")>
    <[ReadOnly](True)>
    Public Property BasisGeschwindigkeit() As Double
        Get
            Return _BasisGeschwindigkeit
        End Get
        Set(value As Double)
            _BasisGeschwindigkeit = value
        End Set
    End Property

    Private _Austrittshoehe As Double
    ''' <summary>
    ''' DB.h0_d0
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Austrittshöhe [m]")>
    <Description("Austrittshöhe [m]")>
    <[ReadOnly](True)>
    Public Property Austrittshoehe() As Double
        Get
            Return _Austrittshoehe
        End Get
        Set(value As Double)
            _Austrittshoehe = value
        End Set
    End Property


    Private _Strahltyp As Strahltypen
    ''' <summary>
    ''' DB.k
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Strahltyp")>
    <Description("Strahltyp")>
    <[ReadOnly](True)>
    Public Property Strahltyp() As Strahltypen
        Get
            Return _Strahltyp
        End Get
        Set(value As Strahltypen)
            _Strahltyp = value
        End Set
    End Property

    Private _AusblasWinkel As Double
    ''' <summary>
    ''' DB.Angle
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Ausblaswinkel [°]")>
    <Description("Ausblaswinkel [°]")>
    <[ReadOnly](True)>
    Public Property AusblasWinkel() As Double
        Get
            Return _AusblasWinkel
        End Get
        Set(value As Double)
            _AusblasWinkel = value
        End Set
    End Property

    Private _BasisImpuls As Double
    ''' <summary>
    ''' DB.l0
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Basisimpuls [kg·m/s²]")>
    <Description("Basisimpuls [kg·m/s²]")>
    <[ReadOnly](True)>
    Public Property BasisImpuls() As Double
        Get
            Return _BasisImpuls
        End Get
        Set(value As Double)
            _BasisImpuls = value
        End Set
    End Property

    ''' <summary>
    ''' Created together with the instance, so Parse can assign m0, m1_korr and m2_korr directly
    ''' into it; Mischzahl reads all three parts.
    ''' </summary>
    Private _MischzahlKorrektur As New KorrigierteKonstante
    ''' <summary>
    ''' DB.m0, DB.m1_korr, DB.m2_korr
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Mischzahl Korrektur")>
    <Description("Mischzahl Korrektur")>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <[ReadOnly](True)>
    Public Property MischzahlKorrektur() As KorrigierteKonstante
        Get
            Return _MischzahlKorrektur
        End Get
        Set(value As KorrigierteKonstante)
            _MischzahlKorrektur = value
        End Set
    End Property

    ''' <summary>
    ''' Created up front, like MischzahlKorrektur, so Parse can fill n0, n1_korr and n2_korr;
    ''' Exponent reads all three.
    ''' </summary>
    Private _ExponentKorrektur As New KorrigierteKonstante
    ''' <summary>
    ''' DB.n0, DB.n1_korr, DB.n2_korr
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Exponent Korrektur")>
    <Description("Exponent Korrektur")>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    <[ReadOnly](True)>
    Public Property ExponentKorrektur() As KorrigierteKonstante
        Get
            Return _ExponentKorrektur
        End Get
        Set(value As KorrigierteKonstante)
            _ExponentKorrektur = value
        End Set
    End Property

    Private _KorrekturStrahl As Double
    ''' <summary>
    ''' DB.Strahlkorr
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Korrektur Strahl [m]")>
    <Description("Korrektur Strahl [m]")>
    <[ReadOnly](True)>
    Public Property KorrekturStrahl() As Double
        Get
            Return _KorrekturStrahl
        End Get
        Set(value As Double)
            _KorrekturStrahl = value
        End Set
    End Property

    Private _KorrekturWand As Double
    ''' <summary>
    ''' DB.f_Wand
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Korrektur Wand [m]")>
    <Description("Korrektur Wand [m]")>
    <[ReadOnly](True)>
    Public Property KorrekturWand() As Double
        Get
            Return _KorrekturWand
        End Get
        Set(value As Double)
            _KorrekturWand = value
        End Set
    End Property

    ''' <summary>
    ''' Created up front so Parse can store the -10 and +10 points; NichtIsothermerAnteil reads
    ''' Value2 and Value1 from it.
    ''' </summary>
    Private _Korrekturverlauf As New LineareKorrektur
    ''' <summary>
    ''' DB.DeltavNeg10, DB.DeltavPos10
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Korrekturverlauf [K -> m/s]")>
    <Description("Korrekturverlauf [K -> m/s]")>
    <[ReadOnly](True)>
    Public Property Korrekturverlauf() As LineareKorrektur
        Get
            Return _Korrekturverlauf
        End Get
        Set(value As LineareKorrektur)
            _Korrekturverlauf = value
        End Set
    End Property

    Private _ExponentGeschwindigkeitsgewichtung As Double
    ''' <summary>
    ''' DB.V_korr
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Exponent Geschwindigkeitsgewichtung")>
    <Description("Exponent Geschwindigkeitsgewichtung")>
    <[ReadOnly](True)>
    Public Property ExponentGeschwindigkeitsgewichtung() As Double
        Get
            Return _ExponentGeschwindigkeitsgewichtung
        End Get
        Set(value As Double)
            _ExponentGeschwindigkeitsgewichtung = value
        End Set
    End Property

    Private _ExponentHoehengewichtung As Double
    ''' <summary>
    ''' DB.H_korr
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Exponent Höhengewichtung")>
    <Description("Exponent Höhengewichtung")>
    <[ReadOnly](True)>
    Public Property ExponentHoehengewichtung() As Double
        Get
            Return _ExponentHoehengewichtung
        End Get
        Set(value As Double)
            _ExponentHoehengewichtung = value
        End Set
    End Property

    Private _DruckabfallKonstante1 As Double
    ''' <summary>
    ''' DB.f1_dp
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Druckabfall-Konstante 1 [Pa]")>
    <Description("Druckabfall-Konstante 1 [Pa]")>
    <[ReadOnly](True)>
    Public Property DruckabfallKonstante1() As Double
        Get
            Return _DruckabfallKonstante1
        End Get
        Set(value As Double)
            _DruckabfallKonstante1 = value
        End Set
    End Property

    Private _DruckabfallKonstante2 As Double
    ''' <summary>
    ''' DB.f2_dp
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Druckabfall-Konstante 2 [Pa]")>
    <Description("Druckabfall-Konstante 2 [Pa]")>
    <[ReadOnly](True)>
    Public Property DruckabfallKonstante2() As Double
        Get
            Return _DruckabfallKonstante2
        End Get
        Set(value As Double)
            _DruckabfallKonstante2 = value
        End Set
    End Property

    ''' <summary>
    ''' Created up front so Parse can fill the eight band corrections; SchallleistungspegelOktaven
    ''' builds its result from them.
    ''' </summary>
    Private _Oktavkorrekturen As New Oktaven
    ''' <summary>
    ''' DB.Octave-63, DB.Octave-125, ..., DB.Octave-8000
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Korrektur Oktav-Mittenfrequenzen [dB]")>
    <Description("Korrektur Oktav-Mittenfrequenzen [dB]")>
    <[ReadOnly](True)>
    Public Property Oktavkorrekturen() As Oktaven
        Get
            Return _Oktavkorrekturen
        End Get
        Set(value As Oktaven)
            _Oktavkorrekturen = value
        End Set
    End Property

    Private _SchallleistungsKonstante1 As Double
    ''' <summary>
    ''' DB.f1_LW
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Schallleistungs-Konstante 1 [dB]")>
    <Description("Schallleistungs-Konstante 1 [dB]")>
    <[ReadOnly](True)>
    Public Property SchallleistungsKonstante1() As Double
        Get
            Return _SchallleistungsKonstante1
        End Get
        Set(value As Double)
            _SchallleistungsKonstante1 = value
        End Set
    End Property

    Private _SchallleistungsKonstante2 As Double
    ''' <summary>
    ''' DB.f2_LW
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Schallleistungs-Konstante 2 [dB]")>
    <Description("Schallleistungs-Konstante 2 [dB]")>
    <[ReadOnly](True)>
    Public Property SchallleistungsKonstante2() As Double
        Get
            Return _SchallleistungsKonstante2
        End Get
        Set(value As Double)
            _SchallleistungsKonstante2 = value
        End Set
    End Property

    ''' <summary>
    ''' Declared with upper bound 5, so the array has six elements, 0 to 5; Parse fills 0 to 4. The
    ''' getter returns the array itself, so element writes by callers change this instance.
    ''' </summary>
    Private _Diameter(5) As Double
    ''' <summary>
    ''' DB.Standarddiameter, DB.d1 , DB.d2, DB.d3, DB.d4
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Durchmesser [m]")>
    <Description("Der Durchmesser an Position 0 entspricht dem Standard-Durchmesser.")>
    <[ReadOnly](True)>
    Public Property Diameter() As Double()
        Get
            Return _Diameter
        End Get
        Set(value As Double())
            _Diameter = value
        End Set
    End Property

    Private _NominalVolumenStrom As Double
    ''' <summary>
    ''' DB.NominalVolumeflow
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Nominal-Volumenstrom [m³/h]")>
    <Description("Nominal-Volumenstrom [m³/h]")>
    <[ReadOnly](True)>
    Public Property NominalVolumenStrom() As Double
        Get
            Return _NominalVolumenStrom
        End Get
        Set(value As Double)
            ' Besides storing the nominal value, this seeds the input flow, but only while that
            ' flow is still NaN. Example for a point series: on a new instance,
            ' NominalVolumenStrom = 300 makes the flow 300. After Volumenstrom = 250, setting
            ' NominalVolumenStrom = 400 leaves the flow at 250. No PropertyChanged is raised for
            ' the flow here.
            _NominalVolumenStrom = value
            If Double.IsNaN(_Volumenstrom) Then _Volumenstrom = value
        End Set
    End Property


    Private _GrenzeLuftwechsel As Double
    ''' <summary>
    ''' DB.a
    ''' </summary>
    <Category("Datenbankwerte")>
    <DisplayName("Grenze für Luftwechsel [m]")>
    <Description("Grenze für Luftwechsel [m]")>
    <[ReadOnly](True)>
    Public Property GrenzeLuftwechsel() As Double
        Get
            Return _GrenzeLuftwechsel
        End Get
        Set(value As Double)
            _GrenzeLuftwechsel = value
        End Set
    End Property

#End Region

#Region "Trivialkonstruktoren"

    ''' <summary>
    ''' Limited to the assembly, so outside code gets instances from Parse or the public
    ''' constructor. All database constants keep their defaults until Parse sets them.
    ''' </summary>
    Friend Sub New()

    End Sub

    ''' <summary>
    ''' Sets only the two constants that BasisStrahlimpuls needs besides Luftdichte; the other
    ''' constants stay 0 and the input flow stays NaN.
    ''' </summary>
    Public Sub New(austrittsflaeche As Double, basisGeschwindigkeit As Double)
        _Austrittsflaeche = austrittsflaeche
        _BasisGeschwindigkeit = basisGeschwindigkeit
    End Sub

#End Region

#Region "Eingabeparameter"

    ''' <summary>
    ''' NaN marks the flow as not yet set, which lets NominalVolumenStrom seed it. For Kugel series
    ''' the field holds the value after ToVolumenStromSchlitzdurchlass. The result properties read
    ''' this stored field rather than the getter.
    ''' </summary>
    Private _Volumenstrom As Double = Double.NaN
    ''' <summary>
    ''' Für kugeldurchlässe wird dieser Wert zu einem Schlitzwert umgerechnet.
    ''' </summary>
    <Category("Eingabeparameter")>
    <DisplayName("Volumenstrom [m/s]")>
    <Description("Volumenstrom [m/s]")>
    Public Property Volumenstrom() As Double
        Get
            ' Conversion on read and on write uses the current Serientyp and
            ' LaengeLiniendurchlass, so set both before Volumenstrom. Later changes to them are
            ' not applied to the stored value, and the getter then converts it with the new
            ' settings.
            If Serientyp = Serientypen.Kugel Then Return Formulars.GeneralDiffuserFormulars.Linien_Punkt_Durchlass.FromVolumenStromSchlitzdurchlass(_Volumenstrom, LaengeLiniendurchlass)
            Return _Volumenstrom
        End Get
        Set(value As Double)
            If Serientyp = Serientypen.Kugel Then
                _Volumenstrom = Formulars.GeneralDiffuserFormulars.Linien_Punkt_Durchlass.ToVolumenStromSchlitzdurchlass(value, LaengeLiniendurchlass)
            Else
                _Volumenstrom = value
            End If
            OnPropertyChanged(New PropertyChangedEventArgs("Volumenstrom"))

        End Set
    End Property

    ''' <summary>
    ''' Input setters in this region raise PropertyChanged, but the result properties raise nothing,
    ''' so listeners must re-read results after any input notification.
    ''' </summary>
    Private _Serientyp As Serientypen
    <Category("Eingabeparameter")>
    <DisplayName("Serientyp")>
    <Description("Gibt an, um welchen Typ von Luftdurchlass es sich handelt (Linie, Punkt, Kugel)")>
    Public Property Serientyp() As Serientypen
        Get
            Return _Serientyp
        End Get
        Set(value As Serientypen)
            ' Changing the type does not convert the stored flow, so a value entered under another
            ' type is read and used as it stands.
            _Serientyp = value
            OnPropertyChanged(New PropertyChangedEventArgs("Serientyp"))
        End Set
    End Property

    ''' <summary>
    ''' The default of 1.2 kg/m³ feeds BasisStrahlimpuls, and through it the effective impulse,
    ''' Mischzahl and Exponent.
    ''' </summary>
    Private _Luftdichte As Double = 1.2
    <Category("Eingabeparameter")>
    <DisplayName("Luftdichte [kg/m³]")>
    <Description("Luftdichte [kg/m³]")>
    Public Property Luftdichte() As Double
        Get
            Return _Luftdichte
        End Get
        Set(value As Double)
            _Luftdichte = value
            OnPropertyChanged(New PropertyChangedEventArgs("Luftdichte"))
        End Set
    End Property

    ''' <summary>
    ''' Default 1.2 m. Used by both limit angles, both jet lengths, the local air change, the
    ''' non-isothermal part and Aufenhaltshoehe.
    ''' </summary>
    Private _Deckenabstand As Double = 1.2
    <Category("Eingabeparameter")>
    <DisplayName("Deckenabstand h1 [m]")>
    <Description("Deckenabstand h1 [m]")>
    Public Property Deckenabstand() As Double
        Get
            Return _Deckenabstand
        End Get
        Set(value As Double)
            _Deckenabstand = value
            OnPropertyChanged(New PropertyChangedEventArgs("Deckenabstand"))
        End Set
    End Property

    Private _Raumhoehe As Double = 3.0
    <Category("Eingabeparameter")>
    <DisplayName("Raumhöhe HR [m]")>
    <Description("Raumhöhe HR [m]")>
    Public Property Raumhoehe() As Double
        Get
            Return _Raumhoehe
        End Get
        Set(value As Double)
            _Raumhoehe = value
            OnPropertyChanged(New PropertyChangedEventArgs("Raumhoehe"))
        End Set
    End Property

    Private _Ausblashoehe As Double = 3.5
    <Category("Eingabeparameter")>
    <DisplayName("Ausblashöhe HD [m]")>
    <Description("Ausblashöhe HD [m]")>
    Public Property Ausblashoehe() As Double
        Get
            Return _Ausblashoehe
        End Get
        Set(value As Double)
            _Ausblashoehe = value
            OnPropertyChanged(New PropertyChangedEventArgs("Ausblashoehe"))
        End Set
    End Property


    Private _Achsabstand As Double = 1.0
    <Category("Eingabeparameter")>
    <DisplayName("Achsabstand a [m]")>
    <Description("Achsabstand [m]")>
    Public Property Achsabstand() As Double
        Get
            Return _Achsabstand
        End Get
        Set(value As Double)
            ' A NaN value is ignored and the previous spacing is kept, but the change notification
            ' is still raised.
            If Not Double.IsNaN(value) Then _Achsabstand = value
            OnPropertyChanged(New PropertyChangedEventArgs("Achsabstand"))
        End Set
    End Property

    ''' <summary>
    ''' Read only by point series: the room limit angle uses the smaller of the two spacings, and
    ''' the local air change passes both.
    ''' </summary>
    Private _Achsabstand2 As Double = 1.0
    <Category("Eingabeparameter")>
    <DisplayName("Achsabstand b [m]")>
    <Description("Achsabstand b (nur gültig für Punktdurchlässe)")>
    Public Property Achsabstand2() As Double
        Get
            Return _Achsabstand2
        End Get
        Set(value As Double)
            _Achsabstand2 = value
            OnPropertyChanged(New PropertyChangedEventArgs("Achsabstand2"))
        End Set
    End Property

    Private _Wandabstand As Double = 1.0
    <Category("Eingabeparameter")>
    <DisplayName("Wandabstand [m]")>
    <Description("Wandabstand [m]")>
    Public Property Wandabstand() As Double
        Get
            Return _Wandabstand
        End Get
        Set(value As Double)
            _Wandabstand = value
            OnPropertyChanged(New PropertyChangedEventArgs("Wandabstand"))
        End Set
    End Property

    ''' <summary>
    ''' Default 5 m. Line and Kugel series use it in the velocity, impulse, air-change,
    ''' pressure-drop and sound formulas, and the Kugel flow conversion uses it as well.
    ''' </summary>
    Private _LaengeLiniendurchlass As Double = 5.0
    <Category("Eingabeparameter")>
    <DisplayName("Länge Liniendurchlass [m]")>
    <Description("Länge Liniendurchlass [m]")>
    Public Property LaengeLiniendurchlass() As Double
        Get
            Return _LaengeLiniendurchlass
        End Get
        Set(value As Double)
            _LaengeLiniendurchlass = value
            OnPropertyChanged(New PropertyChangedEventArgs("LaengeLiniendurchlass"))
        End Set
    End Property

    ''' <summary>
    ''' Entered in millimetres, while the other lengths are in metres. It is passed to the Kugel
    ''' impulse and to the non-point pressure-drop and sound formulas.
    ''' </summary>
    Private _KugellochDurchmesser As Double = 12.0
    <Category("Eingabeparameter")>
    <DisplayName("Kugelloch Durchmesser [mm]")>
    <Description("Kugelloch Durchmesser [mm]")>
    Public Property KugellochDurchmesser() As Double
        Get
            Return _KugellochDurchmesser
        End Get
        Set(value As Double)
            _KugellochDurchmesser = value
            OnPropertyChanged(New PropertyChangedEventArgs("KugellochDurchmesser"))
        End Set
    End Property

    ''' <summary>
    ''' Stays NaN until Parse copies Diameter(0) into it or a caller sets it. Pressure drop and
    ''' sound pass it alongside Diameter(STANDARD).
    ''' </summary>
    Private _AnschlussDurchmesser As Double = Double.NaN
    <Category("Eingabeparameter")>
    <DisplayName("Anschluss Durchmesser [m]")>
    <Description("Anschluss Durchmesser [m]")>
    Public Property AnschlussDurchmesser() As Double
        Get
            Return _AnschlussDurchmesser
        End Get
        Set(value As Double)
            _AnschlussDurchmesser = value
            OnPropertyChanged(New PropertyChangedEventArgs("AnschlussDurchmesser"))
        End Set
    End Property

    ''' <summary>
    ''' Held as a Double with default 1 and passed unchanged to the pressure-drop and sound
    ''' formulas.
    ''' </summary>
    Private _AnzahlStutzen As Double = 1.0
    <Category("Eingabeparameter")>
    <DisplayName("Anzahl Stutzen")>
    <Description("Anzahl Stutzen")>
    Public Property AnzahlStutzen() As Double
        Get
            Return _AnzahlStutzen
        End Get
        Set(value As Double)
            _AnzahlStutzen = value
            OnPropertyChanged(New PropertyChangedEventArgs("AnzahlStutzen"))
        End Set
    End Property

    ''' <summary>
    ''' Default 2 K. It feeds the non-isothermal velocity part and both end-of-jet temperature
    ''' differences.
    ''' </summary>
    Private _TemperaturDifferenz As Double = 2.0
    <Category("Eingabeparameter")>
    <DisplayName("TemperaturDifferenz [K]")>
    <Description("TemperaturDifferenz [K]")>
    Public Property TemperaturDifferenz() As Double
        Get
            Return _TemperaturDifferenz
        End Get
        Set(value As Double)
            _TemperaturDifferenz = value
            OnPropertyChanged(New PropertyChangedEventArgs("TemperaturDifferenz"))
        End Set
    End Property

#End Region

#Region "Konstanten"

    ''' <summary>
    ''' The eight octave centre frequencies, listed in the same order as the Oktaven properties
    ''' Hz0063 to Hz8000; LwNC passes this array together with the band levels.
    ''' </summary>
    Private _Frequenzen() As Integer = {63, 125, 250, 500, 1000, 2000, 4000, 8000}
    ''' <summary>
    ''' Konstante
    ''' </summary>
    <Category("Konstanten")>
    <DisplayName("Frequenzbänder [Hz]")>
    <Description("Frequenzbänder [Hz]")>
    Public ReadOnly Property Frequenzen() As Integer()
        Get
            ' Returns the array itself, so a caller that changes an element changes the
            ' frequencies LwNC uses for this instance.
            Return _Frequenzen
        End Get
    End Property

#End Region

#Region "Berechnungen"

    <Category("Ergebnisse")>
    <DisplayName("Aufenhaltshöhe [m]")>
    <Description("Deckenhöhe[m] - Deckenabstand[m]")>
    Public ReadOnly Property Aufenhaltshoehe() As Double
        Get
            ' With the default room height of 3.0 m and ceiling distance of 1.2 m this gives 1.8
            ' m. It reads the fields directly and feeds LokalerLuftwechsel.
            Return _Raumhoehe - _Deckenabstand
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Grenzstrahlwinkel Raum [°]")>
    <Description("arctan(2 · Höhendifferenz[m] / Achsabstand[m])")>
    Public ReadOnly Property GrenzStrahlwinkelRaum() As Double
        Get
            ' Point outlets use the tighter of the two spacings; for example, a = 2.0 m and b =
            ' 1.5 m pass 1.5 m. Line and Kugel series pass Achsabstand alone.
            If Serientyp = Serientypen.Punkt Then
                Return StrahlGrenzWinkel_Raum(Deckenabstand, System.Math.Min(Achsabstand, Achsabstand2))
            Else
                Return StrahlGrenzWinkel_Raum(Deckenabstand, Achsabstand)
            End If
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Grenzstrahlwinkel Wand [°]")>
    <Description("arctan(Höhendifferenz[m] / Wandabstand[m])")>
    Public ReadOnly Property GrenzStrahlwinkelWand() As Double
        Get
            ' Takes the same ceiling distance as the room angle but uses the wall distance in
            ' place of a spacing; Serientyp plays no part here.
            Return StrahlGrenzWinkel_Wand(Deckenabstand, Wandabstand)
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Basis-Strahlimpuls [N]")>
    <Description("Luftdichte[kg/m³] · Austrittsfläche[m²] · Basisgeschwindigkeit[m/s] ²")>
    Public ReadOnly Property BasisStrahlimpuls() As Double
        Get
            ' Depends only on the air density and two database constants, not on the flow, which
            ' makes it the reference the effective impulse is compared with in Mischzahl and
            ' Exponent.
            Return Formulars.GeneralDiffuserFormulars.Linien_Punkt_Durchlass.BasisStrahlimpuls(Luftdichte, Austrittsflaeche, BasisGeschwindigkeit)
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Effektive Luftgeschwindigkeit [m/s]")>
    <Description("...")>
    Public ReadOnly Property EffektiveLuftgeschwindigkeit() As Double
        Get
            ' Both branches pass the stored flow field, which for Kugel series holds the converted
            ' slot value; only non-point series add the line length.
            If Serientyp = Serientypen.Punkt Then
                Return EffektiveLuftgeschwindigkeitAmDurchlass(_Volumenstrom, BasisGeschwindigkeit, Austrittsflaeche)
            Else
                Return EffektiveLuftgeschwindigkeitAmDurchlass(_Volumenstrom, BasisGeschwindigkeit, Austrittsflaeche, LaengeLiniendurchlass)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Each of the three hidden variants computes the impulse for one series type from the stored
    ''' flow field, and EffektiverStrahlimpuls picks one by Serientyp.
    ''' </summary>
    <Category("Ergebnisse")>
    <DisplayName("Effektiver Strahlimpuls Punkt [N]")>
    <Browsable(False)>
    Public ReadOnly Property EffektiverStrahlimpulsPunkt() As Double
        Get
            Return Formulars.GeneralDiffuserFormulars.Linien_Punkt_Durchlass.EffektiverStrahlimpuls(BasisStrahlimpuls, _Volumenstrom, BasisGeschwindigkeit, Austrittsflaeche)
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Effektiver Strahlimpuls Linie [N]")>
    <Browsable(False)>
    Public ReadOnly Property EffektiverStrahlimpulsLinie() As Double
        Get
            Return Formulars.GeneralDiffuserFormulars.Linien_Punkt_Durchlass.EffektiverStrahlimpuls(BasisStrahlimpuls, _Volumenstrom, BasisGeschwindigkeit, Austrittsflaeche, LaengeLiniendurchlass)
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Effektiver Strahlimpuls Kugel [N]")>
    <Browsable(False)>
    Public ReadOnly Property EffektiverStrahlimpulsKugel() As Double
        Get
            ' Unlike the other two variants, this one also passes KugellochDurchmesser, which is
            ' in millimetres.
            Return Formulars.GeneralDiffuserFormulars.Linien_Punkt_Durchlass.EffektiverStrahlimpuls(BasisStrahlimpuls, _Volumenstrom, BasisGeschwindigkeit, Austrittsflaeche, LaengeLiniendurchlass, KugellochDurchmesser)
        End Get
    End Property


    <Category("Ergebnisse")>
    <DisplayName("Effektiver Strahlimpuls [N]")>
    <Description("...")>
    Public ReadOnly Property EffektiverStrahlimpuls() As Double
        Get
            ' The three cases cover every defined value, including the eReihe aliases. The NaN
            ' return is reached only when Serientyp holds an integer outside 0 to 2.
            Select Case Serientyp
                Case Serientypen.Kugel
                    Return EffektiverStrahlimpulsKugel
                Case Serientypen.Linie
                    Return EffektiverStrahlimpulsLinie
                Case Serientypen.Punkt
                    Return EffektiverStrahlimpulsPunkt
            End Select
            Return Double.NaN
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Mischzahl")>
    <Description("...")>
    Public ReadOnly Property Mischzahl() As Double
        Get
            ' Double.CompareTo returns -1 when the effective impulse is smaller, 1 when it is
            ' larger and 0 when the two are equal. Example: 0.2 N against a base of 0.3 N selects
            ' Korrekturfaktor1. NaN sorts below any number, and two NaN values compare as equal.
            ' The effective impulse is recomputed on each use, up to twice per read.
            Select Case EffektiverStrahlimpuls.CompareTo(BasisStrahlimpuls)
                Case -1
                    Return Formulars.GeneralDiffuserFormulars.Linien_Punkt_Durchlass.MischZahl(MischzahlKorrektur.Basiskonstante, EffektiverStrahlimpuls, BasisStrahlimpuls, MischzahlKorrektur.Korrekturfaktor1)
                Case 1
                    Return Formulars.GeneralDiffuserFormulars.Linien_Punkt_Durchlass.MischZahl(MischzahlKorrektur.Basiskonstante, EffektiverStrahlimpuls, BasisStrahlimpuls, MischzahlKorrektur.Korrekturfaktor2)
                Case Else
                    ' When the two impulses are equal, the fixed value 9999 is passed in place of
                    ' a correction factor.
                    Return Formulars.GeneralDiffuserFormulars.Linien_Punkt_Durchlass.MischZahl(MischzahlKorrektur.Basiskonstante, EffektiverStrahlimpuls, BasisStrahlimpuls, 9999)
            End Select
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Exponent")>
    <Description("...")>
    Public ReadOnly Property Exponent() As Double
        Get
            ' Uses the same comparison as Mischzahl, with 9999 in the equal case, so for the same
            ' inputs both results take matching branches.
            Select Case EffektiverStrahlimpuls.CompareTo(BasisStrahlimpuls)
                Case -1
                    Return Formulars.GeneralDiffuserFormulars.Linien_Punkt_Durchlass.Exponent(ExponentKorrektur.Basiskonstante, EffektiverStrahlimpuls, BasisStrahlimpuls, ExponentKorrektur.Korrekturfaktor1)
                Case 1
                    Return Formulars.GeneralDiffuserFormulars.Linien_Punkt_Durchlass.Exponent(ExponentKorrektur.Basiskonstante, EffektiverStrahlimpuls, BasisStrahlimpuls, ExponentKorrektur.Korrekturfaktor2)
                Case Else
                    Return Formulars.GeneralDiffuserFormulars.Linien_Punkt_Durchlass.Exponent(ExponentKorrektur.Basiskonstante, EffektiverStrahlimpuls, BasisStrahlimpuls, 9999)
            End Select
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Lokaler Luftwechsel [/h]")>
    <Description("...")>
    Public ReadOnly Property LokalerLuftwechsel() As Double
        Get
            ' Point series pass both spacings, while line and Kugel series pass Achsabstand and
            ' the line length. Both branches read the stored flow field, GrenzeLuftwechsel,
            ' Aufenhaltshoehe and Deckenabstand.
            Select Case Serientyp
                Case Serientypen.Punkt : Return LokalerLuftwechsel_PunktLuftdurchlass(_Volumenstrom, Achsabstand, Achsabstand2, GrenzeLuftwechsel, Aufenhaltshoehe, Deckenabstand)
                Case Else : Return LokalerLuftwechsel_LinienLuftDurchlass(_Volumenstrom, Achsabstand, GrenzeLuftwechsel, Aufenhaltshoehe, Deckenabstand, LaengeLiniendurchlass)
            End Select
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Effektive Strahllänge Raum [m]")>
    <Description("...")>
    Public ReadOnly Property EffektiveStrahllaengeRaum() As Double
        Get
            ' Takes the room limit angle computed above, so for point series the smaller spacing
            ' enters through that angle while Achsabstand is also passed directly.
            Return EffektiveStrahllaenge_Raum(Achsabstand, AusblasWinkel, GrenzStrahlwinkelRaum, Deckenabstand)
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Effektive Strahllänge Wand [m]")>
    <Description("...")>
    Public ReadOnly Property EffektiveStrahllaengeWand() As Double
        Get
            ' Wall counterpart of the room jet length, using Wandabstand and the wall limit angle.
            Return EffektiveStrahllaenge_Wand(Wandabstand, AusblasWinkel, GrenzStrahlwinkelWand, Deckenabstand)
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Isotherme Endgeschwindigkeit Raum [m/s]")>
    <Description("...")>
    Public ReadOnly Property IsothermeEndgeschwindigkeitRaum() As Double
        Get
            ' Gathers most of the chain: effective velocity, Mischzahl, Exponent, room jet length
            ' and both air-change values. Strahltyp enters as its numeric enum value.
            Return IsothermeEndgeschwindigkeit(EffektiveLuftgeschwindigkeit, CDbl(Strahltyp), Austrittshoehe, Mischzahl, EffektiveStrahllaengeRaum, BasisLuftwechsel, LokalerLuftwechsel, KorrekturStrahl, Exponent)
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Isotherme Endgeschwindigkeit Wand [m/s]")>
    <Description("...")>
    Public ReadOnly Property IsothermeEndgeschwindigkeitWand() As Double
        Get
            ' Same call as the room variant, with the wall jet length and the extra KorrekturWand
            ' argument.
            Return IsothermeEndgeschwindigkeit(EffektiveLuftgeschwindigkeit, CDbl(Strahltyp), Austrittshoehe, Mischzahl, EffektiveStrahllaengeWand, BasisLuftwechsel, LokalerLuftwechsel, KorrekturStrahl, Exponent, KorrekturWand)
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Nicht-Isothermer Anteil [m/s]")>
    <Description("...")>
    Public ReadOnly Property NichtIsothermerAnteil() As Double
        Get
            ' Argument order matters here: Value2, the +10 point, is passed before Value1, the -10
            ' point.
            Return NichtIsothermeEndgeschwindigkeit(TemperaturDifferenz, Korrekturverlauf.Value2.Value, Korrekturverlauf.Value1.Value, BasisGeschwindigkeit, EffektiveLuftgeschwindigkeit, ExponentGeschwindigkeitsgewichtung, Deckenabstand, ExponentHoehengewichtung)
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Effektive Luftgeschwindigkeit Raum [m/s]")>
    <Description("...")>
    Public ReadOnly Property EffektiveLuftgeschwindigkeitRaum() As Double
        Get
            ' Combines the isothermal room end velocity with the non-isothermal part; the wall
            ' variant below differs only in its isothermal input.
            Return EffektiveRaumluftgeschwindigkeit(IsothermeEndgeschwindigkeitRaum, NichtIsothermerAnteil)
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Effektive Luftgeschwindigkeit Wand [m/s]")>
    <Description("...")>
    Public ReadOnly Property EffektiveLuftgeschwindigkeitWand() As Double
        Get
            Return EffektiveRaumluftgeschwindigkeit(IsothermeEndgeschwindigkeitWand, NichtIsothermerAnteil)
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Temperaturdifferenz am Strahlende Raum [K]")>
    <Description("...")>
    Public ReadOnly Property TemperaturdifferenzRaum() As Double
        Get
            ' Passes a fixed 1.0 in the slot where TemperaturdifferenzWand passes KorrekturWand.
            ' Strahltyp goes in through CInt here, while the velocity formulas use CDbl.
            Return TemperaturdifferenzAmStrahlende(TemperaturDifferenz, Austrittshoehe, CInt(Strahltyp), Mischzahl, EffektiveStrahllaengeRaum, Exponent, 1.0)
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Temperaturdifferenz am Strahlende Wand [K]")>
    <Description("...")>
    Public ReadOnly Property TemperaturdifferenzWand() As Double
        Get
            Return TemperaturdifferenzAmStrahlende(TemperaturDifferenz, Austrittshoehe, CInt(Strahltyp), Mischzahl, EffektiveStrahllaengeWand, Exponent, KorrekturWand)
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Druckabfall [Pa]")>
    <Description("...")>
    Public ReadOnly Property Druckabfall() As Double
        Get
            Select Case Serientyp
                Case Serientypen.Punkt
                    ' Point series use the point formula without a line length. Line and Kugel
                    ' series share the line formula, which also receives the line length and the
                    ' hole diameter. Both branches use the stored flow, Diameter(0) and
                    ' AnschlussDurchmesser, so a NaN connection diameter is passed on as NaN.
                    Return DruckabfallPunktdurchlass(_Volumenstrom, DruckabfallKonstante1, DruckabfallKonstante2, Diameter(STANDARD), AnschlussDurchmesser, AnzahlStutzen)
                Case Else
                    Return DruckabfallLiniendurchlass(_Volumenstrom, LaengeLiniendurchlass, DruckabfallKonstante1, DruckabfallKonstante2, Diameter(STANDARD), AnschlussDurchmesser, AnzahlStutzen, KugellochDurchmesser)
            End Select
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Schallleistungspegel [dB]")>
    <Description("...")>
    Public ReadOnly Property Schallleistungspegel() As Double
        Get
            ' Splits by Serientyp exactly as Druckabfall does, with the sound-power constants in
            ' place of the pressure-drop ones.
            Select Case Serientyp
                Case Serientypen.Punkt
                    Return SchallleistungspegelPunktdurchlass(_Volumenstrom, SchallleistungsKonstante1, SchallleistungsKonstante2, Diameter(STANDARD), AnschlussDurchmesser, AnzahlStutzen)
                Case Else
                    Return SchallleistungspegelLiniendurchlass(_Volumenstrom, LaengeLiniendurchlass, SchallleistungsKonstante1, SchallleistungsKonstante2, Diameter(STANDARD), AnschlussDurchmesser, AnzahlStutzen, KugellochDurchmesser)
            End Select
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("LWNC")>
    <Description("...")>
    Public ReadOnly Property LwNC() As Integer
        Get
            ' Rebuilds the band levels through SchallleistungspegelOktaven on every read and
            ' passes them with the eight frequencies to Airdiffusers.LWNC.
            Return Airdiffusers.LWNC(Frequenzen, SchallleistungspegelOktaven.ToLwList)
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Schallleistungspegel im Oktavband [dB]")>
    <Description("...")>
    Public ReadOnly Property SchallleistungspegelOktaven() As Oktaven
        Get
            ' Combines the per-band database corrections with the overall level through
            ' Oktaven.Add, so this result follows every input that changes Schallleistungspegel.
            Return Oktavkorrekturen.Add(Schallleistungspegel)
        End Get
    End Property

    <Category("Ergebnisse")>
    <DisplayName("Volumenstrom Schlitzdurchlass [m³/h]")>
    <Description("Umwandlung von m³/h*m nach m³/h")>
    Public ReadOnly Property VolumenstromSchlitzdurchlass() As Double
        Get
            ' Reads the public getter, which for Kugel series has already converted the stored
            ' value back, and converts that result again with the current line length.
            Return ToVolumenStromSchlitzdurchlass(Volumenstrom, LaengeLiniendurchlass)
        End Get
    End Property

#End Region

End Class

End Namespace
