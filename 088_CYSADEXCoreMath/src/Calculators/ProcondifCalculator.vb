' Models one air diffuser size for sizing calculations. Parse turns a database record into an
' instance holding that size's constants. The user then adjusts the input properties. Each result
' property recomputes on every read by passing constants and inputs to the shared formula
' functions. No result is cached, so a result read after an input change always reflects the new
' input. Input setters raise PropertyChanged while database setters do not, and missing database
' values become NaN and flow into the formulas instead of raising errors.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports CYSADEX.Core.Math.Common
Imports CYSADEX.Core.Math.Formulars

Namespace Calculators
  ''' <summary>
  ''' Derives from Calculator, which supplies the Serie property, OnPropertyChanged and the
  ''' overridable GetAvailableSeries used below.
  ''' </summary>
  Public Class ProcondifCalculator
    Inherits Calculator

#Region "Attribute"
#Region "Attribute aus der Datenbank"
    ''' <summary>
    ''' Constants of one diffuser size, filled once by Parse from a database record; a database null
    ''' in a column leaves the matching numeric field at NaN rather than 0.
    ''' </summary>
    Private _Abmessung As String
    Private _B As Double
    Private _C01 As Double
    Private _C02 As Double
    Private _C03 As Double
    Private _C04 As Double
    Private _C05 As Double
    Private _C06 As Double
    Private _C07 As Double
    Private _C08 As Double
    Private _C09 As Double
    Private _C10 As Double
    Private _C11 As Double
    Private _C12 As Double
    Private _C13 As Double
    Private _C14 As Double
    Private _f01 As Double
    Private _f02 As Double
    Private _f03 As Double
    Private _f04 As Double
    Private _BasisTemperaturdifferenzFix As Double
    Private _BasisVolumenstrom As Double
    Private _ExponentVolumenStrom As Double
    Private _BasisTemperaturdifferenz As Double
    Private _ExponentTemperaturdifferenz As Double
    Private _BasisAusblashoehe As Double
    Private _ExponentAusblashoehe As Double
    Private _Druckabfallkonstante1 As Double
    Private _Druckabfallkonstante2 As Double
    ''' <summary>
    ''' Created together with the instance because Parse writes the eight band corrections into this
    ''' existing object instead of assigning a new one; with Nothing here those writes would fail.
    ''' </summary>
    Private _Oktavkorrekturen As New Oktaven
    Private _Schallleistungskonstante1 As Double
    Private _Schallleistungskonstante2 As Double
    Private _Durchmesser1 As Double
    Private _Durchmesser2 As Double
    Private _Standarddurchmesser As Double
    Private _NominalVolumenStrom As Double
#End Region

#Region "Eingenschaften des Auswahlkriteriums"
    ''' <summary>
    ''' NaN marks a flow the user has not chosen yet; the NominalVolumenStrom setter tests for it to
    ''' decide whether to seed this field.
    ''' </summary>
    Private _Volumenstrom As Double = Double.NaN

#End Region

