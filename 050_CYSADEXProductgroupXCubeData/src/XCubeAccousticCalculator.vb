' Computes octave-band sound levels for an XCube unit from four acoustic components and the supply
' and extract fan spectra passed to Calculate. The components come either from the four-argument
' constructor or from Init, which fills them from a legacy data record. One of these must run
' before Calculate, because every calculation path reads the components. Calculate stores the four
' input spectra in fields, derives push and pull levels for supply and extract, and then sums four
' case-radiation contributions built from those same stored spectra. Spectra pass between methods
' as nine-element arrays: eight bands starting with Acoustics625, followed by the total at index
' 8.
Imports CYSADEX.Data.Models

Public Class XCubeAccousticCalculator
    ''' <summary>
    ''' Set only by the four-argument constructor or Init. Both pull calculations read its Lw and De
    ''' bands, and GetAcousticsPull also subtracts its GetSkSurface value.
    ''' </summary>
    Private Property FilterAccoustics As AcousticComponent
    ''' <summary>
    ''' Akkustik-Daten des Ventilators. 
    ''' Zur Anzeige verwenden, wenn die Spannung berechnet werden soll.
    ''' </summary>
    Public Property FanAccoustics As AcousticComponent
    ''' <summary>
    ''' Its Lw bands feed CorrectionFrequencies and its De bands feed CorrectionRia. Both
    ''' case-radiation paths add its GetSkSurface value.
    ''' </summary>
    Public Property XCubeAccoustics As AcousticComponent
    ''' <summary>
    ''' Only its TransversalSection is read, as the denominator of the cross-section ratio in
    ''' GetAcousticsPull.
    ''' </summary>
    Public Property ChamberAccoustics As AcousticComponent

    ''' <summary>
    ''' Übernimmt Werte aus xcubeacc für el_Lw
    ''' </summary>
    ''' <value>Frequenzwerte als double[8]</value>
    Friend ReadOnly Property CorrectionFrequencies As Double()
        Get
            ' The array has eight entries in the same band order as GetFrequencyAsArray, without
            ' the total, so index i lines up with band i in GetLwaTotal. Because GetLwaTotal loops
            ' over the frequencies array, pairing this with a nine-element array would run past
            ' its end.
            Return {XCubeAccoustics.Lw.Acoustics625,
                    XCubeAccoustics.Lw.Acoustics125,
                    XCubeAccoustics.Lw.Acoustics250,
                    XCubeAccoustics.Lw.Acoustics500,
                    XCubeAccoustics.Lw.Acoustics1000,
                    XCubeAccoustics.Lw.Acoustics2000,
                    XCubeAccoustics.Lw.Acoustics4000,
                    XCubeAccoustics.Lw.Acoustics8000}
        End Get
    End Property

    Private ReadOnly Property CorrectionRia As Double()
        Get
            ' Rebuilt from the XCubeAccoustics De bands on every access. Both case-radiation
            ' methods subtract it band by band at index i.
            Return {XCubeAccoustics.De.Acoustics625,
                    XCubeAccoustics.De.Acoustics125,
                    XCubeAccoustics.De.Acoustics250,
                    XCubeAccoustics.De.Acoustics500,
                    XCubeAccoustics.De.Acoustics1000,
                    XCubeAccoustics.De.Acoustics2000,
                    XCubeAccoustics.De.Acoustics4000,
                    XCubeAccoustics.De.Acoustics8000}
        End Get
    End Property

