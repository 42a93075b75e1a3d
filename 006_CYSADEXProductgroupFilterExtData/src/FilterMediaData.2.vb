' Stores the data of one filter-media product selection and turns it into display strings, text
' tables, data-table rows, technical properties and a pressure-drop chart. Values sit in
' serialized fields behind plain properties. The formatted outputs look up the unit system through
' the service locator each time and format with clsUnits. Double.NaN marks optional values such as
' arrestance, efficiency and upstream velocity as absent, while unassigned Double fields hold 0.
' The filter class string chooses both the named standard and the arrestance precision, and
' CalculatePressureDrop writes a polynomial result back into AirPressureDrop.
Imports evrilix.ListLabel23
Imports CYSADEX.Core
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports Tools
Imports Tools.Interchange
Imports System.Drawing
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Services.UI
Imports CommonServiceLocator

<DataContract()> Public Class FilterMediaData
    Inherits FilterExtData


    ''' <summary>
    ''' Every DataMember field below is written and read by the data contract serializer, so
    ''' renaming or removing one changes the stored form of existing data.
    ''' </summary>
    <DataMember()> Private _airVolumeflow As Double
    <DataMember()> Private _widthB As Double
    <DataMember()> Private _modwidthB As Double
    <DataMember()> Private _heightH As Double
    <DataMember()> Private _modheightH As Double
    <DataMember()> Private _faktor As Double
    <DataMember()> Private _depthT As Double
    <DataMember()> Private _initialPressureDrop As Double
    <DataMember()> Private _airPressureDrop As Double
    <DataMember()> Private _efficiency As Double
    <DataMember()> Private _filterArea As Double
    <DataMember()> Private _maxTemperature As Double
    <DataMember()> Private _airVelocity As Double
    <DataMember()> Private _filterClass As String
    <DataMember()> Private _filterClassDisplay As String
    <DataMember()> Private _polynomTyp As String
    <DataMember()> Private _koeffizient_a As Double
    <DataMember()> Private _koeffizient_b As Double
    <DataMember()> Private _koeffizient_c As Double
    <DataMember()> Private _vmax As Double
    <DataMember()> Private _weight As Double
    <DataMember()> Private _vmin As Double
    <DataMember()> Private _LWA As Double
    <DataMember()> Private _isReadOnly As Boolean
    <DataMember()> Private _arrestance As Double
    <DataMember()> Private _length As Double
    <DataMember()> Private _numberOfPockets As Double
    <DataMember()> Private _diameter As Double
    <DataMember()> Private _upstreamVelocity As Double
    ''' <summary>
    ''' The persisted form of the pressure-drop chart. The decoded image in the next field is
    ''' rebuilt from these bytes on demand.
    ''' </summary>
    <DataMember()> Private _pressureDropImageAsBytes As Byte()

    ''' <summary>
    ''' Cache for the decoded chart. It has no DataMember attribute, so it is Nothing after
    ''' deserialization until GetPressureDropImage or SetPressureDropImage fills it.
    ''' </summary>
    Private _pressureDropImage As SkiaSharp.SKImage