#Region "Eingabeparameter"
    ''' <summary>
    ''' Defaults give a usable starting room before anything is edited; with them the spacing
    ''' correction takes its 1.0 branch because 4.0 &gt;= 2.4, and wall influence is off because 2.0
    ''' is not below 1.0.
    ''' </summary>
    Private _Deckenabstand As Double = 1.5
    Private _Raumhoehe As Double = 3.0
    Private _Ausblashoehe As Double = 3.5
    Private _Durchlassabstand As Double = 4.0
    Private _Wandabstand As Double = 2.0
    Private _AnzahlDurchlaesse As Double = 1.0
    Private _TemperaturDifferenz As Double = 2.0

#End Region

#Region "Weitere Parameter"
    ''' <summary>
    ''' The eight octave centre frequencies, ascending in the same order as the Hz0063 to Hz8000
    ''' bands of Oktaven; LwNC receives them together with the band levels.
    ''' </summary>
    Private _Frequenzen() As Integer = {63, 125, 250, 500, 1000, 2000, 4000, 8000}

#End Region

#End Region

    ''' <summary>
    ''' Friend, so code outside this assembly obtains instances only through Parse; fields keep
    ''' their defaults until the properties are assigned.
    ''' </summary>
    Friend Sub New()
    End Sub

#Region "Getter/Setter"
#Region "Eigenschaften des Auswahlkriteriums"
    ''' <summary>
    ''' The database properties below are plain field wrappers without change notification, since
    ''' Parse sets them once; ReadOnly(True) only blocks editing in a property grid, and code can
    ''' still assign them.
    ''' </summary>
    <Category("Datenbankwerte"), _
    DisplayName("Abmessung"), _
    Description("Abmessung [mm x mm]"), _
    [ReadOnly](True)> _
    Public Property Abmessung() As String
      Get
        Return _Abmessung
      End Get
      Set(ByVal value As String)
        _Abmessung = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("B"), _
    Description("Durchlass-Breite [m]"), _
    [ReadOnly](True)> _
    Public Property B() As Double
      Get
        Return _B
      End Get
      Set(ByVal value As Double)
        _B = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("C01"), _
    Description("1. Konstante zur Berechnung der Kerngeschwindigkeit vmax"), _
    [ReadOnly](True)> _
    Public Property C01() As Double
      Get
        Return _C01
      End Get
      Set(ByVal value As Double)
        _C01 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("C02"), _
    Description("2. Konstante zur Berechnung der Kerngeschwindigkeit vmax"), _
    [ReadOnly](True)> _
    Public Property C02() As Double
      Get
        Return _C02
      End Get
      Set(ByVal value As Double)
        _C02 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("C03"), _
    Description("3. Konstante zur Berechnung der Kerngeschwindigkeit vmax"), _
    [ReadOnly](True)> _
    Public Property C03() As Double
      Get
        Return _C03
      End Get
      Set(value As Double)
        _C03 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("C04"), _
    Description("4. Konstante zur Berechnung der Kerngeschwindigkeit vmax"), _
    [ReadOnly](True)> _
    Public Property C04() As Double
      Get
        Return _C04
      End Get
      Set(ByVal value As Double)
        _C04 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("C05"), _
    Description("5. Konstante zur Berechnung der Kerngeschwindigkeit vmax"), _
    [ReadOnly](True)> _
    Public Property C05() As Double
      Get
        Return _C05
      End Get
      Set(ByVal value As Double)
        _C05 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("C06"), _
    Description("6. Konstante zur Berechnung der Kerngeschwindigkeit vmax"), _
    [ReadOnly](True)> _
    Public Property C06() As Double
      Get
        Return _C06
      End Get
      Set(ByVal value As Double)
        _C06 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("C07"), _
    Description("1. Konstante zur Berechnung von Vmin"), _
    [ReadOnly](True)> _
    Public Property C07() As Double
      Get
        Return _C07
      End Get
      Set(ByVal value As Double)
        _C07 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("C08"), _
    Description("2. Konstante zur Berechnung von Vmin"), _
    [ReadOnly](True)> _
    Public Property C08() As Double
      Get
        Return _C08
      End Get
      Set(ByVal value As Double)
        _C08 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("C09"), _
    Description("1. Konstante zu r0.15-1.5m"), _
    [ReadOnly](True)> _
    Public Property C09() As Double
      Get
        Return _C09
      End Get
      Set(ByVal value As Double)
        _C09 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("C10"), _
    Description("2. Konstante zu r0.15-1.5m"), _
    [ReadOnly](True)> _
    Public Property C10() As Double
      Get
        Return _C10
      End Get
      Set(ByVal value As Double)
        _C10 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("C11"), _
    Description("1. Konstante zu alpha"), _
    [ReadOnly](True)> _
    Public Property C11() As Double
      Get
        Return _C11
      End Get
      Set(ByVal value As Double)
        _C11 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("C12"), _
    Description("2. Konstante zu alpha"), _
    [ReadOnly](True)> _
    Public Property C12() As Double
      Get
        Return _C12
      End Get
      Set(value As Double)
        _C12 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("C13"), _
    Description("1. Korrekturfaktor wenn Durchlassabstand 0.60 < a <2.40 m"), _
    [ReadOnly](True)> _
    Public Property C13() As Double
      Get
        Return _C13
      End Get
      Set(ByVal value As Double)
        _C13 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("C14"), _
    Description("2. Korrekturfaktor wenn Durchlassabstand 0.60 < a <2.40 m"), _
    [ReadOnly](True)> _
    Public Property C14() As Double
      Get
        Return _C14
      End Get
      Set(value As Double)
        _C14 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("f01"), _
    Description("1. Konstante zu L0.2"), _
    [ReadOnly](True)> _
    Public Property f01() As Double
      Get
        Return _f01
      End Get
      Set(ByVal value As Double)
        _f01 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("f02"), _
    Description("2. Konstante zu L0.2"), _
    [ReadOnly](True)> _
    Public Property f02() As Double
      Get
        Return _f02
      End Get
      Set(ByVal value As Double)
        _f02 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("f03"), _
    Description("1. Konstante zu fx"), _
    [ReadOnly](True)> _
    Public Property f03() As Double
      Get
        Return _f03
      End Get
      Set(ByVal value As Double)
        _f03 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("f04"), _
    Description("2. Konstante zu fx"), _
    [ReadOnly](True)> _
    Public Property f04() As Double
      Get
        Return _f04
      End Get
      Set(ByVal value As Double)
        _f04 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("tx-0"), _
    Description("BasisTemperaturdifferenzFix [K]"), _
    [ReadOnly](True)> _
    Public Property BasisTemperaturdifferenzFix() As Double
      Get
        Return _BasisTemperaturdifferenzFix
      End Get
      Set(ByVal value As Double)
        _BasisTemperaturdifferenzFix = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("V-0"), _
    Description("fixer Basis-Volumenstrom [l/s]"), _
    [ReadOnly](True)> _
    Public Property BasisVolumenstrom() As Double
      Get
        Return _BasisVolumenstrom
      End Get
      Set(ByVal value As Double)
        _BasisVolumenstrom = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("fV"), _
    Description("Exponent zum Volumenstrom [-]"), _
    [ReadOnly](True)> _
    Public Property ExponentVolumenStrom() As Double
      Get
        Return _ExponentVolumenStrom
      End Get
      Set(ByVal value As Double)
        _ExponentVolumenStrom = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("Dt-0"), _
    Description("fixe Basis-Temperaturdifferenz [K]"), _
    [ReadOnly](True)> _
    Public Property BasisTemperaturdifferenz() As Double
      Get
        Return _BasisTemperaturdifferenz
      End Get
      Set(ByVal value As Double)
        _BasisTemperaturdifferenz = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("fdt"), _
    Description("Exponent zur Temperaturdifferenz [-]"), _
    [ReadOnly](True)> _
    Public Property ExponentTemperaturdifferenz() As Double
      Get
        Return _ExponentTemperaturdifferenz
      End Get
      Set(value As Double)
        _ExponentTemperaturdifferenz = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("hD-0"), _
    Description("fixe Basis-Ausblashöhe [m]"), _
    [ReadOnly](True)> _
    Public Property BasisAusblashoehe() As Double
      Get
        Return _BasisAusblashoehe
      End Get
      Set(ByVal value As Double)
        _BasisAusblashoehe = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("fhD"), _
    Description("Exponent zur Ausblashöhe [-]"), _
    [ReadOnly](True)> _
    Public Property ExponentAusblashoehe() As Double
      Get
        Return _ExponentAusblashoehe
      End Get
      Set(value As Double)
        _ExponentAusblashoehe = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("f1_dp"), _
    Description("Druckabfallkonstante 1 [-]"), _
    [ReadOnly](True)> _
    Public Property Druckabfallkonstante1() As Double
      Get
        Return _Druckabfallkonstante1
      End Get
      Set(ByVal value As Double)
        _Druckabfallkonstante1 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