#Region "Lw_Str Berechnung"

    ''' <summary>
    ''' Stores the four components directly in the auto-property backing fields, which is the only
    ''' way besides Init to set the private FilterAccoustics.
    ''' </summary>
    Public Sub New(filteracc As AcousticComponent, fanacc As AcousticComponent, xcubeacc As AcousticComponent, chamberacc As AcousticComponent)
        _FilterAccoustics = filteracc
        _FanAccoustics = fanacc
        _XCubeAccoustics = xcubeacc
        _ChamberAccoustics = chamberacc
    End Sub

    ''' <summary>
    ''' Leaves all four components unset, so Init must run before Calculate or either correction
    ''' property is used.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub Init(ByVal entry As CYSADEX.Data.Models.XCube_DataCompilationLegacy)
        ' Creates fresh instances before filling them, so any components from the constructor are
        ' discarded and values missing from the record keep AcousticComponent defaults.
        _FilterAccoustics = New AcousticComponent
        _FanAccoustics = New AcousticComponent
        _XCubeAccoustics = New AcousticComponent
        _ChamberAccoustics = New AcousticComponent
        ' The four fill methods are independent, and each writes only into the component it
        ' receives.
        FillAccousticComponent_Filter(entry, _FilterAccoustics)
        FillAccousticComponent_Ventilator(entry, _FanAccoustics)
        FillAccousticComponent_Gehause(entry, _XCubeAccoustics)
        FillAccousticComponent_Kammer(entry, _ChamberAccoustics)
    End Sub

    ''' <summary>
    ''' Copies the record's filter De and Lw band values and both areas into component. A value is
    ''' written only when the nullable field has one, so a null field leaves the previous value
    ''' untouched. The 63 field maps to Acoustics625. Areas are divided by 1,000,000 before storing,
    ''' e.g. 500000 becomes 0.5.
    ''' </summary>
    Private Sub FillAccousticComponent_Filter(ByVal entry As CYSADEX.Data.Models.XCube_DataCompilationLegacy, component As AcousticComponent)
        If entry.AFilterDeFr63.HasValue Then component.De.Acoustics625 = entry.AFilterDeFr63
        If entry.AFilterDeFr125.HasValue Then component.De.Acoustics125 = entry.AFilterDeFr125
        If entry.AFilterDeFr250.HasValue Then component.De.Acoustics250 = entry.AFilterDeFr250
        If entry.AFilterDeFr500.HasValue Then component.De.Acoustics500 = entry.AFilterDeFr500
        If entry.AFilterDeFr1000.HasValue Then component.De.Acoustics1000 = entry.AFilterDeFr1000
        If entry.AFilterDeFr2000.HasValue Then component.De.Acoustics2000 = entry.AFilterDeFr2000
        If entry.AFilterDeFr4000.HasValue Then component.De.Acoustics4000 = entry.AFilterDeFr4000
        If entry.AFilterDeFr8000.HasValue Then component.De.Acoustics8000 = entry.AFilterDeFr8000
        If entry.AFilterLwFr63.HasValue Then component.Lw.Acoustics625 = entry.AFilterLwFr63
        If entry.AFilterLwFr125.HasValue Then component.Lw.Acoustics125 = entry.AFilterLwFr125
        If entry.AFilterLwFr250.HasValue Then component.Lw.Acoustics250 = entry.AFilterLwFr250
        If entry.AFilterLwFr500.HasValue Then component.Lw.Acoustics500 = entry.AFilterLwFr500
        If entry.AFilterLwFr1000.HasValue Then component.Lw.Acoustics1000 = entry.AFilterLwFr1000
        If entry.AFilterLwFr2000.HasValue Then component.Lw.Acoustics2000 = entry.AFilterLwFr2000
        If entry.AFilterLwFr4000.HasValue Then component.Lw.Acoustics4000 = entry.AFilterLwFr4000
        If entry.AFilterLwFr8000.HasValue Then component.Lw.Acoustics8000 = entry.AFilterLwFr8000
        If entry.AFL_FilterQuer.HasValue Then component.TransversalSection = entry.AFL_FilterQuer / 1000000
        If entry.AFL_FilterOberflaeche.HasValue Then component.Surface = entry.AFL_FilterOberflaeche / 1000000
    End Sub

    ''' <summary>
    ''' Uses the same mapping as FillAccousticComponent_Filter, applied to the fan fields. The
    ''' TransversalSection set here becomes the numerator of the ratio in GetAcousticsPull.
    ''' </summary>
    Private Sub FillAccousticComponent_Ventilator(ByVal entry As CYSADEX.Data.Models.XCube_DataCompilationLegacy, component As AcousticComponent)
        If entry.AVentilatorDeFr63.HasValue Then component.De.Acoustics625 = entry.AVentilatorDeFr63
        If entry.AVentilatorDeFr125.HasValue Then component.De.Acoustics125 = entry.AVentilatorDeFr125
        If entry.AVentilatorDeFr250.HasValue Then component.De.Acoustics250 = entry.AVentilatorDeFr250
        If entry.AVentilatorDeFr500.HasValue Then component.De.Acoustics500 = entry.AVentilatorDeFr500
        If entry.AVentilatorDeFr1000.HasValue Then component.De.Acoustics1000 = entry.AVentilatorDeFr1000
        If entry.AVentilatorDeFr2000.HasValue Then component.De.Acoustics2000 = entry.AVentilatorDeFr2000
        If entry.AVentilatorDeFr4000.HasValue Then component.De.Acoustics4000 = entry.AVentilatorDeFr4000
        If entry.AVentilatorDeFr8000.HasValue Then component.De.Acoustics8000 = entry.AVentilatorDeFr8000
        If entry.AVentilatorLwFr63.HasValue Then component.Lw.Acoustics625 = entry.AVentilatorLwFr63
        If entry.AVentilatorLwFr125.HasValue Then component.Lw.Acoustics125 = entry.AVentilatorLwFr125
        If entry.AVentilatorLwFr250.HasValue Then component.Lw.Acoustics250 = entry.AVentilatorLwFr250
        If entry.AVentilatorLwFr500.HasValue Then component.Lw.Acoustics500 = entry.AVentilatorLwFr500
        If entry.AVentilatorLwFr1000.HasValue Then component.Lw.Acoustics1000 = entry.AVentilatorLwFr1000
        If entry.AVentilatorLwFr2000.HasValue Then component.Lw.Acoustics2000 = entry.AVentilatorLwFr2000
        If entry.AVentilatorLwFr4000.HasValue Then component.Lw.Acoustics4000 = entry.AVentilatorLwFr4000
        If entry.AVentilatorLwFr8000.HasValue Then component.Lw.Acoustics8000 = entry.AVentilatorLwFr8000
        If entry.AFL_VentilatorQuer.HasValue Then component.TransversalSection = entry.AFL_VentilatorQuer / 1000000
        If entry.AFL_VentilatorOberflaeche.HasValue Then component.Surface = entry.AFL_VentilatorOberflaeche / 1000000
    End Sub

    ''' <summary>
    ''' Uses the same mapping, applied to the housing fields. The resulting component supplies
    ''' CorrectionFrequencies, CorrectionRia and the surface term of case radiation.
    ''' </summary>
    Private Sub FillAccousticComponent_Gehause(ByVal entry As CYSADEX.Data.Models.XCube_DataCompilationLegacy, component As AcousticComponent)
        If entry.AGehauseDeFr63.HasValue Then component.De.Acoustics625 = entry.AGehauseDeFr63
        If entry.AGehauseDeFr125.HasValue Then component.De.Acoustics125 = entry.AGehauseDeFr125
        If entry.AGehauseDeFr250.HasValue Then component.De.Acoustics250 = entry.AGehauseDeFr250
        If entry.AGehauseDeFr500.HasValue Then component.De.Acoustics500 = entry.AGehauseDeFr500
        If entry.AGehauseDeFr1000.HasValue Then component.De.Acoustics1000 = entry.AGehauseDeFr1000
        If entry.AGehauseDeFr2000.HasValue Then component.De.Acoustics2000 = entry.AGehauseDeFr2000
        If entry.AGehauseDeFr4000.HasValue Then component.De.Acoustics4000 = entry.AGehauseDeFr4000
        If entry.AGehauseDeFr8000.HasValue Then component.De.Acoustics8000 = entry.AGehauseDeFr8000
        If entry.AGehauseLwFr63.HasValue Then component.Lw.Acoustics625 = entry.AGehauseLwFr63
        If entry.AGehauseLwFr125.HasValue Then component.Lw.Acoustics125 = entry.AGehauseLwFr125
        If entry.AGehauseLwFr250.HasValue Then component.Lw.Acoustics250 = entry.AGehauseLwFr250
        If entry.AGehauseLwFr500.HasValue Then component.Lw.Acoustics500 = entry.AGehauseLwFr500
        If entry.AGehauseLwFr1000.HasValue Then component.Lw.Acoustics1000 = entry.AGehauseLwFr1000
        If entry.AGehauseLwFr2000.HasValue Then component.Lw.Acoustics2000 = entry.AGehauseLwFr2000
        If entry.AGehauseLwFr4000.HasValue Then component.Lw.Acoustics4000 = entry.AGehauseLwFr4000
        If entry.AGehauseLwFr8000.HasValue Then component.Lw.Acoustics8000 = entry.AGehauseLwFr8000
        If entry.AFL_GehauseQuer.HasValue Then component.TransversalSection = entry.AFL_GehauseQuer / 1000000
        If entry.AFL_GehauseOberflaeche.HasValue Then component.Surface = entry.AFL_GehauseOberflaeche / 1000000
    End Sub

    ''' <summary>
    ''' Uses the same mapping, applied to the chamber fields. Only the resulting TransversalSection
    ''' is read later.
    ''' </summary>
    Private Sub FillAccousticComponent_Kammer(ByVal entry As CYSADEX.Data.Models.XCube_DataCompilationLegacy, component As AcousticComponent)
        If entry.AKammerDeFr63.HasValue Then component.De.Acoustics625 = entry.AKammerDeFr63
        If entry.AKammerDeFr125.HasValue Then component.De.Acoustics125 = entry.AKammerDeFr125
        If entry.AKammerDeFr250.HasValue Then component.De.Acoustics250 = entry.AKammerDeFr250
        If entry.AKammerDeFr500.HasValue Then component.De.Acoustics500 = entry.AKammerDeFr500
        If entry.AKammerDeFr1000.HasValue Then component.De.Acoustics1000 = entry.AKammerDeFr1000
        If entry.AKammerDeFr2000.HasValue Then component.De.Acoustics2000 = entry.AKammerDeFr2000
        If entry.AKammerDeFr4000.HasValue Then component.De.Acoustics4000 = entry.AKammerDeFr4000
        If entry.AKammerDeFr8000.HasValue Then component.De.Acoustics8000 = entry.AKammerDeFr8000
        If entry.AKammerLwFr63.HasValue Then component.Lw.Acoustics625 = entry.AKammerLwFr63
        If entry.AKammerLwFr125.HasValue Then component.Lw.Acoustics125 = entry.AKammerLwFr125
        If entry.AKammerLwFr250.HasValue Then component.Lw.Acoustics250 = entry.AKammerLwFr250
        If entry.AKammerLwFr500.HasValue Then component.Lw.Acoustics500 = entry.AKammerLwFr500
        If entry.AKammerLwFr1000.HasValue Then component.Lw.Acoustics1000 = entry.AKammerLwFr1000
        If entry.AKammerLwFr2000.HasValue Then component.Lw.Acoustics2000 = entry.AKammerLwFr2000
        If entry.AKammerLwFr4000.HasValue Then component.Lw.Acoustics4000 = entry.AKammerLwFr4000
        If entry.AKammerLwFr8000.HasValue Then component.Lw.Acoustics8000 = entry.AKammerLwFr8000
        If entry.AFL_KammerQuer.HasValue Then component.TransversalSection = entry.AFL_KammerQuer / 1000000
        If entry.AFL_KammerOberflaeche.HasValue Then component.Surface = entry.AFL_KammerOberflaeche / 1000000
    End Sub

#End Region

    ''' <summary>
    ''' Holds the inputs of the latest Calculate call so GetCaseRadiation can read them without
    ''' parameters. Each call overwrites them, so concurrent Calculate calls on one instance share
    ''' these values.
    ''' </summary>
    Private _FanSupplyAcousticsPull, _FanSupplyAcousticsPush As AcousticsFrequencies
    Private _FanExtractAcousticsPush, _FanExtractAcousticsPull As AcousticsFrequencies

    ''' <summary>
    ''' Returns Nothing for a null input. Each of the five outputs is wrapped in a new
    ''' AcousticsFrequencies built from the computed result.
    ''' </summary>
    Public Function Calculate(ByVal xcubeaccousticsin As XCubeAccousticsIn) As XCubeAccousticsOut
        If xcubeaccousticsin Is Nothing Then Return Nothing
        ' These fields must be assigned before the output object is built, because
        ' GetCaseRadiation reads them instead of taking arguments.
        _FanSupplyAcousticsPush = xcubeaccousticsin.FanSupplyAcousticsPush
        _FanSupplyAcousticsPull = xcubeaccousticsin.FanSupplyAcousticsPull
        _FanExtractAcousticsPush = xcubeaccousticsin.FanExtractAcousticsPush
        _FanExtractAcousticsPull = xcubeaccousticsin.FanExtractAcousticsPull
        Return New XCubeAccousticsOut With {
            .FanSupplyAcousticsPush = New AcousticsFrequencies(GetAcousticsPush(_FanSupplyAcousticsPush)),
            .FanSupplyAcousticsPull = New AcousticsFrequencies(GetAcousticsPull(_FanSupplyAcousticsPull)),
            .FanExtractAcousticsPush = New AcousticsFrequencies(GetAcousticsPush(_FanExtractAcousticsPush)),
            .FanExtractAcousticsPull = New AcousticsFrequencies(GetAcousticsPull(_FanExtractAcousticsPull)),
            .CaseRadiation = New AcousticsFrequencies(GetCaseRadiation())
        }
    End Function
