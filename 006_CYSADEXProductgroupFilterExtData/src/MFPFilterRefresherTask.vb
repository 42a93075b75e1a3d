' Fills a FilterMediaData object for MFP order codes. The override hooks turn the order code into
' serie, variant, size, filter class, depth and package keys; the media repository returns the
' matching media record; and a filter-class record is chosen by serie, class and depth. Two
' percentage strings from the class record are parsed, and all values are copied onto the data
' object before the pressure drop is computed from it. Each stage is rethrown with its stage name
' and the original as inner exception, while a missing record raises InvalidOperationException.
Imports System.Globalization
Imports System.Linq
Imports System.Xml.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Core.Extensions

Public Class MFPFilterRefresherTask
    Inherits FilterMediaRefresherTask

    Const SeriePartKey As String = "01"
    Const SizePartKey As String = "02"

    ''' <summary>
    ''' These are the series accepted by CanDealWith, and the match is exact and case-sensitive.
    ''' </summary>
    Private Shared SupportedSeries As String() = {"MFP"}


    Public Overrides Sub RefreshData(data As FilterExtData)
        Dim filterData = TryCast(data, FilterMediaData)

        ' Any other FilterExtData subtype, or a series this class does not accept, leaves data
        ' untouched.
        If filterData IsNot Nothing Then

            Dim orderCode = data.OrderCode
            Dim serie = orderCode.Serie

            If Me.CanDealWith(serie) = False Then
                Exit Sub
            End If

            Dim variante As String
            Dim size As String
            Dim filterClass As String
            Dim tiefe As Integer?
            Dim filterPackage As String

            Try
                Dim seriePart = orderCode.GetPart(SeriePartKey)
                ' A missing series or size part ends the refresh silently, before any hook runs.
                If seriePart Is Nothing Then
                    Exit Sub
                End If

                Dim sizePart = orderCode.GetPart(SizePartKey)
                If sizePart Is Nothing Then
                    Exit Sub
                End If

                ' These calls go through the overridable hooks, so a subclass can change the
                ' lookup keys without touching this method.
                variante = GetVarianteByOrderCode(orderCode)
                size = GetSizeByOrderCode(orderCode)
                filterClass = GetFilterClassByOrderCode(orderCode)
                tiefe = GetFilterTiefeByOrderCode(orderCode)
                filterPackage = GetFilterPackageByOrderCode(orderCode)

            Catch ex As Exception
                Throw New Exception("Init", ex)
            End Try

            Dim filterMediaData As Filter_MediaLegacy
            Dim filterClassData As Filter_FilterklasseLegacy

            Try
                Dim filterDataService = ServiceLocator.Current.GetInstance(Of IFilter_MediaRepository)()
                filterMediaData = filterDataService.GetFilterData(serie, variante, size, filterClass, tiefe, filterPackage)

            Catch ex As Exception
                Throw New Exception("Get data", ex)
            End Try

            If filterMediaData Is Nothing Then
                Throw New InvalidOperationException(String.Format("Filter data missing: Serie: '{0}', Variante: '{1}', Size: '{2}', Filter class: '{3}'", serie, variante, size, filterClass))
            End If

            ' The class record is looked up only after the media record is confirmed, using the
            ' same filterClass and depth keys.
            filterClassData = GetFilterClassData(serie, filterClass, tiefe)
            If filterClassData Is Nothing Then
                Throw New InvalidOperationException(String.Format("Filter class data missing: Serie: '{0}', Filter class: '{1}'", serie, filterClass))
            End If

            Dim efficiency As Double = Double.NaN
            Try
                If filterClassData.MittlererWirkungsgrad IsNot Nothing Then
                    ' A leading ">" is dropped, and a comma becomes the current culture's decimal
                    ' separator, so ">85,5" parses to 85.5 under a "." culture. A null field
                    ' leaves NaN.
                    Dim effStr = filterClassData.MittlererWirkungsgrad.Replace(">", "")

                    If effStr.Contains(",") AndAlso NumberFormatInfo.CurrentInfo.NumberDecimalSeparator <> "," Then
                        effStr = effStr.Replace(",", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
                    End If

                    efficiency = Convert.ToDouble(effStr)
                End If

            Catch ex As Exception
                Throw New Exception("Convert mittlererWirkungsgrad", ex)
            End Try

            Dim arrestance As Double = Double.NaN
            Try
                If filterClassData.Abscheidegrad IsNot Nothing Then
                    ' This is parsed the same way as the efficiency: ">90" gives 90, and a null
                    ' Abscheidegrad leaves NaN.
                    Dim arrString = filterClassData.Abscheidegrad.Replace(">", "")

                    If arrString.Contains(",") AndAlso NumberFormatInfo.CurrentInfo.NumberDecimalSeparator <> "," Then
                        arrString = arrString.Replace(",", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
                    End If

                    arrestance = Convert.ToDouble(arrString)
                End If

            Catch ex As Exception
                Throw New Exception("Convert Abscheidegrad", ex)
            End Try

            Try
                With filterData
                    Dim filterCalculator As New FilterMediaCalculator
                    Dim polynomTyp = filterMediaData.PolynomTyp
                    .FilterArea = Convert.ToDouble(filterMediaData.Filterflaeche)
                    .FilterClass = filterMediaData.Filterklasse
                    .FilterClassDisplay = filterClassData.FilterklasseDarstellung
                    .PolynomTyp = filterMediaData.PolynomTyp
                    .ModificatorHeight = GenericExtensions.ToDouble(Of Double)(filterMediaData.ModifikatorHoehe)
                    .ModificatorWidth = GenericExtensions.ToDouble(Of Double)(filterMediaData.ModifikatorBreite)
                    .Faktor = GenericExtensions.ToDouble(Of Double)(filterMediaData.Faktor)
                    .Weight = Convert.ToDouble(filterMediaData.Gewicht)
                    .UpstreamVelocity = GenericExtensions.ToDouble(Of Double)(filterMediaData.Anstroemgeschwindigkeit)
                    .NumberOfPockets = GenericExtensions.ToDouble(Of Integer)(filterMediaData.Taschenzahl)
                    .Arrestance = arrestance
                    ' Vmax and Vmin are assigned before the clamp on the next line reads them.
                    .Vmax = GetVmax(filterMediaData, filterClassData)
                    .Vmin = 0
                    ' This clamps whatever flow filterData already held into the range Vmin to
                    ' Vmax. With Vmax 2.0, a flow of 3.5 becomes 2.0 and a flow of -1 becomes 0.
                    .AirVolumeflow = Math.Max(Math.Min(.Vmax, .AirVolumeflow), .Vmin)
                    .Efficiency = efficiency
                    .Koeffizient_A = filterClassData.Koeffizient_a
                    .Koeffizient_B = filterClassData.Koeffizient_b
                    .Koeffizient_C = filterClassData.Koeffizient_c
                    .MaxTemperature = filterClassData.BetriebsTemperaturMax
                    ' This runs after the clamped flow, the area, the factors and coefficients A
                    ' to C are on filterData, which is handed to the calculator whole.
                    ' InitialPressureDrop is assigned only afterwards.
                    .AirPressureDrop = filterCalculator.CalculateDP(polynomTyp, filterData)
                    .InitialPressureDrop = filterClassData.AnfangsDruckdifferenz

                    ' Abmessung is split on lowercase "x" only. Two parts give width and
                    ' depth, so "592x600" gives 592 and 600. Three parts give width, depth and
                    ' height. Any other count leaves the dimensions as they were.
                    If Not String.IsNullOrEmpty(filterMediaData.Abmessung) Then
                        Dim sizeParts = filterMediaData.Abmessung.Split({"x"c})
                        If sizeParts.Count = 2 Then
                            .WidthB = sizeParts(0).ToDouble()
                            .DepthT = sizeParts(1).ToDouble()
                        ElseIf sizeParts.Count = 3 Then
                            .WidthB = sizeParts(0).ToDouble()
                            .DepthT = sizeParts(1).ToDouble()
                            .HeightH = sizeParts(2).ToDouble()
                        End If
                    End If
                End With

            Catch ex As Exception
                Throw New Exception("Copy data", ex)
            End Try
        End If
    End Sub

    Public Overrides Function CanDealWith(serie As String) As Boolean
        Dim serieSupported As String = SupportedSeries.SingleOrDefault(Function(s) s = serie)
        Return serieSupported IsNot Nothing
    End Function


    Protected Overloads Function GetFilterClassData(serie As String, filterClass As String, ft As Integer?) As Filter_FilterklasseLegacy
        ' Loads every class record and keeps those whose FaltenTiefe equals ft or is null, then
        ' those with matching serie and class. It returns the first in repository order, so when a
        ' depth-specific record and a depth-less record both match, whichever comes first wins.
        ' With ft Nothing, only depth-less records qualify.
        Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IFilter_FilterklasseRepository)().GetAll().ToList().Where(Function(f) Compare(f.FaltenTiefe, ft) Or Compare(f.FaltenTiefe, Nothing)).Where(Function(c) c.Serie = serie And c.Filterklasse = filterClass).FirstOrDefault()
    End Function


    Private Overloads Function Compare(value1 As Object, value2 As Object) As Boolean
        ' Uses Object.Equals on the boxed values, so a match needs equal type and value; two
        ' Nothings also count as equal.
        Return (value1 IsNot Nothing AndAlso value1.Equals(value2)) OrElse (value1 Is Nothing AndAlso value2 Is Nothing)
    End Function


End Class