DisplayName("f2_dp"), _
Description("Druckabfallkonstante 2 [-]"), _
[ReadOnly](True)> _
    Public Property Druckabfallkonstante2() As Double
      Get
        Return _Druckabfallkonstante2
      End Get
      Set(ByVal value As Double)
        _Druckabfallkonstante2 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("Korrektur Oktav-Mittenfrequenzen [dB]"), _
    Description("Korrektur Oktav-Mittenfrequenzen [dB]"), _
    [ReadOnly](True)> _
    Public Property Oktavkorrekturen() As Oktaven
      Get
        Return _Oktavkorrekturen
      End Get
      Set(ByVal value As Oktaven)
        _Oktavkorrekturen = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("f1_LW"), _
    Description("Schallleistungskonstante 1 [-]"), _
    [ReadOnly](True)> _
    Public Property Schallleistungskonstante1() As Double
      Get
        Return _Schallleistungskonstante1
      End Get
      Set(ByVal value As Double)
        _Schallleistungskonstante1 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("f2_LW"), _
    Description("Schallleistungskonstante 2 [-]"), _
    [ReadOnly](True)> _
    Public Property Schallleistungskonstante2() As Double
      Get
        Return _Schallleistungskonstante2
      End Get
      Set(ByVal value As Double)
        _Schallleistungskonstante2 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("Durchmesser1"), _
    Description("d1 [m]"), _
    [ReadOnly](True)> _
    Public Property Durchmesser1() As Double
      Get
        Return _Durchmesser1
      End Get
      Set(ByVal value As Double)
        _Durchmesser1 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("Durchmesser2"), _
    Description("d2 [m]"), _
    [ReadOnly](True)> _
    Public Property Durchmesser2() As Double
      Get
        Return _Durchmesser2
      End Get
      Set(ByVal value As Double)
        _Durchmesser2 = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
    DisplayName("Standard-Durchmesser"), _
    Description("Durchmesser [m]"), _
    [ReadOnly](True)> _
    Public Property Standarddurchmesser() As Double
      Get
        Return _Standarddurchmesser
      End Get
      Set(value As Double)
        _Standarddurchmesser = value
      End Set
    End Property

    <Category("Datenbankwerte"), _