#Region "Public Properties"

    ''' <summary>
    ''' Resolves the current unit system on every read, so the text follows later settings changes,
    ''' and formats the pressure drop with 0 decimals.
    ''' </summary>
    <GridBrowsable("AirPressureDrop", DisplayName:="Pressure drop", DisplayUnit:=CYSADEX.Core.CYSADEXGlobalization.eUnit.Pressure, Precision:=0, Type:=GetType(String))>
    Public ReadOnly Property AirPressureDropDisplay() As String
        Get
            Dim v = _airPressureDrop
            Dim settingsService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)
            Dim unit = New [clsUnits](settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut)
            Return unit.DisplayValue(v, clsUnits.eUnit.Pressure, 0)
        End Get
    End Property

    ''' <summary>
    ''' The grid shows this value but marks it not editable. When it is not Nothing,
    ''' GetFilterClassText prefers it over FilterClass.
    ''' </summary>
    <GridBrowsable("FilterClass", DisplayName:="FilterClass", DisplayUnit:=CYSADEX.Core.CYSADEXGlobalization.eUnit.None, Type:=GetType(String)), GridEditable(False)>
    Public Property FilterClassDisplay() As String
        Get
            Return _filterClassDisplay
        End Get
        Set(ByVal value As String)
            _filterClassDisplay = value
        End Set
    End Property

    ''' <summary>
    ''' Formats the volume flow through the same settings lookup as AirPressureDropDisplay, also
    ''' with 0 decimals, and does not cache the unit object.
    ''' </summary>
    <GridBrowsable("Volumeflow", Simple:=True, DisplayName:="Volumeflow", DisplayUnit:=CYSADEX.Core.CYSADEXGlobalization.eUnit.Volumeflow, Precision:=0, Type:=GetType(String)), NumericData(True, 0, False)>
    Public ReadOnly Property VolumeflowDisplay() As String
        Get
            Dim settingsService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)
            Dim unit = New clsUnits(settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut)
            Return unit.DisplayValue(_airVolumeflow, clsUnits.eUnit.Volumeflow, 0)
        End Get
    End Property

    Public Property AirPressureDrop() As Double
        Get
            Return _airPressureDrop
        End Get
        Set(ByVal value As Double)
            ' The field is written only when the value differs. Double.Equals treats NaN as equal
            ' to NaN, so assigning NaN over NaN does nothing.
            If Not _airPressureDrop.Equals(value) Then
                _airPressureDrop = value
            End If
        End Set
    End Property

    Public Property IsReadOnly() As Boolean
        Get
            Return _isReadOnly
        End Get
        Set(ByVal value As Boolean)
            _isReadOnly = value
        End Set
    End Property

    Public Property Weight() As Double
        Get
            Return _weight
        End Get
        Set(ByVal value As Double)
            _weight = value
        End Set
    End Property

    Public Property Vmax() As Double
        Get
            Return _vmax
        End Get
        Set(ByVal value As Double)
            _vmax = value
        End Set
    End Property

    Public Property Vmin() As Double
        Get
            Return _vmin
        End Get
        Set(ByVal value As Double)
            _vmin = value
        End Set
    End Property

    Public Property Arrestance() As Double
        Get
            Return _arrestance
        End Get
        Set(ByVal value As Double)
            _arrestance = value
        End Set
    End Property

    Public Property Koeffizient_A() As Double
        Get
            Return _koeffizient_a
        End Get
        Set(ByVal value As Double)
            _koeffizient_a = value
        End Set
    End Property

    Public Property Koeffizient_B() As Double
        Get
            Return _koeffizient_b
        End Get
        Set(ByVal value As Double)
            _koeffizient_b = value
        End Set
    End Property

    Public Property Koeffizient_C() As Double
        Get
            Return _koeffizient_c
        End Get
        Set(ByVal value As Double)
            _koeffizient_c = value
        End Set
    End Property

    Public Property AirVolumeflow() As Double
        Get
            Return _airVolumeflow
        End Get
        Set(ByVal value As Double)
            _airVolumeflow = value
        End Set
    End Property

    Public Property HeightH() As Double
        Get
            Return _heightH
        End Get
        Set(ByVal value As Double)
            _heightH = value
        End Set
    End Property

    ''' <summary>
    ''' Paired with HeightH as _modheightH. The shown code only stores it and does not use it in any
    ''' calculation here.
    ''' </summary>
    Public Property ModificatorHeight() As Double
        Get
            Return _modheightH
        End Get
        Set(ByVal value As Double)
            _modheightH = value
        End Set
    End Property

    Public Property DepthT() As Double
        Get
            Return _depthT
        End Get
        Set(ByVal value As Double)
            _depthT = value
        End Set
    End Property

    Public Property WidthB() As Double
        Get
            Return _widthB
        End Get
        Set(ByVal value As Double)
            _widthB = value
        End Set
    End Property

    Public Property ModificatorWidth() As Double
        Get
            Return _modwidthB
        End Get
        Set(ByVal value As Double)
            _modwidthB = value
        End Set
    End Property

    Public Property Faktor() As Double
        Get
            Return _faktor
        End Get
        Set(ByVal value As Double)
            _faktor = value
        End Set
    End Property

    Public Property LWA() As Double
        Get
            Return _LWA
        End Get
        Set(ByVal value As Double)
            _LWA = value
        End Set
    End Property

    Public Property InitialPressureDrop() As Double
        Get
            Return _initialPressureDrop
        End Get
        Set(ByVal value As Double)
            _initialPressureDrop = value
        End Set
    End Property

    Public Property Efficiency() As Double
        Get
            Return _efficiency
        End Get
        Set(ByVal value As Double)
            _efficiency = value
        End Set
    End Property

    Public Property FilterArea() As Double
        Get
            Return _filterArea
        End Get
        Set(ByVal value As Double)
            _filterArea = value
        End Set
    End Property

    Public Property MaxTemperature() As Double
        Get
            Return _maxTemperature
        End Get
        Set(ByVal value As Double)
            _maxTemperature = value
        End Set
    End Property

    Public Property AirVelocity() As Double
        Get
            Return _airVelocity
        End Get
        Set(ByVal value As Double)
            _airVelocity = value
        End Set
    End Property

    Public Property FilterClass() As String
        Get
            Return _filterClass
        End Get
        Set(ByVal value As String)
            _filterClass = value
        End Set
    End Property

    Public Property PolynomTyp() As String
        Get
            Return _polynomTyp
        End Get
        Set(ByVal value As String)
            _polynomTyp = value
        End Set
    End Property

    '' Sheet Filter
    Public Property NumberOfPockets() As Double
        Get
            Return _numberOfPockets
        End Get
        Set(ByVal value As Double)
            _numberOfPockets = value
        End Set
    End Property

    Public Property UpstreamVelocity() As Double
        Get
            Return _upstreamVelocity
        End Get
        Set(ByVal value As Double)
            _upstreamVelocity = value
        End Set
    End Property


