' Fills a FilterMediaData from the database for the MPC and DFH series. RefreshData reads series,
' variant, size, filter class and depth from the order code. It looks up the matching media row
' and filter-class row through repositories from the service locator and parses the efficiency
' strings of the class row. It then copies everything onto the data object and computes the
' pressure drop with FilterMediaCalculator. Each stage wraps its failure in an Exception whose
' message names the stage, and a missing row raises InvalidOperationException. The protected
' overridable getters let subclasses change how order-code options, frame code, class data and
' Vmax are obtained.
Imports System.Globalization
Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models

''' <summary>
''' Refresher for the Filtermedia series
''' </summary>
Public Class FilterMediaRefresherTask
    Inherits FilterRefresherTask

#Region "Constants"

    ''' <summary>
    ''' Series supported by this class
    ''' </summary>
    Private Shared ReadOnly SupportedSeries() As String = {"MPC", "DFH"}

    ''' <summary>
    ''' Series part key
    ''' </summary>
    Private Shared ReadOnly SeriePartKey As String = "01"

    ''' <summary>
    ''' Nominal size part key
    ''' </summary>
    Private Shared ReadOnly SizePartKey As String = "02"

    ''' <summary>
    ''' Key of the class option
    ''' </summary>
    Private Shared ReadOnly FilterClassOptionKey As String = "01"

    ''' <summary>
    ''' Key of the variant option
    ''' </summary>
    Private Shared ReadOnly VarianteOptionKey As String = "02"

    ''' <summary>
    ''' Key of the nominal size option
    ''' </summary>
    Private Shared ReadOnly NominalSizeOptionKey As String = "01"

    ''' <summary>
    ''' Key of the deep size option
    ''' </summary>
    Private Shared ReadOnly DeepSizeOptionKey As String = "02"