DisplayName("Nominal-Volumenstrom [l/s]"), _
Description("Nominal-Volumenstrom [l/s]"), _
[ReadOnly](True)> _
    Public Property NominalVolumenStrom() As Double
      Get
        Return _NominalVolumenStrom
      End Get
      Set(ByVal value As Double)
        _NominalVolumenStrom = value
        ' Seeds the working flow from the nominal one only while no flow is set, so reassigning
        ' the nominal value keeps a flow the user already chose. The direct field write skips the
        ' PropertyChanged event. If the nominal value is NaN, Volumenstrom stays NaN and the next
        ' nominal assignment seeds it again.
        If Double.IsNaN(_Volumenstrom) Then _Volumenstrom = value
      End Set
    End Property

#End Region

#Region "Eingabeparameter"

    ''' <summary>
    ''' Every result except Aufenhaltshoehe and MinimalGrenzwertVolumenStrom reads this flow, so
    ''' those results are computed from NaN until a flow is set or seeded.
    ''' </summary>
    <Category("Eingabeparameter"), _
DisplayName("Volumenstrom [m^3/s]"), _
Description("Volumenstrom [m^3/s]")> _
    Public Property Volumenstrom() As Double
      Get
        Return _Volumenstrom
      End Get
      Set(ByVal value As Double)
        _Volumenstrom = value
        ' Each input setter raises PropertyChanged only under its own name; no event is raised for
        ' the dependent result properties, so listeners must re-read results themselves.
        OnPropertyChanged(New PropertyChangedEventArgs("Volumenstrom"))
      End Set
    End Property

    <Category("Eingabeparameter"), _
    DisplayName("Deckenabstand h1 [m]"), _
    Description("Deckenabstand h1 [m]")> _
    Public Property Deckenabstand() As Double
      Get
        Return _Deckenabstand
      End Get
      Set(ByVal value As Double)
        _Deckenabstand = value
        OnPropertyChanged(New PropertyChangedEventArgs("Deckenabstand"))
      End Set
    End Property

    <Category("Eingabeparameter"), _
    DisplayName("Raumhöhe HR [m]"), _
    Description("Raumhöhe HR [m]")> _
    Public Property Raumhoehe() As Double
      Get
        Return _Raumhoehe
      End Get
      Set(ByVal value As Double)
        _Raumhoehe = value
        OnPropertyChanged(New PropertyChangedEventArgs("Raumhoehe"))
      End Set
    End Property

    <Category("Eingabeparameter"), _
    DisplayName("Ausblashöhe [m]"), _
    Description("Ausblashöhe [m]")> _
    Public Property Ausblashoehe() As Double
      Get
        Return _Ausblashoehe
      End Get
      Set(ByVal value As Double)
        _Ausblashoehe = value
        OnPropertyChanged(New PropertyChangedEventArgs("Ausblashoehe"))
      End Set
    End Property

    <Category("Eingabeparameter"), _