#End Region

#Region "Constructor(s)"

    Public Sub New()
        ' Chains to the full constructor with no order code and the plug-in name "FilterEx".
        Me.New(Nothing, "FilterEx")
        Me.IsReadOnly = False
    End Sub

    Public Sub New(ByVal orderCode As ICode, ByVal plugInName As String)
        MyBase.New(orderCode, plugInName)
        Me.IsReadOnly = False
    End Sub

#End Region

#Region "ProductDataText"

    ''' <summary>
    ''' Builds a two-column Description/Value table with a flow row and a pressure-drop row.
    ''' AsTextTable then renders it as HTML or plain text, depending on the flag.
    ''' </summary>
    Public Overrides Function GetProductDataText(ByVal html As Boolean) As String

        Dim TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Dim settingsService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)
        Dim unit = New [clsUnits](settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut)

        Dim temptable As New DataTable
        With temptable
            .Columns.Add("Description", System.Type.GetType("System.String"))
            .Columns.Add("Value", System.Type.GetType("System.String"))
        End With

        Dim row As DataRow
        row = temptable.NewRow()
        'add data to rows
        row = temptable.NewRow()

        ' A newly constructed instance holds 0 here, not NaN. The upstream-velocity row is
        ' therefore shown unless a caller has assigned NaN, and only then is the volume-flow row
        ' used instead.
        If Double.IsNaN(Me.UpstreamVelocity) Then

            row(0) = TranslatingService.Translate("V") & " [" & unit.Unit(clsUnits.eUnit.Volumeflow) & "]"
            row(1) = unit.DisplayValue(Me.AirVolumeflow, clsUnits.eUnit.Volumeflow)
        Else
            row(0) = TranslatingService.Translate("Va") & " [" & unit.Unit(clsUnits.eUnit.UpstreamVelocity) & "]"
            row(1) = unit.DisplayValue(Me.UpstreamVelocity, clsUnits.eUnit.UpstreamVelocity)
        End If


        temptable.Rows.Add(row)


        row = temptable.NewRow()
        ' The pressure-drop row is always added, even when AirPressureDrop is NaN. The NaN value
        ' then goes to DisplayValue unchanged.
        row(0) = TranslatingService.Translate("Δp") & " [" & unit.Unit(clsUnits.eUnit.Pressure) & "]"
        row(1) = unit.DisplayValue(Me.AirPressureDrop, clsUnits.eUnit.Pressure)
        temptable.Rows.Add(row)

        'Adding the table to the main product datatext table
        Return temptable.AsTextTable(html, True)

    End Function


#End Region