#End Region

    ''' <inheritdoc/>
    Public Overrides Function CanDealWith(ByVal serie As String) As Boolean
        ' True only when serie equals one of the two supported series; otherwise SingleOrDefault
        ' yields Nothing.
        Return SupportedSeries.SingleOrDefault(Function(s) s = serie) <> Nothing
    End Function

    ''' <inheritdoc/>
    Public Overrides Sub RefreshData(data As FilterExtData)
        ' Other product data types are left untouched without error.
        Dim filterData = TryCast(data, FilterMediaData)
        If filterData Is Nothing Then Return

        Dim orderCode As IOrderCode = data.OrderCode
        Dim serie = orderCode.Serie
        ' Checked again here, so a direct call for another series changes nothing.
        If Not CanDealWith(serie) Then Return

        'Order specific values
        Dim variante As String
        Dim groesse As String
        Dim filterklasse As String
        Dim tiefe As Integer?
        Dim filterrahmen As String
        Try
            ' Without the series or size part, the data object is left unchanged rather than
            ' failing.
            If orderCode.GetPart(SeriePartKey) Is Nothing Then Return
            If orderCode.GetPart(SizePartKey) Is Nothing Then Return

            ' Any exception from these getters, such as a missing mandatory option or a
            ' non-numeric depth, is rethrown as "Init" with the original as inner exception.
            variante = GetVarianteByOrderCode(orderCode)
            groesse = GetSizeByOrderCode(orderCode)
            filterklasse = GetFilterClassByOrderCode(orderCode)
            tiefe = GetFilterTiefeByOrderCode(orderCode)
            filterrahmen = GetFilterPackageByOrderCode(orderCode)

        Catch ex As Exception
            Throw New Exception("Init", ex)
        End Try

        'Load the filter data
        Dim mediaData As Filter_MediaLegacy
        Try
            ' Depth and frame code may be Nothing; the repository receives them as they are.
            mediaData = ServiceLocator.Current.GetInstance(Of IFilter_MediaRepository).GetFilterData(serie, variante, groesse, filterklasse, tiefe, filterrahmen)
        Catch ex As Exception
            Throw New Exception("Get data", ex)
        End Try
        ' A missing media row is a hard error; the message lists every lookup key except depth and
        ' frame.
        If mediaData Is Nothing Then Throw New InvalidOperationException($"Filter data missing: Serie: '{serie}', Variante: '{variante}', Size: '{groesse}', Filter class: '{filterklasse}'")

        'Load information of filterclass data
        Dim filterclassData = GetFilterClassData(serie, filterklasse)
        ' The class row supplies efficiency, coefficients and temperature, so without it the
        ' refresh stops.
        If filterclassData Is Nothing Then Throw New InvalidOperationException($"Filter class data missing: Serie: '{serie}', Filter class: '{filterklasse}'")

        'Get filter efficeny
        Dim wirkungsgrad As Double = Double.NaN
        Try
            If filterclassData.MittlererWirkungsgrad IsNot Nothing Then
                Dim input = filterclassData.MittlererWirkungsgrad.Replace(">", "")
                If input.Contains(",") AndAlso Not NumberFormatInfo.CurrentInfo.NumberDecimalSeparator = "," Then input = input.Replace(",", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
                wirkungsgrad = Convert.ToDouble(input)
            End If
        Catch ex As Exception
            Throw New Exception("Convert mittlererWirkungsgrad", ex)
        End Try

        'get filter arrestance efficiency
        Dim staubAbscheidegrad As Double = Double.NaN
        Try
            If filterclassData.Abscheidegrad IsNot Nothing Then

                ' Parsed the same way as the mean efficiency; a missing value keeps Arrestance at
                ' NaN.
                Dim Abscheidegrad As String = filterclassData.Abscheidegrad.Replace(">", "")
                If Abscheidegrad.Contains(",") AndAlso Not NumberFormatInfo.CurrentInfo.NumberDecimalSeparator = "," Then Abscheidegrad = Abscheidegrad.Replace(",", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
                staubAbscheidegrad = Convert.ToDouble(Abscheidegrad)
            End If

        Catch ex As Exception
            Throw New Exception("Convert Abscheidegrad", ex)
        End Try


        'Copy value
        Try
            With filterData
                ' All assignments run in one block, so a failure on any of them aborts the rest
                ' and surfaces as "Copy data"; fields assigned before the failure keep their new
                ' values.
                Dim filterCalculater = New FilterMediaCalculator()
                Dim PolynomTyp As String = mediaData.PolynomTyp
                .FilterArea = Convert.ToDouble(mediaData.Filterflaeche)
                .FilterClass = mediaData.Filterklasse
                .FilterClassDisplay = filterclassData.FilterklasseDarstellung
                .PolynomTyp = mediaData.PolynomTyp
                .ModificatorHeight = mediaData.ModifikatorHoehe.ToDouble()
                .ModificatorWidth = mediaData.ModifikatorBreite.ToDouble()
                .Faktor = mediaData.Faktor.ToDouble()
                .Weight = Convert.ToDouble(mediaData.Gewicht)
                .UpstreamVelocity = mediaData.Anstroemgeschwindigkeit.ToDouble
                .NumberOfPockets = mediaData.Taschenzahl.ToDouble
                .Arrestance = staubAbscheidegrad
                ' Vmax and Vmin must be set before the clamp below.
                .Vmax = GetVmax(mediaData, filterclassData)
                .Vmin = 0

                ' Clamps the existing flow into Vmin..Vmax: with Vmax 3400, a flow of 4000 becomes
                ' 3400 and -5 becomes 0.
                .AirVolumeflow = Math.Max(Math.Min(.Vmax, .AirVolumeflow), .Vmin) 'limit
                .Efficiency = wirkungsgrad
                .Koeffizient_A = filterclassData.Koeffizient_a
                .Koeffizient_B = filterclassData.Koeffizient_b
                .Koeffizient_C = filterclassData.Koeffizient_c
                .MaxTemperature = filterclassData.BetriebsTemperaturMax
                ' Runs after Vmax, the clamped flow and the coefficients are set, because
                ' CalculateDP reads them from filterData; InitialPressureDrop is assigned only
                ' afterwards, so type B uses the value the object held before this step.
                .AirPressureDrop = filterCalculater.CalculateDP(PolynomTyp, filterData)
                .InitialPressureDrop = filterclassData.AnfangsDruckdifferenz
                If Not String.IsNullOrEmpty(mediaData.Abmessung) Then
                    ' "592x592" sets width and depth, and "592x592x600" also sets the height; any
                    ' other number of parts leaves the dimensions as they were.
                    Dim splitSizes() = mediaData.Abmessung.Split("x"c)
                    If splitSizes.Count = 2 Then
                        .WidthB = splitSizes(0).ToDouble()
                        .DepthT = splitSizes(1).ToDouble()
                    ElseIf splitSizes.Count = 3 Then
                        .WidthB = splitSizes(0).ToDouble()
                        .DepthT = splitSizes(1).ToDouble()
                        .HeightH = splitSizes(2).ToDouble()
                    End If
                End If
            End With
        Catch ex As Exception
            Throw New Exception("Copy data", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gets the variante from the ordercode
    ''' </summary>
    ''' <param name="orderCode">Ordercode</param>
    ''' <returns>Variante</returns>
    Protected Overridable Function GetVarianteByOrderCode(ByVal orderCode As IOrderCode) As String
        Dim option_ As IOrderCodeOption = orderCode.GetPart(SeriePartKey).GetOption(VarianteOptionKey)
        ' The variant option is optional; its absence gives an empty string instead of failing.
        Return If(option_ Is Nothing, String.Empty, option_.CurrentSignature.SignaturKey)
    End Function

    ''' <summary>
    ''' Gets the nominal size from the ordercode
    ''' </summary>
    ''' <param name="orderCode">Ordercode</param>
    ''' <returns>Nominal size</returns>
    Protected Overridable Function GetSizeByOrderCode(ByVal orderCode As IOrderCode) As String
        ' The size option is required: if GetOption returns Nothing, the member access throws and
        ' RefreshData reports it as "Init".
        Return orderCode.GetPart(SizePartKey).GetOption(NominalSizeOptionKey).CurrentSignature.SignaturKey
    End Function

    ''' <summary>
    ''' Gets the filter class from the ordercode
    ''' </summary>
    ''' <param name="orderCode">Ordercode</param>
    ''' <returns>Filter class</returns>
    Protected Overridable Function GetFilterClassByOrderCode(ByVal orderCode As IOrderCode) As String
        ' Taken from the series part, where the variant also lives, but unlike the variant it is
        ' required and a missing option throws.
        Return orderCode.GetPart(SeriePartKey).GetOption(FilterClassOptionKey).CurrentSignature.SignaturKey
    End Function

    ''' <summary>
    ''' Gets the filter depth from the ordercode
    ''' </summary>
    ''' <param name="orderCode">Ordercode</param>
    ''' <returns>Filter depth</returns>
    Protected Overridable Function GetFilterTiefeByOrderCode(ByVal orderCode As IOrderCode) As Integer?
        Dim option_ As IOrderCodeOption = orderCode.GetPart(SizePartKey).GetOption(DeepSizeOptionKey)
        If option_ Is Nothing Then
            Return Nothing
        Else
            ' The key is converted with CInt, so "600" gives 600 and a non-numeric key throws; a
            ' missing depth option gives Nothing, which is passed on to the repository.
            Return CInt(option_.CurrentSignature.SignaturKey)
        End If
    End Function

    ''' <summary>
    ''' Gets the filter class data from series and filter class
    ''' </summary>
    ''' <param name="serie">Serie</param>
    ''' <param name="filterClass">Filter class</param>
    ''' <returns>Filter class data</returns>
    Protected Overridable Function GetFilterClassData(ByVal serie As String, ByVal filterClass As String) As Filter_FilterklasseLegacy
        ' Loads every filter-class row and takes the first whose series and class both match; it
        ' returns Nothing when none does, which RefreshData turns into an error.
        Return ServiceLocator.Current.GetInstance(Of IFilter_FilterklasseRepository).GetAll().ToList().FirstOrDefault(Function(c) c.Serie = serie And c.Filterklasse = filterClass)
    End Function

    ''' <summary>
    ''' Get Säckchen Code as filterrahmen encoded by ordercode
    ''' </summary>
    ''' <param name="orderCode">Ordercode</param>
    ''' <returns>Filterrahmen code</returns>
    Protected Overridable Function GetFilterPackageByOrderCode(ByVal orderCode As IOrderCode) As String
        ' The base returns Nothing, so no frame code reaches the media lookup; an override can
        ' supply one.
        Return Nothing
    End Function

    ''' <summary>
    ''' Gets the maximum volume flow from data
    ''' </summary>
    ''' <param name="filterData">Filter data</param>
    ''' <param name="filterClassData">Filter class data</param>
    ''' <returns>Maximum volume flow</returns>
    Protected Overridable Function GetVmax(ByVal filterData As Filter_MediaLegacy, filterClassData As Filter_FilterklasseLegacy) As Double
        ' The base takes Vmax straight from the Volumenstrom of the media row; the class row is
        ' passed so overrides can use it.
        Return filterData.Volumenstrom
    End Function

End Class
