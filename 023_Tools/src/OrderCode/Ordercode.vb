' Holds an order code as slash-separated segments and offers typed access, rule evaluation,
' sorting, file-name and export helpers on top of them, while derived classes supply the
' series-specific rendering, queries and validity. SplitOrdercode fills __Part and the snapshot
' _SavedPart from a code string, looking up a default code first when the input has no slash.
' _PartIndex maps each OrderCodePart to its segment position and is rebuilt after construction,
' splitting and deserialization. Reads go through Part and _Part by enum value, and writes through
' Part or FullOrdercode re-render the code into _PreviousOrdercode via the abstract
' BuildOrdercode. Restriction strings are evaluated by replacing each operand with the derived
' Query result and reducing the boolean text in _EvaluateBoolean.
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Text.RegularExpressions
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode

Namespace OrderCode

    ''' <summary>
    ''' Base for all order-code kinds. Every field that must survive serialization or Clone is
    ''' marked DataMember, because Clone copies through a data-contract round trip.
    ''' </summary>
    <Serializable()> _
    <DataContract()>
    Public MustInherit Class Ordercode
        Implements IOrdercodeBase
        Implements IComparable
        Implements System.Runtime.Serialization.IDeserializationCallback

        ''' <summary>
        ''' Accessory code to quantity, exposed unchanged through the Accessories property.
        ''' </summary>
        <DataMember()>
        Protected _Accessories As Dictionary(Of String, Integer)
        ''' <summary>
        ''' Last rendering of the code with invisible codes shown, refreshed on every Part
        ''' assignment and every FullOrdercode assignment.
        ''' </summary>
        <DataMember()>
        Protected _PreviousOrdercode As String
        ''' <summary>
        ''' Snapshot of the segments taken at split time and by SaveState; it is read by
        ''' RestoreState and StateChanged and has the same length as __Part after SplitOrdercode.
        ''' </summary>
        <DataMember()>
        Protected _SavedPart() As String
        <DataMember()>
        Protected _VolumeFlow As Double
        ''' <summary>
        ''' The live code segments, in the order they appear between the slashes; it stays Nothing
        ''' under the parameterless constructor until a code is split.
        ''' </summary>
        <DataMember()>
        Protected __Part() As String

        <DataMember()> Protected _SerieAlias As String
        ''' <summary>
        ''' Segment position for each OrderCodePart, built by MapIndeces; derived classes can
        ''' override MapIndeces to move parts.
        ''' </summary>
        <DataMember()> Protected _PartIndex As Dictionary(Of OrderCodePart, Integer)


#Region "IOrdercodeBase"

        ''' <summary>
        ''' With EmitDefaultValue off, a Nothing value is left out of the serialized form and comes
        ''' back as Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, IsRequired:=False)>
        Private _ParentSeries As String
        <DataMember(EmitDefaultValue:=False, IsRequired:=False)>
        Private _ParentOrdercode As String