DisplayName("Durchlass-Abstand [m]"), _
Description("Durchlass-Abstand [m]")> _
    Public Property Durchlassabstand() As Double
      Get
        Return _Durchlassabstand
      End Get
      Set(ByVal value As Double)
        _Durchlassabstand = value
        OnPropertyChanged(New PropertyChangedEventArgs("Durchlassabstand"))
      End Set
    End Property

    <Category("Eingabeparameter"), _
    DisplayName("Wandabstand [m]"), _
    Description("Wandabstand [m]")> _
    Public Property Wandabstand() As Double
      Get
        Return _Wandabstand
      End Get
      Set(ByVal value As Double)
        _Wandabstand = value
        OnPropertyChanged(New PropertyChangedEventArgs("Wandabstand"))
      End Set
    End Property

    <Category("Eingabeparameter"), _
DisplayName("Anzahl Stutzen"), _
Description("Anzahl Stutzen")> _
    Public Property AnzahlStutzen() As Double
      Get
        Return _AnzahlDurchlaesse
      End Get
      Set(value As Double)
        _AnzahlDurchlaesse = value
        ' The event uses the public name AnzahlStutzen rather than the backing field name, so
        ' bindings keyed on the property name are notified.
        OnPropertyChanged(New PropertyChangedEventArgs("AnzahlStutzen"))
      End Set
    End Property

    <Category("Eingabeparameter"), _
DisplayName("TemperaturDifferenz [K]"), _
Description("TemperaturDifferenz [K]")> _
    Public Property TemperaturDifferenz() As Double
      Get
        Return _TemperaturDifferenz
      End Get
      Set(ByVal value As Double)
        _TemperaturDifferenz = value
        OnPropertyChanged(New PropertyChangedEventArgs("TemperaturDifferenz"))
      End Set
    End Property


#End Region

#Region "Konstanten"
    <Category("Konstanten"), _
DisplayName("Frequenzbänder [Hz]"), _
Description("Frequenzbänder [Hz]")> _
    Public ReadOnly Property Frequenzen() As Integer()
      Get
        Return _Frequenzen
      End Get
    End Property

#End Region

#Region "Berechenbare Eigenschaften"
    <Category("Ergebnisse"), _
DisplayName("Aufenhaltshöhe [m]"), _
Description("Deckenhöhe[m] - Deckenabstand[m]")> _
    Public ReadOnly Property Aufenhaltshoehe() As Double
      Get
        ' Subtracts on every read without clamping; e.g. HR = 2.8 m and h1 = 1.0 m give 1.8 m, and
        ' the defaults give 3.0 - 1.5 = 1.5 m.
        Return _Raumhoehe - _Deckenabstand
      End Get
    End Property

    <Category("Ergebnisse"), _