#Region "Volumeflow"

    ''' <summary>
    ''' Returns the same backing field as AirVolumeflow but has no setter.
    ''' </summary>
    Public ReadOnly Property Volumeflow() As Double
        Get
            Return Me._airVolumeflow
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Appends label/value rows in a fixed order: filter class, optional arrestance and efficiency,
    ''' max temperature, a blank separator, then volume flow and pressure drop. An unknown filter
    ''' class makes GetFilterClassText throw before any row is added.
    ''' </summary>
    Public Overrides Sub FillDataTable(ByVal result As DataTable)


        Dim settingsService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)
        Dim unit = New clsUnits(settingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut)
        ' Unit labels and values both come from the saved unit settings above, so they always
        ' agree.
        Dim metricUnit As clsUnits = unit

        Me.AddDataTableRow(result, "Filter class", GetFilterClassText(), "", ":")

        If Not Double.IsNaN(Me.Arrestance) Then
            ' The arrestance decimals depend on the filter class. For example, FilterClass "H14"
            ' gives precision 3, while efficiency below always uses 0.
            Me.AddDataTableRow(result, "Arrestance", String.Format("{0}{1} {2}", unit.DisplayValue(Me.Arrestance, clsUnits.eUnit.Fraction, Me.GetPrecisionByFilterClass(Me.FilterClass)), vbTab, metricUnit.Unit(clsUnits.eUnit.Fraction)), "", ":")
        End If

        If Not Double.IsNaN(Me.Efficiency) Then
            Me.AddDataTableRow(result, "Efficiency", String.Format("{0}{1} {2}", unit.DisplayValue(Me.Efficiency, clsUnits.eUnit.Fraction, 0), vbTab, metricUnit.Unit(clsUnits.eUnit.Fraction)), "", ":")
        End If

        ' The shown temperature is capped at 100. For example, MaxTemperature 120 displays as 100,
        ' and 80 displays as 80.
        Me.AddDataTableRow(result, "Temperature max.", String.Format("{0}{1} {2}", unit.DisplayValue(If(Me.MaxTemperature > 100, 100, Me.MaxTemperature), clsUnits.eUnit.Temperature), vbTab, metricUnit.Unit(clsUnits.eUnit.Temperature)), "", ":")

        Me.AddEmptyDataTableRow(result)

        Me.AddDataTableRow(result, "Volume flow", String.Format("{0}{1} {2}", unit.DisplayValue(Me.AirVolumeflow, clsUnits.eUnit.Volumeflow), vbTab, metricUnit.Unit(clsUnits.eUnit.Volumeflow)), "", ":")
        Me.AddDataTableRow(result, "Pressure drop", String.Format("{0}{1} {2}", unit.DisplayValue(Me.AirPressureDrop, clsUnits.eUnit.Pressure), vbTab, metricUnit.Unit(clsUnits.eUnit.Pressure)), "", ":")

    End Sub

    ''' <summary>
    ''' Builds "&lt;class&gt; &lt;translated 'according to'&gt; &lt;standard&gt;". For example,
    ''' "H13" gives "H13 according to EN 1822", and "G4" ends with an empty standard after a
    ''' trailing space.
    ''' </summary>
    Protected Function GetFilterClassText() As String


        Dim TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim norm As String = String.Empty
        Dim accordingTo As String
        accordingTo = TranslatingService.Translate("according to")

        ' FilterClassDisplay wins when set, so the standard is looked up for the same string that
        ' is printed.
        If Me.FilterClassDisplay IsNot Nothing Then
            norm = Me.GetNormByFilterClass(Me.FilterClassDisplay)
        Else
            norm = Me.GetNormByFilterClass(Me.FilterClass)
        End If
        Return String.Format("{0} {1} {2}", If(Me.FilterClassDisplay, Me.FilterClass), accordingTo, norm)
    End Function

    ''' <summary>
    ''' Maps a filter class string to the name of its standard. Unknown strings, including Nothing,
    ''' throw InvalidOperationException, so every class passed in must be listed here.
    ''' </summary>
    Private Function GetNormByFilterClass(ByVal filterClass As String) As String
        Select Case filterClass
            Case "M5", "M6", "F9", "F7", "F8"
                Return "EN 779"
            Case "E10", "E11", "E12", "H13", "H13/600", "H14", "H14/ALC", "U15", "U16", "U17"
                Return "EN 1822"
            ' These classes are valid but have no named standard, so the text shows none.
            Case "PF", "G4"
                Return ""
            Case Else
                Throw New InvalidOperationException(String.Format("Invalid filter class '{0}'", filterClass))
        End Select
    End Function


#Region "Others"

    ''' <summary>
    ''' Accepts a photo key if it matches one of several series-based patterns built from the order
    ''' code parts. The branches are tried in order, and once phototype is Preview the final ElseIf
    ''' is never reached.
    ''' </summary>
    Public Overrides Function IsPhotoKeyValid(ByVal photoKey As String, ByVal phototype As MediaType) As Boolean
        Dim isValid = False

        ' The bare series is always valid. For example, with Serie "ABC", "ABC" matches, and
        ' "ABC-" plus the signature key of part 0 option 0 also matches.
        If photoKey = OrderCode.Serie Then
            isValid = True
        ElseIf (photoKey = OrderCode.Serie & "-" & OrderCode.GetPart(0).GetOption(0).CurrentSignature.SignaturKey) Then
            isValid = True
        ElseIf (OrderCode.GetPart(0).GetOption(1) IsNot Nothing) AndAlso (photoKey = OrderCode.Serie & "-" & OrderCode.GetPart(0).GetOption(1).CurrentPresentation) Then
            isValid = True
        ElseIf phototype = MediaType.Preview Then

            ' The presentation of part 1 option 0 is split on 'x', and the third piece is used.
            ' For example, "592x592x600" gives "600". A presentation with fewer than two 'x'
            ' characters makes the index throw.
            Dim maxvel = OrderCode.GetPart(1).GetOption(0).CurrentPresentation.Split(New Char() {"x"c})
            Dim strOrderCode As String = OrderCode.Serie & "-"

            ' Matches "Serie-" plus the presentation of part 0 option 1, then "x" and that third
            ' piece. For example, with Serie "ABC" and presentation "P", the key is "ABC-Px600".
            If (OrderCode.GetPart(0).GetOption(1) IsNot Nothing) AndAlso (photoKey = strOrderCode & OrderCode.GetPart(0).GetOption(1).CurrentPresentation & "x" & maxvel(2)) Then
                isValid = True
            End If

            ' Part 3 is dereferenced without a Nothing check, unlike part 2 below, so this branch
            ' needs at least four order code parts.
            If (photoKey = strOrderCode & OrderCode.GetPart(3).GetOption(0).CurrentPresentation) Then
                isValid = True
            End If

            If OrderCode.GetPart(1).GetOption(1) IsNot Nothing Then

                If (photoKey = strOrderCode & OrderCode.GetPart(1).GetOption(1).CurrentPresentation) Then
                    isValid = True
                ElseIf (OrderCode.GetPart(0).GetOption(1) IsNot Nothing) AndAlso (photoKey = strOrderCode & OrderCode.GetPart(0).GetOption(1).CurrentPresentation & "x" & OrderCode.GetPart(1).GetOption(1).CurrentPresentation) Then
                    isValid = True
                End If
            End If

            ' Each matching check only sets the flag, so later checks cannot clear an earlier
            ' match.
            If OrderCode.GetPart(2) IsNot Nothing Then
                If OrderCode.GetPart(2).GetOption(0) IsNot Nothing Then
                    If photoKey = strOrderCode & OrderCode.GetPart(2).GetOption(0).CurrentPresentation Then
                        isValid = True
                    End If
                End If
            End If

        ElseIf (OrderCode.GetPart(1).GetOption(1) IsNot Nothing) AndAlso (photoKey = OrderCode.Serie & "-" & OrderCode.GetPart(0).GetOption(1).CurrentPresentation & OrderCode.GetPart(1).GetOption(1).CurrentPresentation) Then
            ' Unlike the preview patterns, this joins the two presentations with no "x" between
            ' them. For example, "P" and "Q" give "ABC-PQ".
            isValid = True
        End If

        Return isValid
    End Function