#End Region

        Public MustOverride ReadOnly Property DisplaySerie() As String Implements IOrdercodeBase.DisplaySerie

        Public MustOverride ReadOnly Property Length() As Double Implements IOrdercodeBase.Length

        Public MustOverride ReadOnly Property Material() As String Implements IOrdercodeBase.Material

        Public MustOverride ReadOnly Property ProductType() As eProductGroupType Implements IOrdercodeBase.ProductType

        Public MustOverride ReadOnly Property Query(sOption As String, _
                                                    Optional oPart As eOrderCodePart = eOrderCodePart.Serie _
                                                    ) As Boolean Implements IOrdercodeBase.Query

        Public MustOverride ReadOnly Property Valid(Serie As String) As Boolean

        Public MustOverride ReadOnly Property VDI730_Filename() As String

        Public MustOverride ReadOnly Property VDI800() As String Implements IOrdercodeBase.VDI800

        Public MustOverride ReadOnly Property VDI900_Filename() As String

        Public MustOverride ReadOnly Property VDI970_Filename() As String

        Public MustOverride Function CreateOptionsTable(Optional isShortVersion As Boolean = False, _
                                                        Optional isForReport As Boolean = False _
                                                        ) As DataTable Implements IOrdercodeBase.CreateOptionsTable

        Public MustOverride Function CreateNewOrderCode(PreviousOrdercode As String, VolumeFlow As Double) As IOrdercodeBase Implements IOrdercodeBase.CreateNewOrderCode

        ''' <summary>
        ''' Only builds the part index; no segments exist until FullOrdercode or SplitOrdercode is
        ''' called.
        ''' </summary>
        Public Sub New()
            InitData()
        End Sub

        ''' <summary>
        ''' SplitOrdercode is overridable and runs here, before any derived constructor body, so an
        ''' override cannot rely on state that the derived constructor sets.
        ''' </summary>
        Public Sub New(ByVal Value As String)
            SplitOrdercode(Value)
        End Sub

        ''' <summary>
        ''' The part index is not serialized-safe on its own, so it is rebuilt here and after
        ''' deserialization.
        ''' </summary>
        Private Sub InitData()
            MapIndeces()
        End Sub



        Private Sub OnDeserializing()
            InitData()
        End Sub

        ''' <summary>
        ''' Rebuilds _PartIndex from the enum once deserialization has finished, so a deserialized
        ''' or cloned code has a fresh index map.
        ''' </summary>
        Public Overridable Sub OnDeserialization(ByVal sender As Object) _
            Implements IDeserializationCallback.OnDeserialization
            OnDeserializing()

        End Sub


        ''' <summary>
        ''' Base value 0; kinds with depth override it.
        ''' </summary>
        Public Overridable ReadOnly Property Depth() As Double Implements IOrdercodeBase.Depth
            Get
                Return 0
            End Get
        End Property

        Public Overridable ReadOnly Property Pockets() As Integer Implements IOrdercodeBase.Pockets
            Get
                Return 0
            End Get
        End Property


        ''' <summary>
        ''' Hands out the stored dictionary itself, so changes made by the caller show up in this
        ''' code.
        ''' </summary>
        Public Overridable Property Accessories As Dictionary(Of String, Integer) Implements IOrdercodeBase.Accessories
            Get
                Return _Accessories
            End Get
            Set(ByVal value As Dictionary(Of String, Integer))
                _Accessories = value
            End Set
        End Property

        ''' <summary>
        ''' The base has no height: the getter returns NaN and assignments are ignored until a
        ''' derived class overrides both.
        ''' </summary>
        Public Overridable Property Height As Double Implements IOrdercodeBase.Height
            Get
                Return Double.NaN
            End Get
            Set(ByVal value As Double)

            End Set
        End Property

        ''' <summary>
        ''' Only two series carry a diameter here; all others give NaN and assignments are ignored.
        ''' </summary>
        Public Overridable Property Diameter() As Double _
            Implements IOrdercodeBase.Diameter
            Get
                Dim DiameterValue As Double = Double.NaN

                Select Case Serie
                    Case "CA" 'Retrofit-Schalldämpfer
                        ' The inner-diameter segment holds dimensions separated by "x"; "CA" uses
                        ' the first, e.g. "250x300" gives 250.
                        DiameterValue = CDbl(Part(eOrderCodePart.Innendurchmesser).Split("x"c)(0))
                    Case "BID"
                        ' "BID" uses the third dimension, so its segment needs at least three
                        ' values or the index throws.
                        DiameterValue = CDbl(Part(eOrderCodePart.Innendurchmesser).Split("x"c)(2))
                End Select

                Return DiameterValue
            End Get
            Set(ByVal value As Double)
            End Set
        End Property

        ''' <summary>
        ''' Base has no size text; it returns an empty string and ignores assignments.
        ''' </summary>
        Public Overridable Property Size() As String _
            Implements IOrdercodeBase.Size
            Get
                Return String.Empty
            End Get
            Set(value As String)
            End Set
        End Property

        Public Overridable ReadOnly Property ExtendedInfos() As Dictionary(Of String, String) _
            Implements IOrdercodeBase.ExtendedInfos
            Get
                Return Nothing
            End Get
        End Property

        Public Overridable ReadOnly Property PlugInName() As String Implements IOrdercodeBase.PlugInName
            Get
                ' The name the group is declared with, alone: Mono writes a flags value with the names of 0
                ' before it, and its GetName gives any of the aliases declared after it (SilencersSeries).
                Return GetType(eProductGroupType).GetFields().FirstOrDefault(Function(f) f.IsLiteral AndAlso ProductType.Equals(f.GetValue(Nothing)))?.Name
            End Get
        End Property

        ''' <summary>
        ''' Never returns Nothing: an unset or empty alias gives an empty string.
        ''' </summary>
        Public Overridable ReadOnly Property SerieAlias As String
            Get
                Dim rv As String = String.Empty

                If Not String.IsNullOrEmpty(_SerieAlias) Then
                    rv = _SerieAlias

                End If

                Return rv
            End Get
        End Property

        ''' <summary>
        ''' The series is the text before the first "-" of the series segment, e.g. "TVJ-Easy" gives
        ''' "TVJ"; a series segment without "-" is returned whole.
        ''' </summary>
        Public Overridable ReadOnly Property Serie() As String _
            Implements IOrdercodeBase.Serie
            Get
                Dim sRv As String = String.Empty
                Dim DummyArray(Part(eOrderCodePart.Serie).Split("-"c).GetUpperBound(0)) As String
                Array.Copy(Part(eOrderCodePart.Serie).Split("-"c), DummyArray, DummyArray.GetUpperBound(0) + 1)

                sRv = CStr(DummyArray.GetValue(0))
                Return sRv

            End Get
        End Property

        Public Overridable Property Width() As Double _
            Implements IOrdercodeBase.Width
            Get
                Return Double.NaN
            End Get
            Set(value As Double)

            End Set
        End Property

        ''' <summary>
        ''' Compares the actual Ordercode with the given Expression.
        ''' </summary>
        ''' <value>Expression to compare the actual Ordercode to.</value>
        ''' <returns>TRUE if Expression evaluates to true.<br/>FALSE if Expression evaluates to false.</returns>
        ''' <remarks>Throws exceptions if wrong content is given in Expression.</remarks>
        Public ReadOnly Property EvaluateOrdercode(Expression As String, _
                                                   oPart As eOrderCodePart, _
                                                   Optional oPart2 As eOrderCodePart = eOrderCodePart.None _
                                                    ) As Boolean Implements IOrdercodeBase.EvaluateOrdercode
            Get
                ' Delegates to the single-expression evaluator; oPart2 is the part used for
                ' comparison operands and falls back to Serie when None.
                Return _EvaluateOrdercode(Expression, oPart, oPart2)
            End Get
        End Property

        ''' <summary>
        ''' Compares the actual Ordercode with the given Expression.
        ''' </summary>
        ''' <value>Expression to compare the actual Ordercode to.</value>
        ''' <returns>TRUE if Expression evaluates to true.<br/>FALSE if Expression evaluates to false.</returns>
        ''' <remarks>Throws exceptions if wrong content is given in Expression.</remarks>
        Public ReadOnly Property EvaluateOrdercode(sRestrictions As String, _
                                                    sParts As String _
                                                    ) As Boolean Implements IOrdercodeBase.EvaluateOrdercode
            Get
                ' No part list or no restriction text means there is nothing to check, so the code
                ' passes.
                If sParts Is Nothing Then
                    Return True

                ElseIf String.IsNullOrEmpty(sRestrictions) Then
                    Return True


                Else
                    ' Both strings are colon-separated lists that pair up by position, e.g.
                    ' restrictions "FV:D" with parts "Serie:Options" test "FV" on the series and
                    ' "D" on the options.
                    Dim oParts() As eOrderCodePart
                    Dim sDumParts() As String = sParts.Split(":"c)


                    ReDim oParts(sDumParts.Length - 1)
                    For x = 0 To oParts.Length - 1
                        If sDumParts(x).Length > 0 Then
                            ' Part names resolve by their position in OrdercodeHelper.PartNames;
                            ' an unknown name gives IndexOf -1, which is cast to the enum as it
                            ' is.
                            oParts(x) = CType(Array.IndexOf(OrdercodeHelper.PartNames, sDumParts(x)), eOrderCodePart)

                        Else
                            ' An empty name in the list, e.g. the first entry of ":Options",
                            ' stands for the series part.
                            oParts(x) = eOrderCodePart.Serie

                        End If

                    Next

                    If oParts(0) = eOrderCodePart.None Then
                        oParts(0) = eOrderCodePart.Serie

                    End If

                    ' The restriction list is split the same way, so both arrays must have the
                    ' same count or the array overload returns False.
                    Return Me.EvaluateOrdercode(sRestrictions.Split(":"c), oParts)

                End If 'IF SPARTS IS NOTHING...
            End Get
        End Property

        ''' <summary>
        ''' All pairs must hold: the result is the AND of each restriction evaluated against its
        ''' part, and differing list lengths give False at once.
        ''' </summary>
        Public Overridable ReadOnly Property EvaluateOrdercode(oRestrictions() As String, _
                                                   oParts() As eOrderCodePart _
                                                    ) As Boolean Implements IOrdercodeBase.EvaluateOrdercode
            Get
                If oRestrictions.Length <> oParts.Length Then
                    Return False

                Else
                    Dim blnRv As Boolean = True

                    For x = 0 To oParts.Length - 1

                        blnRv = blnRv And _EvaluateOrdercode(oRestrictions(x), oParts(x), eOrderCodePart.None)

                        ' Evaluation stops at the first failing pair, so later restrictions are
                        ' never queried.
                        If blnRv = False Then
                            Exit For

                        End If

                    Next

                    Return blnRv

                End If
            End Get
        End Property

        ''' <summary>
        ''' Translates the eOrderCodePart value to the OrderCodePart member of the same name;
        ''' Enum.Parse throws if no such name exists, and a part with no index entry gives -1.
        ''' </summary>
        Public ReadOnly Property IndexFromPart(nx As eOrderCodePart) As Integer
            Get
                Dim oKey As OrderCodePart = DirectCast([Enum].Parse(GetType(OrderCodePart), nx.ToString()), OrderCodePart)

                If _PartIndex.ContainsKey(oKey) Then
                    Return _PartIndex.Item(oKey)

                Else
                    Return -1

                End If

            End Get
        End Property

        ''' <summary>
        ''' Reverse lookup of the part index: finds the first key whose position equals n and
        ''' converts it by name back to eOrderCodePart.
        ''' </summary>
        Public Overridable ReadOnly Property PartFromIndex(n As Integer) As eOrderCodePart

            Get
                ' When no entry holds n, IndexOf gives -1 and ElementAtOrDefault returns the
                ' default OrderCodePart (value 0), which is then converted like any other key.
                Dim oKey = _PartIndex.Keys.ElementAtOrDefault(Array.IndexOf(_PartIndex.Values.ToArray(), n))

                Return CType([Enum].Parse(GetType(eOrderCodePart), oKey.ToString()), eOrderCodePart)


            End Get
        End Property

        ''' <summary>
        ''' Replaces every segment from a full code string and records its rendering, so
        ''' PreviousOrdercode matches the new code.
        ''' </summary>
        Public WriteOnly Property FullOrdercode() As String
            Set(value As String)
                SplitOrdercode(value)
                _PreviousOrdercode = BuildOrdercode(eFormatOptions.ShowInvisibleCodes)
            End Set
        End Property

        ''' <summary>
        ''' Builds a sort key by zero-padding each dimension of the size segment to four digits, so
        ''' text order follows numeric order, e.g. "TVJ/200x100/0" becomes "TVJ/0200x0100/0".
        ''' </summary>
        Public ReadOnly Property OrdercodeSorting() As String
            Get
                ' Works on a copy so the live segments are not changed by the padding.
                Dim dum(__Part.GetUpperBound(0)) As String
                Array.Copy(__Part, dum, __Part.Length)
                Select Case Serie
                    Case "FKRS-EU"
                        Dim DummySize = dum(2).Split("x"c)

                        ' A valid size is one to three whole numbers joined by "x", such as "200",
                        ' "200x100" or "200x100x50".
                        If Not System.Text.RegularExpressions.Regex.IsMatch(dum(2), "^(\d+x){0,2}\d+$", RegexOptions.IgnoreCase Or RegexOptions.IgnorePatternWhitespace) Then
                            Dim DataService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                            ' An invalid size aborts with a translated message that includes the
                            ' size and the full code.
                            Throw New Exception(DataService.Translate("An invalid size was encountered: ").Trim & dum(2) & Environment.NewLine & _
                                                DataService.Translate("Ordercode: ").Trim & ToString)

                        End If 'IF NOT REGEX.ISMATCH...

                        ' Only a single-value size is padded for this series; multi-dimension
                        ' sizes keep their form.
                        Select Case DummySize.GetUpperBound(0)
                            Case 0
                                dum(2) = String.Format("{0:0000}", CInt(DummySize(0)))

                        End Select

                    Case Else
                        ' For every other series the size is the second segment.
                        Dim DummySize = dum(1).Split("x"c)

                        If Not System.Text.RegularExpressions.Regex.IsMatch(dum(1), "^(\d+x){0,2}\d+$", RegexOptions.IgnoreCase Or RegexOptions.IgnorePatternWhitespace) Then
                            Select Case DummySize.GetUpperBound(0)
                                Case 2
                                    dum(1) = String.Format("{0:0000}x{1:0000}x{2:0000}", DummySize(0), DummySize(1), DummySize(2))
                                Case 1
                                    dum(1) = String.Format("{0:0000}x{1:0000}", DummySize(0), DummySize(1))
                                Case 0
                                    dum(1) = String.Format("{0:0000}", DummySize(0))
                            End Select

                        Else

                            ' Each dimension is converted to an integer before formatting, so
                            ' "0200x100" and "200x0100" produce the same key "0200x0100".
                            Select Case DummySize.GetUpperBound(0)
                                Case 2
                                    dum(1) = String.Format("{0:0000}x{1:0000}x{2:0000}", CInt(DummySize(0)), CInt(DummySize(1)), CInt(DummySize(2)))

                                Case 1
                                    dum(1) = String.Format("{0:0000}x{1:0000}", CInt(DummySize(0)), CInt(DummySize(1)))

                                Case 0
                                    dum(1) = String.Format("{0:0000}", CInt(DummySize(0)))

                            End Select 'SELECT CASE...
                        End If 'IF NOT REGEX.ISMATCH...

                End Select

                ' Segments are rejoined with "/" in their original order.
                Return String.Join("/", dum)
            End Get
        End Property


        ''' <summary>
        ''' Indexes the segments by the enum value itself, not through _PartIndex; a part beyond the
        ''' segments reads as an empty string.
        ''' </summary>
        Public Overridable Property Part(n As eOrderCodePart) As String Implements IOrdercodeBase.Part
            Get
                Return _Part(CInt(n))
            End Get
            Set(value As String)
                _Part(CInt(n)) = value
                ' Each assignment re-renders the whole code, so PreviousOrdercode always reflects
                ' the latest single-part change.
                _PreviousOrdercode = BuildOrdercode(eFormatOptions.ShowInvisibleCodes)
            End Set
        End Property

        Public Overridable ReadOnly Property PrettyString() As String _
            Implements IOrdercodeBase.PrettyString
            Get
                ' Adds spaces around "/" and "x" for display, e.g. "TVJ/200x100" becomes "TVJ /
                ' 200 x 100".
                Return ToString(eFormatOptions.ShowInvisibleAccessoryCodes).Replace("/", " / ").Replace("x", " x ")
            End Get
        End Property

        Public ReadOnly Property PreviousOrdercode() As String Implements IOrdercodeBase.PreviousOrdercode
            Get
                Return _PreviousOrdercode
            End Get
        End Property

        Public Overridable ReadOnly Property ProductGroupName() As String _
            Implements IOrdercodeBase.ProductGroupName
            Get
                ' The enum member name of the product type.
                Return ProductType.ToString
            End Get
        End Property

        ''' <summary>
        ''' Sends the given Option-String into the Regex.IsMatch() of the given Part.
        ''' </summary>
        ''' <value>Option-String which is being sent into Regex.IsMatch().</value>
        ''' <param name="sOption">Regex-Expression which is sent to Regex.IsMatch().</param>
        ''' <param name="oPart">Defines the Part of the Ordercode which will be evaluated. Default=eOrderCodePart.serie.</param>
        ''' <returns>TRUE if given Option is a match.<br/>FALSE if given Option isn't a match.</returns>
        ''' <remarks>IMPORTANT: Depth is an option of eOrdercodeParts.Tiefe; sOption = "D" for Depth!</remarks>
        ''' <example>OC.Regex("FV")</example>
        Public ReadOnly Property Regex(sOption As String, _
                                       Optional oPart As eOrderCodePart = eOrderCodePart.Serie _
                                       ) As Boolean

            Get
                ' Only the Options part is tested; for any other part the getter ends without a
                ' Return and yields False.
                Select Case oPart
                    Case eOrderCodePart.Options
                        Return System.Text.RegularExpressions.Regex.IsMatch(_Part(eOrderCodePart.Options), sOption)

                End Select
            End Get
        End Property

        ''' <summary>
        ''' Position of the name in OrdercodeHelper.PartNames, cast to the enum; an unknown name
        ''' gives -1.
        ''' </summary>
        Public Shared ReadOnly Property StringToOrderCodePart(partName As String) As eOrderCodePart
            Get
                Return CType(Array.IndexOf(OrdercodeHelper.PartNames, partName), eOrderCodePart)
            End Get
        End Property

        ''' <summary>
        ''' Checks the current series with the derived Valid(Serie).
        ''' </summary>
        Public ReadOnly Property Valid() As Boolean
            Get
                Return Valid(Serie)
            End Get
        End Property

        ''' <summary>
        ''' The base makes no replacement and reports False; derived kinds override to repair
        ''' options.
        ''' </summary>
        Public Overridable Function ReplaceInvalidOptionWithDefault() As Boolean

            Return False

        End Function

        ''' <summary>
        ''' Reads are bounds-checked and give an empty string outside the segment array; writes are
        ''' not checked and throw for an index outside it.
        ''' </summary>
        Protected Property _Part(ni As Integer) As String
            Get
                Dim sRv As String = String.Empty

                If (ni <= __Part.GetUpperBound(0)) AndAlso (ni >= 0) Then
                    sRv = __Part(ni)

                End If

                Return sRv

            End Get
            Set(value As String)
                __Part(ni) = value

            End Set
        End Property

        ''' <summary>
        ''' The base kind never counts as a new order code.
        ''' </summary>
        Public ReadOnly Property IsNewOrderCode As Boolean Implements IOrdercodeBase.IsNewOrderCode

            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Turns a few colour codes into VDI colour names; any other colour code is returned as it
        ''' is.
        ''' </summary>
        Public Overridable ReadOnly Property VDI110_Farbe2() As String _
            Implements IOrdercodeBase.VDI110_Farbe2
            Get
                Dim rv As String
                rv = Part(eOrderCodePart.Farbe)
                Select Case rv
                    Case ("0")
                        rv = "RAL 7011"
                    Case ("E6-C-0")
                        rv = "Aluminium"
                    Case ("Unfinished")
                        rv = "Eisenpoliert"
                End Select

                Return rv
            End Get
        End Property

        Public Overridable ReadOnly Property VDI110_Farbe3() As String _
            Implements IOrdercodeBase.VDI110_Farbe3
            Get
                ' No third colour in the base kind.
                Return Nothing
            End Get
        End Property

        Public Overridable ReadOnly Property VDI110_Filename() As String _
            Implements IOrdercodeBase.VDI110_Filename
            Get
                ' Builds a second format string with a placeholder for the prefix, e.g. series
                ' "CA" gives "{0}-CA.110", which is later filled with a product-group prefix.
                Dim StdRv As String = String.Format("{1}-{0}.110", Serie, "{0}")
                Dim rv As String = String.Empty
                ' n starts as the series without any "-" suffix and may be extended to an "-Easy"
                ' variant below.
                Dim n As String = Serie.Split("-"c)(0)
                Select Case ProductType
                    Case eProductGroupType.FLR_FLU
                        ' For these belt series the mounting angle decides whether a file exists
                        ' at all.
                        If (New String() {"TVA", "TVR", "TVJ", "TVT", _
                                            "TVZ", "TVAD", "TVRD", "TVJD", _
                                            "TVTD", "TVZD"}).Contains(n) Then

                            ' Angles starting with "P", the angle "00H" and a blank angle give no
                            ' file name.
                            If Part(eOrderCodePart.MontageWinkel).StartsWith("P") Then
                                Return String.Empty

                            ElseIf Part(eOrderCodePart.MontageWinkel) = "00H" Then
                                'ALLE BLIND-GURTE SOLLEN AUF DEN REGULÄREN TVJ/TVZ GEMAPPT WERDEN
                                Return String.Empty

                            ElseIf Part(eOrderCodePart.MontageWinkel).Trim.Length = 0 Then
                                Return String.Empty

                            Else
                                If Part(eOrderCodePart.Serie).Split("-"c)(0).EndsWith("D") AndAlso Not n.EndsWith("D") Then
                                    n = n & "D"

                                End If


                                ' Any other angle maps to the "-Easy" variant, e.g. series "TVT"
                                ' with angle "45" gives n "TVT-Easy".
                                n = n & "-Easy"

                            End If

                        End If 'IF NEW STRING...

                        ' Some series share another series' file: TVT maps to TVJ and TVA maps to
                        ' TVZ, so "TVT-Easy" becomes "TVJ-Easy".
                        Select Case True
                            Case Serie.StartsWith("TVT")
                                rv = n.Replace("TVT", "TVJ")

                            Case Serie.StartsWith("TVJ")
                                rv = n

                            Case Serie.StartsWith("TVA")
                                rv = n.Replace("TVA", "TVZ")

                            Case Serie.StartsWith("TVZ")
                                rv = n

                            Case Serie.StartsWith("AK"), Serie.StartsWith("VMR")
                                rv = Serie

                            Case Serie.StartsWith("RN")
                                Select Case True
                                    ' RN series with an "-Ex" variant drop the suffix; "RND" and
                                    ' "RNS" keep the full series segment.
                                    Case Part(eOrderCodePart.Serie).Contains("-Ex")
                                        rv = Part(eOrderCodePart.Serie).Split("-"c)(0)

                                    Case Part(eOrderCodePart.Serie) = "RND"
                                        rv = Part(eOrderCodePart.Serie)

                                    Case Part(eOrderCodePart.Serie) = "RNS"
                                        rv = Part(eOrderCodePart.Serie)

                                    Case Else
                                        rv = Serie

                                End Select

                            Case Serie = "TVR"
                                rv = n

                            Case Serie = "TVJ"
                                rv = n

                            Case Else
                                rv = Part(eOrderCodePart.Serie)

                        End Select

                        ' These suffixes are never part of the file name.
                        rv = rv.Replace("-P1", "").Replace("-A2", "")

                        StdRv = String.Format("{1}-{0}.110", rv, "{0}")

                        Select Case ProductType
                            Case eProductGroupType.FLR_FLU
                                ' Fills the prefix for this group, e.g. "{0}-TVJ-Easy.110" becomes
                                ' "35-TVJ-Easy.110".
                                StdRv = String.Format(StdRv, "35")

                        End Select

                    Case eProductGroupType.SCHALLDAEMPFER
                        ' Silencers use one of two family prefixes depending on the series, e.g.
                        ' "CA" gives "14-Rohr-Schalldaempfer-CA.110".
                        Select Case Serie
                            Case "CA", "CB", "CS", "CF", "CAK"
                                StdRv = String.Format(StdRv, "14-Rohr-Schalldaempfer")

                            Case "MSA", "XSA", "MKA", "XKA"
                                StdRv = String.Format(StdRv, "14-Kulissen-Schalldaempfer")

                        End Select

                    Case eProductGroupType.REGISTERKUEHLER

                    Case Else
                        ' Every product group not listed above gets prefix "05", e.g.
                        ' "05-<series>.110".
                        StdRv = String.Format(StdRv, "05")

                End Select

                Return StdRv
            End Get
        End Property

        ''' <summary>
        ''' Combines the start-up folder, "Data", "VDI", a subfolder chosen by product group and the
        ''' file name.
        ''' </summary>
        Public ReadOnly Property VDI110_FullFilename() As String Implements IOrdercodeBase.VDI110_FullFilename
            Get
                Dim sVDIPath As String = String.Empty

                ' Groups not listed get an empty subfolder; Path.Combine then places the file
                ' directly under the VDI folder.
                Select Case ProductType
                    Case eProductGroupType.BAG_FILTER_ROLL
                        sVDIPath = "LD"

                    Case eProductGroupType.BAG_FILTER
                        sVDIPath = "LW"

                    Case eProductGroupType.GURT_KASSETTE
                        sVDIPath = "BSK"

                    Case eProductGroupType.QUICKLOCK, eProductGroupType.QUICKLOCK_OvalRectFlange
                        sVDIPath = "QL"

                    Case eProductGroupType.SCHALLDAEMPFER
                        sVDIPath = "SD"

                    Case eProductGroupType.VFC
                        sVDIPath = "VFC"

                    Case eProductGroupType.FILTER
                        sVDIPath = "Filter"

                End Select

                Return Path.Combine(Path.Combine(Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService).ApplicationStartupPath.FullName, "Data", "VDI"), sVDIPath), VDI110_Filename)

            End Get
        End Property

        ''' <summary>
        ''' Override this Function if you want to prevent from switching to another ProductGroup.
        ''' </summary>
        ''' <param name="ProductID"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function ProductGroupChanged(ProductID As Integer) As Boolean Implements IOrdercodeBase.ProductGroupChanged
            ' True when the requested product id differs from this code's product type value,
            ' meaning a switch to another group is taking place.
            Return Not (ProductID = CInt(ProductType))
        End Function

        ''' <summary>
        ''' The base does nothing with VDI 970 fields.
        ''' </summary>
        Public Overridable Sub VDI970_01(sFields970 As String()) Implements IOrdercodeBase.VDI970_01
        End Sub

        ''' <summary>
        ''' The base never accepts an attachment dimension; derived kinds override it for FIT
        ''' statements.
        ''' </summary>
        Protected Overridable Function _Check_Attachment_Dimension(A As Integer, Toleranz As Integer) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Reduces a boolean text made of true/false, "!", "&amp;", "|" and parentheses by repeated
        ''' string replacement until nothing changes. For example "(true&amp;!false)|false" becomes
        ''' "(1&amp;!0)|0", then "(1&amp;1)|0", then "1|0", then "1". Within each pass "&amp;" rules
        ''' run before "|" rules. Anything that does not reduce to a single "0" or "1" throws
        ''' ArgumentException.
        ''' </summary>
        Protected Function _EvaluateBoolean(ByVal expression As String) As Boolean
            expression = expression.ToLowerInvariant
            expression = expression.Replace("false", "0")
            expression = expression.Replace("true", "1")
            expression = expression.Replace(" ", "")

            Dim oldExp As String
            ' Each pass may expose new simple patterns, so the loop repeats until a pass leaves
            ' the text unchanged.
            Do
                oldExp = expression
                expression = expression.Replace("(0)", "0")
                expression = expression.Replace("(1)", "1")
                expression = expression.Replace("!0", "1")
                expression = expression.Replace("!1", "0")
                'JUNCTOR &
                expression = expression.Replace("(0&0)", "0")
                expression = expression.Replace("(0&1)", "0")
                expression = expression.Replace("(1&0)", "0")
                expression = expression.Replace("(1&1)", "1")
                expression = expression.Replace("0&0", "0")
                expression = expression.Replace("0&1", "0")
                expression = expression.Replace("1&0", "0")
                expression = expression.Replace("1&1", "1")
                'JUNCTOR |
                expression = expression.Replace("(0|0)", "0")
                expression = expression.Replace("(0|1)", "1")
                expression = expression.Replace("(1|0)", "1")
                expression = expression.Replace("(1|1)", "1")
                expression = expression.Replace("0|0", "0")
                expression = expression.Replace("0|1", "1")
                expression = expression.Replace("1|0", "1")
                expression = expression.Replace("1|1", "1")

            Loop Until oldExp = expression

            Select Case expression
                Case "0"
                    Return False
                Case "1"
                    Return True
                Case Else
                    Throw New ArgumentException("expression")
            End Select

        End Function

        ''' <summary>
        ''' Evaluates one restriction expression against this code. Operands are the pieces between
        ''' the operators "()|&amp;!". Each operand is replaced in the expression by "True" or
        ''' "False" from Query, and the resulting text is reduced by _EvaluateBoolean. For example
        ''' "A|B" with Query giving True for A and False for B becomes "True|False" and evaluates to
        ''' True.
        ''' </summary>
        Private Function _EvaluateOrdercode(ByVal Expression As String, _
                                            ByVal oPart As eOrderCodePart, _
                                            ByVal oPart2 As eOrderCodePart _
                                            ) As Boolean

            Dim Result As String
            Result = Expression

            Const strEvalOperators As String = "()|&!"
            Dim St_Pos As Integer
            ' For QL series codes, ranges and sub-queries in the expression are first converted to
            ' numeric values before any operand is read.
            If Serie.StartsWith("QL-") Then
                Expression = CalculateRangeAndQuerySubItems(Expression)
                Result = Expression
            End If
            Select Case oPart
                Case eOrderCodePart.Description
                    ' For the description part the expression is taken as plain text to find in
                    ' the pretty display string, with no operator parsing.
                    Return PrettyString.Contains(Expression)

                Case Else
                    ' Padding with spaces, together with spacing each operator below, lets every
                    ' operand be replaced as " operand " so only whole operands match.
                    Expression = " " & Expression & " "

                    Dim blnStatement As Boolean

                    For Each strOperator As Char In strEvalOperators
                        St_Pos = Result.IndexOf(strOperator)
                        Do While St_Pos > -1
                            ' In the operand list every operator becomes ":" so that a split
                            ' yields only the operands.
                            Result = Result.Replace(strOperator, ":")
                            St_Pos = Result.IndexOf(strOperator)
                        Loop
                        Expression = Expression.Replace(strOperator, " " & strOperator & " ")
                    Next

                    Do
                        ' Adjacent operators leave runs of ":", which are collapsed so the split
                        ' produces fewer empty entries.
                        Result = Result.Replace("::", ":")
                    Loop Until Result.IndexOf("::") = -1

                    Dim rgStatements() = Result.Split(":"c)


                    For Cnt = 0 To rgStatements.GetUpperBound(0)
                        Result = rgStatements.GetValue(Cnt).ToString.Trim

                        If Result.Length = 0 Then
                            Continue For

                        End If


                        Select Case True
                            ' Literal true/false operands stay in the expression as they are;
                            ' _EvaluateBoolean handles them later.
                            Case 0 = String.Compare(Result, "true", True), 0 = String.Compare(Result, "false", True)

                                Result = Result.ToLowerInvariant

                            Case Result.StartsWith("FIT")
                                'Trennzeichen hinzufügen sonst wird bei "50" und "500" die 50 und 0 ersetzt
                                'jetzt wird immer "500 " und "50 " ersetzt!

                                Result = Result.Replace("FIT", "").Replace("[", "").Replace("]", "")
                                ' A FIT operand such as "FIT[H,10]" becomes "H,10": the first
                                ' value is a dimension letter or a number and the second is the
                                ' tolerance, and both go to _Check_Attachment_Dimension.
                                Dim dummy() As String = Result.Split(","c)
                                Select Case dummy(0)
                                    Case "H"
                                        dummy(0) = CStr(Height)

                                    Case "B"
                                        dummy(0) = CStr(Width)

                                    Case "L"
                                        dummy(0) = CStr(Length)

                                End Select
                                Expression = Expression.Replace(" " & rgStatements.GetValue(Cnt).ToString.Trim & " ", _Check_Attachment_Dimension(CInt(dummy(0)), CInt(dummy(1))).ToString)
                            Case Result.StartsWith("L=")
                                ' "L=" compares the given text with the length formatted as text,
                                ' e.g. "L=500" holds only when Length.ToString() gives "500".
                                blnStatement = (Result.Split("="c)(1) = Length.ToString)
                                Expression = Expression.Replace(" " & Result & " ", blnStatement.ToString)

                            Case Result.Length > 0

                                ' A numeric operand with at most one of each comparison sign is
                                ' queried on the main part.
                                If VBLang.IsNumeric(Result) AndAlso _
                                    Result.LastIndexOf("="c) = Result.IndexOf("="c) AndAlso _
                                    Result.LastIndexOf("<"c) = Result.IndexOf("<"c) AndAlso _
                                    Result.LastIndexOf(">"c) = Result.IndexOf(">"c) Then

                                    blnStatement = Query(Result, oPart)

                                ElseIf Result.IndexOfAny(New Char() {"="c, ">"c, "<"c}) > -1 Then
                                    ' Comparison operands such as "B>200" are queried on the
                                    ' second part, or on the series when no second part was given.
                                    If oPart2 = eOrderCodePart.None Then
                                        oPart2 = eOrderCodePart.Serie

                                    End If 'IF OPART2...

                                    Expression = Expression.Replace(" " & Result & " ", Query(Result, oPart2).ToString)
                                    ' The operand has already been replaced, so the common
                                    ' replacement below is skipped.
                                    Continue For

                                Else
                                    blnStatement = Query(Result, oPart)

                                End If

                                Expression = Expression.Replace(" " & Result & " ", blnStatement.ToString)

                        End Select

                    Next
                    Do
                        ' After all operands are replaced the text is packed without spaces, e.g.
                        ' " True | False " becomes "True|False".
                        Expression = Expression.Replace(" ", "")
                    Loop Until Expression.IndexOf(" ") = -1

                    Return _EvaluateBoolean(expression:=Expression)

            End Select

        End Function

        ''' <summary>
        ''' Reads one column of the first dimension row for the key by reflection and converts
        ''' millimetres to metres, e.g. 500 gives 0.5. When there is no row, no such property or the
        ''' value cannot convert, the exception is swallowed and the function returns 0.
        ''' </summary>
        Protected Function GetDimensions( _
                                            ByVal sBemassungKey As String, _
                                            ByVal sSpalte As String _
                                            ) As Double

            Dim oBemassung = Zalnero.GetLegacy_BEMASSUNG(New AndCondition(New EqualCondition(BEMASSUNGLegacy.Column.Serie, sBemassungKey))).FirstOrDefault

            Try
                Return CType(oBemassung.GetType().GetProperty(sSpalte).GetValue(oBemassung, Nothing), Double) / 1000
            Catch ex As Exception
            End Try


        End Function

        Public Overridable Function GetOptionsText( _
                                                        ocOptions() As OrdercodeOptionsLegacy, _
                                                        nOptions As Integer, _
                                                        nOrderCodePart As eOrderCodePart _
                                                        ) As String() Implements IOrdercodeBase.GetOptionsText

            ' Option text is a ";"-separated list; a Nothing text gives an array holding one empty
            ' string.
            Return If(ocOptions(nOptions).OptionText, String.Empty).Split(";"c)

        End Function

        ''' <summary>
        ''' The base layout puts each part at the position equal to its own enum value.
        ''' </summary>
        Protected Overridable Sub MapIndeces()

            _PartIndex = New Dictionary(Of OrderCodePart, Integer)

            For Each oKey As OrderCodePart In [Enum].GetValues(GetType(OrderCodePart))
                _PartIndex(oKey) = CInt(oKey)

            Next

        End Sub

        Public Sub SaveState() Implements IOrdercodeBase.SaveState
            ' Copies the live segments into the snapshot; both arrays have the same length after
            ' SplitOrdercode.
            Array.Copy(__Part, _SavedPart, __Part.GetUpperBound(0) + 1)

        End Sub

        Public Sub RestoreState() Implements IOrdercodeBase.RestoreState
            Array.Copy(_SavedPart, __Part, __Part.GetUpperBound(0) + 1)

        End Sub

        ''' <summary>
        ''' Splits a full code into segments, e.g. "TVJ/200x100/0" gives three parts. Both the live
        ''' array and the snapshot are rebuilt, so StateChanged reports no change right after a
        ''' split.
        ''' </summary>
        Protected Overridable Sub SplitOrdercode(value As String)
            If value.IndexOf("/"c) = -1 Then
                ' A value without any "/" is taken as a lookup key and replaced by its stored
                ' default code before splitting.
                value = Zalnero.GetLegacy_DefaultOrdercode(value).DefaultOrdercode

            End If

            Dim dummy As Array = value.Split("/"c)
            ReDim __Part(dummy.GetUpperBound(0))
            ReDim _SavedPart(dummy.GetUpperBound(0))
            Array.Copy(dummy, __Part, __Part.Length)
            Array.Copy(dummy, _SavedPart, __Part.Length)
            MapIndeces()

        End Sub

        ''' <summary>
        ''' Replaces Parameters used in Queries or Ranges with the correct values.
        ''' </summary>
        ''' <param name="QueryOrRange">String containing a Range or a Query and if required Parameters to replace with the correct values.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function ReplaceQueryAndRangeParameters(QueryOrRange As String) As String

            ' The base leaves parameters untouched; derived kinds substitute their values.
            Return QueryOrRange

        End Function

        ''' <summary>
        ''' Calculates the given Range into Digit-Values. Replaces the Query-Value with the one just found.
        ''' </summary>
        ''' <param name="Range">Query-Range to be converted to numeric values.</param>
        ''' <returns></returns>
        ''' <remarks>ONLY FOR CLIPRO!!!</remarks>
        Public Overridable Function CalculateRangeAndQuerySubItems(ByVal Range As String, _
                        Optional Digits As Integer = 0 _
                        ) As String Implements IOrdercodeBase.CalculateRangeAndQuerySubItems

            Dim sRange As String = String.Empty

            ' The helper receives both the original range and the range with its parameters
            ' replaced.
            Return OrdercodeHelper.CalculateRangeAndQuerySubItems(Range, ReplaceQueryAndRangeParameters(Range), Digits)


        End Function

        ''' <summary>
        ''' True as soon as one of the given parts differs from the snapshot, e.g. after Part(Serie)
        ''' changes from "TVJ" to "TVR". Parts beyond the snapshot length are skipped, and passing
        ''' no parts gives False.
        ''' </summary>
        Public Function StateChanged(ParamArray parts() As eOrderCodePart) As Boolean

            Dim SC As Boolean = False

            For Each p In parts
                If CInt(p) < _SavedPart.Length Then
                    SC = Part(p) <> _SavedPart(CInt(p))

                End If

                If SC Then
                    Exit For

                End If

            Next

            Return SC

        End Function


        ''' <summary>
        ''' Renders the segments to a full code string with the given visibility option; derived
        ''' classes supply the series-specific layout.
        ''' </summary>
        Protected MustOverride Function BuildOrdercode(FormatOption As eFormatOptions, Optional bWithOutStandardOptions As Boolean = False) As String

        Public Overrides Function ToString() As String Implements IOrdercodeBase.ToString

            ' The default text form shows only the options that are transmitted.
            Return BuildOrdercode(FormatOption:=eFormatOptions.ShowOnlyTransmittedOptions)

        End Function

        Public Overloads Function ToString( _
                                    ByVal FormatOption As eFormatOptions, _
                                    Optional bWithOutStandardOptions As Boolean = False, _
                                    Optional ProductType As eProductGroupType = eProductGroupType.Undefined _
                                ) As String _
        Implements IOrdercodeBase.ToString

            Dim rv As String = BuildOrdercode(FormatOption, bWithOutStandardOptions)
            ' Wizard product types get the code without "/" separators, e.g. "A/B/C" becomes
            ' "ABC". The default Undefined leaves it unchanged.
            Select Case ProductType
                Case eProductGroupType.WIZARD, eProductGroupType.WIZARD_HSV_Rectangular, eProductGroupType.WIZARD_HSV_Round
                    rv = rv.Replace("/", "")

            End Select

            Return rv

        End Function

        ''' <summary>
        ''' Same text as ToString(), provided for the interface.
        ''' </summary>
        Function ToStringUnmodified() As String Implements IOrdercodeBase.ToStringUnmodified

            Return ToString()

        End Function

        ''' <summary>
        ''' The base cannot split into several codes: it returns False and leaves both arguments as
        ''' they are.
        ''' </summary>
        Public Overridable Function TryGetSplitOrdercodes(ByRef DistinctOrderCodes As Dictionary(Of IOrdercodeBase, Integer), _
                        Optional ByRef Accessories As Dictionary(Of String, Integer) = Nothing _
                                ) As Boolean Implements IOrdercodeBase.TryGetSplitOrdercodes

            Return False

        End Function

        ''' <summary>
        ''' Enum.Parse in IndexFromPart throws if an eOrderCodePart name has no matching
        ''' OrderCodePart member.
        ''' </summary>
        Public Function ToDictionary(Optional IncludeNullOrEmpty As Boolean = False) As Dictionary(Of eOrderCodePart, String)


            Dim dic As New Dictionary(Of eOrderCodePart, String)
            Dim s As String
            For Each p As eOrderCodePart In [Enum].GetValues(GetType(eOrderCodePart))
                ' Only parts with an index entry are included, and empty values are left out
                ' unless IncludeNullOrEmpty is set. A part named twice in the enum is written once.
                If IndexFromPart(p) > -1 Then
                    s = Part(p)
                    If IncludeNullOrEmpty OrElse Not String.IsNullOrEmpty(s) Then
                        dic(p) = s
                    End If
                End If
            Next
            Return dic
        End Function


        ''' <summary>
        ''' Clones this Ordercode.
        ''' </summary>
        ''' <returns>Cloned IOrdercodeBase.</returns>
        ''' <remarks></remarks>
        Public Overridable Function Clone() As IOrdercodeBase


            ' A deep copy through a data-contract round trip, so only DataMember fields are
            ' copied, and deserialization rebuilds the part index.
            Return CloneExtensions.CloneDataContract(Of Ordercode)(Me)

        End Function


        Public Function GetPriceMappingData() As Dictionary(Of String, String) Implements IOrdercodeBase.GetPriceMappingData

            Dim DicRV As New Dictionary(Of String, String)

            ' Keys are upper-case part names, and only parts with a value are added.
            Dim oEnum = [Enum].GetValues(GetType(eOrderCodePart))
            Dim sKey As String = String.Empty
            Dim sValue As String = String.Empty

            For x = 0 To oEnum.Length - 1

                Try
                    ' An alias enum value gives a name already added; Add then throws, and the
                    ' catch skips that entry.
                    sKey = System.Enum.GetName(GetType(eOrderCodePart), oEnum.GetValue(x)).ToUpperInvariant
                    sValue = Part(CType(oEnum.GetValue(x), eOrderCodePart))

                    If Not String.IsNullOrEmpty(sValue) Then
                        DicRV.Add(sKey, sValue)

                    End If

                Catch ex As Exception

                End Try

            Next

            Return DicRV

        End Function

        ''' <summary>
        ''' Returns an Integer indicating the result of comparing the actual Ordercode with the given Object.
        ''' </summary>
        ''' <param name="x">Ordercode to compare with.</param>
        ''' <returns>0 IF Codes are equal.<br/>-1 IF Codes differ.</returns>
        ''' <remarks></remarks>
        Public Function CompareTo(x As Object) As Integer _
                        Implements IComparable.CompareTo

            ' Returns only 0 or -1, so it tests equality of the case-insensitive text forms rather
            ' than ordering codes.
            Dim oCode As Ordercode = TryCast(x, Ordercode)
            If (oCode IsNot Nothing) AndAlso String.Compare(oCode.ToString, Me.ToString, True) = 0 Then
                Return 0

            Else
                Return -1

            End If

        End Function

        Function UnlockOCPartForWizardObject(part As Integer) As Boolean

            ' The Option3 part is always open in the wizard; other parts are open only when at
            ' least one usable option passes the signature check.
            If PartFromIndex(part) = eOrderCodePart.Option3 Then
                Return True

            Else
                Dim DA = New List(Of OrdercodeOptionsLegacy)(Zalnero.GetOrdercodeOptions(Serie, part))

                ' Options whose control text is "-" are ignored.
                Return (From a In DA Where a.Control.ToString.Trim <> "-"
                        Where UnlockOCOptionForWizardObject(part, a)).Any()
            End If

        End Function

        Function UnlockOCOptionForWizardObject(part As Integer, partOption As OrdercodeOptionsLegacy) As Boolean

            ' An option counts when any of its ";"-separated signatures passes; a Nothing list is
            ' checked as a single empty signature.
            Return If(partOption.Options, String.Empty).Split(";"c).Any(Function(s) UnlockOCSignatureForWizardObject(part, partOption, s))

        End Function

        Overridable Function UnlockOCSignatureForWizardObject(part As Integer, partOption As OrdercodeOptionsLegacy, signature As String) As Boolean

            ' The base opens every signature of an option that is not marked wizard-relevant;
            ' derived kinds can check each signature.
            Return Not partOption.WizardRelevant
        End Function


        Public Property ParentOrdercode As String Implements IOrdercodeBase.ParentOrdercode
            Get
                Return _ParentOrdercode
            End Get
            Set(value As String)
                _ParentOrdercode = value
            End Set
        End Property

        Public Property ParentSeries As String Implements IOrdercodeBase.ParentSeries
            Get
                Return _ParentSeries
            End Get
            Set(value As String)
                _ParentSeries = value
            End Set
        End Property

    End Class

End Namespace