DisplayName("Effektiver Strahlimpuls Kugel [N]"), _
Browsable(False)> _
    Public ReadOnly Property MinimalGrenzwertVolumenStrom() As Double
      Get
        ' Hidden from the grid by Browsable(False) but still public; it depends only on C07, C08
        ' and the temperature difference, not on the flow.
        Return ProConDifFormulars.Procondif.MinimalGrenzwertVolumenStrom(C07, C08, TemperaturDifferenz)
      End Get
    End Property

    <Category("Ergebnisse"), _
    DisplayName("Strahlgeschwindigkeit in Strahlachse [m/s]"), _
    Description("...")> _
    Public ReadOnly Property Strahlgeschwindigkeit() As Double
      Get
        ' The spacing correction is computed first from C13, C14 and the diffuser spacing and is
        ' then passed with the six core-velocity constants, so changing Durchlassabstand changes
        ' this result.
        Dim _Korrekturfaktorstar As Double = KorrekturfaktorDurchlassabstand(C13, C14, Durchlassabstand)

        Return ProConDifFormulars.Procondif.Strahlgeschwindigkeit(C01, C02, C03, C04, C05, C06, _Korrekturfaktorstar, TemperaturDifferenz, Volumenstrom)
      End Get
    End Property

    <Category("Ergebnisse"), _
    DisplayName("Temperaturdifferenz vom Strahl zum Raum ca. 0.5 m über Boden [K]"), _
    Description("...")> _
    Public ReadOnly Property TemperaturdifferenzVomStrahlZumRaum() As Double
      Get
        ' All ten arguments are Double, so their order must match the formula's parameter list
        ' exactly; a swap would still compile and silently give wrong values. The current flow,
        ' temperature difference and outlet height are each paired with their base value and
        ' exponent.
        Return ProConDifFormulars.Procondif.TemperaturdifferenzVomStrahlZumRaum(BasisTemperaturdifferenzFix, BasisTemperaturdifferenz, BasisVolumenstrom, Volumenstrom, _
      TemperaturDifferenz, Ausblashoehe, BasisAusblashoehe, ExponentVolumenStrom, _
      ExponentTemperaturdifferenz, ExponentAusblashoehe)
      End Get
    End Property

    <Category("Ergebnisse"), _
    DisplayName("Druckabfall [Pa]"), _
    Description("...")> _
    Public ReadOnly Property Druckabfall() As Double
      Get
        ' Uses the standard diameter; Durchmesser1 and Durchmesser2 are not passed to this
        ' formula.
        Return ProConDifFormulars.Procondif.Druckabfall(Druckabfallkonstante1, Druckabfallkonstante2, Volumenstrom, Standarddurchmesser)
      End Get
    End Property

    <Category("Ergebnisse"), _
DisplayName("Schallleistungspegel [dB]"), _
Description("...")> _
    Public ReadOnly Property Schallleistungspegel() As Double
      Get
        ' Gives one overall level from the two sound-power constants and the flow; the octave
        ' spectrum and LwNC build on this value.
        Return ProConDifFormulars.Procondif.Schallleistungspegel(Schallleistungskonstante1, Schallleistungskonstante2, Volumenstrom)
      End Get
    End Property

    <Category("Ergebnisse"), _
DisplayName("LWNC"), _
Description("...")> _
    Public ReadOnly Property LwNC() As Integer
      Get
        ' Reads SchallleistungspegelOktaven, so each read recomputes the overall level and the
        ' band spectrum before converting the bands with ToLwList and rating them against the
        ' eight frequencies.
        Return AirdiffusersFormulars.Airdiffusers.LWNC(Frequenzen, SchallleistungspegelOktaven.ToLwList)
      End Get
    End Property

    <Category("Ergebnisse"), _