#End Region

#Region "GetPressureDropImage"

    ''' <summary>
    ''' Decodes the stored bytes on first use and caches the result, so later calls return the same
    ''' image object.
    ''' </summary>
    Public Overrides Function GetPressureDropImage() As SkiaSharp.SKImage

        If (_pressureDropImage Is Nothing) Then
            _pressureDropImage = Me.GetByteArrayAsImage(Me._pressureDropImageAsBytes)
        End If

        Return _pressureDropImage

    End Function


    ''' <summary>
    ''' Replaces the bytes and rebuilds the cached image together, so GetPressureDropImage never
    ''' returns a chart older than the stored bytes.
    ''' </summary>
    Public Sub SetPressureDropImage(ByVal image As Image)
        Me._pressureDropImageAsBytes = Me.GetImageAsByteArray(image)
        Me._pressureDropImage = Me.GetByteArrayAsImage(Me._pressureDropImageAsBytes)
    End Sub

#End Region

    Public Overrides Function GetPressureDropImageTitle() As String
        Dim TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Return TranslatingService.Translate("Differential pressure depending on volume flow")
    End Function

#Region "CalculatePressureDrop"

    ''' <summary>
    ''' Leaves AirPressureDrop unchanged when data or its PolynomTyp is Nothing. Otherwise the
    ''' calculator's result overwrites it, with the equality check in the setter applied.
    ''' </summary>
    Friend Shared Sub CalculatePressureDrop(ByVal data As FilterMediaData)

        If data IsNot Nothing Then

            Dim calculator = New FilterMediaCalculator
            Dim polynomType As String = data.PolynomTyp

            If polynomType IsNot Nothing Then
                data.AirPressureDrop = calculator.CalculateDP(polynomType, data)
            End If

        End If

    End Sub