#Region "Lsa+ Druck (Supply) Berechnung"

    ''' <summary>
    ''' Lsa+ Druck (Supply) Berechnung
    ''' </summary>
    '''<return>Geben Frequenzen als double[9] zurück</return> 
    Private Function GetAcousticsPush(ByVal fanaccoustics As AcousticsFrequencies) As AcousticsFrequencies
        ' Passes the eight fan bands through unchanged and recomputes only the total. The copy
        ' drops the input total at index 8. The new total is the energy sum of the bands, each
        ' raised by the matching CorrectionFrequencies value.
        Dim ra As New AcousticsFrequencies
        Dim fanfacoustics_ds() As Double = GetFrequencyAsArray(fanaccoustics)
        ' An upper bound of Length-2 gives eight elements, so the array holds the bands and
        ' excludes the total.
        Dim fanfacoustics_ds2(fanfacoustics_ds.Length - 2) As Double
        Array.Copy(fanfacoustics_ds, 0, fanfacoustics_ds2, 0, fanfacoustics_ds.Length - 1)

        ra.Acoustics625 = fanfacoustics_ds2(0)
        ra.Acoustics125 = fanfacoustics_ds2(1)
        ra.Acoustics250 = fanfacoustics_ds2(2)
        ra.Acoustics500 = fanfacoustics_ds2(3)
        ra.Acoustics1000 = fanfacoustics_ds2(4)
        ra.Acoustics2000 = fanfacoustics_ds2(5)

        ra.Acoustics4000 = fanfacoustics_ds2(6)
        ra.Acoustics8000 = fanfacoustics_ds2(7)
        ' Example: with all eight bands at 60 and all corrections at 0, the total is
        ' 10·log10(8·10^6) ≈ 69.03.
        ra.AcousticsTotal = GetLwaTotal(fanfacoustics_ds2, CorrectionFrequencies)
        Return ra
    End Function

