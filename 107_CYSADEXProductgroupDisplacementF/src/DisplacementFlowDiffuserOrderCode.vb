' Wraps one displacement-flow diffuser order code and exposes its parts as dimensions, a spigot
' description, a photo key, file names, a query predicate and a translated options table. Nearly
' every member re-reads the stored parts through Part, __Part or MyBase._Part and splits them on
' "-" and "x", so results always follow the current code. Serie normalizes the first part to three
' dash-separated tokens, and SpigotType, Spigot, Depth, PhotoKey and VDI110_Filename all branch on
' that normalized value. Geometry is resolved lazily from a default order code and cached in a
' serialized field. The SpigotData classes at the end parse the spigot segment of the size part on
' demand.
Imports System.Runtime.Serialization
Imports CYSADEX.Core,
        CYSADEX.Core.Settings,
        CYSADEX.Core.Settings.Data,
        CYSADEX.Data.Models,
        NCalc,
        Tools.Interchange,
        Tools.Interchange.OrderCode,
        Tools.OrderCode,
        Tools

''' <summary>
''' The DisplacementFlowDiffuserOrderCode class.
''' </summary>
<Serializable, DataContract()>
Public Class DisplacementFlowDiffuserOrderCode
    Inherits Tools.OrderCode.Ordercode

#Region "Member"

    ''' <summary>
    ''' Serialized with the instance; the Spigot property builds a new object on each access instead
    ''' of reading this field.
    ''' </summary>
    <DataMember>
    Private m_SpigotData As SpigotData

    ''' <summary>
    ''' Serialized cache for Geometrie; Undefined means "not yet resolved", so the getter looks it
    ''' up again.
    ''' </summary>
    <DataMember>
    Private m_Geometrie As GeometrieCode = GeometrieCode.Undefined

    ''' <summary>
    ''' Used to save configured width of spigot
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember>
    Private m_WidthDistSpigot As Double = 0.0

    ''' <summary>
    ''' Used to save configured depth of spigot
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember>
    Private m_DepthDistSpigot As Double = 0.0

#End Region

#Region "Properties"

    ''' <summary>
    ''' Formats the CalculationPages code for display by padding the second "/" segment. For
    ''' example, "800x100-120" becomes "800 x 100 - 120" before the segments are rejoined with " /
    ''' ". The code needs at least two segments, or the index fails.
    ''' </summary>
    Public Overrides ReadOnly Property PrettyString As String
        Get
            Dim PrettySplit = ToString(eFormatOptions.CalculationPages, False, Nothing).Split(CChar("/"))
            PrettySplit(1) = PrettySplit(1).Replace("-", " - ").Replace("x", " x ")
            Return String.Join(" / ", PrettySplit)
        End Get
    End Property

    ''' <summary>
    ''' Lazy: while the cached value is Undefined, each read calls GetGeometrie. If the lookup also
    ''' yields Undefined, it is repeated on the next read. A value set from outside stays until it
    ''' is set back to Undefined.
    ''' </summary>
    Public Property Geometrie As GeometrieCode
        Get
            If (m_Geometrie = GeometrieCode.Undefined) Then
                m_Geometrie = GetGeometrie()
            End If
            Return m_Geometrie
        End Get
        Set(value As GeometrieCode)
            m_Geometrie = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the second "x" value of the size segment before the first dash, e.g. "800x100-120"
    ''' gives 100. The setter only forwards to the base class, so the getter ignores what was set.
    ''' </summary>
    Public Overrides Property Height As Double
        Get
            Return CDbl(Part(eOrderCodePart.Size).Split("-"c)(0).Split("x"c)(1))
        End Get
        Set(value As Double)
            MyBase.Height = value
        End Set
    End Property

    ''' <summary>
    ''' Round or quarter geometries and the two listed series take the first "x" value of the size
    ''' segment before the dash. All others take the third "x" value, so that segment must hold
    ''' three values there or the index fails.
    ''' </summary>
    Public Overrides ReadOnly Property Depth As Double
        Get
            Dim d As Double = 0.0
            If (Geometrie = GeometrieCode.Circular) OrElse (Geometrie = GeometrieCode.Quarter) OrElse
                (Serie = "QL-WQT-RO") OrElse (Serie = "QL-WV-RO") Then
                ' Wenn runde Ausführung 800-120 = Tiefe 120mm
                d = CDbl(Part(eOrderCodePart.Size).Split("-"c)(0).Split("x"c)(0))
            Else
                ' Wenn eckig 800x100-120 = Tiefe 100mm
                d = CDbl(Part(eOrderCodePart.Size).Split("-"c)(0).Split("x"c)(2))
            End If
            Return d
        End Get
    End Property

    ''' <summary>
    ''' First "x" value of the size segment before the dash, e.g. "800x100-120" gives 800. The
    ''' setter does nothing, so width can only change through the code string.
    ''' </summary>
    Public Overrides Property Width As Double
        Get
            Return CDbl(Part(eOrderCodePart.Size).Split("-"c)(0).Split("x"c)(0))
        End Get
        Set(value As Double)

        End Set
    End Property

    ''' <summary>
    ''' Length has no meaning for this product group and is reported as NaN, so callers must test
    ''' with Double.IsNaN rather than by comparison.
    ''' </summary>
    Public Overrides ReadOnly Property Length As Double
        Get
            Return Double.NaN
        End Get
    End Property

    ''' <summary>
    ''' Builds a new parser object on every read, chosen by SpigotType and given the raw size part.
    ''' Types outside E, RO, RU and O yield Nothing. Because Serie maps several RU series to RO, the
    ''' RU case is reached only for series not in that list.
    ''' </summary>
    Public ReadOnly Property Spigot As SpigotData
        Get
            Dim spigotData As SpigotData = Nothing
            Select Case SpigotType
                Case SpigotTypeCode.E
                    spigotData = New SpigotDataRectangular(Part(eOrderCodePart.Size), SpigotType)
                Case SpigotTypeCode.RO, SpigotTypeCode.RU
                    spigotData = New SpigotDataCircular(Part(eOrderCodePart.Size), SpigotType)
                Case SpigotTypeCode.O
                    spigotData = New SpigotDataNone(Part(eOrderCodePart.Size), SpigotType)
            End Select

            Return spigotData
        End Get
    End Property

    ''' <summary>
    ''' Parses the third token of the normalized Serie case-insensitively, e.g. "QL-WF-RO" gives RO.
    ''' A token that is not a SpigotTypeCode member makes Enum.Parse throw.
    ''' </summary>
    Public ReadOnly Property SpigotType As SpigotTypeCode
        Get
            Return CType([Enum].Parse(GetType(SpigotTypeCode), Serie.Split("-"c)(2), True), SpigotTypeCode)
        End Get
    End Property

    Public Property WidthDistSpigot As Double
        Get
            Return m_WidthDistSpigot
        End Get
        Set(value As Double)
            m_WidthDistSpigot = value
        End Set
    End Property

    Public Property DepthDistSpigot As Double
        Get
            Return m_DepthDistSpigot
        End Get
        Set(value As Double)
            m_DepthDistSpigot = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike Serie, this returns the base value without the EU/EO/RU normalization done below.
    ''' </summary>
    Public Overrides ReadOnly Property DisplaySerie As String
        Get
            Return MyBase.Serie
        End Get
    End Property

    Public Overrides ReadOnly Property Material As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property ProductType As Tools.Interchange.OrderCode.eProductGroupType
        Get
            Return Tools.Interchange.OrderCode.eProductGroupType.DisplacementFlowDiffuser
        End Get
    End Property

    Public Overrides ReadOnly Property PlugInName As String
        Get
            Return "DisplacementFlowDiffuser"
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Queries the specified s option.
    ''' </summary>
    ''' <param name="sOption">The s option.</param>
    ''' <returns>Boolean.</returns>
    Default Public Overrides ReadOnly Property Query(sOption As String, Optional oPart As eOrderCodePart = eOrderCodePart.Serie) As Boolean
        Get
            Dim r As Boolean
            Dim parts As Array
            ' For the Serie part, a leading "!" negates the test, so "!-K" is True when "K" is not
            ' among the dash tokens. A plain option that is not found but is numeric falls back to
            ' the "x"/"-" tokens of the size part.
            Select Case oPart
                Case eOrderCodePart.Serie
                    parts = Part(eOrderCodePart.Serie).Split("-"c)
                    If (sOption.Length > 0 AndAlso sOption(0) = "!"c) Then
                        sOption = sOption.TrimStart("!"c)
                        sOption = sOption.TrimStart("-"c)
                        r = (Array.IndexOf(parts, sOption) = -1)
                    Else
                        sOption = sOption.TrimStart("-"c)
                        r = (Array.IndexOf(parts, sOption) > -1)
                        If (Not r AndAlso IsNumeric(sOption)) Then
                            parts = Part(eOrderCodePart.Size).Split(New Char() {"x"c, "-"c})
                            r = (Array.IndexOf(parts, sOption) > -1)
                        End If
                    End If
                ' For "QL-" series, an option holding "=", "<" or ">" is turned by
                ' ReplaceQueryAndRangeParameters into an expression that the NCalc Expression
                ' evaluates and CBool converts. Otherwise it is a token match. Other series
                ' compare the whole size when the option contains "x", and otherwise compare
                ' against single "x" tokens.
                Case eOrderCodePart.Size
                    If (Serie.StartsWith("QL-")) Then
                        If (sOption.IndexOfAny(New Char() {"="c, "<"c, ">"c}) > -1) Then
                            Dim sPartsize As String = String.Empty
                            sPartsize = ReplaceQueryAndRangeParameters(sOption)
                            r = CBool(New Expression(sPartsize).Evaluate())
                        Else
                            r = (Array.IndexOf(Part(eOrderCodePart.Size).Split(New Char() {"x"c, "-"c}), sOption) > -1)
                        End If
                    Else
                        If (sOption.IndexOf("x") > -1) Then
                            r = (sOption = Part(eOrderCodePart.Size))
                        Else
                            If (Part(eOrderCodePart.Size).IndexOf("x"c) > -1) Then
                                r = (Array.IndexOf(Part(eOrderCodePart.Size).Split("x"c), sOption) > -1)
                            Else
                                r = (Array.IndexOf(__Part, sOption) > -1)
                            End If
                        End If
                    End If

                Case eOrderCodePart.Accessory
                    r = (Part(eOrderCodePart.Accessory) = sOption)
                Case eOrderCodePart.Colors
                    r = (Part(eOrderCodePart.Colors) = sOption)
            End Select
            Return r
        End Get
    End Property

    ''' <summary>
    ''' Determines whether [is valid] [the specified s serie].
    ''' </summary>
    ''' <param name="Serie">The s serie.</param>
    ''' <returns>Boolean.</returns>
    Public Overrides ReadOnly Property Valid(Serie As String) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Gets the vdi110_ path.
    ''' </summary>
    ''' <value>The vdi110_ path.</value>
    Public Overrides ReadOnly Property VDI110_Filename As String
        Get
            Dim sSerie = String.Empty
            Select Case Serie
                Case "QL-WFM-E" : sSerie = "QL-WFM-___"
                Case "QL-WQT-RO" : sSerie = "QL-WQT-RO-___"
                Case "QL-WH-RO", "QL-WV-RO", "QL-WS-RO"
                    sSerie = Serie                              'QL-WS-RO-132x2400-80-3-RW9016-a-36-PN
                    If (Part(eOrderCodePart.Accessory).StartsWith("K")) Then
                        sSerie = sSerie & "-___-K"
                    End If
                Case Else
                    sSerie = Serie
            End Select

            Return "05-Quellluftdurchlass-" & sSerie & ".110"
        End Get
    End Property

    '''' <summary>
    '''' Gets the vdi730_ path.
    '''' </summary>
    '''' <value>The vdi730_ path.</value>
    Public Overrides ReadOnly Property VDI730_Filename As String
        Get
            Return String.Empty
        End Get
    End Property

    '''' <summary>
    '''' Gets the vdi800.
    '''' </summary>
    '''' <value>The vdi800.</value>
    Public Overrides ReadOnly Property VDI800 As String
        Get
            Return String.Empty
        End Get
    End Property

    '''' <summary>
    '''' Gets the vdi900_ path.
    '''' </summary>
    '''' <value>The vdi900_ path.</value>
    Public Overrides ReadOnly Property VDI900_Filename As String
        Get
            Return String.Empty
        End Get
    End Property

    '''' <summary>
    '''' Gets the vdi970_ path.
    '''' </summary>
    '''' <value>The vdi970_ path.</value>
    Public Overrides ReadOnly Property VDI970_Filename As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Builds the image key from the raw serie part with RU turned into RO and every "-0" and "-K"
    ''' removed. Suffixes are then added back per series from the accessory, the water connection
    ''' part and whether the serie part contains "-K". Series not listed use the raw serie part
    ''' unchanged.
    ''' </summary>
    Public ReadOnly Property PhotoKey As String
        Get
            ' Always True, so each comparison with it below simply tests whether the serie part
            ' contains the given token.
            Dim bOhne_RO_RU As Boolean = True
            Dim sSerie As String = Part(eOrderCodePart.Serie).Replace("-RU", "-RO")

            Dim accessory_123 As Boolean = (Part(eOrderCodePart.Accessory) <> "0")
            Dim bZuluftdrosseln As Boolean = (Part(eOrderCodePart.Waterconnection) <> "0")
            Dim bKappe As Boolean = Part(eOrderCodePart.Serie).Contains("-K")

            ' The diffuser counts as small when Depth is at most Width/2 + 30. For example, width
            ' 800 and depth 120 give 120 <= 430, so it is small and "QL-WH-RO" gets "_a".
            Dim grIsSmall As Boolean = Not (Depth > ((Width / 2) + 30))

            Dim sResult As String = Part(eOrderCodePart.Serie).Replace("-RU", "-RO")
            sResult = sResult.Replace("-0", "").Replace("-K", "")

            ' The Select matches the normalized Serie, but the tests inside use sSerie, which
            ' keeps the tokens after the third one.
            Select Case Serie
                ' Example: the part "QL-WE-RU-K" becomes "QL-WE-RO" after the replacements, has no
                ' "-M" to remove, and gets "-K" back because it contained "-K", giving
                ' "QL-WE-RO-K".
                Case "QL-WE-E", "QL-WE-RO", "QL-WE-O"
                    If (bOhne_RO_RU = (sSerie.Contains("RO") Or sSerie.Contains("RU"))) Then
                        sResult = sResult.Replace("-M", "")
                    Else
                        sResult = sResult.Replace("EU", "E").Replace("EO", "E")
                    End If

                    If (bKappe) Then
                        sResult = sResult & "-K"
                    End If

                Case "QL-WQT-RO", "QL-WFT-RO"
                    If (bOhne_RO_RU = (sSerie.Contains("RO") Or sSerie.Contains("RU"))) Then
                        sResult = sResult.Replace("-M", "")
                    Else
                        sResult = sResult.Replace("EU", "E").Replace("EO", "E")
                    End If

                Case "QL-WF-RO", "QL-WF-E"
                    If (bOhne_RO_RU = (sSerie.Contains("RO") Or sSerie.Contains("RU"))) Then
                        sResult = sResult.Replace("-M", "")
                    Else
                        sResult = sResult.Replace("EU", "E").Replace("EO", "E")
                    End If

                    If (bZuluftdrosseln) Then
                        sResult = sResult & "-S"
                    End If

                    If (bKappe) Then
                        sResult = sResult & "-K"
                    End If

                ' In this series and the ones below, a non-zero accessory adds "-K" and a non-zero
                ' water connection adds "-S". The order of the appends fixes the order of the
                ' suffixes in the key.
                Case "QL-WR-RO"
                    If (bOhne_RO_RU = sSerie.Contains("RO")) Then
                        sResult = sResult.Replace("-M", "").Replace("-0", "")

                        If accessory_123 Then
                            sResult = sResult & "-K"
                        End If

                        If bZuluftdrosseln Then
                            sResult = sResult & "-S"
                        End If
                    Else
                        sResult = Part(eOrderCodePart.Serie)
                    End If
                ' Here a cap adds "-KA", which keeps it apart from the accessory's "-K".
                Case "QL-WV-RO", "QL-WS-RO"
                    If (bOhne_RO_RU = sSerie.Contains("RO")) Then
                        sResult = sResult.Replace("-M", "").Replace("-0", "")
                        If (accessory_123) Then
                            sResult = sResult & "-K"
                        End If
                        If (bZuluftdrosseln) Then
                            sResult = sResult & "-S"
                        End If
                        If (bKappe) Then
                            sResult = sResult & "-KA"
                        End If
                    Else
                        sResult = Part(eOrderCodePart.Serie)
                    End If

                Case "QL-WFM-E"
                    If (bKappe) Then
                        sResult = Serie & "-K"
                    Else
                        sResult = Serie
                    End If
                ' The size class from grIsSmall adds "_a" or "_b" before the optional cap suffix.
                Case "QL-WH-RO"
                    If (bOhne_RO_RU = sSerie.Contains("RO")) Then
                        sResult = sResult.Replace("-M", "").Replace("-0", "")
                        If accessory_123 Then
                            sResult = sResult & "-K"
                        End If
                        If bZuluftdrosseln Then
                            sResult = sResult & "-S"
                        End If
                        If grIsSmall Then
                            sResult = sResult & "_a"
                            If bKappe Then
                                sResult = sResult & "-K"
                            End If
                        Else
                            sResult = sResult & "_b"
                            If bKappe Then
                                sResult = sResult & "-K"
                            End If
                        End If
                    Else
                        sResult = Part(eOrderCodePart.Serie)
                    End If

                Case Else
                    sResult = Part(eOrderCodePart.Serie)
            End Select


            Return sResult
        End Get
    End Property