DisplayName("Schallleistungspegel im Oktavband [dB]"), _
Description("...")> _
    Public ReadOnly Property SchallleistungspegelOktaven() As Oktaven
      Get
        ' Applies the per-band database corrections to the overall level through Oktaven.Add; it
        ' is rebuilt on every read, so it follows flow changes.
        Return Oktavkorrekturen.Add(Schallleistungspegel)
      End Get
    End Property

    <Category("Ergebnisse"), _
 DisplayName("Nahzonenradius auf Bodenhöhe [m]"), _
 Description("...")> _
    Public ReadOnly Property NahzohnenradiusL020() As Double
      Get
        ' The jet spread angle is linear in the temperature difference; e.g. C11 = 0.5 and C12 =
        ' 10 with 2 K give 0.5 * 2 + 10 = 11.
        Dim _WinkelStrahlverbreiterung As Double = C11 * TemperaturDifferenz + C12
        ' Wall influence is switched on only when the wall is closer than 1.0 m; exactly 1.0 m
        ' counts as without.
        Dim _MitWandeinfluss As Boolean = Wandabstand < 1.0

        ' Only this formula input receives the flow multiplied by 3.6; the other formula calls get
        ' Volumenstrom unscaled. The spread angle and spacing correction are passed already
        ' computed, alongside C11 to C14 themselves.
        Dim _Input As New ProConDifFormulars.NahzohnenRadiusL020Input With {.Volumenstrom = Volumenstrom * 3.6, _
          .Ausblashoehe = Ausblashoehe, _
          .Durchlassbreite = B, _
          .DeltaTemperatur = TemperaturDifferenz, _
          .Deckenabstand = Deckenabstand, _
          .WinkelStrahlverbreiterung = _WinkelStrahlverbreiterung, _
          .C01 = C01, _
          .C02 = C02, _
          .C03 = C03, _
          .C04 = C04, _
          .C05 = C05, _
          .C06 = C06, _
          .C09 = C09, _
          .C10 = C10, _
          .C11 = C11, _
          .C12 = C12, _
          .C13 = C13, _
          .C14 = C14, _
          .F01 = f01, _
          .F02 = f02, _
          .F03 = f03, _
          .F04 = f04, _
          .KorrekturfaktorDurchlassabstand = KorrekturfaktorDurchlassabstand(C13, C14, Durchlassabstand), _
          .Wandabstand = Wandabstand, _
          .MitWandeinfluss = _MitWandeinfluss}

        Return ProConDifFormulars.Procondif.NahzohnenradiusL020(_Input)
      End Get
    End Property

#End Region
#End Region