#End Region

#Region "Lsa+ Sog (Extract) Berechnung"

    ''' <summary>
    ''' Lsa+ Sog(extract) Berechnung
    ''' </summary>
    '''<return>Geben Frequenzen als double[9] zurück</return> 
    Private Function GetAcousticsPull(ByVal fanaccoustics As AcousticsFrequencies) As AcousticsFrequencies
        ' For each band, the fan level reduced by the filter De is combined with the filter's own
        ' Lw through GetSumLwStrLog. The filter's GetSkSurface value is then subtracted, followed
        ' by the cross-section term and a fixed per-band constant.
        Dim ra As New AcousticsFrequencies

        Dim lw_filter() As Double = GetFrequencyAsArray(FilterAccoustics.Lw)
        Dim de_filter() As Double = GetFrequencyAsArray(FilterAccoustics.De)
        Dim fanfacoustics_ds() As Double = GetFrequencyAsArray(fanaccoustics)

        ' Holds one constant per band, index-aligned with the eight bands.
        Dim arrayCorrectiondBzp As Double() = {5, 7, 6, 7, 6, 7, 9, 7}

        ' The array has eight elements, and both loops stop at Length-2, so the input total at
        ' index 8 is never processed.
        Dim result(fanfacoustics_ds.Length - 2) As Double
        For i As Integer = 0 To fanfacoustics_ds.Length - 2
            result(i) = GetSumLwStrLog(fanfacoustics_ds(i), lw_filter(i), de_filter(i)) - FilterAccoustics.GetSkSurface()
        Next

        'Frequenzen * ln(Querschnitt Ventilator / Kammer) - Korrekturwert. 
        For i As Integer = 0 To fanfacoustics_ds.Length - 2
            ' Example: a fan section of 0.5 and a chamber section of 1.0 give 10·log10(0.5) ≈
            ' -3.01, so 3.01 is added before the band constant is subtracted. A fan section larger
            ' than the chamber section lowers the level instead.
            result(i) = result(i) - 10 * Math.Log10(Me.FanAccoustics.TransversalSection / ChamberAccoustics.TransversalSection) - arrayCorrectiondBzp(i)
        Next

        ra.Acoustics625 = result(0)
        ra.Acoustics125 = result(1)
        ra.Acoustics250 = result(2)
        ra.Acoustics500 = result(3)
        ra.Acoustics1000 = result(4)
        ra.Acoustics2000 = result(5)

        ra.Acoustics4000 = result(6)
        ra.Acoustics8000 = result(7)
        ' The total is derived from the corrected bands, so it is recalculated here rather than
        ' carried over from the input.
        ra.AcousticsTotal = GetLwaTotal(result, CorrectionFrequencies)
        Return ra
    End Function