#Region "Construktor"

    ''' <summary>
    ''' Initializes a new instance of the <see cref="DisplacementFlowDiffuserOrderCode"/> class.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Splits the given code through SplitOrdercode before any accessor reads parts;
    ''' CreateNewOrderCode uses this with an empty string.
    ''' </summary>
    Public Sub New(Value As String)

        SplitOrdercode(Value)

    End Sub

#End Region

    ''' <summary>
    ''' Looks up the default order code for the normalized Serie. Its geometry value is used only
    ''' when it is a defined GeometrieCode member, and it is converted through its string form. A
    ''' missing default or an undefined value yields Undefined, which keeps Geometrie retrying.
    ''' </summary>
    Private Function GetGeometrie() As GeometrieCode

        Dim geometrieResult As GeometrieCode = GeometrieCode.Undefined
        Dim defaultOrderCode = Tools.Zalnero.GetLegacy_DefaultOrdercode(Serie)
        If defaultOrderCode IsNot Nothing Then
            If [Enum].IsDefined(GetType(GeometrieCode), defaultOrderCode.GeometrieCode) Then
                geometrieResult = CType([Enum].Parse(GetType(GeometrieCode), defaultOrderCode.GeometrieCode.ToString()), GeometrieCode)
            End If
        End If
        Return geometrieResult

    End Function

    ''' <summary>
    ''' Creates the order code.
    ''' </summary>
    ''' <param name="FormatOption">The format s option.</param>
    ''' <returns>System.String.</returns>
    Protected Overrides Function BuildOrdercode(FormatOption As eFormatOptions, Optional bWithOutStandardOptions As Boolean = False) As String
        Dim sResult As String = String.Empty

        Select Case FormatOption
            ' BigBox joins all parts unchanged with "/".
            Case eFormatOptions.BigBox
                sResult = String.Join("/", __Part)
            ' Standard masks the first "x" value of the second part, so "800x100-120" becomes
            ' "...x100-120". The array is sized by the upper bound, which in VB gives exactly
            ' Length elements for the copy.
            Case eFormatOptions.Standard
                Dim SizeSplit = New String(__Part.GetUpperBound(0)) {}
                Array.Copy(__Part, SizeSplit, __Part.Length)
                Dim sheet = SizeSplit(1).Split({"x"c})
                sheet(0) = "..."
                SizeSplit(1) = String.Join("x", sheet)
                sResult = String.Join("/", SizeSplit)
            ' Swaps the first two "x" values of the second part and pads each to three digits,
            ' e.g. "80x132" gives "132x080". Both values must be whole numbers for CInt.
            Case eFormatOptions.WithTransfiguration
                Dim SizeSplit = New String(__Part.GetUpperBound(0)) {}
                Array.Copy(__Part, SizeSplit, __Part.Length)
                Dim sheet = SizeSplit(1).Split("x"c)
                SizeSplit(1) = $"{CInt(sheet(1)):000}x{CInt(sheet(0)):000}"
                sResult = String.Join("/", SizeSplit)
            ' For the three listed series, the third token of the first part is changed to "EO",
            ' e.g. "QL-WF-E-0" becomes "QL-WF-EO-0". All other parts are copied unchanged.
            Case eFormatOptions.CalculationPages
                Dim SizeSplit = New String(__Part.GetUpperBound(0)) {}
                Array.Copy(__Part, SizeSplit, __Part.Length)
                Dim Serie = __Part(0)
                Select Case Serie
                    Case "QL-WF-E-0", "QL-WFM-E-0", "QL-WE-E-0"
                        Dim sPart0 = __Part(0).ToString().Split(CChar("-"))
                        sPart0(2) = "EO"
                        SizeSplit(0) = String.Join("-", sPart0)
                End Select

                sResult = String.Join("/", SizeSplit)
        End Select

        Return sResult
    End Function

    ''' <summary>
    ''' Gets the serie.
    ''' </summary>
    ''' <value>The serie.</value>
    Public Overrides ReadOnly Property Serie As String
        Get
            Dim parts() As String = MyBase._Part(0).Split("-"c)
            If MyBase._Part(0).StartsWith("QL-WF-EU") OrElse
                MyBase._Part(0).StartsWith("QL-WF-EO") OrElse
                MyBase._Part(0).StartsWith("QL-WFM-EU") OrElse
                MyBase._Part(0).StartsWith("QL-WFM-EO") OrElse
                MyBase._Part(0).StartsWith("QL-WE-EU") OrElse
                MyBase._Part(0).StartsWith("QL-WE-EO") Then

                parts(2) = "E"
            ElseIf MyBase._Part(0).StartsWith("QL-WE-RU") OrElse
                    MyBase._Part(0).StartsWith("QL-WF-RU") OrElse
                    MyBase._Part(0).StartsWith("QL-WR-RU") OrElse
                    MyBase._Part(0).StartsWith("QL-WH-RU") OrElse
                    MyBase._Part(0).StartsWith("QL-WV-RU") Then

                parts(2) = "RO"
            End If
            Return $"{parts(0)}-{parts(1)}-{parts(2)}"
        End Get
    End Property

    ''' <summary>
    ''' Ignores both arguments and returns an instance built from an empty code.
    ''' </summary>
    Public Overrides Function CreateNewOrderCode(PreviousOrdercode As String, VolumeFlow As Double) As IOrdercodeBase
        Return New DisplacementFlowDiffuserOrderCode(String.Empty)
    End Function

    ''' <summary>
    ''' True when the given ID differs from the numeric value of this product group.
    ''' </summary>
    Public Overrides Function ProductGroupChanged(ProductID As Integer) As Boolean
        Return (ProductID <> ProductType)
    End Function

    ''' <summary>
    ''' Builds a table of title, matched option, text and part number for each order-code part from
    ''' Serie to Empfühler. It uses the option rows returned by Zalnero.GetOrdercodeOptions, and
    ''' titles and texts pass through the translating service. Parts without option rows are
    ''' skipped.
    ''' </summary>
    Public Overrides Function CreateOptionsTable(Optional isShortVersion As Boolean = False, Optional isForReport As Boolean = False) As DataTable
        Dim settingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim translator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim oColumns As DataColumnCollection
        Dim oDT As New DataTable("OCOptionsTable")

        oColumns = oDT.Columns
        oColumns.Add("Titel", Type.GetType("System.String"))
        oColumns.Add("Part", Type.GetType("System.String"))
        oColumns.Add("Text", Type.GetType("System.String"))
        oColumns.Add("OrderCodePart", Type.GetType("System.Int32"))

        ' Counts option rows of the Size part only. Row 0 adds nothing, and row i describes size
        ' token i-1.
        Dim i As Integer = 0

        For oPart As Integer = eOrderCodePart.Serie To eOrderCodePart.Empfühler
            Dim dtRows() As OrdercodeOptionsLegacy
            dtRows = Zalnero.GetOrdercodeOptions(Serie, oPart).ToArray()
            If dtRows.GetLength(0) < 1 Then  'skip this part if explaination list is empty or invalid
                Continue For
            End If

            Dim PartNames As String()
            ' Size tokens are split on both "x" and "-", except for series containing "VDW", which
            ' split on "-" only.
            If CType(oPart, eOrderCodePart) = eOrderCodePart.Size And Not Serie.Contains("VDW") Then
                PartNames = Part(CType(oPart, eOrderCodePart)).Split(New Char() {"x"c, "-"c})
            Else
                PartNames = Part(CType(oPart, eOrderCodePart)).Split("-"c)
            End If

            Dim RowOptions As String()
            Dim RowText As String()
            Dim bEntryNeeded As Boolean
            For Zeile As Integer = 0 To dtRows.GetUpperBound(0)

                ' Each option row lists its accepted values separated by ";". Appending
                ' String.Empty turns a Nothing value into an empty string before the split.
                RowOptions = (dtRows(Zeile).Options & String.Empty).Split(";"c)
                RowText = GetOptionsText(dtRows, Zeile, CType(oPart, eOrderCodePart))

                bEntryNeeded = False
                ' For every part except Size, the first code token that equals a non-empty option
                ' of the row adds one table row. The search then stops, so each option row
                ' contributes at most one entry.
                If CType(oPart, eOrderCodePart) <> eOrderCodePart.Size Then
                    For ptc = 0 To PartNames.GetUpperBound(0) 'Für den aktuell im Ordercode gewählten Teilcode...
                        For optc = 0 To RowOptions.GetUpperBound(0) 'Alle hier durchlaufen, bis übeinstimmung gefunden wird bzw.
                            Dim idx As Integer = ptc
                            If (CType(oPart, eOrderCodePart) = eOrderCodePart.Size) Then
                                idx = Zeile - 1
                                If idx < 0 Then
                                    '옵션 파트는 1부터 시작하므로 0인 경우 건너뜀
                                    Continue For
                                End If
                                If idx > PartNames.GetUpperBound(0) Then
                                    'Ordercode가 2X1000 인데 옵션 파트가 1개 인 경우 등
                                    Exit For
                                End If
                            End If
                            If (String.Equals(PartNames(idx), RowOptions(optc)) And (Not String.IsNullOrEmpty(RowOptions(optc)))) Then ' falls Eintrag in der Optionstabelle
                                Dim row As DataRow = oDT.NewRow()

                                Dim sTitle As String = If(dtRows(Zeile).Titel, String.Empty)
                                Dim sText As String

                                ' The text is taken at the same index as the matched option, and
                                ' only when the row has more than one text. Otherwise the text
                                ' stays empty.
                                If RowText.GetUpperBound(0) > 0 Then
                                    If RowText(optc).Length > 0 Then
                                        sText = RowText(optc)
                                        sText = translator.Translate(sText)
                                    Else
                                        sText = ""
                                    End If
                                Else
                                    sText = ""
                                End If

                                ' A colour text containing "RAL" is cut before "RAL" and rebuilt
                                ' from the colour part, the RAL name in the configured language
                                ' and the gloss level. When no name is found, the match is dropped
                                ' without adding a row.
                                If CType(oPart, eOrderCodePart) = eOrderCodePart.Colors Then
                                    If (sText.Contains("RAL")) Then
                                        Dim ralCode As String = Part(eOrderCodePart.Farbe)
                                        Dim dtRal = Zalnero.GetLegacy_RAL(ralCode)
                                        Dim dtRalName = Zalnero.GetLegacy_RALName(ralCode, settingsService.GetSettings(Of SettingsUnitsData)(Nothing).Language)

                                        sText = sText.Substring(0, sText.IndexOf("RAL"))
                                        If (dtRalName Is Nothing) Then
                                            Continue For
                                        End If
                                        sText = sText & ralCode & " (" & dtRalName.Name & ") " & translator.Translate("Gloss level") & " %1%"
                                        sText = sText.Replace("%1", dtRal.GlossLevel)
                                    End If
                                End If

                                ' A numeric text puts the title into Text and leaves Titel empty.
                                ' Equal title and text fill only Titel.
                                If IsNumeric(sText) Then
                                    row("Text") = translator.Translate(sTitle)
                                Else
                                    If sTitle <> sText Then
                                        row("Titel") = translator.Translate(sTitle)
                                        row("Text") = translator.Translate(sText)
                                    Else
                                        row("Titel") = translator.Translate(sText)
                                        row("Text") = ""
                                    End If
                                End If

                                row("Part") = RowOptions(optc)
                                row("OrderCodePart") = oPart
                                oDT.Rows.Add(row)
                                bEntryNeeded = True
                                Exit For
                            End If
                        Next
                        If bEntryNeeded Then
                            Exit For
                        End If
                    Next

                Else   ' Ausnahme Size
                    ' The first Size row is skipped. For QL-WV-RO and QL-WQT-RO, from row 3 on,
                    ' token i replaces token i-1, so for tokens a,b,c,d,e the rows use a, b, d, e.
                    If (i > 0) Then
                        Dim SizeStr As String() = Part(eOrderCodePart.Size).Split(New Char() {"x"c, "-"c})
                        Dim _row = oDT.NewRow()
                        Dim sTitle As String = If(dtRows(i).Titel, String.Empty)
                        Dim sText As String
                        If ((((Serie = "QL-WV-RO") Or (Serie = "QL-WQT-RO")) And (i >= 3)) = True) Then          'Bei QL-SV(RO,RU) Rausnehmen
                            sText = SizeStr(i)
                        Else
                            sText = SizeStr(i - 1)
                        End If
                        sText = translator.Translate(sText)

                        ' These values are only defaults. The IsNumeric block below overwrites
                        ' Text, and for non-numeric tokens also Titel. For example, the token
                        ' "800" with title "Width" ends as Titel "Size" and Text "Width".
                        If sTitle <> "Size" Then
                            _row("Titel") = translator.Translate("Size")
                            _row("Text") = translator.Translate(sTitle)
                        Else
                            _row("Titel") = translator.Translate(sTitle)
                            _row("Text") = ""
                        End If

                        If IsNumeric(sText) Then
                            _row("Text") = translator.Translate(sTitle)
                        Else
                            If sTitle <> sText Then
                                _row("Titel") = translator.Translate(sTitle)
                                _row("Text") = translator.Translate(sText)
                            Else
                                _row("Titel") = translator.Translate(sText)
                                _row("Text") = ""
                            End If
                        End If

                        If ((((Serie = "QL-WV-RO") Or (Serie = "QL-WQT-RO")) And (i >= 3)) = True) Then          'Bei QL-SV(RO,RU) Rausnehmen
                            _row("Part") = SizeStr(i)
                        Else
                            _row("Part") = SizeStr(i - 1)
                        End If
                        _row("OrderCodePart") = oPart
                        oDT.Rows.Add(_row)
                    End If
                    i += 1
                    ' Ende Ausnahme Size
                End If
            Next
        Next
        Return (oDT)
    End Function