#Region "Methoden"

    ''' <summary>
    ''' Maps the diffuser spacing to a jet correction factor in three ranges: below 0.6 m it is
    ''' fixed at the square root of 2, about 1.414; from 2.4 m on it is 1.0; in between it is the
    ''' straight line c13 * a + c14. The result is returned by assigning to the function name.
    ''' </summary>
    Private Function KorrekturfaktorDurchlassabstand(c13 As Double, c14 As Double, durchlassabstand As Double) As Double
      ' At the boundaries, 0.6 itself uses the linear branch and 2.4 the fixed 1.0. A NaN spacing
      ' fails both comparisons and lands in the linear branch, giving NaN.
      If durchlassabstand < 0.6 Then
        KorrekturfaktorDurchlassabstand = System.Math.Sqrt(2)
      ElseIf durchlassabstand >= 2.4 Then
        KorrekturfaktorDurchlassabstand = 1.0
      Else
        ' For example, c13 = -0.3, c14 = 2.0 and a = 1.5 give -0.45 + 2.0 = 1.55.
        KorrekturfaktorDurchlassabstand = c13 * durchlassabstand + c14
      End If
    End Function

    ''' <summary>
    ''' Builds a calculator from one database record by copying each column into the matching
    ''' property; any conversion failure aborts the whole parse, and the partly filled instance is
    ''' not returned.
    ''' </summary>
    Public Shared Function Parse(ByVal addpData As CYSADEX.Data.Models.ADD_ProcondifLegacy) As ProcondifCalculator
      Dim _pc As New ProcondifCalculator
      Try
        With _pc
          ' Serie is a base-class property; Size feeds Abmessung as text without conversion.
          .Serie = addpData.Serie
          .Abmessung = addpData.Size
          .B = GetDouble(addpData.B)
          .C01 = GetDouble(addpData.C01)
          .C02 = GetDouble(addpData.C02)
          .C03 = GetDouble(addpData.C03)
          .C04 = GetDouble(addpData.C04)
          .C05 = GetDouble(addpData.C05)
          .C06 = GetDouble(addpData.C06)
          .C07 = GetDouble(addpData.C07)
          .C08 = GetDouble(addpData.C08)
          .C09 = GetDouble(addpData.C09)
          .C10 = GetDouble(addpData.C10)
          .C11 = GetDouble(addpData.C11)
          .C12 = GetDouble(addpData.C12)
          .C13 = GetDouble(addpData.C13)
          .C14 = GetDouble(addpData.C14)
          .f01 = GetDouble(addpData.f01)
          .f02 = GetDouble(addpData.f02)
          .f03 = GetDouble(addpData.f03)
          .f04 = GetDouble(addpData.f04)
          .BasisTemperaturdifferenzFix = GetDouble(addpData.tx_0)
          .BasisVolumenstrom = GetDouble(addpData.V_0)
          .ExponentVolumenStrom = GetDouble(addpData.fV)
          .BasisTemperaturdifferenz = GetDouble(addpData.Dt_0)
          .ExponentTemperaturdifferenz = GetDouble(addpData.fdt)
          .BasisAusblashoehe = GetDouble(addpData.hD_0)
          .ExponentAusblashoehe = GetDouble(addpData.fhD)
          .Druckabfallkonstante1 = GetDouble(addpData.f1_dp)
          .Druckabfallkonstante2 = GetDouble(addpData.f2_dp)
          ' Written into the Oktaven object created with the field, band by band in the same order
          ' as _Frequenzen.
          .Oktavkorrekturen.Hz0063 = GetDouble(addpData.Octave_63)
          .Oktavkorrekturen.Hz0125 = GetDouble(addpData.Octave_125)
          .Oktavkorrekturen.Hz0250 = GetDouble(addpData.Octave_250)
          .Oktavkorrekturen.Hz0500 = GetDouble(addpData.Octave_500)
          .Oktavkorrekturen.Hz1000 = GetDouble(addpData.Octave_1000)
          .Oktavkorrekturen.Hz2000 = GetDouble(addpData.Octave_2000)
          .Oktavkorrekturen.Hz4000 = GetDouble(addpData.Octave_4000)
          .Oktavkorrekturen.Hz8000 = GetDouble(addpData.Octave_8000)
          .Schallleistungskonstante1 = GetDouble(addpData.f1_LW)
          .Schallleistungskonstante2 = GetDouble(addpData.f2_LW)
          .Durchmesser1 = GetDouble(addpData.diameter1)
          .Durchmesser2 = GetDouble(addpData.diameter2)
          .Standarddurchmesser = GetDouble(addpData.Standarddiameter)
          ' Assigned last so that, through its setter, it also seeds Volumenstrom on this fresh
          ' instance, where the flow is still NaN.
          .NominalVolumenStrom = GetDouble(addpData.NominalVolumeflow)
        End With
      Catch ex As Exception
        ' Wraps the failure in a DataException with the original exception as inner exception; the
        ' message does not name which column failed.
        Throw New DataException(String.Format("Error parsing value."), ex)
      End Try
      Return _pc
    End Function

    ''' <summary>
    ''' Turns a database cell into a Double. DBNull becomes NaN, so missing constants pass through
    ''' instead of failing. Any other value goes through CType and throws if it cannot be converted,
    ''' which Parse catches. A Nothing reference is not DBNull and converts to 0 rather than NaN.
    ''' </summary>
    Private Shared Function GetDouble(value As Object) As Double
      If (value Is DBNull.Value) Then
        Return Double.NaN
      Else
        Return CType(value, Double)
      End If
    End Function

    Public Overrides Function GetAvailableSeries() As System.Collections.Generic.ICollection(Of String)
      ' A Static local in an instance method is kept per instance, so the list is built on the
      ' first call and the same collection is returned afterwards; callers that modify it change
      ' what later calls see.
      Static _Series As ICollection(Of String) = Nothing
      If _Series Is Nothing Then
        _Series = New Collection(Of String)
        ' Four entries are added, and callers receive them in this order.
        _Series.Add("PCDQ AKH04 ZL MO / 598 x 500") 'akustisch korrigiert, 04.11.2011
        _Series.Add("PCDQ AKH04 ZL MO / 623 x 500") 'akustisch korrigiert, 04.11.2011
        _Series.Add("PCDR / 725 x 250")
        _Series.Add("PCDR / 725 x 315")
      End If
      Return _Series
    End Function

#End Region
  End Class

End Namespace
