' Builds AirDiffuserCalculator instances from stored diffuser data and defines the
' constant-with-corrections type they use. The DataRow overload walks every column of the row and
' matches each known column name to a property. It converts cells through GetDouble, so database
' nulls become NaN, and wraps any conversion failure in a DataException that names the column. The
' legacy-model overload does the same mapping field by field. Both finish by copying the standard
' diameter into AnschlussDurchmesser. Because NominalVolumenStrom is assigned on a fresh instance,
' it also seeds the input flow. GetAvailableSeries returns a fixed list of series names that each
' instance builds once.
Namespace Calculators

Partial Public Class AirDiffuserCalculator

#Region "Helper Types and Parse method"

    ''' <summary>
    ''' Groups a base constant with two correction factors. In the calculator, Mischzahl and
    ''' Exponent pick Korrekturfaktor1 when the effective jet impulse is below the base impulse and
    ''' Korrekturfaktor2 when it is above.
    ''' </summary>
    Public Class KorrigierteKonstante

        ''' <summary>
        ''' ReadOnly only locks the value in a property grid; the setters stay public, and Parse
        ''' writes through them.
        ''' </summary>
        <ComponentModel.ReadOnly(True)>
        Public Property Basiskonstante As Double
        <ComponentModel.ReadOnly(True)>
        Public Property Korrekturfaktor1 As Double
        <ComponentModel.ReadOnly(True)>
        Public Property Korrekturfaktor2 As Double

        Public Overrides Function ToString() As String
            ' String.Format uses the current culture here, so a base of 0.5 with factors 0.2 and
            ' 0.3 reads "0.5 ;F1:0.2 ;F2:0.3" with a point separator and uses commas under a
            ' German culture.
            Return String.Format("{0} ;F1:{1} ;F2:{2}", Basiskonstante, Korrekturfaktor1, Korrekturfaktor2)
        End Function

    End Class

    ''' <summary>
    ''' Maps DBNull and Nothing to NaN, so empty cells show up as NaN in the results rather than as
    ''' 0. Any other value goes through CDbl, which throws for non-numeric text; Parse turns that
    ''' into a DataException.
    ''' </summary>
    Private Shared Function GetDouble(value As Object) As Double
        If value Is DBNull.Value Or value Is Nothing Then Return Double.NaN
        Return CDbl(value)
    End Function

    ''' <summary>
    ''' Matches by column name, so column order does not matter and columns with other names are
    ''' skipped. A property whose column is absent keeps its default, which is 0 for most doubles
    ''' and NaN for the input flow.
    ''' </summary>
    Public Shared Function Parse(dr As System.Data.DataRow) As AirDiffuserCalculator
        Dim result = New AirDiffuserCalculator()
        For Each dc As System.Data.DataColumn In dr.Table.Columns
            Try
                Select Case dc.ColumnName
                    Case "Serie" : result.Serie = dr(dc).ToString
                    Case "Vmax" : result.MaximalVolumenStrom = GetDouble(dr(dc))
                    Case "LW" : result.BasisLuftwechsel = GetDouble(dr(dc))
                    Case "V0" : result.BasisGeschwindigkeit = GetDouble(dr(dc))
                    Case "A0" : result.Austrittsflaeche = GetDouble(dr(dc))
                    Case "h0-d0" : result.Austrittshoehe = GetDouble(dr(dc))
                    ' k is converted with CInt directly rather than through GetDouble, so a null
                    ' cell throws and becomes a DataException. CInt rounds fractional values, and
                    ' any resulting integer is cast into Strahltypen, even one outside its three
                    ' values.
                    Case "k" : result.Strahltyp = CType(CInt(dr(dc)), Strahltypen)
                    Case "Angle" : result.AusblasWinkel = GetDouble(dr(dc))
                    Case "l0" : result.BasisImpuls = GetDouble(dr(dc))
                    Case "m0" : result.MischzahlKorrektur.Basiskonstante = GetDouble(dr(dc))
                    Case "m1_korr" : result.MischzahlKorrektur.Korrekturfaktor1 = GetDouble(dr(dc))
                    Case "m2_korr" : result.MischzahlKorrektur.Korrekturfaktor2 = GetDouble(dr(dc))
                    Case "n0" : result.ExponentKorrektur.Basiskonstante = GetDouble(dr(dc))
                    Case "n1_korr" : result.ExponentKorrektur.Korrekturfaktor1 = GetDouble(dr(dc))
                    Case "n2_korr" : result.ExponentKorrektur.Korrekturfaktor2 = GetDouble(dr(dc))
                    Case "Strahlkorr" : result.KorrekturStrahl = GetDouble(dr(dc))
                    ' The keys -10 and +10 label the two points of the correction line;
                    ' NichtIsothermerAnteil later reads only their values.
                    Case "deltav-10" : result.Korrekturverlauf.Value1 = New KeyValuePair(Of Integer, Double)(-10, GetDouble(dr(dc)))
                    Case "deltav+10" : result.Korrekturverlauf.Value2 = New KeyValuePair(Of Integer, Double)(+10, GetDouble(dr(dc)))
                    Case "v-korr" : result.ExponentGeschwindigkeitsgewichtung = GetDouble(dr(dc))
                    Case "h-korr" : result.ExponentHoehengewichtung = GetDouble(dr(dc))
                    Case "f_Wand" : result.KorrekturWand = GetDouble(dr(dc))
                    Case "f1_dp" : result.DruckabfallKonstante1 = GetDouble(dr(dc))
                    Case "f2_dp" : result.DruckabfallKonstante2 = GetDouble(dr(dc))
                    Case "Octave-63" : result.Oktavkorrekturen.Hz0063 = GetDouble(dr(dc))
                    Case "Octave-125" : result.Oktavkorrekturen.Hz0125 = GetDouble(dr(dc))
                    Case "Octave-250" : result.Oktavkorrekturen.Hz0250 = GetDouble(dr(dc))
                    Case "Octave-500" : result.Oktavkorrekturen.Hz0500 = GetDouble(dr(dc))
                    Case "Octave-1000" : result.Oktavkorrekturen.Hz1000 = GetDouble(dr(dc))
                    Case "Octave-2000" : result.Oktavkorrekturen.Hz2000 = GetDouble(dr(dc))
                    Case "Octave-4000" : result.Oktavkorrekturen.Hz4000 = GetDouble(dr(dc))
                    Case "Octave-8000" : result.Oktavkorrekturen.Hz8000 = GetDouble(dr(dc))
                    Case "f1_LW" : result.SchallleistungsKonstante1 = GetDouble(dr(dc))
                    Case "f2_LW" : result.SchallleistungsKonstante2 = GetDouble(dr(dc))
                    ' Indexes 1 to 4 take d1 to d4, and index 0 takes the standard diameter. The
                    ' array also has an index 5, which Parse leaves at 0.
                    Case "d1" : result.Diameter(1) = GetDouble(dr(dc))
                    Case "d2" : result.Diameter(2) = GetDouble(dr(dc))
                    Case "d3" : result.Diameter(3) = GetDouble(dr(dc))
                    Case "d4" : result.Diameter(4) = GetDouble(dr(dc))
                    Case "Standarddiameter" : result.Diameter(0) = GetDouble(dr(dc))
                    ' On a fresh instance the flow field is still NaN, so this setter copies the
                    ' nominal value into the input Volumenstrom as well. A null cell yields NaN,
                    ' so the flow stays unset.
                    Case "NominalVolumeflow" : result.NominalVolumenStrom = GetDouble(dr(dc))
                    Case "a" : result.GrenzeLuftwechsel = GetDouble(dr(dc))
                    Case "VolumeFlowMax" : result.VolumeFlowMax = GetDouble(dr(dc))
                    Case "VolumeFlowMin" : result.VolumeFlowMin = GetDouble(dr(dc))
                    Case "VolumeFlowDef" : result.VolumeFlowDef = GetDouble(dr(dc))
                End Select
            Catch ex As Exception
                ' The message carries the raw cell value and the column name, and the original
                ' error is kept as the inner exception.
                Throw New System.Data.DataException(String.Format("Error parsing value '{0}' from column '{1}'.", dr(dc), dc.ColumnName), ex)
            End Try
        Next
        ' Runs after the loop, so Diameter(0) holds its final value. Without this line
        ' AnschlussDurchmesser keeps its NaN default, and the pressure-drop and sound formulas
        ' receive NaN for it. A row without a Standarddiameter column copies 0.
        result.AnschlussDurchmesser = result.Diameter(0)
        Return result
    End Function

#End Region

#Region "Obsolete"

    ''' <summary>
    ''' Maps the legacy aerodynamic model onto the same properties as the DataRow overload, but it
    ''' does not fill VolumeFlowMax, VolumeFlowMin or VolumeFlowDef. GetDouble still turns Nothing
    ''' into NaN.
    ''' </summary>
    Public Shared Function Parse(adDataLegacy As CYSADEX.Data.Models.ADDExt_AeroDynamicDataLegacy) As AirDiffuserCalculator
        Dim result As New AirDiffuserCalculator
        ' A single Try covers every assignment, so any failure raises one generic DataException
        ' that does not name the field; the original error is its inner exception.
        Try

            result.Serie = adDataLegacy.Serie
            result.MaximalVolumenStrom = GetDouble(adDataLegacy.Vmax)
            result.BasisLuftwechsel = GetDouble(adDataLegacy.LW)
            result.BasisGeschwindigkeit = GetDouble(adDataLegacy.V0)
            result.Austrittsflaeche = GetDouble(adDataLegacy.A0)
            result.Austrittshoehe = GetDouble(adDataLegacy.h0_d0)
            result.Strahltyp = CType(CInt(adDataLegacy.k), Strahltypen)
            result.AusblasWinkel = GetDouble(adDataLegacy.Angle)
            result.BasisImpuls = GetDouble(adDataLegacy.l0)
            result.MischzahlKorrektur.Basiskonstante = GetDouble(adDataLegacy.m0)
            result.MischzahlKorrektur.Korrekturfaktor1 = GetDouble(adDataLegacy.m1_korr)
            result.MischzahlKorrektur.Korrekturfaktor2 = GetDouble(adDataLegacy.m2_korr)
            result.ExponentKorrektur.Basiskonstante = GetDouble(adDataLegacy.n0)
            result.ExponentKorrektur.Korrekturfaktor1 = GetDouble(adDataLegacy.n1_korr)
            result.ExponentKorrektur.Korrekturfaktor2 = GetDouble(adDataLegacy.n2_korr)
            result.KorrekturStrahl = GetDouble(adDataLegacy.Strahlkorr)
            result.Korrekturverlauf.Value1 = New KeyValuePair(Of Integer, Double)(-10, GetDouble(adDataLegacy.DeltavNeg10))
            result.Korrekturverlauf.Value2 = New KeyValuePair(Of Integer, Double)(+10, GetDouble(adDataLegacy.DeltavPos10))
            result.ExponentGeschwindigkeitsgewichtung = GetDouble(adDataLegacy.V_korr)
            result.ExponentHoehengewichtung = GetDouble(adDataLegacy.H_korr)
            result.KorrekturWand = GetDouble(adDataLegacy.f_Wand)
            result.DruckabfallKonstante1 = GetDouble(adDataLegacy.f1_dp)
            result.DruckabfallKonstante2 = GetDouble(adDataLegacy.f2_dp)
            result.Oktavkorrekturen.Hz0063 = GetDouble(adDataLegacy.Octave_63)
            result.Oktavkorrekturen.Hz0125 = GetDouble(adDataLegacy.Octave_125)
            result.Oktavkorrekturen.Hz0250 = GetDouble(adDataLegacy.Octave_250)
            result.Oktavkorrekturen.Hz0500 = GetDouble(adDataLegacy.Octave_500)
            result.Oktavkorrekturen.Hz1000 = GetDouble(adDataLegacy.Octave_1000)
            result.Oktavkorrekturen.Hz2000 = GetDouble(adDataLegacy.Octave_2000)
            result.Oktavkorrekturen.Hz4000 = GetDouble(adDataLegacy.Octave_4000)
            result.Oktavkorrekturen.Hz8000 = GetDouble(adDataLegacy.Octave_8000)
            result.SchallleistungsKonstante1 = GetDouble(adDataLegacy.f1_LW)
            result.SchallleistungsKonstante2 = GetDouble(adDataLegacy.f2_LW)
            result.Diameter(1) = GetDouble(adDataLegacy.d1)
            result.Diameter(2) = GetDouble(adDataLegacy.d2)
            result.Diameter(3) = GetDouble(adDataLegacy.d3)
            result.Diameter(4) = GetDouble(adDataLegacy.d4)
            result.Diameter(0) = GetDouble(adDataLegacy.Standarddiameter)
            ' As in the DataRow overload, this also seeds the input Volumenstrom on the new
            ' instance.
            result.NominalVolumenStrom = GetDouble(adDataLegacy.NominalVolumeflow)
            result.GrenzeLuftwechsel = GetDouble(adDataLegacy.a)

        Catch ex As Exception
            Throw New System.Data.DataException(String.Format("Error parsing value."), ex)
        End Try
        ' Sits outside the Try, so it runs only after every assignment has succeeded.
        result.AnschlussDurchmesser = result.Diameter(0)
        Return result
    End Function