End Class

''' <summary>
''' Holds the raw size part and the spigot type. Subclasses parse the segment after the first dash
''' each time a property is read, so nothing goes stale.
''' </summary>
<Serializable, DataContract()>
Public MustInherit Class SpigotData

#Region "Members"

    <DataMember>
    Protected m_SizePart As String
    <DataMember>
    Protected m_SpigotType As SpigotTypeCode

    ''' <summary>
    ''' Parameterless constructor, kept protected so that only subclasses can create an instance.
    ''' </summary>
    Protected Sub New()
    End Sub

#End Region

    Public ReadOnly Property SpigotType As SpigotTypeCode
        Get
            Return m_SpigotType
        End Get
    End Property

    ''' <summary>
    ''' Stores the size part as given; no parsing happens until a subclass property is read.
    ''' </summary>
    Protected Sub New(OrderCodePartSize As String, SpigotType As SpigotTypeCode)
        Me.m_SizePart = OrderCodePartSize
        Me.m_SpigotType = SpigotType
    End Sub
End Class

''' <summary>
''' Reads the spigot segment as width x depth, e.g. "800x100-200x150" gives width 200 and depth 150.
''' </summary>
<Serializable, DataContract()>
Public Class SpigotDataRectangular
    Inherits SpigotData

    Public ReadOnly Property SpigotDepth As Double
        Get
            Return CDbl(m_SizePart.Split("-"c)(1).Split("x"c)(1))
        End Get
    End Property

    Public ReadOnly Property SpigotWidth As Double
        Get
            Return CDbl(m_SizePart.Split("-"c)(1).Split("x"c)(0))
        End Get
    End Property

    Public Sub New(OrderCodePartSize As String, SpigotType As SpigotTypeCode)
        MyBase.New(OrderCodePartSize, SpigotType)
    End Sub
End Class

''' <summary>
''' Reads the spigot segment as quantity x diameter, e.g. "800x120-2x160" gives 2 spigots of
''' diameter 160. A segment without "x" makes both reads fail.
''' </summary>
<Serializable, DataContract()>
Public Class SpigotDataCircular
    Inherits SpigotData

    Public ReadOnly Property SpigotDiameter As Double
        Get
            Return CDbl(m_SizePart.Split("-"c)(1).Split("x"c)(1))
        End Get
    End Property

    Public ReadOnly Property SpigotQuantity As Double
        Get
            Return CDbl(m_SizePart.Split("-"c)(1).Split("x"c)(0))
        End Get
    End Property

    Public Sub New(OrderCodePartSize As String, SpigotType As SpigotTypeCode)
        MyBase.New(OrderCodePartSize, SpigotType)
    End Sub
End Class

''' <summary>
''' Used for type O; it adds no size values, so callers must check the concrete type before reading
''' spigot dimensions.
''' </summary>
<Serializable, DataContract()>
Public Class SpigotDataNone
    Inherits SpigotData

    Public Sub New(OrderCodePartSize As String, SpigotType As SpigotTypeCode)
        MyBase.New(OrderCodePartSize, SpigotType)
    End Sub
End Class
