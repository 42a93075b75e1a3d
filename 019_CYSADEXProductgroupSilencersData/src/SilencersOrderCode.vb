' Parses and rebuilds silencer order codes made of "/"-separated parts: a series part of
' "-"-separated values (series with splitter thickness, slot width, splitter count, position
' letters) and a size part of "x"-separated millimetre values. The typed properties read and write
' through PartOptions, SizeValue, SetSizeValue and SetSerieOption, which all go through the
' default Part property, and every write there rebuilds _PreviousOrdercode.
' SplitSizePartsForSplitters decides from series and dimensions how many width, height and length
' pieces a unit comes in, and IsSplit, OrderCodesOfSplitProducts, Accessories and
' TryGetSplitOrdercodes build on that result. Query answers the option tests these rules use and
' evaluates NCalc formulas after ReplaceQueryAndRangeParameters has put in the unit's values.
' CreateOptionsTable turns the current part values into translated display rows.
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Productgroup.Silencers.Lib
Imports CYSADEX.Productgroup.Silencers.Lib.SilencersDataProvider
Imports CYSADEX.Common
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Data.Extensions
Imports NCalc
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode

<Serializable>
<DataContract>
Public Class SilencersOrderCode
    Inherits Tools.OrderCode.Ordercode

    Sub New()
        MyBase.New()
    End Sub

    Public Sub New(Value As String)
        MyBase.New(Value)
    End Sub

    ''' <summary>
    ''' Sets the given previous code before splitting, so SplitOrdercode can see it. It then
    ''' overwrites it with the standard rebuild of the parts just split, so afterwards the previous
    ''' code equals the current code.
    ''' </summary>
    Public Sub New(Value As String, PreviousOrdercode As String)
        MyBase.New()
        _PreviousOrdercode = PreviousOrdercode
        SplitOrdercode(Value)
        _PreviousOrdercode = BuildOrdercode(eFormatOptions.Standard)
    End Sub

    ''' <summary>
    ''' Every branch works on a copy of __Part, so formatting never changes the stored parts. A
    ''' format option not listed here returns an empty string.
    ''' </summary>
    Protected Overrides Function BuildOrdercode(FormatOption As eFormatOptions, Optional bWithOutStandardOptions As Boolean = False) As String
        Dim s = String.Empty
        Select Case FormatOption
            Case eFormatOptions.Standard, eFormatOptions.ShowOnlyTransmittedOptions, eFormatOptions.eUseSeriesName
                s = String.Join("/", __Part)
            ' Replaces the first size entry with "...", e.g. "1200x900x1000" becomes
            ' "...x900x1000". sNewSize is the same array as sSize.
            Case eFormatOptions.WithoutSize
                Dim sSize(), sNewSize() As String
                Dim PartClone() As String
                ReDim PartClone(__Part.GetUpperBound(0))
                Array.Copy(__Part, PartClone, __Part.Length)
                sSize = PartClone(1).Split("x")
                sNewSize = sSize
                sNewSize(0) = "..."
                PartClone(1) = String.Join("x", sNewSize)
                s = String.Join("/", PartClone)
            ' Swaps the first two size entries and pads each to three digits, and the result holds
            ' only those two. For example "1200x90x1000" becomes "090x1200". CInt throws if either
            ' entry is not numeric.
            Case eFormatOptions.SortSizes
                Dim sSize(), PartClone() As String
                ReDim PartClone(__Part.GetUpperBound(0))
                Array.Copy(__Part, PartClone, __Part.Length)
                sSize = PartClone(1).Split("x")

                PartClone(1) = String.Format("{0:000}x{1:000}", CInt(sSize(1)), CInt(sSize(0)))

                s = String.Join("/", PartClone)
            ' For a splitter-only code the "-0-1" marker leaves the series part and the first two
            ' characters leave the size part. For example "MKA200-0-1-F/0x1200x1000" becomes
            ' "MKA200-F/1200x1000".
            Case eFormatOptions.Mail
                Dim Part() As String
                ReDim Part(__Part.GetUpperBound(0))
                Array.Copy(__Part, Part, __Part.Length)
                If IsSplitterOnly Then
                    Part(0) = Part(0).Replace("-0-1", "")
                    Part(1) = Part(1).Substring(2)
                End If
                s = String.Join("/", Part)
        End Select
        Return s
    End Function

    ''' <summary>
    ''' Both arguments are ignored: the copy is built from this code's text and this code's own
    ''' PreviousOrdercode.
    ''' </summary>
    Public Overrides Function CreateNewOrderCode(PreviousOrdercode As String, VolumeFlow As Double) As IOrdercodeBase
        Return New SilencersOrderCode(ToString(), Me.PreviousOrdercode)
    End Function

    ''' <summary>
    ''' Produces one row per option definition whose current value is found: Titel and Text are
    ''' translated, Part is the value and OrderCodePart is the part number. Definitions come from
    ''' GetOrdercodeOptions for the series and each part number from 0 to 7.
    ''' </summary>
    Public Overrides Function CreateOptionsTable(Optional ByVal isShortVersion As Boolean = False, Optional ByVal isForReport As Boolean = False) As DataTable
        Dim mTranslator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim tbl = New DataTable("OCOptionsTable")
        With tbl.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With
        For ip As eOrderCodePart = 0 To 7
            Dim Option1 As CYSADEX.Data.Models.OrdercodeOptionsLegacy() = Tools.Zalnero.GetOrdercodeOptions(Serie, ip).ToArray
            ' Parts with no option definitions produce no rows.
            If Option1.GetLength(0) < 1 Then Continue For

            Dim OCPOS() As String = Me.PartOptions(ip)

            ' In a splitter-only code, some positions in the PartOptions layout are blanked. For
            ' MKA/XKA these are 2, 3 and 5, and for RKA 3, 4 and 5 (slot width, count, and the
            ' width position that follows them). A blank position matches no allowed value, so it
            ' yields no row.
            If IsSplitterOnly Then
                Select Case Serie
                    Case "MKA", "XKA"
                        OCPOS(2) = Nothing
                        OCPOS(3) = Nothing
                        OCPOS(5) = Nothing
                    Case "RKA"
                        OCPOS(3) = Nothing
                        OCPOS(4) = Nothing
                        OCPOS(5) = Nothing
                End Select
            End If
            '>----- Preparation for change order code to table index
            Dim it As Integer
            ' The option definitions are stored in a different order from the positions, so `it`
            ' picks the definition for position io. For MSA, position 1 reads definition 5 and
            ' position 5 reads definition 1. The mapping depends only on the series, so it applies
            ' to every part ip.
            For io As Integer = 0 To Option1.GetUpperBound(0)
                Select Case Serie
                    Case "MSA", "XSA"
                        Select Case io
                            Case 0
                                it = io
                            Case 1
                                it = io + 4
                            Case 2
                                it = io + 2
                            Case 3, 4
                                it = io + 3
                            Case 5, 6, 7
                                it = io - 4
                        End Select
                    Case "MKA", "XKA"
                        Select Case io
                            Case 0
                                it = io
                            Case 1
                                it = io + 4
                            Case 2
                                it = io + 2
                            Case 3
                                it = io + 3
                            Case 4, 5, 6
                                it = io - 3
                        End Select
                    Case "RKA"
                        Select Case io
                            Case 0, 1
                                it = io
                            Case 2
                                it = io + 4
                            Case 3
                                it = io + 2
                            Case 4, 5, 6
                                it = io - 2
                        End Select
                    Case Else
                        it = io
                End Select
                '<----- Preparation for change order code to table index
                Dim Split() As String = (Option1(it).Options & String.Empty).Split(CChar(";"))
                ' The texts are indexed in parallel with Split, so txt(iit) describes Split(iit).
                Dim txt() As String = GetOptionsText(Option1, it, ip)

                Dim iPart As Integer
                ' Position 0 of part 0 holds the series name, so definition io of that part reads
                ' position io + 1. Other parts read position io directly.
                If ip = 0 Then
                    iPart = io + 1
                Else
                    iPart = io
                End If
                ' If the current value is not among the allowed values, it replaces the first
                ' allowed value so the loop below still matches it and shows it. For example, with
                ' allowed "P;W" and current "X", the list becomes "X;W".
                If iPart <= OCPOS.GetUpperBound(0) AndAlso Not Split.Contains(OCPOS(iPart)) Then Split(0) = OCPOS(iPart)

                For iit = 0 To Split.GetUpperBound(0)
                    Dim s1 As Integer = iPart
                    ' Part 1 is the size part. Its loop ends once io runs past the available
                    ' positions instead of indexing beyond them.
                    If ip = 1 Then
                        s1 = io
                        If s1 > OCPOS.GetUpperBound(0) Then
                            Exit For
                        End If
                    End If
                    ' Only the first non-empty allowed value equal to the current position creates
                    ' a row, and Exit For then ends the search, so each definition adds at most
                    ' one row.
                    If String.Equals(OCPOS(s1), Split(iit)) And Not String.IsNullOrEmpty(Split(iit)) Then
                        Dim tr As DataRow = tbl.NewRow
                        Dim titel As String = Option1(it).Titel & String.Empty
                        Dim sOptionText As String
                        ' Option texts are used only when there are at least two text entries and
                        ' the one for this value is not empty. Otherwise the text is empty.
                        If txt.GetUpperBound(0) > 0 AndAlso txt(iit).Length > 0 Then
                            sOptionText = txt(iit)
                            sOptionText = mTranslator.Translate(sOptionText)
                        Else
                            sOptionText = ""
                        End If
                        ' Size rows always carry the title "Size", with the definition's title as
                        ' their text, unless the definition itself is titled "Size".
                        If ip = 1 Then
                            If titel <> "Size" Then
                                tr("Titel") = mTranslator.Translate("Size")
                                tr("Text") = mTranslator.Translate(titel)
                            Else
                                tr("Titel") = mTranslator.Translate(titel)
                                tr("Text") = ""
                            End If
                        Else
                            ' When the option text is numeric, only Text is filled, with the
                            ' title, and Titel stays unset. When text and title are equal, the
                            ' text moves into Titel and Text is left empty.
                            If IsNumeric(sOptionText) Then
                                tr("Text") = mTranslator.Translate(titel)
                            ElseIf Not (titel = sOptionText) Then
                                tr("Titel") = mTranslator.Translate(titel)
                                tr("Text") = mTranslator.Translate(sOptionText)
                            Else
                                tr("Titel") = mTranslator.Translate(sOptionText)
                                tr("Text") = ""
                            End If
                        End If
                        tr("Part") = Split(iit)
                        tr("OrderCodePart") = ip
                        tbl.Rows.Add(tr)
                        Exit For
                    End If
                Next
            Next
        Next
        Return tbl
    End Function

    ''' <summary>
    ''' Returns one height per part, with the last part taking the remainder.
    ''' </summary>
    Public Function PartSizesInHeight(totalHeight As Integer, parts As Integer) As Integer()
        Dim ary As Integer() = New Integer(parts - 1) {}
        ' Ordinary units get at most two height parts from SplitSizePartsForSplitters, so only the
        ' first two entries are filled here: 3000 in 2 gives 1500 and 1500.
        If AttenuatorCategory = AttenuatorCategory.Normal _
        AndAlso AttenuatorType = AttenuatorType.Ordinary Then
            If parts > 1 Then
                ary(0) = totalHeight \ parts
                ary(1) = totalHeight - ary(0)
            Else
                ary(0) = totalHeight
            End If
            Return ary
        End If
        If parts > 1 Then
            ' Every part except the last is the per-part height rounded up to a whole 100; the
            ' +0.9999 turns Floor into a ceiling, and the -2 and +200 cancel. For 2500 in 3 parts:
            ' 2500/3/100 = 8.33, Floor(9.33) = 9, minus 2 is 7, so the parts are 900, 900 and 2500
            ' - 1800 = 700.
            Dim iMultiple = CInt(Math.Floor(totalHeight / parts / 100 + 0.9999)) - 2
            ary(0) = iMultiple * 100 + 200

            For i = 1 To parts - 2
                ary(i) = ary(0)
            Next

            ary(parts - 1) = totalHeight - ary(0) * (parts - 1)
        Else
            ary(0) = totalHeight
        End If
        Return ary
    End Function

    ''' <summary>
    ''' Substitutes the unit's values into a Query or range formula by plain, case-sensitive text
    ''' replacement. The two names are replaced first because they contain S, L, H and W, which the
    ''' single-letter replacements would otherwise alter. CInt(True) is -1 in Visual Basic, so a
    ''' true split flag becomes "-1" and a false one "0". For example, with width 1200 and height
    ''' 900, "W*H" becomes "1200*900".
    ''' </summary>
    Public Overrides Function ReplaceQueryAndRangeParameters(QueryOrRange As String) As String
        QueryOrRange = QueryOrRange.Replace("IsSplitLH", CInt(IsLengthOrHeightSplit).ToString)
        QueryOrRange = QueryOrRange.Replace("IsSplitWH", CInt(IsWidthOrHeightSplit).ToString)
        QueryOrRange = QueryOrRange.Replace("T", CInt(SplitterThickness).ToString)
        QueryOrRange = QueryOrRange.Replace("N", SplitterAmount)
        QueryOrRange = QueryOrRange.Replace("S", SlotWidth)
        QueryOrRange = QueryOrRange.Replace("W", Width.ToString)
        QueryOrRange = QueryOrRange.Replace("H", Height.ToString)
        QueryOrRange = QueryOrRange.Replace("L", Length.ToString)
        Return QueryOrRange
    End Function

    ''' <summary>
    ''' Returns {width parts, height parts, length parts}. All three stay 1 unless the category is
    ''' Normal.
    ''' </summary>
    Public Function SplitSizePartsForSplitters() As Integer()
        Dim ary(2) As Integer
        Dim WidthParts As Integer = 1
        Dim HeightParts As Integer = 1
        Dim LengthParts As Integer = 1
        Dim iAmount, w, h, l As Integer
        If AttenuatorCategory = AttenuatorCategory.Normal Then
            iAmount = SplitterAmount
            w = CType(Math.Round(Width), Integer)
            h = CType(Math.Round(Height), Integer)
            l = CType(Math.Round(Length), Integer)

            '<Height
            If AttenuatorType = AttenuatorType.AbsorptionSplitter Then
                If h > 3000 Then
                    HeightParts = 3
                ElseIf h > 1800 Then
                    HeightParts = 2
                End If

                If l > 1500 Then
                    LengthParts = 2
                    If Query("C") AndAlso (l > 2500 And (h / HeightParts) > 1500) Then
                        LengthParts = 3
                    End If
                    If Query("D") AndAlso (l > 2000 And (h / HeightParts) > 1000) Then
                        LengthParts = 3
                    End If
                Else
                    ' At lengths of 1500 or less, only options C and D can split the length. Each
                    ' D threshold pairs a shorter length with a taller part height.
                    If Query("C") AndAlso (l > 1250 And (h / HeightParts) > 1500) Then
                        LengthParts = 2
                    End If
                    If Query("D") Then
                        If l > 1250 And (h / HeightParts) > 1000 Then
                            LengthParts = 2
                        End If
                        If l > 1000 And (h / HeightParts) > 1200 Then
                            LengthParts = 2
                        End If
                        If l > 750 And (h / HeightParts) > 1500 Then
                            LengthParts = 2
                        End If
                    End If
                End If
            Else
                If AttenuatorCategory = AttenuatorCategory.Normal _
                AndAlso AttenuatorType = AttenuatorType.Ordinary Then
                    If w > 2400 Then
                        WidthParts = 2
                    End If
                ElseIf iAmount > 8 Or w > 2400 Then
                    WidthParts = 2
                End If
                If h > 1800 Then
                    HeightParts = 2
                End If
                If l > 1500 Then
                    LengthParts = 2
                End If
            End If
        End If
        ary(0) = WidthParts
        ary(1) = HeightParts
        ary(2) = LengthParts
        Return ary
    End Function

    ''' <summary>
    ''' Both dictionaries are cleared first, so on False, for a series not listed, they are empty.
    ''' On success the keys are the distinct pieces, each with its weight.
    ''' </summary>
    Public Overrides Function TryGetSplitOrdercodes(ByRef DistinctOrderCodes As Dictionary(Of IOrdercodeBase, Integer),
       Optional ByRef Accessories As Dictionary(Of String, Integer) = Nothing) As Boolean
        Dim slcMSA As SilencersOrderCode
        Dim w As Integer = 0
        Dim matchedOrderCodeByString As KeyValuePair(Of IOrdercodeBase, Integer)

        DistinctOrderCodes.Clear()
        If Accessories IsNot Nothing Then Accessories.Clear()

        Select Case Serie
            Case "MSA", "XSA"
                ' MSA/XSA units are never broken up here; the unit itself counts once.
                DistinctOrderCodes.Add(Me, 1)
            Case "MKA", "RKA", "XKA"

                ' OrderCodesOfSplitProducts creates only SilencersOrderCode instances, so the
                ' narrowing in the For Each below holds for each element.
                Dim sllist As New List(Of Tools.OrderCode.Ordercode)(OrderCodesOfSplitProducts)

                For Each slcMSA In sllist
                    ' Pricing sets slot width and width to 0 for absorption splitters, so pieces
                    ' that differ only in those values become identical codes. The weight is then
                    ' the splitter count, otherwise 1.
                    PrepareOrderCodeForPrice(slcMSA)
                    If slcMSA.AttenuatorType = AttenuatorType.AbsorptionSplitter Then
                        w = CInt(slcMSA.SplitterAmount)
                    Else
                        w = 1
                    End If
                    ' Pieces are matched by their unmodified code text, so equal pieces created as
                    ' separate objects merge and their weights add. For example, a length of 3000
                    ' split in two gives two 1500 pieces; with 4 splitters each, that is one entry
                    ' of weight 8.
                    matchedOrderCodeByString = DistinctOrderCodes.FirstOrDefault(Function(p) p.Key.ToStringUnmodified = slcMSA.ToStringUnmodified)
                    If matchedOrderCodeByString.Key Is Nothing Then
                        DistinctOrderCodes.Add(slcMSA, w)
                    Else
                        DistinctOrderCodes(matchedOrderCodeByString.Key) += w
                    End If
                Next
                ' The caller receives the accessories computed for the whole unit, not per piece.
                Accessories = Me.Accessories
            Case Else
                Return False
        End Select
        Return True

    End Function

    ''' <summary>
    ''' Positions come from IndexFromPart. A part with no position reads as empty and ignores
    ''' writes. Each write rebuilds _PreviousOrdercode in standard format, so it follows every
    ''' change made through this property.
    ''' </summary>
    Default Public Overrides Property Part(n As eOrderCodePart) As String
        Get
            Dim sResult As String = String.Empty
            If MyBase.IndexFromPart(n) > -1 Then sResult = MyBase._Part(MyBase.IndexFromPart(n))
            Return sResult
        End Get
        Set(value As String)
            If MyBase.IndexFromPart(n) > -1 Then
                MyBase._Part(MyBase.IndexFromPart(n)) = value
                _PreviousOrdercode = BuildOrdercode(eFormatOptions.Standard)
            End If
        End Set
    End Property

    Public ReadOnly Property AttenuatorCategory() As CYSADEX.Productgroup.Silencers.Lib.AttenuatorCategory
        Get
            Return GetCategoryBySerie(Serie)
        End Get
    End Property

    Public ReadOnly Property AttenuatorType() As CYSADEX.Productgroup.Silencers.Lib.AttenuatorType
        Get
            Return GetTypeBySerie(Serie)
        End Get
    End Property

    Public Overrides ReadOnly Property DisplaySerie() As String
        Get
            Return MyBase.Serie
        End Get
    End Property

    ''' <summary>
    ''' Each of these three flags recomputes SplitSizePartsForSplitters from the current values on
    ''' every read.
    ''' </summary>
    Public ReadOnly Property IsLengthOrHeightSplit As Boolean
        Get
            Dim w = SplitSizePartsForSplitters()
            Return (w(1) > 1 OrElse w(2) > 1)
        End Get
    End Property

    Public ReadOnly Property IsSplit As Boolean
        Get
            Dim e = SplitSizePartsForSplitters()
            Return e.Any(Function(n) n > 1)
        End Get
    End Property

    Public ReadOnly Property IsWidthOrHeightSplit As Boolean
        Get
            Dim w = SplitSizePartsForSplitters()
            Return w(0) > 1 OrElse w(1) > 1
        End Get
    End Property

    ''' <summary>
    ''' Series and size are at positions 0 and 1 for every series. Only the C-series listed here add
    ''' a material-splitter or standard-option position, and other series map only those two.
    ''' </summary>
    Protected Overrides Sub MapIndeces()

        If __Part Is Nothing OrElse __Part.Length <= 0 Then
            Return
        End If
        _PartIndex = New Dictionary(Of Tools.OrderCodePart, Integer)
        _PartIndex.Add(Tools.OrderCodePart.Invalid, -1)
        _PartIndex.Add(Tools.OrderCodePart.Serie, 0)
        _PartIndex.Add(Tools.OrderCodePart.Size, 1)
        Select Case Serie
            Case "CA", "CB", "CAK", "CK"
                _PartIndex.Add(Tools.OrderCodePart.MaterialSplitter, 2)
                _PartIndex.Add(Tools.OrderCodePart.StandardOption, 3)
            Case "CF", "CS"
                _PartIndex.Add(Tools.OrderCodePart.StandardOption, 2)
        End Select
    End Sub

    Public Overrides ReadOnly Property Material As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property ProductType() As eProductGroupType
        Get
            Return eProductGroupType.Silencers
        End Get
    End Property

    ''' <summary>
    ''' A leading "!" negates the final result. A test that no case recognises yields False, which
    ''' "!" turns into True.
    ''' </summary>
    Public Overrides ReadOnly Property [Query](sOption As String, Optional oPart As eOrderCodePart = eOrderCodePart.Serie) As Boolean
        Get
            Dim ret As Boolean
            Dim bNegation As Boolean
            If sOption.StartsWith("!") Then
                bNegation = True
                sOption = sOption.TrimStart(New Char() {"!"c})
            End If
            Dim Split() As String = PartOptions(oPart)
            Select Case oPart
                Case eOrderCodePart.Serie
                    ' Series tests such as "MSA200" compare only position 1, the splitter
                    ' thickness. The series name alone is always true.
                    Select Case sOption
                        Case "CF025",
                        "CS025"
                            ret = (Split(1) = "025")
                        Case "CF050",
                        "CS050",
                        "CA050",
                        "CB050"
                            ret = (Split(1) = "050")
                        Case "MSA100",
                        "MKA100",
                        "XSA100",
                        "XKA100",
                        "CA100",
                        "CB100"
                            ret = (Split(1) = "100")
                        Case "MSA200",
                        "MKA200",
                        "XSA200",
                        "XKA200",
                        "RKA200"
                            ret = (Split(1) = "200")
                        Case "MSA230",
                        "MKA230"
                            ret = (Split(1) = "230")
                        Case "XSA300",
                        "XKA300"
                            ret = (Split(1) = "300")
                        Case Serie
                            ret = True
                    End Select
                    ' The letter tests run after the thickness tests and overwrite their result.
                    ' In "MSA200-100-4-PL", position 4 is "P" and position 5 is "L"; MKA/XKA keep
                    ' one letter at position 4, and RKA keeps its type letter at position 2. So
                    ' Query("!W") on that MSA code gives Not False = True.
                    Select Case Serie
                        Case "MSA", "XSA"
                            Select Case sOption
                                Case "P"
                                    ret = (Split(4) = "P")
                                Case "W"
                                    ret = (Split(4) = "W")
                                Case "F"
                                    ret = (Split(5) = "F")
                                Case "L"
                                    ret = (Split(5) = "L")
                                Case "PF"
                                    ret = (Split(4) = "P") And (Split(5) = "F")
                                Case "PL"
                                    ret = (Split(4) = "P") And (Split(5) = "L")
                                Case "WF"
                                    ret = (Split(4) = "W") And (Split(5) = "F")
                                Case "WL"
                                    ret = (Split(4) = "W") And (Split(5) = "L")
                            End Select
                        Case "MKA", "XKA"
                            Select Case sOption
                                Case "F"
                                    ret = (Split(4) = "F")
                                Case "L"
                                    ret = (Split(4) = "L")
                            End Select
                        Case "RKA"
                            Select Case sOption
                                Case "A"
                                    ret = (Split(2) = "A")
                                Case "B"
                                    ret = (Split(2) = "B")
                                Case "C"
                                    ret = (Split(2) = "C")
                                Case "D"
                                    ret = (Split(2) = "D")
                            End Select

                    End Select
                ' The option text is a formula. Any exception while parsing or evaluating it
                ' leaves the result False before negation.
                Case eOrderCodePart.StandardOption
                    Dim Formel As String = String.Empty
                    Dim TMPExpression As Expression = Nothing
                    Formel = ReplaceQueryAndRangeParameters(sOption)
                    TMPExpression = New Expression(Formel)
                    Try
                        ret = CBool(TMPExpression.Evaluate())
                    Catch ex As Exception

                    End Try
                ' Material parts compare only their first "-"-separated value.
                Case eOrderCodePart.MaterialCore, eOrderCodePart.MaterialCover
                    ret = (Split(0) = sOption)


            End Select
            If bNegation Then
                ret = Not ret
            End If
            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Takes the text before the first "-" of part 0 and cuts C-series to 2 characters and M/R/X
    ''' series to 3. For example, "MSA200" gives "MSA", "RKA200A" gives "RKA" and "CF025" gives
    ''' "CF", while "CAK" stays as it is. Other prefixes are returned whole.
    ''' </summary>
    Public Overrides ReadOnly Property Serie() As String
        Get
            Dim w = MyBase._Part(0).Split("-"c)(0)
            If w.Length > 2 AndAlso w <> "CAK" Then
                Select Case w(0)
                    Case "C"
                        w = w.Substring(0, 2)
                    Case "M", "R", "X"
                        w = w.Substring(0, 3)
                End Select
            End If

            Return w
        End Get
    End Property

    Public Overrides ReadOnly Property Valid(Serie As String) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property VDI730_Filename() As String
        Get
            Return String.Empty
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

    Public ReadOnly Property HasPerfPlate() As Boolean
        Get
            ' Only RKA has no "L" letter test, so for it this is False. The same holds for "W" in
            ' HasAngleFrame, which only MSA/XSA test.
            Return (AttenuatorCategory = AttenuatorCategory.Normal) AndAlso Query("L")
        End Get
    End Property

    Public ReadOnly Property HasAngleFrame() As Boolean
        Get
            Return (AttenuatorCategory = AttenuatorCategory.Normal) AndAlso Query("W")
        End Get
    End Property

    ''' <summary>
    ''' Only absorption splitters get accessories; other types return an empty dictionary. The
    ''' splitter-part key is "E320GX" plus a digit chosen by thickness, and an unlisted thickness
    ''' leaves the key without a digit.
    ''' </summary>
    Public Overrides Property Accessories() As Dictionary(Of String, Integer)
        Get
            Dim ret As New Dictionary(Of String, Integer)
            Dim OptionCount, HeightParts, LengthParts As Integer
            Dim thicknessValue As Integer
            Dim roundedHeight As Integer
            Dim roundedLength As Integer
            Dim roundedWidth, n As Integer
            Dim AccessoriesArray() As Integer = SplitSizePartsForSplitters()
            HeightParts = AccessoriesArray(1)
            LengthParts = AccessoriesArray(2)
            Select Case AttenuatorType
                Case AttenuatorType.AbsorptionSplitter
                    Dim s = ""
                    s = "E320GX"
                    Select Case SplitterThickness
                        Case "100"
                            s += "1"
                        Case "200"
                            s += "4"
                        Case "230"
                            s += "5"
                        Case "300"
                            s += "6"
                    End Select
                    thicknessValue = CInt(SplitterThickness)
                    OptionCount = CInt(SplitterAmount)
                    roundedWidth = CType(Math.Round(Width), Integer)
                    roundedHeight = CType(Math.Round(Height), Integer)
                    roundedLength = CType(Math.Round(Length), Integer)

                    ' n starts from the length band. Lengths above 3000 match no band and leave n
                    ' at 0. The height band then replaces or halves it, and heights above 3000
                    ' keep the length value.
                    Select Case roundedLength
                        Case Is <= 750
                            n = 0
                        Case Is <= 1000
                            n = 4
                        Case Is <= 1500
                            n = 8
                        Case Is <= 1750
                            n = 16
                        Case Is <= 2000
                            n = 20
                        Case Is <= 2250
                            n = 24
                        Case Is <= 3000
                            n = 28
                    End Select

                    Select Case roundedHeight
                        Case Is <= 750
                            n = 0
                        Case Is <= 1000
                            If roundedLength <= 1500 Then
                                n = 0
                            ElseIf roundedLength <= 3000 Then
                                n = 2
                            End If
                        Case Is <= 1800
                            If roundedLength <= 1500 Then
                                n = 0
                            ElseIf roundedLength <= 3000 Then
                                n = 4
                            End If
                        Case Is <= 2000
                            If roundedLength <= 1500 Then
                                n = n \ 2
                            ElseIf roundedLength <= 3000 Then
                                n = n \ 2 - 2
                            End If
                        Case Is <= 2100
                            If roundedLength <= 3000 Then
                                n = n \ 2
                            End If
                        Case Is <= 3000
                            If roundedLength <= 1500 Then
                                n = n \ 2
                            ElseIf roundedLength <= 3000 Then
                                n = n \ 2 + 2
                            End If
                    End Select
                    ' Each extra height or length part adds 2. VB takes the first matching Case,
                    ' so only the splitter-part key is set when n is 0, only "E316DE2" when the
                    ' count is 0, and both otherwise. For example: thickness 200, 4 splitters,
                    ' height and length 2000, no C/D. Then n = 20 becomes 20\2 - 2 = 8, the count
                    ' is 2+2 = 4, and the result is E320GX4 = 16 and E316DE2 = 32.
                    Dim ZWANDPLATTEHORIZONTAL As Integer = (HeightParts - 1) * 2
                    ZWANDPLATTEHORIZONTAL += (LengthParts - 1) * 2
                    If ZWANDPLATTEHORIZONTAL + n > 0 Then
                        Select Case ZWANDPLATTEHORIZONTAL + n
                            Case 0

                            Case ZWANDPLATTEHORIZONTAL
                                ret(s) = OptionCount * ZWANDPLATTEHORIZONTAL
                            Case n
                                ret("E316DE2") = OptionCount * n
                            Case ZWANDPLATTEHORIZONTAL + n
                                ret(s) = OptionCount * ZWANDPLATTEHORIZONTAL
                                ret("E316DE2") = OptionCount * n
                        End Select
                    End If
            End Select
            Return ret
        End Get
        Set(value As Dictionary(Of String, Integer))
            Throw New ArgumentNullException
        End Set
    End Property

    Public Overrides Property Diameter() As Double
        Get
            ' Circular sizes hold only diameter and length, so the diameter is the first size
            ' entry, and NaN is returned for other categories. Values set here are discarded.
            If AttenuatorCategory = AttenuatorCategory.Circular Then Return SizeValue(0)
            Return Double.NaN
        End Get
        Set(value As Double)
        End Set
    End Property

    ''' <summary>
    ''' The size part is width x height x length for splitter series and diameter x length for
    ''' circular series, in millimetres. The length is always the last entry.
    ''' </summary>
    Public Overrides Property Width() As Double
        Get
            Return SizeValue(0)
        End Get
        Set(value As Double)
            SetSizeValue(0, value)
        End Set
    End Property

    Public Overrides Property Height() As Double
        Get
            ' A circular unit reports its diameter as height and ignores height writes, since its
            ' size part has no second cross-section entry.
            If AttenuatorCategory = AttenuatorCategory.Circular Then Return SizeValue(0)
            Return SizeValue(1)
        End Get
        Set(value As Double)
            If AttenuatorCategory <> AttenuatorCategory.Circular Then SetSizeValue(1, value)
        End Set
    End Property

    Public Overrides ReadOnly Property Length() As Double
        Get
            ' The length is always the last "x" entry. An empty size part gives a single empty
            ' entry, so the result is NaN.
            Return SizeValue(If(Part(eOrderCodePart.Size), String.Empty).Split("x"c).Length - 1)
        End Get
    End Property

    Public Overrides ReadOnly Property VDI800() As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' The series part reads series and splitter thickness, then slot width, splitter count and
    ''' the position letters, e.g. "MSA200-100-4-PL" gives MSA, 200, 100, 4, P, L. RKA codes
    ''' carry their type letter after the thickness ("RKA200A-..."), so slot width and count move
    ''' one place on.
    ''' </summary>
    Public ReadOnly Property SplitterThickness() As String
        Get
            Return PartOptions(eOrderCodePart.Serie)(1)
        End Get
    End Property

    ''' <summary>
    ''' RKA carries its type letter before the slot width, hence index 3 instead of 2. The splitter
    ''' count always follows the slot width.
    ''' </summary>
    Public ReadOnly Property SlotWidth() As String
        Get
            Return PartOptions(eOrderCodePart.Serie)(SlotWidthIndex)
        End Get
    End Property

    Public ReadOnly Property SplitterAmount() As String
        Get
            Return PartOptions(eOrderCodePart.Serie)(SlotWidthIndex + 1)
        End Get
    End Property

    ''' <summary>
    ''' A single splitter has slot width 0 and count 1 ("MKA200-0-1-F").
    ''' </summary>
    Public ReadOnly Property IsSplitterOnly() As Boolean
        Get
            Return If(Part(eOrderCodePart.Serie), String.Empty).Contains("-0-1")
        End Get
    End Property

    Private ReadOnly Property SlotWidthIndex() As Integer
        Get
            Return If(Serie = "RKA", 3, 2)
        End Get
    End Property

    ''' <summary>
    ''' The options of one part. The series part is split as described at SplitterThickness and,
    ''' for splitter series, followed by width, height and length, the size part at its "x", any
    ''' other part at its "-". Missing positions read as empty, so every result has at least eight
    ''' positions. The option dialog writes a part back in the same order, its position 0 left
    ''' empty.
    ''' </summary>
    Public Property PartOptions(n As eOrderCodePart) As String()
        Get
            ' For example, "RKA200A-100-4" with size "1200x900x1000" gives RKA, 200, A, 100, 4,
            ' 1200, 900, 1000. The last token "4" is not all letters, so it stays whole.
            Dim result As New List(Of String)
            Dim sPart As String = If(Part(n), String.Empty)
            Select Case n
                Case eOrderCodePart.Serie
                    Dim tokens() As String = sPart.Split("-"c)
                    Dim sSerie As String = Serie
                    result.Add(sSerie)
                    ' Any characters after the series name in the first token are split into the
                    ' leading digits (thickness) and the remaining suffix (the RKA type letter).
                    Dim rest As String = tokens(0).Substring(Math.Min(sSerie.Length, tokens(0).Length))
                    Dim digits As New String(rest.TakeWhile(Function(c) Char.IsDigit(c)).ToArray())
                    result.Add(digits)
                    If rest.Length > digits.Length Then result.Add(rest.Substring(digits.Length))
                    For i = 1 To tokens.GetUpperBound(0)
                        ' Only a last token made entirely of letters is split into one position
                        ' per letter, so "PL" becomes P and L. Circular series keep it whole.
                        If AttenuatorCategory <> AttenuatorCategory.Circular AndAlso i = tokens.GetUpperBound(0) AndAlso tokens(i).Length > 0 AndAlso tokens(i).All(Function(c) Char.IsLetter(c)) Then
                            result.AddRange(tokens(i).Select(Function(c) c.ToString()))
                        Else
                            result.Add(tokens(i))
                        End If
                    Next
                    If AttenuatorCategory <> AttenuatorCategory.Circular Then result.AddRange(If(Part(eOrderCodePart.Size), String.Empty).Split("x"c))
                Case eOrderCodePart.Size
                    result.AddRange(sPart.Split("x"c))
                Case Else
                    result.AddRange(sPart.Split("-"c))
            End Select
            While result.Count < 8
                result.Add(String.Empty)
            End While
            Return result.ToArray()
        End Get
        Set(values As String())
            ' Position 0 holds the series name and is dropped, and null values become empty.
            Dim v = values.Skip(1).Select(Function(x) If(x, String.Empty)).ToList()
            Select Case n
                Case eOrderCodePart.Serie
                    ' Circular codes are written back as the series followed by all values with no
                    ' separators. The empty padding positions add nothing.
                    If AttenuatorCategory = AttenuatorCategory.Circular Then
                        Part(n) = Serie & String.Concat(v)
                        Return
                    End If
                    ' The last three values are taken as the sizes. For example, v = 200, 100, 4,
                    ' P, L, 1200, 900, 1000 gives "MSA200-100-4-PL" and "1200x900x1000". Two Part
                    ' writes follow, each rebuilding _PreviousOrdercode.
                    Dim sizes = v.Skip(v.Count - 3).ToArray()
                    Dim body = v.Take(v.Count - 3).ToList()
                    Dim head As String = Serie & body(0)
                    If Serie = "RKA" Then head &= body(1) : body.RemoveAt(1)
                    Dim letters As String = String.Concat(body.Skip(3))
                    Part(n) = head & "-" & body(1) & "-" & body(2) & If(letters.Length > 0, "-" & letters, String.Empty)
                    Part(eOrderCodePart.Size) = String.Join("x", sizes)
                Case eOrderCodePart.Size
                    ' Empty values are dropped, so padding positions do not add empty segments.
                    Part(n) = String.Join("x", v.Where(Function(x) x.Length > 0))
                Case Else
                    Part(n) = String.Join("-", v.Where(Function(x) x.Length > 0))
            End Select
        End Set
    End Property

    ''' <summary>
    ''' One order code per part of a unit that is delivered split (see SplitSizePartsForSplitters):
    ''' width and splitters are shared out across the width parts, the height as PartSizesInHeight
    ''' gives it and the length evenly, the last part of each taking the remainder.
    ''' </summary>
    Public Function OrderCodesOfSplitProducts() As Tools.OrderCode.Ordercode()
        ' Pieces are produced width part by width part, then for each height in turn, then along
        ' the length. That gives width parts × heights × length parts codes in total.
        Dim parts() As Integer = SplitSizePartsForSplitters()
        Dim result As New List(Of Tools.OrderCode.Ordercode)
        If Not IsSplit Then
            result.Add(New SilencersOrderCode(ToStringUnmodified(), Me.PreviousOrdercode))
            Return result.ToArray()
        End If
        Dim totalWidth As Integer = CInt(Math.Round(Width))
        Dim totalLength As Integer = CInt(Math.Round(Length))
        Dim amount As Integer
        ' If the count is not a number, amount stays 0 and each piece keeps the unit's count.
        Integer.TryParse(SplitterAmount, amount)
        Dim heights() As Integer = PartSizesInHeight(CInt(Math.Round(Height)), parts(1))
        For iw = 0 To parts(0) - 1
            ' The width and splitter count are shared out across the width parts, with the
            ' remainder going to the last part. For example, 7 splitters in 2 parts gives 3 and 4.
            Dim w As Integer = SharePart(totalWidth, parts(0), iw)
            Dim a As Integer = SharePart(amount, parts(0), iw)
            For Each h In heights
                For il = 0 To parts(2) - 1
                    Dim l As Integer = SharePart(totalLength, parts(2), il)
                    Dim oc As New SilencersOrderCode(ToStringUnmodified(), Me.PreviousOrdercode)
                    If amount > 0 Then oc.SetSerieOption(oc.SlotWidthIndex + 1, a.ToString())
                    oc.SetSizeValue(0, w)
                    oc.SetSizeValue(1, h)
                    oc.SetSizeValue(2, l)
                    result.Add(oc)
                Next
            Next
        Next
        Return result.ToArray()
    End Function

    ''' <summary>
    ''' Splitters without casing are priced per splitter, which does not depend on the slot width
    ''' or the unit width: both are set to 0, the splitter count stays for the quantity.
    ''' </summary>
    Public Sub PrepareOrderCodeForPrice(oc As SilencersOrderCode)
        ' The code passed in is changed in place through Part, so its _PreviousOrdercode follows
        ' the change.
        If oc.AttenuatorType = AttenuatorType.AbsorptionSplitter Then
            oc.SetSerieOption(oc.SlotWidthIndex, "0")
            oc.SetSizeValue(0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Every index before the last gets total \ parts, and the last gets the rest. For example,
    ''' 2501 in 2 gives 1250 and 1251.
    ''' </summary>
    Private Shared Function SharePart(total As Integer, parts As Integer, index As Integer) As Integer
        If index < parts - 1 Then Return total \ parts
        Return total - (total \ parts) * (parts - 1)
    End Function

    Private Function SizeValue(index As Integer) As Double
        Dim sizes() As String = If(Part(eOrderCodePart.Size), String.Empty).Split("x"c)
        Dim value As Double
        ' Parsing uses the invariant culture. A missing entry, or one that does not parse such as
        ' "..." or an empty string, gives NaN.
        If index < 0 OrElse index > sizes.GetUpperBound(0) OrElse Not Double.TryParse(sizes(index), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, value) Then
            Return Double.NaN
        End If
        Return value
    End Function

    ''' <summary>
    ''' The value is rounded to a whole number. An index past the existing entries is ignored, so no
    ''' size entry is ever added.
    ''' </summary>
    Private Sub SetSizeValue(index As Integer, value As Double)
        Dim sizes() As String = If(Part(eOrderCodePart.Size), String.Empty).Split("x"c)
        If index > sizes.GetUpperBound(0) Then Return
        sizes(index) = CInt(Math.Round(value)).ToString(Globalization.CultureInfo.InvariantCulture)
        Part(eOrderCodePart.Size) = String.Join("x", sizes)
    End Sub

    ''' <summary>
    ''' Writes one "-"-separated value of the series part, counted as in PartOptions.
    ''' </summary>
    Private Sub SetSerieOption(index As Integer, value As String)
        Dim tokens() As String = If(Part(eOrderCodePart.Serie), String.Empty).Split("-"c)
        ' PartOptions positions map to "-" tokens by subtracting 1, because series and thickness
        ' share token 0. For RKA, 2 is subtracted, since the type letter also sits in token 0. So
        ' the MSA slot width at position 2 and the RKA slot width at position 3 both land in token
        ' 1.
        Dim iToken As Integer = index - If(Serie = "RKA", 2, 1)
        ' Token 0 (series and thickness) is never written here, and positions past the last token
        ' are ignored.
        If iToken < 1 OrElse iToken > tokens.GetUpperBound(0) Then Return
        tokens(iToken) = value
        Part(eOrderCodePart.Serie) = String.Join("-", tokens)
    End Sub

End Class