#End Region

    ''' <summary>
    ''' In an instance method a Static local belongs to each instance. Each calculator therefore
    ''' builds its own list on the first call and returns that same collection on later calls. A
    ''' caller that adds to the returned collection changes what later calls on that instance
    ''' return. The list is fixed text and is not checked against Serie.
    ''' </summary>
    Public Overrides Function GetAvailableSeries() As ICollection(Of String)
        Static _result As ICollection(Of String) = Nothing
        If _result Is Nothing Then
            _result = New ObjectModel.Collection(Of String)()
            _result.Add("CENTERFLOW Q-St.6")
            _result.Add("CENTERFLOW R-St.6")
            _result.Add("KS1-St.1")
            _result.Add("KS1-St.2")
            _result.Add("KS1-St.3")
            _result.Add("KS1-St.6+7")
            _result.Add("KS2 WK100 St. 6")
            _result.Add("KS2-St.1")
            _result.Add("KS2-St.2")
            _result.Add("KS2-St.3")
            _result.Add("KS2-St.5")
            _result.Add("KS2-St.6+7a+7b")
            _result.Add("WAVEDRALL 300")
            _result.Add("WAVEDRALL 400")
            _result.Add("WAVEDRALL 500")
        End If
        Return _result
    End Function

End Class


End Namespace