#End Region

#Region "Precision"

    ''' <summary>
    ''' Unlike GetNormByFilterClass, this never throws. Unknown classes and Nothing fall back to 0
    ''' decimals.
    ''' </summary>
    Public Function GetPrecisionByFilterClass(ByVal filterClass As String) As Integer
        ' 0 = 0
        ' 1 = 00
        ' 2 = 000
        ' n = n-Nullen
        ' Return value
        Select Case filterClass
            Case "M5", "M6", "F9", "F7", "F8"
                Return 0 '1.00
            Case "E10", "E11"
                Return 0
            Case "E12"
                Return 1 ' 2.45
            Case "H13", "H13/600"
                Return 2 '88.00
            Case "H14", "H14/ALC"
                Return 3 '99.90
            Case "U15"
                Return 4 '99.9920
            Case "U16"
                Return 5 '99.99732
            Case "U17"
                Return 6 '99.999917
            Case Else
                Return 0
        End Select
    End Function

#End Region

#Region "Technical Properties"

    ''' <summary>
    ''' Builds the list of properties shown for the product. Series "MFPCR" reports upstream
    ''' velocity instead of volume flow, and every series adds the pressure drop. A NaN value leaves
    ''' its entry out.
    ''' </summary>
    Public Overrides Function GetTechnicalProperties() As System.Collections.Generic.IList(Of ITechnicalProperty)
        Dim technicalProperties As New List(Of ITechnicalProperty)

        ' The "MFPCR" match is exact and case-sensitive, so any other spelling takes the
        ' volume-flow branch.
        Select Case MyBase.OrderCode.Serie
            Case "MFPCR"
                If Not Double.IsNaN(Me.UpstreamVelocity) Then
                    technicalProperties.Add(CreateTechnicalProperty(TechnicalPropertyType.Upstream, TechnicalPropertyTypeDiscriminator.Volumeflow, "Upstream velocity", Me.UpstreamVelocity, clsUnits.eUnit.UpstreamVelocity))
                End If

            Case Else
                If Not Double.IsNaN(Me.AirVolumeflow) Then
                    technicalProperties.Add(CreateTechnicalProperty(TechnicalPropertyType.Flow, TechnicalPropertyTypeDiscriminator.Volumeflow, "Volumeflow", Me.AirVolumeflow, clsUnits.eUnit.Volumeflow))
                End If
        End Select

        If Not Double.IsNaN(Me.AirPressureDrop) Then
            technicalProperties.Add(CreateTechnicalProperty(TechnicalPropertyType.PressureDrop, TechnicalPropertyTypeDiscriminator.Volumeflow, "Pressure drop", Me.AirPressureDrop, clsUnits.eUnit.Pressure))
        End If

        Return technicalProperties
    End Function

#End Region

#Region "Helper Methods"

    ''' <summary>
    ''' Reads the unsaved unit settings rather than the saved ones used elsewhere in the class. The
    ''' result can therefore reflect pending edits that the other outputs do not show yet.
    ''' </summary>
    Protected Shared Function GetMetricShortCut() As clsUnits
        Dim settingsService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)
        Dim units As CYSADEX.Core.Settings.Data.SettingsUnitsData = settingsService.GetUnsavedSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)
        Dim metricShortCut As String = units.SystemOfUnitsShortCut
        Dim metricUnit As clsUnits
        metricUnit = New [clsUnits](metricShortCut)
        Return metricUnit
    End Function

#End Region


End Class

''' <summary>
''' Wraps a single calculated Double, starting at 0, with a parameterless constructor and no other
''' logic.
''' </summary>
Public Class FilterMediaResultData

    Private _CalculatedValue As Double

    Public Sub New()

    End Sub

    Public Property CalculatedValue() As Double
        Get
            Return _CalculatedValue
        End Get
        Set(ByVal value As Double)
            _CalculatedValue = value
        End Set
    End Property

End Class
