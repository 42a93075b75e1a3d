' An order code for the air-water systems product group, held as "/"-separated parts in the base
' class's __Part array. MapIndeces reads the series from the first part and decides which array
' slot holds each OrderCodePart. The Part property reads and writes through that map and rebuilds
' _PreviousOrdercode after each write. Derived properties parse the series part or the size part
' into coil, nozzle, length and spigot values, and these feed Options, the record the calculation
' library reads. Query tests an option against the parts, or evaluates a comparison with NCalc
' after L1 is replaced.
Imports System.Runtime.Serialization
Imports Tools
Imports Tools.Interchange
Imports Tools.OrderCode

<Serializable(), DataContract()> _
Public Class AirWaterSystemsOrderCode
    Inherits Tools.OrderCode.Ordercode

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(Value As String)
        MyBase.New(Value)
    End Sub

    Public Sub New(Value As String, PreviousOrdercode As String)
        ' This constructor does not pass Value to the base constructor. It splits Value itself and
        ' then stores the rebuilt standard code as _PreviousOrdercode.
        Me._PreviousOrdercode = PreviousOrdercode

        SplitOrdercode(Value)
        _PreviousOrdercode = BuildOrdercode(eFormatOptions.Standard)
    End Sub

    Public Overrides Function CreateNewOrderCode(PreviousOrdercode As String, VolumeFlow As Double) As Tools.Interchange.OrderCode.IOrdercodeBase
        ' VolumeFlow is not used. The new code is a copy of this code's text, with the given
        ' previous code attached.
        Return New AirWaterSystemsOrderCode(Me.ToString(), PreviousOrdercode)
    End Function

    Protected Overrides Sub MapIndeces()
        ' The map is built only when parts exist, and it is always built from Serie, which reads
        ' slot 0. So the first part must be filled before this runs.
        If Me.__Part IsNot Nothing AndAlso Me.__Part.Length > 0 Then
            Me._PartIndex = New System.Collections.Generic.Dictionary(Of OrderCodePart, Integer)

            ' XFactor maps to -1, so Part returns "" for it and its setter ignores it.
            Me._PartIndex.Add(OrderCodePart.XFactor, -1)
            Me._PartIndex.Add(OrderCodePart.Serie, 0)

            ' For example, a first part "DID600B-L-2" gives Serie "DID600B-L". That puts Width in
            ' slot 1, OptimalInterval in 2, Waehrung in 3, Height in 4, HorizontalLayout in 5,
            ' Pipe in 6 and Options in 7.
            Select Case Me.Serie
                Case "DID612"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.Height, 2)
                    Me._PartIndex.Add(OrderCodePart.HorizontalLayout, 3)
                    Me._PartIndex.Add(OrderCodePart.Pipe, 4)

                Case "DID604",
                     "DID632"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.Height, 2)
                    Me._PartIndex.Add(OrderCodePart.HorizontalLayout, 3)
                    Me._PartIndex.Add(OrderCodePart.Pipe, 4)
                    Me._PartIndex.Add(OrderCodePart.Accessoires, 5)

                Case "DID300B"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.OptimalInterval, 2)
                    Me._PartIndex.Add(OrderCodePart.Height, 3)
                    Me._PartIndex.Add(OrderCodePart.HorizontalLayout, 4)
                    Me._PartIndex.Add(OrderCodePart.Pipe, 5)

                Case "DID312"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.Height, 2)
                    Me._PartIndex.Add(OrderCodePart.HorizontalLayout, 3)
                    Me._PartIndex.Add(OrderCodePart.Pipe, 4)

                Case "DID600B-L"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.OptimalInterval, 2)
                    Me._PartIndex.Add(OrderCodePart.Waehrung, 3)
                    Me._PartIndex.Add(OrderCodePart.Height, 4)
                    Me._PartIndex.Add(OrderCodePart.HorizontalLayout, 5)
                    Me._PartIndex.Add(OrderCodePart.Pipe, 6)
                    Me._PartIndex.Add(OrderCodePart.Options, 7)

                Case "DID-E"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.Waehrung, 2)
                    Me._PartIndex.Add(OrderCodePart.OptimalInterval, 3)
                    Me._PartIndex.Add(OrderCodePart.Pipe, 4)

                Case "QLI"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.Waehrung, 2)
                    Me._PartIndex.Add(OrderCodePart.OptimalInterval, 3)
                    Me._PartIndex.Add(OrderCodePart.Height, 4)

                Case "TDE"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)

                ' Any series not listed above gets this seven-part layout, from Width through
                ' Pipe.
                Case Else
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.OptimalInterval, 2)
                    Me._PartIndex.Add(OrderCodePart.Waehrung, 3)
                    Me._PartIndex.Add(OrderCodePart.Height, 4)
                    Me._PartIndex.Add(OrderCodePart.HorizontalLayout, 5)
                    Me._PartIndex.Add(OrderCodePart.Pipe, 6)
            End Select


        End If
    End Sub

    Public Overrides Function ProductGroupChanged(ProductID As Integer) As Boolean
        ' Returns True when ProductID differs from the AirWaterSystems group value.
        Return Not ProductID = Me.ProductType
    End Function

    Public Overrides Function ReplaceQueryAndRangeParameters(QueryOrRange As String) As String
        Dim s = QueryOrRange
        Try
            ' Every "L1" in the text becomes the total length, so "L1>1200" with a length of 1500
            ' becomes "1500>1200". If reading Length throws, the text comes back unchanged.
            s = s.Replace("L1", Me.Length.ToString())
        Catch ex As Exception
        End Try

        Return s
    End Function

    Public Overrides ReadOnly Property DisplaySerie As String
        Get
            ' This uses the base class's reading of the series, not the override below that maps
            ' "TD" to "TDE".
            Return MyBase.Serie
        End Get
    End Property

    <DataMember()>
    Public Overrides Property Height() As Double
        Get
            ' The height comes from the base class, and the setter discards any value given to it.
            Return MyBase.Height
        End Get
        Set(value As Double)
        End Set
    End Property
    Public Overrides ReadOnly Property Material() As String
        Get
            Return String.Empty
        End Get
    End Property

    ' define part setter
    Default Public Overrides Property Part(n As Interchange.eOrderCodePart) As String
        Get
            ' Unmapped parts, where IndexFromPart gives -1, read as "" instead of indexing the
            ' array.
            If Me.IndexFromPart(n) > -1 Then Return MyBase._Part(Me.IndexFromPart(n))
            Return String.Empty
        End Get
        Set(value As String)
            If Me.IndexFromPart(n) > -1 Then
                Select Case n
                    Case eOrderCodePart.Serie
                        ' A series value is prefixed with the current series unless it already
                        ' starts with it, or the series is TDE. Collapsing "--" handles values
                        ' that begin with "-". For example, with series "DID-E", the value "-320"
                        ' becomes "DID-E--320" and then "DID-E-320".
                        If Not value.StartsWith(Serie) AndAlso Me.Serie <> "TDE" Then
                            value = String.Concat(Me.Serie, "-", value).Replace("--", "-")
                        End If
                End Select
                MyBase.__Part(Me.IndexFromPart(n)) = value

                ' The code is rebuilt after every write, so _PreviousOrdercode always matches the
                ' current parts.
                _PreviousOrdercode = BuildOrdercode(eFormatOptions.Standard)
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property ProductType As Tools.Interchange.OrderCode.eProductGroupType
        Get
            Return Tools.Interchange.OrderCode.eProductGroupType.AirWaterSystems
        End Get
    End Property

    Public Overrides ReadOnly Property Serie As String
        Get
            ' The series is read from the "-" fields of the first part: "DID600B-2" gives
            ' "DID600B-L", "DID-E-256" gives "DID-E" (two fields), and "TD-UK" gives "TDE". Any
            ' other first field is returned as it stands.
            Dim s = Me.__Part(0).Split("-")
            Select Case s(0)
                Case "DID600B"
                    Return "DID600B-L"

                Case "DID"
                    Return String.Concat(s(0), "-", s(1))

                Case "TD"
                    Return "TDE"


                Case Else
                    Return s(0)

            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property Valid(ByVal Serie As String) As Boolean
        Get
            ' Every series is accepted.
            Return True
        End Get
    End Property

    Public ReadOnly Property CoilType() As String
        Get
            Dim result As String = String.Empty

            ' QLI always gives "H1". DID-E gives "256" or "320" when that value is one of the
            ' Width part's "x"/"-" fields; "320" wins if both are present, and "" results if
            ' neither is. Any other series gives "0".
            Select Case Me.Serie
                Case "QLI"
                    result = "H1"
                Case "DID-E"
                    If Query("256", eOrderCodePart.Width) Then
                        result = "256"
                    End If
                    If Query("320", eOrderCodePart.Width) Then
                        result = "320"
                    End If
                Case Else
                    result = "0"
            End Select

            Return result
        End Get
    End Property

    Public ReadOnly Property ConstructionVariant() As String
        Get
            Dim result As String = String.Empty

            Select Case Me.Serie
                Case "PKV"
                    ' For PKV, "L" means a field or a single option character of the series part
                    ' equals "L". Otherwise the result is "0".
                    If Query("L", eOrderCodePart.Serie) Then
                        result = "L"
                    Else
                        result = "0"
                    End If

                Case Else
                    result = ""
            End Select

            Return result
        End Get
    End Property

    Public ReadOnly Property ExtractAirSpigotArrangement As String
        Get
            Dim casing As String
            ' ExtractAirSpigot checks the field count first, so the index here is always in range.
            ' The last field is the extract arrangement: "A-B" gives "B" for DID312, and "A-B-C"
            ' gives "C" for other series.
            If ExtractAirSpigot Then
                Select Case Me.Serie
                    Case "DID312"
                        casing = SpigotCasingArrangement.Split("-")(1)
                    Case Else
                        casing = SpigotCasingArrangement.Split("-")(2)
                End Select
            Else
                casing = ""
            End If

            Return casing
        End Get
    End Property

    Public ReadOnly Property ExtractAirSpigot As Boolean
        Get
            Select Case Me.Serie
                Case "DID312"
                    ' DID312 layouts have an extract spigot when they have two "-" fields; other
                    ' series need three.
                    Return SpigotCasingArrangement.Split("-").Length = 2
                Case Else
                    Return SpigotCasingArrangement.Split("-").Length = 3
            End Select
        End Get
    End Property

    Public ReadOnly Property OptionsPart As String
        Get
            ' This is the raw series part as written, including its options, for example
            ' "DID300B-2-G-B-0H00".
            Return MyBase.__Part(MyBase.IndexFromPart(eOrderCodePart.Serie))
        End Get
    End Property

    ''' <summary>
    ''' secondary Photo-Key (used in main report)
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property PhotoKey2 As String
        Get
            Dim result As String = String.Empty
            Select Case Me.Serie
                Case "AKV"
                    ' Both branches give PhotoKey, which is the series itself.
                    result = PhotoKey
                Case Else
                    result = PhotoKey
            End Select
            Return result
        End Get
    End Property

    Public Overrides ReadOnly Property VDI730_Filename() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property VDI110_Filename() As String
        Get
            Dim s As String = Serie
            Select Case Me.Serie
                Case "DID-R"
            End Select
            ' The file name is built from the series, for example
            ' "05-Luft-Wasser-System-DID-E.110".
            Return String.Concat("05-Luft-Wasser-System-", s, ".110")
        End Get
    End Property

    Public Overrides ReadOnly Property VDI900_Filename() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property VDI970_Filename() As String
        Get
            Return String.Empty
        End Get
    End Property
    ''' <summary>
    ''' The parts joined by "/" as they stand; every format gives the same code.
    ''' </summary>
    Protected Overrides Function BuildOrdercode(FormatOption As eFormatOptions, Optional bWithOutStandardOptions As Boolean = False) As String
        Return String.Join("/", __Part)
    End Function

    ''' <summary>
    ''' The options of the series part as the option dialog reads them: each character of each "-" field
    ''' after the series name, so "DID300B-2-G-B-0H00" gives 2, G, B, 0, H, 0, 0.
    ''' </summary>
    Private ReadOnly Property SerieOptions As String()
        Get
            ' nameFields is the number of fields the series name itself takes. "DID600B-L-2" skips
            ' two fields. "DID600B-2" skips only one, because it does not start with "DID600B-L-".
            Dim fields = OptionsPart.Split("-"c)
            Dim nameFields = If(OptionsPart.StartsWith(Serie & "-") OrElse OptionsPart = Serie, Serie.Split("-"c).Length, 1)
            Return fields.Skip(nameFields).SelectMany(Function(f) f.Select(Function(c) c.ToString())).ToArray()
        End Get
    End Property

    ''' <summary>
    ''' The series option at the given place, "" where the code has fewer options.
    ''' </summary>
    Private Function SerieOption(index As Integer) As String
        Dim values = SerieOptions
        ' An index past the end gives "" rather than an error, so missing options read as empty.
        Return If(index < values.Length, values(index), String.Empty)
    End Function

    ''' <summary>
    ''' Pipes and nozzle lead the series options; AKV's mounting (D, F) stands before them.
    ''' </summary>
    Private ReadOnly Property FirstCoilOption As Integer
        Get
            ' The AKV offset of 1 shifts both CoilPipes and NozzleType one option to the right.
            Return If(Serie = "AKV", 1, 0)
        End Get
    End Property

    Public ReadOnly Property CoilPipes As String
        Get
            Return SerieOption(FirstCoilOption)
        End Get
    End Property

    Public ReadOnly Property NozzleType As String
        Get
            Return SerieOption(FirstCoilOption + 1)
        End Get
    End Property

    ''' <summary>
    ''' IDH carries its number of coils as the first series option ("IDH-2..."); the other series have
    ''' one.
    ''' </summary>
    Public ReadOnly Property CoilAmount As Integer
        Get
            Dim n As Integer
            ' For example, "IDH-2" gives 2. A non-numeric first option, or an IDH code without
            ' options, falls back to 1.
            If Serie = "IDH" AndAlso Integer.TryParse(SerieOption(0), n) Then Return n
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' The size part reads total length x nominal length in mm, e.g. "1500x1200"; a single value is
    ''' both; what follows a "-" (a generic beam's "1500-600-158") is no length.
    ''' </summary>
    Private ReadOnly Property Lengths As String()
        Get
            ' For example, "1500x1200" gives {1500, 1200}, "1500" gives {1500, 1500}, and
            ' "1500-600-158" also gives {1500, 1500}.
            Dim values = Part(eOrderCodePart.SOCKET).Split("-"c)(0).Split("x"c)
            Return {values(0), values(values.Length - 1)}
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Double
        Get
            ' Length is the total length, the first entry of Lengths. CDbl converts it using the
            ' current culture.
            Return CDbl(Lengths(0))
        End Get
    End Property

    Public ReadOnly Property SpigotCasingArrangement As String
        Get
            Return Part(eOrderCodePart.HorizontalLayout)
        End Get
    End Property

    ''' <summary>
    ''' The country the series is made for ("-DE", "-UK") as it follows the series name, "" when none.
    ''' </summary>
    Public ReadOnly Property MakerCountry As String
        Get
            Dim fields = OptionsPart.Split("-"c)
            ' Only the second "-" field of the series part is checked, so "TD-UK-..." gives "-UK"
            ' and "DID-E-..." gives "".
            Return If(fields.Length > 1 AndAlso (fields(1) = "DE" OrElse fields(1) = "UK"), "-" & fields(1), String.Empty)
        End Get
    End Property

    Public ReadOnly Property PhotoKey As String
        Get
            Return Serie
        End Get
    End Property

    ''' <summary>
    ''' The options the calculation library reads for this code.
    ''' </summary>
    Public ReadOnly Property Options As CYSADEX.Productgroup.AirWaterSystems.Lib.AirWaterSystemsDataManager.OrderCodeOptions
        Get
            ' The arguments are positional, so their order must match the OrderCodeOptions
            ' constructor. The nominal length, Lengths(1), comes before the total length,
            ' Lengths(0).
            Return New CYSADEX.Productgroup.AirWaterSystems.Lib.AirWaterSystemsDataManager.OrderCodeOptions(
                Serie, NozzleType, CoilAmount, Lengths(1), CoilType, Lengths(0), CoilPipes, ConstructionVariant,
                SpigotCasingArrangement, Height, Part(eOrderCodePart.SOCKET))
        End Get
    End Property

    ''' <summary>
    ''' An operand with "=", "<" or ">" is evaluated after its parameters are replaced ("L1>1200"). Any
    ''' other operand, led by "!" to negate it, is looked for among the fields and single option
    ''' characters of the series part, or among the "x" and "-" fields of another part.
    ''' </summary>
    Public Overrides ReadOnly Property Query(sOption As String, Optional oPart As eOrderCodePart = eOrderCodePart.Serie) As Boolean
        Get
            If sOption.IndexOfAny({"="c, "<"c, ">"c}) > -1 Then
                ' The NCalc result is converted with CBool. For example, "L1>1200" with a total
                ' length of 1500 evaluates "1500>1200", which is True.
                Return CBool(New NCalc.Expression(ReplaceQueryAndRangeParameters(sOption)).Evaluate())
            End If
            Dim negate = sOption.StartsWith("!")
            sOption = sOption.TrimStart("!"c)
            Dim values As IEnumerable(Of String)
            If oPart = eOrderCodePart.Serie Then
                ' Both whole fields and single characters match. For "DID300B-2-G-B-0H00", both
                ' "0H00" and "H" are found.
                values = OptionsPart.Split("-"c).Skip(1).Concat(SerieOptions)
            Else
                values = Part(oPart).Split("x"c, "-"c)
            End If
            ' Xor turns a match into False when the option was led by "!". For example, "!L" on a
            ' PKV code with an "L" field gives False.
            Return values.Contains(sOption) Xor negate
        End Get
    End Property

    Public Overrides ReadOnly Property VDI800 As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' One row per part of the code: the title of its option table, the part as written and the text
    ''' of the option it holds.
    ''' </summary>
    Public Overrides Function CreateOptionsTable(Optional isShortVersion As Boolean = False, Optional isForReport As Boolean = False) As DataTable
        ' Each array slot becomes one row. Its part is found through PartFromIndex, and its text
        ' comes from the option row whose ";"-separated Options list contains the slot's value.
        ' The position in that list selects the entry in GetOptionsText, and a later matching row
        ' overwrites an earlier one.
        Dim translator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
        Dim table As New DataTable("OCOptionsTable")
        table.Columns.Add("Titel", GetType(String))
        table.Columns.Add("Part", GetType(String))
        table.Columns.Add("Text", GetType(String))
        table.Columns.Add("OrderCodePart", GetType(Integer))
        For i As Integer = 0 To __Part.GetUpperBound(0)
            Dim p = PartFromIndex(i)
            Dim rows = Zalnero.GetOrdercodeOptions(Serie, p).ToArray()
            Dim text As String = String.Empty
            For n As Integer = 0 To rows.GetUpperBound(0)
                Dim k = Array.IndexOf((If(rows(n).Options, String.Empty)).Split(";"c), __Part(i))
                ' ElementAtOrDefault gives Nothing when the text list is shorter than the option
                ' list. The If below turns that into "".
                If k > -1 Then text = GetOptionsText(rows, n, p).ElementAtOrDefault(k)
            Next
            ' The title comes from the first option row. When there are no rows, the enum name of
            ' the part is used instead. Both the title and the text go through the translator.
            table.Rows.Add(translator.Translate(If(rows.FirstOrDefault()?.Titel, p.ToString())), __Part(i), translator.Translate(If(text, String.Empty)), CInt(p))
        Next
        Return table
    End Function

End Class