#End Region

#Region "LsaGeh Gehäuseabstrahlung"

    ''' <summary>
    ''' LsaGeh Gehäuseabstrahlung
    ''' </summary>
    '''<return>Geben Frequenzen als double[9] zurück</return> 
    Private Function GetCaseRadiation() As AcousticsFrequencies
        ' Combines, band by band, four contributions: push and pull for supply and for extract,
        ' all taken from the spectra Calculate stored.
        Dim ra As New AcousticsFrequencies
        Dim fs_i_dbos_p() As Double = GetCaseRadiationPush(_FanSupplyAcousticsPush)
        Dim fs_i_dbos_s() As Double = GetCaseRadiationPull(_FanSupplyAcousticsPull)
        Dim fe_i_dbos_p() As Double = GetCaseRadiationPush(_FanExtractAcousticsPush)
        Dim fe_i_dbos_s() As Double = GetCaseRadiationPull(_FanExtractAcousticsPull)

        ' The array has nine entries because the loop also combines the four totals at index 8.
        ' That combined value becomes AcousticsTotal directly instead of going through
        ' GetLwaTotal. Example: four contributions of 60 give 10·log10(4·10^6) ≈ 66.02.
        Dim result(8) As Double
        For i As Integer = 0 To result.Length - 1
            result(i) = 10 * Math.Log10(((10 ^ (fs_i_dbos_p(i) / 10)) + (10 ^ (fs_i_dbos_s(i) / 10)) + (10 ^ (fe_i_dbos_p(i) / 10)) + (10 ^ (fe_i_dbos_s(i) / 10))))
        Next

        ra.Acoustics625 = result(0)
        ra.Acoustics125 = result(1)
        ra.Acoustics250 = result(2)
        ra.Acoustics500 = result(3)
        ra.Acoustics1000 = result(4)
        ra.Acoustics2000 = result(5)

        ra.Acoustics4000 = result(6)
        ra.Acoustics8000 = result(7)
        ra.AcousticsTotal = result(8)
        Return ra
    End Function

    ''' <summary>
    ''' For each band, subtracts the housing De value (CorrectionRia) from the fan level and adds
    ''' the housing GetSkSurface value. The eight bands plus a corrected total are returned as a
    ''' nine-element array.
    ''' </summary>
    Private Function GetCaseRadiationPush(ByVal fanaccoustics As AcousticsFrequencies) As Double()
        Dim ra As New AcousticsFrequencies
        Dim fan_i_dbos() As Double = GetFrequencyAsArray(fanaccoustics)

        Dim tmp(fan_i_dbos.Length - 2) As Double
        Dim result(fan_i_dbos.Length - 2) As Double
        For i As Integer = 0 To fan_i_dbos.Length - 2
            tmp(i) = fan_i_dbos(i)
            result(i) = tmp(i) - CorrectionRia(i) + XCubeAccoustics.GetSkSurface()
        Next
        For i As Integer = 0 To fan_i_dbos.Length - 2
            tmp(i) = 10 * Math.Log10(10 ^ (result(i) / 10))
        Next

        ra.Acoustics625 = tmp(0)
        ra.Acoustics125 = tmp(1)
        ra.Acoustics250 = tmp(2)
        ra.Acoustics500 = tmp(3)
        ra.Acoustics1000 = tmp(4)
        ra.Acoustics2000 = tmp(5)

        ra.Acoustics4000 = tmp(6)
        ra.Acoustics8000 = tmp(7)
        ra.AcousticsTotal = GetLwaTotal(tmp, CorrectionFrequencies)
        ' Converting back to an array appends the total at index 8, which the nine-step loop in
        ' GetCaseRadiation reads.
        Return GetFrequencyAsArray(ra)
    End Function

    ''' <summary>
    ''' Follows the same steps as GetCaseRadiationPush, except the fan level first passes the filter
    ''' through GetSumLwStrLog.
    ''' </summary>
    Private Function GetCaseRadiationPull(ByVal fanaccoustics As AcousticsFrequencies) As Double()
        Dim ra As New AcousticsFrequencies
        Dim de_filter() As Double = GetFrequencyAsArray(FilterAccoustics.De)
        Dim lw_filter() As Double = GetFrequencyAsArray(FilterAccoustics.Lw)
        Dim fan_i_dbos() As Double = GetFrequencyAsArray(fanaccoustics)

        Dim tmp(fan_i_dbos.Length - 2) As Double
        Dim result(fan_i_dbos.Length - 2) As Double
        For i As Integer = 0 To fan_i_dbos.Length - 2
            result(i) = GetSumLwStrLog(fan_i_dbos(i), lw_filter(i), de_filter(i))
            tmp(i) = result(i) - CorrectionRia(i) + XCubeAccoustics.GetSkSurface()
        Next
        For i As Integer = 0 To fan_i_dbos.Length - 2
            result(i) = 10 * Math.Log10(10 ^ (tmp(i) / 10))
        Next

        ra.Acoustics625 = result(0)
        ra.Acoustics125 = result(1)
        ra.Acoustics250 = result(2)
        ra.Acoustics500 = result(3)
        ra.Acoustics1000 = result(4)
        ra.Acoustics2000 = result(5)

        ra.Acoustics4000 = result(6)
        ra.Acoustics8000 = result(7)
        ' The total is computed from the eight band results and becomes index 8 of the returned
        ' array.
        ra.AcousticsTotal = GetLwaTotal(result, CorrectionFrequencies)
        Return GetFrequencyAsArray(ra)
    End Function

#End Region

#Region "Methods"

    ''' <summary>
    ''' Defines the fixed order that all array-based code relies on: the bands Acoustics625 through
    ''' Acoustics8000 at indices 0 to 7, then AcousticsTotal at index 8.
    ''' </summary>
    Private Function GetFrequencyAsArray(ByVal frequency As AcousticsFrequencies) As Double()
        Return {frequency.Acoustics625, frequency.Acoustics125, frequency.Acoustics250, frequency.Acoustics500, _
        frequency.Acoustics1000, frequency.Acoustics2000, frequency.Acoustics4000, frequency.Acoustics8000, frequency.AcousticsTotal _
               }
    End Function

    ''' <summary>
    ''' Lsa+ 
    ''' </summary>
    Private Function GetSumLwStrLog(ByVal previoussumlwstrlog As Double, ByVal lwofcomponent As Double, ByVal deofcomponent As Double) As Double
        ' Lowers the incoming level by the component's De value and converts it to energy, then
        ' adds the energy of the component's own Lw. Example: incoming 80, De 10 and Lw 70 give
        ' 10^7 + 10^7, so the result is 10·log10(2·10^7) ≈ 73.01.
        Dim reducedIncomingEnergy As Double = (10 ^ ((previoussumlwstrlog - deofcomponent) / 10))

        Dim componentEnergy As Double = (10 ^ (lwofcomponent / 10))
        Return 10 * Math.Log10(reducedIncomingEnergy + componentEnergy)
    End Function

    ''' <summary>
    ''' Bei dieser Berechnung können beliebige Array leritzen hinzugefügt werden für frequencies und correctionfactor. 
    ''' Wichtig das es mit gleicher länge übergeben wird. Erhöhung der Array bezieht sich Addieren auf 
    ''' Lwa+ = ln(Summe(10hoch(frequencies+correctionfactor/10))
    ''' </summary>
    Private Function GetLwaTotal(ByVal frequencies As Double(), ByVal correctionfactor As Double()) As Double
        ' The loop runs over frequencies only, so correctionfactor must be at least as long. An
        ' empty frequencies array leaves result at 0, and Math.Log10(0) then yields negative
        ' infinity. Example: two bands of 67 with corrections 0 give 67 + 3.01 = 70.01.
        Dim result As Double = 0
        For i As Integer = 0 To frequencies.Length - 1
            result += 10 ^ ((frequencies(i) + correctionfactor(i)) / 10)
        Next

        Return 10 * Math.Log10(result)
    End Function

#End Region

End Class
