' Parses, edits and rebuilds diffuser order codes: the base class holds the code as '/'-separated
' parts, the first a '-'-separated series with option segments and the next an 'x'-separated size
' list, and this class maps part kinds to positions (MapIndeces), reads them through Part and
' joins them again in BuildOrdercode. A code is built in one of three ways: from wizard option
' values patched onto a looked-up default code, from a complete code string, or from a code
' carried over with a previous code and volume flow. Serie normalises the first series segment,
' and many members branch on it. VSD35 and VSD50 keep a separate front extension,
' 'adjustment/length x active length x offset x offset/cover', which the front properties read and
' which BuildFrontOrdercode and UpdateFront rewrite after any change. CreateOptionsTable turns the
' parts into translated option rows, and DLQL blanking plates are counted in Accessories and split
' off as their own DLQL-AB code.
Imports CYSADEX.Core.Settings.Data
Imports CommonServiceLocator
Imports System.IO
Imports CYSADEX.Core
Imports System.Globalization
Imports CYSADEX.Data.Models
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Extensions
Imports Tools
Imports Tools.Interchange
Imports Tools.OrderCode
Imports Tools.Interchange.OrderCode
Imports System.Runtime.Serialization

''' <summary>
''' Marked for both binary and data-contract serialisation; in this class only the front extension
''' field carries DataMember, so it travels alongside whatever the base class serialises.
''' </summary>
<Serializable()>
<DataContract()>
Public Class AirDiffusersOrdercode
    Inherits Tools.OrderCode.Ordercode

    ''' <summary>
    ''' Front extension of VSD35, VSD50 and VSDfront codes, e.g. 'B/1050x1050x0x0/0': the adjustment
    ''' letter, then length, active length and two offsets joined by 'x', then 'AB' with a cover
    ''' sheet or '0'. The front properties split it by '/' and 'x' by position, so this
    ''' three-section layout must be kept.
    ''' </summary>
    <DataMember>
    Private _FrontOrdercodeExtension As String

    ''' <summary>
    ''' Only the base constructor runs, so no parts, accessories or front extension are set here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds a code from wizard option values: aValue(0) is the key of a default order code, and
    ''' the later entries are patched into that default according to the series it yields. Entries
    ''' are read by position, and only the ADD group checks the length, so callers must pass as many
    ''' values as the series branch reads (up to three).
    ''' </summary>
    Public Sub New(aValue As String())
        Dim sCurrentOrdercode As String = String.Empty

        Try
            ' Any failure of the lookup, including an index error when aValue is empty, is
            ' rethrown as an ArgumentException that carries the original as its inner exception.
            sCurrentOrdercode = Zalnero.GetLegacy_DefaultOrdercode(aValue(0)).DefaultOrdercode
        Catch ex As Exception
            ' Die Exception wird weitergereicht, statt '' zurückzuliefern und im Ergebnis dann Blödsinn zu haben;
            '      Das Problem liegt wahrscheinlich bei der Value aValue(0) ...
            Throw New ArgumentException("No default order code found for the first option.", NameOf(aValue), ex)
        End Try
        If String.IsNullOrEmpty(sCurrentOrdercode) Then
            Throw New ArgumentException("No default order code found for the first option.", NameOf(aValue))
        End If

        ' If the default lookup throws or returns no code, the constructor throws instead of splitting.
        SplitOrdercode(sCurrentOrdercode)

        ' Serie is read from the freshly split default, so the default code chooses the branch,
        ' not the text of aValue(0).
        Select Case Me.Serie  '*** Die Optionen 'aValue(0)' müssen immer Kürzel sein
            Case "XARTO"
                ' Every occurrence of 'Q4' in the default series part is replaced by aValue(1).
                Part(eOrderCodePart.Serie) = Part(eOrderCodePart.Serie).Replace("Q4", aValue(1)) '*** Default
            Case "AIRNAMIC"
                Part(eOrderCodePart.Sizes_Formats) = aValue(1)
                ' Select Case True takes the first true case. Sizes starting with '300' can only
                ' switch R to Q, and sizes starting with '400' only Q to R. The matching size case
                ' ends the select even when its inner If is false, so ('300x300', 'R') leaves the
                ' series unchanged. Other sizes switch either way by aValue(2).
                Select Case True
                    Case aValue(1).StartsWith("300")
                        If aValue(2) = "Q" Then
                            Part(eOrderCodePart.Serie) = Part(eOrderCodePart.Serie).Replace("-R", "-Q")
                        End If
                    Case aValue(1).StartsWith("400")
                        If aValue(2) = "R" Then
                            Part(eOrderCodePart.Serie) = Part(eOrderCodePart.Serie).Replace("-Q", "-R")
                        End If
                    Case aValue(2) = "R"
                        Part(eOrderCodePart.Serie) = Part(eOrderCodePart.Serie).Replace("-Q", "-R")
                    Case aValue(2) = "Q"
                        Part(eOrderCodePart.Serie) = Part(eOrderCodePart.Serie).Replace("-R", "-Q")
                End Select

            ' aValue(1) becomes the whole size part. A third value 'X' swaps the option group for
            ' '-X', e.g. DLQ '...-AK-M' becomes '...-X'. ADD, ADLR and DLQL ignore it.
            Case "ADD", "ADLR", "DLQ", "FD", "TDF", "TDV", "VDW", "DLQL"
                Part(eOrderCodePart.Sizes_Formats) = aValue(1)
                If aValue.Length > 2 AndAlso aValue(2) = "X" Then
                    Select Case Me.Serie
                        Case "DLQ"
                            Part(eOrderCodePart.Serie) = Part(eOrderCodePart.Serie).Replace("-AK-M", "-X")
                        Case "VDW", "FD", "TDF", "TDV"
                            Part(eOrderCodePart.Serie) = Part(eOrderCodePart.Serie).Replace("-H-M", "-X")
                    End Select
                End If

            Case "DCS"
                ' The second dash segment of the series is replaced by aValue(1) and the second
                ' size value by aValue(2). Both steps expect the default to have at least two
                ' segments and two sizes.
                Dim sOrdercodes As String() = Part(eOrderCodePart.Serie).Split("-"c)
                sOrdercodes(1) = aValue(1)
                Part(eOrderCodePart.Serie) = String.Join("-", sOrdercodes)

                sOrdercodes = Part(eOrderCodePart.Sizes_Formats).Split("x"c)
                sOrdercodes(1) = aValue(2) 'Zeilenzahl !
                Part(eOrderCodePart.Sizes_Formats) = String.Join("x", sOrdercodes)

            Case "RFD"
                ' 'D' writes 'D' as the third series segment. 'O' blanks that segment, which
                ' leaves '--' after the join, so 'RFD-a-c-b' becomes 'RFD-a--b' and then collapses
                ' to 'RFD-a-b'. Any other value keeps the default segment.
                Dim sOrdercodes As String() = Part(eOrderCodePart.Serie).Split("-"c)
                If aValue(1) = "D" Then
                    sOrdercodes(2) = aValue(1) 'Doppellage !
                End If
                If aValue(1) = "O" Then
                    sOrdercodes(2) = Nothing 'Einlage unterhalb ... 
                End If

                Part(eOrderCodePart.Serie) = String.Join("-", sOrdercodes).Replace("--", "-")
                Part(eOrderCodePart.Sizes_Formats) = aValue(2)

            Case "VSD15"
                ' VSD15 takes only an actuation value; its series and sizes stay as the default
                ' has them.
                Part(eOrderCodePart.Actuation) = aValue(1) 'Ansteuerung
            Case "VSD35", "VSD50"
                ' aValue(2) is the actuation and aValue(1) the count written as the second series
                ' segment. The front extension is reset to the full-length 'B' form for the
                ' series.
                Part(eOrderCodePart.Actuation) = aValue(2)
                Dim Sizes As String() = Part(eOrderCodePart.Serie).Split("-"c)
                Sizes(1) = aValue(1)
                Part(eOrderCodePart.Serie) = String.Join("-", Sizes)
                Sizes = Part(eOrderCodePart.Sizes_Formats).Split("x"c)
                Select Case Me.Serie
                    Case "VSD35"
                        FrontOrdercodeExtension = "B/1050x1050x0x0/0"
                        ' The second size value is picked from a fixed table by aValue(1), e.g.
                        ' VSD35 with '3' gets 158. Counts outside the table keep the default
                        ' value.
                        Select Case aValue(1)
                            Case "1"
                                Sizes(1) = "123"
                            Case "2"
                                Sizes(1) = "138"
                            Case "3"
                                Sizes(1) = "158"
                            Case "4"
                                Sizes(1) = "198"
                        End Select
                    Case "VSD50"
                        FrontOrdercodeExtension = "B/1200x1200x0x0/0"
                        Select Case aValue(1)
                            Case "1"
                                Sizes(1) = "123"
                            Case "2"
                                Sizes(1) = "158"
                        End Select
                End Select
                Part(eOrderCodePart.Sizes_Formats) = String.Join("x", Sizes)

            Case "DUK"
                ' aValue(1) replaces the second series segment. Then 'F' keeps only the first two
                ' segments, sizes '100' and '125' keep three, and any other size keeps all of
                ' them. For example, 'DUK-A-b-c' with 'F' gives 'DUK-F'.
                Dim Sizes As String() = Part(eOrderCodePart.Serie).Split("-"c)

                Sizes(1) = aValue(1)
                If aValue(1) = "F" Then
                    Part(eOrderCodePart.Serie) = String.Join("-", Sizes, 0, 2)
                Else
                    If aValue(2) = "100" Or aValue(2) = "125" Then
                        Part(eOrderCodePart.Serie) = String.Join("-", Sizes, 0, 3)
                    Else
                        Part(eOrderCodePart.Serie) = String.Join("-", Sizes)
                    End If
                End If
                Part(eOrderCodePart.Sizes_Formats) = aValue(2)

            ' FDE takes the default code unchanged.
            Case "FDE"

            Case "DLQL-AB"
                ' This is the shape TryGetSplitOrdercodes passes ({'DLQL-AB', count, sizes}): the
                ' plate count is appended to the series, e.g. '-2', and the sizes are copied from
                ' the main DLQL code.
                Part(eOrderCodePart.Serie) &= "-" & aValue(1)
                Part(eOrderCodePart.Sizes_Formats) = aValue(2)
        End Select
        ' Zubehör nicht im "aValue()" oder für DLQL zusätzlich auch im PartIndex 3
        '   -> ZB: DLQL-AB-x-MN, DLQL-AB-30x30
        If Me.Serie = "DLQL" Then
            ' A DLQL built from options starts with no blanking plates. The 'DLQL-AB' key must
            ' exist, because Query and CreateOptionsTable read it without checking.
            Me.Accessories = New Dictionary(Of String, Integer)
            Me.Accessories.Add("DLQL-AB", 0)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds a code from a complete code string, with a new previous code and volume flow;
    ''' CreateNewOrderCode uses it. No base constructor is named, so the parameterless base
    ''' constructor runs first and the string is split here.
    ''' </summary>
    Public Sub New(Value As String, PreviousOrdercode As String, VolumeFlow As Double, Optional oAccessories As Dictionary(Of String, Integer) = Nothing)
        Me._VolumeFlow = VolumeFlow

        ' The previous code is replaced right after splitting by the standard form of the new
        ' parts, so after construction it equals this code rebuilt.
        Me._PreviousOrdercode = PreviousOrdercode
        SplitOrdercode(Value)
        Me._PreviousOrdercode = BuildOrdercode(eFormatOptions.Standard)

        If Me.Serie = "DLQL" Then
            Me.Accessories = New Dictionary(Of String, Integer)
            ' A passed dictionary must contain 'DLQL-AB', otherwise the lookup throws
            ' KeyNotFoundException. Only that count is copied into a new dictionary.
            If oAccessories IsNot Nothing Then
                Me.Accessories.Add("DLQL-AB", oAccessories("DLQL-AB"))
            Else
                Me.Accessories.Add("DLQL-AB", 0)
            End If
        End If

        Select Case Me.Serie
            Case "VSD35"
                ' Parts beyond the ActiveLength position are taken as the front extension that the
                ' Standard format appends. Because that extension holds two '/', it splits into
                ' three parts; they are joined back with '/' and the array is cut to end at
                ' ActiveLength. Without such parts, the full-length 'B' extension of the series is
                ' used.
                If Me.__Part.Length - 1 > Me.IndexFromPart(eOrderCodePart.ActiveLength) Then
                    Me.FrontOrdercodeExtension = String.Join("/", Me.__Part, Me.IndexFromPart(eOrderCodePart.ActiveLength) + 1, 3)
                    ReDim Preserve Me.__Part(Me.IndexFromPart(eOrderCodePart.ActiveLength))
                Else
                    Me.FrontOrdercodeExtension = "B/1050x1050x0x0/0"
                End If
            Case "VSD50"
                If Me.__Part.Length - 1 > Me.IndexFromPart(eOrderCodePart.ActiveLength) Then
                    Me.FrontOrdercodeExtension = String.Join("/", Me.__Part, Me.IndexFromPart(eOrderCodePart.ActiveLength) + 1, 3)
                    ReDim Preserve Me.__Part(Me.IndexFromPart(eOrderCodePart.ActiveLength))
                Else
                    Me.FrontOrdercodeExtension = "B/1200x1200x0x0/0"
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The base class parses the complete code. Then DLQL gets an empty accessory entry, and
    ''' VSD35/50 get the default front extension with adjustment 'B' and zero offsets.
    ''' </summary>
    Public Sub New(Value As String)
        MyBase.New(Value)
        If Me.Serie = "DLQL" Then
            Me.Accessories = New Dictionary(Of String, Integer)
            Me.Accessories.Add("DLQL-AB", 0)
        Else
            Select Case Me.Serie
                Case "VSD35"
                    Me.FrontOrdercodeExtension = "B/1050x1050x0x0/0"
                Case "VSD50"
                    Me.FrontOrdercodeExtension = "B/1200x1200x0x0/0"
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Reads the first size value as the length, but only for the listed product types. KS and SB
    ''' series also split on '-', e.g. '1000-2' gives 1000. For any other product type no Return
    ''' runs, so the property yields 0. The text is converted to Double implicitly, so a non-numeric
    ''' first size throws.
    ''' </summary>
    Public Overrides ReadOnly Property Length As Double
        Get
            Select Case OrdercodeHelper.DiffuserType(Me.Serie)
                Case eProductGroupType.DoorInductionUnitSystemIV, eProductGroupType.MixingBoxSystemIV, eProductGroupType.SlotDiffusers, eProductGroupType.VentilationModuleSystemIV, eProductGroupType.OpposedBladeActionVolumeControlDampers, eProductGroupType.VentilationUnitSystemIV
                    Select Case True
                        Case Serie.StartsWith("KS"), Serie.StartsWith("SB")
                            Return Part(eOrderCodePart.Sizes_Formats).Split("-"c, "x"c).GetValue(0)
                        Case Else
                            Return Part(eOrderCodePart.Sizes_Formats).Split("x"c).GetValue(0)
                    End Select
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Setting this alone does not touch the part array. BuildOrdercode and the Part getter read it
    ''' only for slot diffusers whose adjustment is not 'B'.
    ''' </summary>
    Public Property FrontOrdercodeExtension As String
        Get
            Return _FrontOrdercodeExtension
        End Get
        Set(value As String)
            _FrontOrdercodeExtension = value
        End Set
    End Property

    ''' <summary>
    ''' Gives the full Length for most series, the second size value for VSDfront, and for VSD35/50
    ''' the second 'x' value of the extension, e.g. 1050 from 'C/1200x1050x75x75/AB'. The setter
    ''' rebuilds the extension with every other value taken from the current state. UpdateFront may
    ''' then correct it, e.g. a value above Length is replaced by a standard size.
    ''' </summary>
    Public Property ActiveLength As Double
        Get
            Dim dL As Double = Me.Length
            Select Case Me.Serie
                Case "VSDfront"
                    dL = Part(eOrderCodePart.Sizes_Formats).Split("x"c).GetValue(1)
                Case "VSD35", "VSD50"
                    dL = Me.FrontOrdercodeExtension.Split("/"c)(1).Split("x"c)(1)
            End Select
            Return dL
        End Get
        Set(value As Double)
            Me.BuildFrontOrdercode(Me.Adjustment, Me.Length, value, Me.FrontOffsetX, Me.FrontOffsetY, Me.WithCoverSheet)
            Me.UpdateFront()
        End Set
    End Property

    ''' <summary>
    ''' For VSDfront this is the second series segment, which BuildFrontOrdercode writes as
    ''' 'VSDfront-&lt;letter&gt;'. For VSD35/50 it is the first section of the extension, or 'B'
    ''' when there is none; other series get an empty string. The setter goes through UpdateFront,
    ''' which turns a 'B' with a shorter active length into 'C' and a full active length back into
    ''' 'B'.
    ''' </summary>
    Public Property Adjustment As String
        Get
            Dim Adjust As String = String.Empty
            Select Case Me.Serie
                Case "VSDfront"
                    Adjust = Part(eOrderCodePart.Serie).Split("-").GetValue(1).ToString
                Case "VSD35", "VSD50"
                    If String.IsNullOrEmpty(Me.FrontOrdercodeExtension) Then
                        Adjust = "B"
                    Else
                        Adjust = Me.FrontOrdercodeExtension.Split("/"c)(0)
                    End If
            End Select
            Return Adjust
        End Get
        Set(value As String)
            Me.BuildFrontOrdercode(value, Me.Length, Me.ActiveLength, Me.FrontOffsetX, Me.FrontOffsetY, Me.WithCoverSheet)
            Me.UpdateFront()
        End Set
    End Property

    ''' <summary>
    ''' True when the cover part (VSDfront) or the third extension section (VSD35/50) equals 'AB';
    ''' false for other series. UpdateFront clears it whenever the active length equals the full
    ''' length.
    ''' </summary>
    Public Property WithCoverSheet As Boolean
        Get
            Dim NotCover As Boolean = False
            Select Case Me.Serie
                Case "VSDfront"
                    NotCover = Part(eOrderCodePart.CoverSheet) = "AB"
                Case "VSD35", "VSD50"
                    NotCover = Me.FrontOrdercodeExtension.Split("/"c)(2) = "AB" 'With sheet
            End Select
            Return NotCover
        End Get
        Set(value As Boolean)
            Me.BuildFrontOrdercode(Me.Adjustment, Me.Length, Me.ActiveLength, Me.FrontOffsetX, Me.FrontOffsetY, value)
            Me.UpdateFront()
        End Set
    End Property

    ''' <summary>
    ''' Returns the third size value for VSDfront and the third 'x' value of the extension's middle
    ''' section for VSD35/50, otherwise 0. The setter changes only this offset before UpdateFront
    ''' re-derives the front.
    ''' </summary>
    Public Property FrontOffsetX As Double
        Get
            Dim VsdX As Double = 0.0
            Select Case Me.Serie
                Case "VSDfront"
                    VsdX = Part(eOrderCodePart.Sizes_Formats).Split("x"c).GetValue(2)
                Case "VSD35", "VSD50"
                    VsdX = Me.FrontOrdercodeExtension.Split("/"c)(1).Split("x"c)(2)
            End Select
            Return VsdX
        End Get
        Set(value As Double)
            Me.BuildFrontOrdercode(Me.Adjustment, Me.Length, Me.ActiveLength, value, Me.FrontOffsetY, Me.WithCoverSheet)
            Me.UpdateFront()
        End Set
    End Property

    ''' <summary>
    ''' Returns the fourth value of the same lists, or 0; the setter changes only this offset before
    ''' UpdateFront.
    ''' </summary>
    Public Property FrontOffsetY As Double
        Get
            Dim VsdY As Double = 0.0
            Select Case Me.Serie
                Case "VSDfront"
                    VsdY = Part(eOrderCodePart.Sizes_Formats).Split("x"c).GetValue(3)
                Case "VSD35", "VSD50"
                    VsdY = Me.FrontOrdercodeExtension.Split("/"c)(1).Split("x"c)(3)
            End Select
            Return VsdY
        End Get
        Set(value As Double)
            Me.BuildFrontOrdercode(Me.Adjustment, Me.Length, Me.ActiveLength, Me.FrontOffsetX, value, Me.WithCoverSheet)
            Me.UpdateFront()
        End Set
    End Property

    ''' <summary>
    ''' MyBase calls the base implementation directly, so this shows the base class series, not the
    ''' normalised Serie of this class.
    ''' </summary>
    Public Overrides ReadOnly Property DisplaySerie As String
        Get
            Return MyBase.Serie
        End Get
    End Property

    ''' <summary>
    ''' Returns a German material text chosen by series. VSD slots take it from the aligned colour:
    ''' a RAL code is returned as it stands, an 'E6-' code gives aluminium, and anything else gives
    ''' galvanised sheet. Series not listed get an empty string.
    ''' </summary>
    Public Overrides ReadOnly Property Material As String
        Get
            Dim sMaterial As String = String.Empty
            Select Case Me.Serie
                Case "ADD", "DCS", "FD", "FDE", "RFD", "TDF", "TDV", "VD", "VDL", "VDW"
                    sMaterial = "sendzimir verzinktes Stahlblech"

                Case "ADLR", "DLQ", "DLQL", "VDR"
                    sMaterial = "sendzimir verzinktes Stahlblech"

                Case "KS" 'Schlitzdurchlaß
                    sMaterial = "PVC hart"

                Case "ASL", "AT", "VAT", "AH", "AF", "AWT", "SL", "TR", "TRS", "TRS-K", "TRS-R"
                    sMaterial = "sendzimir verzinktes Stahlblech"

                Case "DUK"
                    sMaterial = "sendzimir verzinktes Stahlblech"

                Case "VSD15", "VSD35", "VSD50"
                    Select Case True
                        Case Part(eOrderCodePart.AlignedColor).StartsWith("RAL")
                            sMaterial = Part(eOrderCodePart.AlignedColor)
                        Case Part(eOrderCodePart.AlignedColor).StartsWith("E6-")
                            sMaterial = "Aluminium"
                        Case Else
                            sMaterial = "sendzimir verzinktes Stahlblech"
                    End Select
            End Select

            Return sMaterial
        End Get

    End Property

    Public Overrides ReadOnly Property ProductGroupName As String
        Get
            Return "AirDiffuser"
        End Get
    End Property

    ''' <summary>
    ''' The type comes from OrdercodeHelper.DiffuserType on the normalised series. Length,
    ''' BuildOrdercode, Part and the data keys branch on it.
    ''' </summary>
    Public Overrides ReadOnly Property ProductType As eProductGroupType
        Get
            Return OrdercodeHelper.DiffuserType(Me.Serie)
        End Get
    End Property

    ''' <summary>
    ''' Answers whether an option is present in one part of the code. For the series part the option
    ''' is looked up among the '-' segments, with rules per series; a leading '!' asks for absence
    ''' in the VDL, DLQL and default branches. Comparisons are exact, so 'A' does not match an 'AR'
    ''' segment.
    ''' </summary>
    Default Public Overrides ReadOnly Property Query(sOption As String, Optional oPart As eOrderCodePart = eOrderCodePart.Serie) As Boolean
        Get
            Dim bResult As Boolean
            Dim aParts As Array
            Select Case oPart
                Case eOrderCodePart.Serie
                    aParts = Part(eOrderCodePart.Serie).Split("-"c)
                    Select Case True
                        Case Me.Serie = "ADLR"
                            Select Case sOption
                                Case "A"
                                    ' ADLR has no R segment: 'R' is reported whenever no 'Q'
                                    ' segment exists, e.g. 'ADLR-A-M' answers true for 'R' and
                                    ' false for 'Q'.
                                    bResult = Array.IndexOf(aParts, "A", 0) > -1
                                Case "C"
                                    bResult = Array.IndexOf(aParts, "C", 0) > -1
                                Case "AR"
                                    bResult = Array.IndexOf(aParts, "AR", 0) > -1
                                Case "R"
                                    bResult = Array.IndexOf(aParts, "Q", 0) = -1
                                Case "Q"
                                    bResult = Array.IndexOf(aParts, "Q", 0) > -1
                                Case "AV"
                                    bResult = Array.IndexOf(aParts, "AV", 0) > -1
                                Case "AH"
                                    bResult = Array.IndexOf(aParts, "AH", 0) > -1
                                Case "ZV"
                                    bResult = Array.IndexOf(aParts, "ZV", 0) > -1
                                Case "ZH"
                                    bResult = Array.IndexOf(aParts, "ZH", 0) > -1
                                Case "X"
                                    bResult = Array.IndexOf(aParts, "X", 0) > -1
                                Case "M"
                                    bResult = Array.IndexOf(aParts, "M", 0) > -1
                                Case "MN"
                                    bResult = Array.IndexOf(aParts, "MN", 0) > -1
                            End Select
                        Case Me.Serie = "DCS"
                            Select Case sOption
                                Case "C", "P", "N"
                                    bResult = Array.IndexOf(aParts, sOption, 0) > -1
                                ' DCS, FDE, DLQ and DLQL (without '!') answer 'Q' true whatever
                                ' the code holds, and DLQ answers 'R' false.
                                Case "Q"
                                    bResult = True
                                Case "V", "H"
                                    bResult = Array.IndexOf(aParts, sOption, 0) > -1
                                Case "A", "AK", "K", "US"
                                    bResult = Array.IndexOf(aParts, sOption, 0) > -1
                            End Select
                        Case Me.Serie = "FDE"
                            Select Case sOption
                                Case "Q"
                                    bResult = True
                                Case Else
                                    bResult = Array.IndexOf(aParts, sOption, 0) > -1
                            End Select
                        ' For VDW an option containing 'x' is a whole size and must equal the full
                        ' size part, e.g. '600x300' matches only that exact size.
                        Case Me.Serie = "VDW" And sOption.IndexOf("x"c) > -1
                            bResult = sOption = Part(eOrderCodePart.Sizes_Formats)
                        Case Me.Serie = "DUK"
                            Select Case sOption
                                Case "100", "125"
                                    bResult = Part(eOrderCodePart.Sizes_Formats).Split("x"c)(0) = sOption
                                Case Else
                                    bResult = Array.IndexOf(aParts, sOption, 0) > -1
                            End Select
                        Case Me.Serie = "VDL"
                            Select Case sOption
                                Case "F"
                                    ' 'F' on VDL means that neither a 'V' nor an 'H' segment is
                                    ' present.
                                    bResult = Array.IndexOf(aParts, "V", 0) = -1 And Array.IndexOf(aParts, "H", 0) = -1
                                Case Else
                                    If sOption(0) = "!"c Then
                                        sOption = sOption.TrimStart("!"c)
                                        bResult = Array.IndexOf(aParts, sOption, 0) = -1
                                    Else
                                        bResult = Array.IndexOf(aParts, sOption, 0) > -1
                                    End If
                            End Select
                        Case Me.Serie = "DLQ"
                            Select Case sOption
                                Case "R"
                                    bResult = False
                                Case "Q"
                                    bResult = True
                                Case "A", "AR", "AG", "C"
                                    bResult = Array.IndexOf(aParts, sOption, 0) > -1
                                Case "M", "L"
                                    ' 'M' and 'L' count as present once 'X' is, since the options
                                    ' constructor replaces '-AK-M' by '-X' for DLQ; e.g. 'DLQ-X'
                                    ' answers 'M' true.
                                    If Array.IndexOf(aParts, "X", 0) > -1 Then
                                        bResult = True
                                    Else
                                        bResult = Array.IndexOf(aParts, sOption, 0) > -1
                                    End If
                                Case "MN", "AK", "X"
                                    bResult = Array.IndexOf(aParts, sOption, 0) > -1
                                Case "DLQ", "ADLQ"
                                    bResult = Array.IndexOf(aParts, sOption, 0) > -1
                                Case Else
                                    bResult = False
                            End Select
                        Case Me.Serie = "DLQL"
                            If sOption(0) = "!"c Then
                                sOption = sOption.TrimStart("!"c)
                                Select Case sOption
                                    ' '!Q' is always false for DLQL, which matches 'Q' being
                                    ' always true.
                                    Case "Q"
                                        bResult = False
                                    Case Else
                                        bResult = Array.IndexOf(aParts, sOption, 0) = -1
                                End Select
                            Else
                                Select Case sOption
                                    Case "Q"
                                        bResult = True
                                    Case Else
                                        bResult = Array.IndexOf(aParts, sOption, 0) > -1
                                End Select
                            End If
                        Case Me.Serie = "AIRNAMIC"
                            ' AIRNAMIC answers 'M' true for every code.
                            If sOption = "M" Then
                                bResult = True
                            Else
                                bResult = Array.IndexOf(aParts, sOption, 0) > -1
                            End If
                        Case Else
                            ' In the default branch, 'M' and 'L' are tied to 'X' as for DLQ. Exit
                            ' Select leaves the Select Case True, so the final IndexOf line is
                            ' skipped. For example, 'FD-X' answers 'M' true and '!M' false.
                            If sOption(0) = "!"c Then
                                sOption = sOption.TrimStart("!"c)
                                If sOption = "M" OrElse sOption = "L" Then
                                    If Array.IndexOf(aParts, "X", 0) > -1 Then
                                        bResult = False
                                        Exit Select
                                    End If
                                End If
                                bResult = Array.IndexOf(aParts, sOption, 0) = -1
                            Else
                                If sOption = "M" OrElse sOption = "L" Then
                                    If Array.IndexOf(aParts, "X", 0) > -1 Then
                                        bResult = True
                                        Exit Select
                                    End If
                                End If
                                bResult = Array.IndexOf(aParts, sOption, 0) > -1
                            End If
                    End Select
                Case eOrderCodePart.Sizes_Formats
                    Select Case True
                        ' For these series, a plain number or text with 'x' is looked up among the
                        ' size values, e.g. '300' matches '600x300'. Any other text is an
                        ' expression: ReplaceQueryAndRangeParameters fills its placeholders before
                        ' NCalc evaluates it. If evaluation or conversion throws, the answer stays
                        ' False.
                        Case Array.IndexOf(New String() {"ASL", "AT", "VAT", "AH", "AF", "AWT", "SL", "TR", "TRS", "DLQL", "VSDfront"}, Me.Serie) > -1
                            If VBLang.IsNumeric(sOption) OrElse sOption.Contains("x") Then
                                bResult = Array.IndexOf(Part(eOrderCodePart.Sizes_Formats).Split("x"c), sOption) > -1
                            Else
                                Dim sExpression As String = String.Empty
                                Dim oExpression As NCalc.Expression = Nothing
                                sExpression = Me.ReplaceQueryAndRangeParameters(sOption)
                                oExpression = New NCalc.Expression(sExpression)
                                Try
                                    bResult = CBool(oExpression.Evaluate())
                                Catch ex As Exception
                                End Try
                            End If
                        Case Me.Serie = "DUK"
                            ' DUK compares only the first size value.
                            bResult = Part(eOrderCodePart.Sizes_Formats).Split("x"c)(0) = sOption
                        Case Else
                            ' Otherwise, text with 'x' must equal the whole size part. A single
                            ' value is looked up in the part at raw position 1 split on 'x', not
                            ' through the index map.
                            If sOption.IndexOf("x") > -1 Then
                                bResult = sOption = Part(eOrderCodePart.Sizes_Formats)
                            Else
                                bResult = Array.IndexOf(__Part(1).Split("x"c), sOption, 0) > -1
                            End If
                    End Select
                Case eOrderCodePart.CoverSheet
                    bResult = Part(eOrderCodePart.CoverSheet) = sOption
                Case eOrderCodePart.Accessories
                    Select Case Me.Serie
                        Case "DLQL"
                            ' For DLQL the option is a blanking plate count compared with the
                            ' accessory entry; CInt throws for non-numeric text.
                            bResult = Me.Accessories("DLQL-AB") = CInt(sOption)
                        Case Else
                            bResult = Part(eOrderCodePart.Accessories) = sOption
                    End Select
                Case eOrderCodePart.ColorIdentificationNumber
                    bResult = Part(eOrderCodePart.ColorIdentificationNumber) = sOption
                Case eOrderCodePart.Actuation
                    Select Case sOption
                        Case "EH"
                            ' 'EH' covers both actuations 'HL' and 'HR'.
                            bResult = Part(eOrderCodePart.Actuation) = "HL" Or Part(eOrderCodePart.Actuation) = "HR"
                        Case Else
                            bResult = Part(eOrderCodePart.Actuation) = sOption
                    End Select
                Case eOrderCodePart.ActiveLength
                    Select Case True
                        Case Me.Serie = "VDW"
                            bResult = Part(eOrderCodePart.Accessories) = sOption
                        Case Me.Serie.StartsWith("VSD")
                            ' On VSD series only 'WW' and '0' are recognised for this part; any
                            ' other option answers False.
                            Select Case sOption
                                Case "WW"
                                    bResult = Part(eOrderCodePart.ActiveLength) = "WW"
                                Case "0"
                                    bResult = Part(eOrderCodePart.ActiveLength) = "0"
                            End Select
                    End Select
                Case eOrderCodePart.AlignedColor
                    bResult = Part(eOrderCodePart.AlignedColor) = sOption
                Case eOrderCodePart.b19_Rather_Optional
                    ' This part is queried only through expressions, by the same NCalc route as
                    ' the sizes, and stays False on any exception.
                    Dim sExpression As String = String.Empty
                    Dim oExpression As NCalc.Expression = Nothing
                    sExpression = Me.ReplaceQueryAndRangeParameters(sOption)
                    oExpression = New NCalc.Expression(sExpression)
                    Try
                        bResult = CBool(oExpression.Evaluate())
                    Catch ex As Exception
                    End Try
            End Select
            Return bResult
        End Get
    End Property

    ''' <summary>
    ''' Height is the second size value, e.g. 300 from '600x300', or NaN when the size part has no
    ''' 'x'; the implicit conversion throws on non-numeric text. The setter always throws, so height
    ''' can only change through the size part.
    ''' </summary>
    Public Overrides Property Height As Double
        Get
            Dim dHeight As Double
            If Part(eOrderCodePart.Sizes_Formats).IndexOf("x") > -1 Then
                dHeight = Part(eOrderCodePart.Sizes_Formats).Split("x"c).GetValue(1)
            Else
                dHeight = Double.NaN
            End If
            Return dHeight
        End Get
        Set(value As Double)
            Throw New InvalidDataException()
        End Set
    End Property

    ''' <summary>
    ''' DUK codes belong to the 'JetNozzles' plug-in and every other series to 'AirDiffusers'.
    ''' </summary>
    Public Overrides ReadOnly Property PlugInName As String
        Get
            Dim sName As String
            Select Case Me.Serie
                Case "DUK"
                    sName = "JetNozzles"
                Case Else
                    sName = "AirDiffusers"
            End Select
            Return sName
        End Get
    End Property

    ''' <summary>
    ''' Puts spaces around the separators, e.g. '600x300' becomes '600 x 300'. Every lowercase 'x'
    ''' is spaced, including any in translated words.
    ''' </summary>
    Public Overrides ReadOnly Property PrettyString As String
        Get
            Return Me.ToString(eFormatOptions.Translated, True, Nothing).Replace("/", " / ").Replace("x", " x ")
        End Get
    End Property

    ''' <summary>
    ''' Normalises the first series segment: 'ADLQ' becomes 'DLQ', 'DLR' becomes 'ADLR' and the five
    ''' ADT variants become 'ADT'. DLQ, DLQL, DLK and TRS keep a marker from their second segment,
    ''' e.g. 'TRS-K12' gives 'TRS-K' and 'DLQL-AB-2' gives 'DLQL-AB'. It reads _Part(0) directly
    ''' rather than through Part, because MapIndeces needs Serie to build the index that Part relies
    ''' on.
    ''' </summary>
    Public Overrides ReadOnly Property Serie As String
        Get
            Dim sSerie As String = String.Empty
            Dim aSerie As String() = New String(MyBase._Part(0).Split("-"c).GetUpperBound(0)) {}
            Array.Copy(MyBase._Part(0).Split("-"c), aSerie, aSerie.GetUpperBound(0) + 1)
            sSerie = aSerie(0)
            Select Case aSerie(0)
                Case "ADLQ"
                    sSerie = "DLQ"
                Case "DLQ"
                    If aSerie.Length > 1 AndAlso aSerie(1) = "AZ" Then
                        sSerie &= "-AZ"
                    End If
                Case "DLQL"
                    If aSerie.Length > 1 AndAlso aSerie(1) = "AB" Then
                        sSerie &= "-AB"
                    End If
                Case "DLK"
                    If aSerie.Length > 1 AndAlso aSerie(1) = "Fb" Then
                        sSerie &= "-Fb"
                    End If
                Case "DLR"
                    sSerie = "ADLR"
                Case "TRS"
                    If aSerie.Length > 1 AndAlso aSerie(1)(0) = "R"c Then
                        sSerie &= "-R"
                    End If
                    If aSerie.Length > 1 AndAlso aSerie(1)(0) = "K"c Then
                        sSerie &= "-K"
                    End If
                Case "ADTA", "ADTM", "ADTT", "ADTF", "ADTS"
                    sSerie = "ADT"
            End Select
            Return sSerie
        End Get
    End Property

    ''' <summary>
    ''' Key prefix for maximum-length data. Series part 'VSD35-2-...' gives 'S-VSD-35-2-S-', and VD
    ''' with sizes '600x600' gives 'VD-600x600-'. Series not listed give an empty string.
    ''' </summary>
    Public ReadOnly Property LMaxKey As String
        Get
            Dim sKey As String = String.Empty
            Select Case Me.Serie
                Case "VSD15"
                    sKey = "S-VSD-15-S-"
                Case "VSD35"
                    sKey = String.Format("S-VSD-35-{0}-S-", MyBase._Part(0).Split("-"c)(1))
                Case "VSD50"
                    sKey = String.Format("S-VSD-50-{0}-S-", MyBase._Part(0).Split("-"c)(1))
                Case "VD"
                    sKey = Me.Serie & "-" & Part(eOrderCodePart.Sizes_Formats) & "-"
                Case "VDR"
                    sKey = Me.Serie & "-" & Part(eOrderCodePart.Sizes_Formats) & "-"
                Case "VDL"
                    sKey = Me.Serie & "-" & Part(eOrderCodePart.Sizes_Formats) & "-"
            End Select
            Return sKey
        End Get
    End Property

    ''' <summary>
    ''' Works like Serie, but reads the index-mapped series part and adds an RFD suffix: '-D' when
    ''' the third segment is 'D', else '-O', matching the options constructor. ADT variants are not
    ''' collapsed. The RFD, DLQ, DLQL, DLK and TRS branches expect the segments they index to exist.
    ''' </summary>
    Public ReadOnly Property Serie2 As String
        Get
            Dim sSerie As String = String.Empty
            Dim aSerie As String() = New String(Part(eOrderCodePart.Serie).Split("-"c).GetUpperBound(0)) {}
            Array.Copy(Part(eOrderCodePart.Serie).Split("-"c), aSerie, aSerie.GetUpperBound(0) + 1)
            sSerie = aSerie(0)
            Select Case aSerie(0)
                Case "RFD"
                    If aSerie(2) = "D" Then
                        sSerie &= "-D"
                    Else
                        sSerie &= "-O"
                    End If
                Case "ADLQ"
                    sSerie = "DLQ"
                Case "DLQ"
                    If aSerie(1) = "AZ" Then
                        sSerie &= "-AZ"
                    End If
                Case "DLQL"
                    If aSerie(1) = "AB" Then
                        sSerie &= "-AB"
                    End If
                Case "DLK"
                    If aSerie(1) = "Fb" Then
                        sSerie &= "-Fb"
                    End If
                Case "DLR"
                    sSerie = "ADLR"
                Case "TRS"
                    If aSerie(1)(0) = "R"c Then
                        sSerie &= "-R"
                    End If
                    If aSerie(1)(0) = "K"c Then
                        sSerie &= "-K"
                    End If
            End Select
            Return sSerie
        End Get
    End Property

    ''' <summary>
    ''' Slot diffusers report the fixed colour 'RAL 9005'; other types use the base value.
    ''' </summary>
    Public Overrides ReadOnly Property VDI110_Farbe2 As String
        Get
            Dim sColor As String
            Select Case Me.ProductType
                Case eProductGroupType.SlotDiffusers
                    sColor = "RAL 9005"
                Case Else
                    sColor = MyBase.VDI110_Farbe2
            End Select
            Return sColor
        End Get
    End Property

    ''' <summary>
    ''' German type names exist only for FD and VSD15; every other series gets an empty string.
    ''' </summary>
    Public ReadOnly Property VDIDiffusertype As String
        Get
            Dim sType As String = String.Empty
            Select Case Me.Serie
                Case "FD"
                    sType = "Deckenluftdurchlaß"
                Case "VSD15"
                    sType = "Schlitzluftdurchlaß"
            End Select
            Return sType
        End Get
    End Property

    ''' <summary>
    ''' Builds the option description table. For each order code part, the option rows defined for
    ''' the series are matched against the current code, and each row adds at most one DataRow. The
    ''' columns hold title, matched code text, description and the part number; titles and texts go
    ''' through the translating service.
    ''' </summary>
    Public Overrides Function CreateOptionsTable(Optional isShortVersion As Boolean = False, Optional isForReport As Boolean = False) As DataTable
        Dim oSettings As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim oZalnero As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim dt As New DataTable("OCOptionsTable")

        With dt.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With

        'iTranslator (nur der erste Treffer wird angezeigt), die Abfolge der Elemente ist ausschlaggebend ...
        Dim bNext As Boolean
        ' Enum order sets the order of rows in the table, and within a part the order of the
        ' legacy rows does.
        For Each s As eOrderCodePart In [Enum].GetValues(GetType(eOrderCodePart))
            Dim aLegacy() As OrdercodeOptionsLegacy = Tools.Zalnero.GetOrdercodeOptions(Me.Serie, s).ToArray
            If aLegacy.Length < 1 Then Continue For

            Dim aShortPart As String()

            ' Sizes are compared one value at a time, while VDW keeps its size part whole (split
            ' only on '-'). VSDfront compares against the whole code split on '-', '/' and 'x', so
            ' its front values line up with row positions.
            If s = eOrderCodePart.Sizes_Formats And Not Me.Serie.Contains("VDW") Then
                aShortPart = Me.Part(s).Split("x"c)
            ElseIf Me.Serie = "VSDfront" Then ' Diese Rechnung auf das Gesamtprodukt übertragen ...
                aShortPart = Me.ToString.Split("-"c, "/"c, "x"c)
            Else
                aShortPart = Me.Part(s).Split("-"c)
            End If

            For i As Integer = 0 To aLegacy.GetUpperBound(0)
                ' Appending String.Empty turns a Nothing column into an empty string, so Split
                ' returns at least one element.
                Dim aValue As String() = (aLegacy(i).Options & String.Empty).Split(";"c)
                Dim aTranslater As String() = GetOptionsText(aLegacy, i, s)
                Dim aRestriction As String() = (aLegacy(i).Restriction & String.Empty).Split(";"c)
                Dim sRestrictionPart As String = aLegacy(i).RestrictionPart & String.Empty

                bNext = False
                For x As Integer = 0 To aShortPart.GetUpperBound(0)
                    For y As Integer = 0 To aValue.GetUpperBound(0)
                        ' For sizes, the position is the legacy row number: row 0 describes the
                        ' first size value and row 1 the second. Rows beyond the number of size
                        ' values produce nothing.
                        Dim pp As Integer = x
                        If s = eOrderCodePart.Sizes_Formats Then
                            pp = i
                            If pp > aShortPart.GetUpperBound(0) Then
                                Exit For
                            End If
                        End If
                        If s = eOrderCodePart.b19_Rather_Optional Then
                            ' For this part the option list is ignored: the code's own value
                            ' becomes the option, so a non-empty value always matches. A '0' is
                            ' shown with the first size in millimetres, e.g. '0 (600)' for sizes
                            ' '600x600'.
                            If aShortPart(pp) = "0" Then aShortPart(pp) = String.Format("{0} ({1})", aShortPart(pp), Me.Dimension * 1000)
                            aValue(y) = aShortPart(pp)
                        End If
                        ' VSDfront rows 2, 4 and 5 take the code's own value at their row position
                        ' and so match whenever that value is not empty; row 3 compares the value
                        ' at position 3.
                        If Me.Serie = "VSDfront" Then
                            Select Case i
                                Case 2, 4, 5
                                    aValue(0) = aShortPart(i)
                                    pp = i
                                Case 3
                                    pp = i
                            End Select
                        End If
                        ' A value matches only when it is equal and not empty. A restriction at
                        ' the same index is then checked through EvaluateOrdercode against
                        ' RestrictionPart, and a failed restriction moves on to the next value.
                        If String.Equals(aShortPart(pp), aValue(y)) And Not String.IsNullOrEmpty(aValue(y)) Then
                            If aRestriction.Length > y AndAlso Not String.IsNullOrEmpty(aRestriction(y)) Then
                                If Not Me.EvaluateOrdercode(aRestriction(y), sRestrictionPart) Then
                                    Continue For
                                End If
                            End If

                            Dim sTitel As String = aLegacy(i).Titel

                            Dim sTranslater As String
                            ' A description is used only when the translation list has more than
                            ' one entry and the entry for this value is not empty.
                            If aTranslater.GetUpperBound(0) > 0 AndAlso aTranslater(y).Length > 0 Then
                                sTranslater = aTranslater(y)
                                ' For opposed blade dampers, a text starting with 'Such as ...AG'
                                ' keeps everything from its first comma on and gets the translated
                                ' damper name in front.
                                If Me.ProductType = eProductGroupType.OpposedBladeActionVolumeControlDampers AndAlso sTranslater.StartsWith("Such as ...AG") Then
                                    'The next part is correct in EN, but is wrong in DE. In DE you have to say "motorized".
                                    sTranslater = oZalnero.Translate(sTranslater)
                                    sTranslater = oZalnero.Translate("Opposed blade action volume control damper") & sTranslater.Substring(sTranslater.IndexOf(","))
                                Else
                                    sTranslater = oZalnero.Translate(sTranslater)
                                End If
                            Else
                                sTranslater = ""
                            End If

                            ' A colour text naming RAL is rebuilt from the code's aligned colour:
                            ' the text before 'RAL', then the colour, its name in the language
                            ' from the unit settings, and a gloss level. Without a name for that
                            ' colour, the value is skipped. The gloss comes from the RAL data,
                            ' except that DUK shows 80 unless the colour is RAL 9006 or RAL 9010.
                            If s = eOrderCodePart.ColorIdentificationNumber AndAlso sTranslater.Contains("RAL") Then
                                Dim sRAL As String = Me.Part(eOrderCodePart.AlignedColor)
                                Dim oRAL As RALLegacy = Tools.Zalnero.GetLegacy_RAL(sRAL)
                                Dim oRALName As RALNameLegacy = Tools.Zalnero.GetLegacy_RALName(sRAL, oSettings.GetSettings(Of SettingsUnitsData)(Nothing).Language)
                                sTranslater = sTranslater.Substring(0, sTranslater.IndexOf("RAL"))
                                If oRALName Is Nothing Then Continue For
                                sTranslater &= sRAL & " (" & oRALName.Name & ") " & oZalnero.Translate("Gloss level") & " %1%"
                                If {"RAL 9006", "RAL 9010"}.Contains(sRAL) Then
                                    sTranslater = sTranslater.Replace("%1", oRAL.GlossLevel)
                                Else
                                    'Pulverlackierung nach RAL xxx, Glanzgrad 80%
                                    Select Case Me.Serie
                                        Case "DUK"
                                            sTranslater = sTranslater.Replace("%1", "80")
                                        Case Else
                                            sTranslater = sTranslater.Replace("%1", oRAL.GlossLevel)
                                    End Select
                                End If
                            End If

                            Dim DBrow As DataRow = dt.NewRow
                            ' Size rows use 'Size1' as title and the row title as text, unless the
                            ' row title already is 'Size1'. In other parts, a numeric description
                            ' leaves the text unset under the row title. A description equal to
                            ' the title is shown as the title alone.
                            If s = eOrderCodePart.Sizes_Formats Then
                                If sTitel <> "Size1" Then
                                    DBrow("Titel") = oZalnero.Translate("Size1")
                                    DBrow("Text") = oZalnero.Translate(sTitel)
                                Else
                                    DBrow("Titel") = oZalnero.Translate(sTitel)
                                    DBrow("Text") = ""
                                End If
                            Else
                                If s = eOrderCodePart.b19_Rather_Optional Then
                                    DBrow("Titel") = oZalnero.Translate(sTitel)
                                    DBrow("Text") = ""
                                ElseIf VBLang.IsNumeric(sTranslater) Then
                                    DBrow("Titel") = oZalnero.Translate(sTitel)
                                ElseIf sTitel <> sTranslater Then
                                    DBrow("Titel") = oZalnero.Translate(sTitel)
                                    DBrow("Text") = oZalnero.Translate(sTranslater)
                                Else
                                    DBrow("Titel") = oZalnero.Translate(sTranslater)
                                    DBrow("Text") = ""
                                End If
                            End If
                            DBrow("Part") = aValue(y)
                            DBrow("OrderCodePart") = s
                            dt.Rows.Add(DBrow)
                            ' bNext ends both inner loops after the first match, so one legacy row
                            ' gives at most one table row.
                            bNext = True
                            Exit For
                        End If
                    Next
                    If bNext Then Exit For
                Next
            Next
        Next

        ' Finishes per series. A DLQL-AB code shows no options, and a DLQL with blanking plates
        ' gets one accessory row. A VSD35/50 with a non-'B' front appends the rows of a VSDfront
        ' code built from its extension.
        Select Case Me.Serie
            Case "DLQL-AB"
                dt.Clear()
            Case "DLQL"
                Dim iAccessories As Integer = CInt(Me.Accessories("DLQL-AB"))
                If iAccessories > 0 Then
                    Dim DBrow As DataRow = dt.NewRow
                    ' Reports put the count in Part and a singular or plural text. Otherwise the
                    ' title is empty, Part holds the heading and the text names the count. Counts
                    ' above 3 leave the text empty.
                    If isForReport Then
                        DBrow("Titel") = oZalnero.Translate("Accessories")
                        DBrow("Part") = iAccessories
                        Select Case iAccessories
                            Case 1
                                DBrow("Text") = oZalnero.Translate("Blanking plate")
                            Case 2, 3
                                DBrow("Text") = oZalnero.Translate("Blanking plates")
                        End Select
                    Else
                        DBrow("Titel") = ""
                        DBrow("Part") = oZalnero.Translate("Accessories")
                        Select Case iAccessories
                            Case 1
                                DBrow("Text") = oZalnero.Translate("1 blanking plate")
                            Case 2
                                DBrow("Text") = oZalnero.Translate("2 blanking plates")
                            Case 3
                                DBrow("Text") = oZalnero.Translate("3 blanking plates")
                        End Select
                    End If
                    dt.Rows.Add(DBrow)
                End If
            Case "VSD35", "VSD50"
                If Me.Adjustment <> "B" AndAlso Not Me.IsFrontOnly Then
                    ' The sub-code starts from a bare 'VSDfront' code, and setting its Adjustment
                    ' builds its parts. Then its size and cover parts are overwritten with the
                    ' extension's middle and last sections, e.g. '1200x1050x75x75' and 'AB'.
                    Dim oSub As New AirDiffusersOrdercode("VSDfront")
                    oSub.Adjustment = Me.Adjustment
                    oSub.Part(eOrderCodePart.Sizes_Formats) = Me.FrontOrdercodeExtension.Split("/"c)(1)
                    oSub.Part(eOrderCodePart.CoverSheet) = Me.FrontOrdercodeExtension.Split("/"c)(2)
                    Dim dtFront As DataTable = oSub.CreateOptionsTable(False, False)
                    For Each cRow As DataRow In dtFront.Rows
                        dt.ImportRow(cRow)
                    Next
                End If

        End Select
        Return dt
    End Function

    ''' <summary>
    ''' The new instance goes through the string constructor, so it carries the current code, its
    ''' DLQL plate count and the new previous code and volume flow.
    ''' </summary>
    Public Overrides Function CreateNewOrderCode(PreviousOrdercode As String, VolumeFlow As Double) As IOrdercodeBase
        Return New AirDiffusersOrdercode(Me.ToString, PreviousOrdercode, VolumeFlow, Me.Accessories)
    End Function

#Region "Base class overrides"
    ''' <summary>
    ''' Joins the parts with '/' in the requested format; formats not handled here return an empty
    ''' string. It first trims trailing '-' from the stored series part, so the object itself
    ''' changes even when only a string is wanted.
    ''' </summary>
    Protected Overrides Function BuildOrdercode(FormatOption As eFormatOptions, Optional bWithOutStandardOptions As Boolean = False) As String
        Dim oZalnero As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim sResult As String = String.Empty

        ' Bereinigen = beim generieren der Bestellbezeichnung am Ende entfernen ...
        MyBase._Part(eOrderCodePart.Serie) = MyBase._Part(eOrderCodePart.Serie).TrimEnd("-"c)

        Dim aPart As String() = Nothing
        Select Case FormatOption
            Case eFormatOptions.Standard, eFormatOptions.ShowOnlyTransmittedOptions, eFormatOptions.ShowInvisibleCodes
                aPart = Me.__Part
                ' Slot diffusers other than VSD15 with a non-'B' adjustment get the front
                ' extension as their last element. ReDim Preserve allocates a new array, so __Part
                ' keeps its length and only the output grows. The three-argument constructor
                ' splits this tail off again.
                If Me.ProductType = eProductGroupType.SlotDiffusers AndAlso Me.Serie <> "VSD15" Then
                    If Me.Adjustment <> "B" Then
                        ReDim Preserve aPart(aPart.Length)
                        aPart(aPart.Length - 1) = Me.FrontOrdercodeExtension
                    End If
                End If

            Case eFormatOptions.ShortVersion
                '*** Für die Kurzversion die "..." einfügen
                ReDim aPart(__Part.GetUpperBound(0))
                System.Array.Copy(__Part, aPart, __Part.Length)
                ' The short form hides the first size: '600x300' becomes '...x300'.
                Dim aSubPart As String() = aPart(eOrderCodePart.Sizes_Formats).Split("x"c)
                aSubPart(0) = "..."
                aPart(eOrderCodePart.Sizes_Formats) = String.Join("x", aSubPart)

            Case eFormatOptions.Report
                '*** Report = das Format der Bestellbezeichnung wird international geändert.
                ReDim aPart(__Part.GetUpperBound(0))
                System.Array.Copy(__Part, aPart, __Part.Length)
                ' The report form swaps the first two sizes and pads each to three digits, e.g.
                ' '600x60' becomes '060x600'; XARTO sizes are left as they are. Both values must
                ' convert to integers.
                Dim aSubPart As String() = aPart(eOrderCodePart.Sizes_Formats).Split("x"c)
                If Not aPart(eOrderCodePart.Serie).StartsWith("XARTO") Then
                    aPart(eOrderCodePart.Sizes_Formats) = String.Format("{0:000}x{1:000}", CInt(aSubPart(1)), CInt(aSubPart(0)))
                End If

            Case eFormatOptions.Translated
                ReDim aPart(__Part.GetUpperBound(0))
                System.Array.Copy(__Part, aPart, __Part.Length)

                ' The aligned colour is translated only when the code has at least five parts.
                ' DLQL-AB shows its normalised series, and VSDfront shows only its adjustment
                ' letter, so 'VSDfront-C' appears as 'C'.
                If __Part.Length >= 5 Then
                    aPart(MyBase.IndexFromPart(eOrderCodePart.AlignedColor)) = oZalnero.Translate(Me.Part(eOrderCodePart.AlignedColor))
                End If

                Select Case Me.Serie
                    Case "DLQL-AB"
                        aPart(eOrderCodePart.Serie) = Me.Serie
                    Case "VSDfront"
                        aPart(eOrderCodePart.Serie) = aPart(eOrderCodePart.Serie).Split("-"c)(1)
                End Select

        End Select

        If aPart IsNot Nothing Then sResult = String.Join("/", aPart)

        Return sResult
    End Function

    ''' <summary>
    ''' Maps each part kind to its position in the part array. AIRNAMIC and DLQL have the shorter
    ''' layouts listed here, plus a -1 entry for -1. Every other series maps each enum value to its
    ''' own number, and nothing is mapped while there are no parts.
    ''' </summary>
    Protected Overrides Sub MapIndeces()
        '*** Part Index erstellen, damit kann die Größe und Position des OC - Teilstrings später verwaltet werden
        If Me.__Part Is Nothing OrElse Me.__Part.Length <= 0 Then Exit Sub
        MyBase._PartIndex = New Dictionary(Of Tools.OrderCodePart, Integer)
        Select Case Me.Serie
            Case "AIRNAMIC"
                MyBase._PartIndex.Add(CType(-1, Tools.OrderCodePart), -1)
                MyBase._PartIndex.Add(CType(eOrderCodePart.Serie, Tools.OrderCodePart), 0)
                MyBase._PartIndex.Add(CType(eOrderCodePart.Sizes_Formats, Tools.OrderCodePart), 1)
                MyBase._PartIndex.Add(CType(eOrderCodePart.ColorIdentificationNumber, Tools.OrderCodePart), 2)
                MyBase._PartIndex.Add(CType(eOrderCodePart.AlignedColor, Tools.OrderCodePart), 3)
            Case "DLQL"
                MyBase._PartIndex.Add(CType(-1, Tools.OrderCodePart), -1)
                MyBase._PartIndex.Add(CType(eOrderCodePart.Serie, Tools.OrderCodePart), 0)
                MyBase._PartIndex.Add(CType(eOrderCodePart.Sizes_Formats, Tools.OrderCodePart), 1)
                MyBase._PartIndex.Add(CType(eOrderCodePart.b19_Rather_Optional, Tools.OrderCodePart), 2)
                MyBase._PartIndex.Add(CType(eOrderCodePart.ColorIdentificationNumber, Tools.OrderCodePart), 3)
                MyBase._PartIndex.Add(CType(eOrderCodePart.AlignedColor, Tools.OrderCodePart), 4)
            Case Else ' Entfall der Prod.Grp.

                For Each i As Tools.OrderCodePart In [Enum].GetValues(GetType(Tools.OrderCodePart))
                    MyBase._PartIndex(i) = i
                Next

        End Select

    End Sub

    ''' <summary>
    ''' Reads a part through the index map, and an index of -1 gives an empty string. For slot
    ''' diffusers other than VSD15 with a non-'B' adjustment, the b19 part returns the front
    ''' extension instead of any stored value.
    ''' </summary>
    Public Overrides Property Part(index As eOrderCodePart) As String
        Get
            Dim sResult As String = String.Empty
            '*** Auf Grund der Möglichkeit, Bestellbezeichnungs - Teile zu vergrößern, kommt es zu einer Wanderung der Part!Index.
            '    da der Index auch die ProduktGroup enthält. Abhängig vom Produkt wird also eine def. OC - Zeichenkette
            '    um ein paar Zeichen vergrößert, wodurch der Index um ...
            '        siehe Meldung über die Var "PartIndex"
            If Me.IndexFromPart(index) > -1 Then
                sResult = MyBase._Part(Me.IndexFromPart(index))
            End If

            Select Case index
                Case eOrderCodePart.b19_Rather_Optional
                    If Me.ProductType = eProductGroupType.SlotDiffusers AndAlso Me.Serie <> "VSD15" Then
                        If Me.Adjustment <> "B" Then
                            sResult = FrontOrdercodeExtension
                        End If
                    End If
            End Select

            Return sResult
        End Get
        Set(value As String)
            '*** Auf Grund der Möglichkeit, Bestellbezeichnungs - Teile zu vergrößern, kommt es zu einer Wanderung der Part!Index.
            '    da der Index auch die ProduktGroup enthält. Abhängig vom Produkt wird also eine def. OC - Zeichenkette
            '    um ein paar Zeichen vergrößert, wodurch der Index um ...
            '        siehe Meldung über die Var "PartIndex"
            If Me.IndexFromPart(index) > -1 Then
                ' Only parts with a mapped position are written. Each write rebuilds the previous
                ' code in standard form, which also trims a trailing '-' from the series part.
                MyBase._Part(Me.IndexFromPart(index)) = value
                ' PreviousOrdercode nach Änderung des Parts überschreiben
                Me._PreviousOrdercode = BuildOrdercode(eFormatOptions.Standard)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Door induction units and mixing boxes count as changed for every product id except 1 and 2;
    ''' other types follow the base rule.
    ''' </summary>
    Public Overrides Function ProductGroupChanged(ProductID As Integer) As Boolean
        Dim bResult As Boolean
        Select Case Me.ProductType
            Case eProductGroupType.DoorInductionUnitSystemIV, eProductGroupType.MixingBoxSystemIV
                bResult = Not (ProductID = 2) And Not (ProductID = 1)
            Case Else
                bResult = MyBase.ProductGroupChanged(ProductID)
        End Select
        Return bResult
    End Function

    ''' <summary>
    ''' Returns the code itself with quantity 1. A DLQL with blanking plates also adds a DLQL-AB
    ''' code, built through the options constructor, with the plate count as its quantity. The
    ''' Accessories argument is only cleared, never filled, and the function returns True whenever
    ''' it completes.
    ''' </summary>
    Public Overrides Function TryGetSplitOrdercodes(ByRef DistinctOrderCodes As System.Collections.Generic.Dictionary(Of IOrdercodeBase, Integer), Optional ByRef Accessories As Dictionary(Of String, Integer) = Nothing) As Boolean
        DistinctOrderCodes.Clear()
        If Accessories IsNot Nothing Then Accessories.Clear()

        DistinctOrderCodes.Add(Me, 1)

        If Me.Accessories IsNot Nothing Then
            If Me.Accessories.ContainsKey("DLQL-AB") AndAlso Me.Accessories("DLQL-AB") > 0 Then
                Dim olegacy As New AirDiffusersOrdercode(New String() {"DLQL-AB", Me.Accessories("DLQL-AB").ToString, Me.Part(eOrderCodePart.Sizes_Formats)})
                DistinctOrderCodes.Add(olegacy, Me.Accessories("DLQL-AB"))
            End If
        End If

        Return True
    End Function
#End Region

    ''' <summary>
    ''' Only a size change on VSD35/50 needs follow-up; the front extension is then re-derived from
    ''' the new length.
    ''' </summary>
    Public Sub UpdateOtherParts(ByVal changedPart As eOrderCodePart)
        Select Case Me.Serie
            Case "VSD35", "VSD50"
                If changedPart = eOrderCodePart.Sizes_Formats Then
                    UpdateFront()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Brings the front extension back in line with Length for VSD35, VSD50 and VSDfront. Every
    ''' front property setter ends here, so the values those setters pass are only proposals.
    ''' </summary>
    Public Sub UpdateFront()
        '*** Menge der variablen SerienTeile anpassen
        If (Me.Serie = "VSD35" OrElse Me.Serie = "VSD50" OrElse Me.Serie = "VSDfront") Then

            ' A front-only code keeps at most eight parts and a plain 'B' extension with zero
            ' active length and offsets.
            If Me.IsFrontOnly Then
                '*** Als Nozzle gibt es keine B-Ausführung mit ActiveLength
                '    Reset
                If Me.__Part.Length > 8 Then ReDim Preserve Me.__Part(7)
                Me.BuildFrontOrdercode("B", Me.Length, 0.0, 0.0, 0.0, False)
                Exit Sub
            Else

                Dim sDefault As String = Me.Adjustment
                Dim dOffsetX As Double
                Dim dOffsetY As Double

                If Me.Serie = "VSD35" OrElse Me.Serie = "VSD50" Then
                    ' A VSD35/50 of a standard length in 'B' simply gets its full length as its
                    ' active length.
                    If Me.IsVsdStandardSize(Me.Length) AndAlso Me.Adjustment = "B" Then
                        Me.BuildFrontOrdercode(Me.Adjustment, Me.Length, Me.Length, 0.0, 0.0, False)
                        Exit Sub
                    End If
                End If

                Dim dActiveLen As Double = Me.ActiveLength
                ' The active length is replaced by the largest standard size not above Length in
                ' these cases: it exceeds Length, it is 0, it is less than half of Length, or the
                ' adjustment is 'B' on VSD35/50. For example, Length 1200 with standard sizes 1050
                ' and 1500 gives 1050.
                If Me.ActiveLength > Me.Length Or (Me.ActiveLength = 0) OrElse ((Me.Adjustment = "B") AndAlso (Not Me.Serie = "VSDfront")) Then
                    dActiveLen = Me.FittingVsdStandardSize(Me.Length)
                ElseIf Me.Length > (Me.ActiveLength * 2) Then
                    dActiveLen = Me.FittingVsdStandardSize(Me.Length)
                End If
                ' A 'B' that no longer covers the full length becomes 'C', and any adjustment
                ' whose active length equals Length becomes 'B'.
                If dActiveLen <> Me.Length AndAlso Me.Adjustment = "B" Then
                    sDefault = "C"
                ElseIf Me.Length = dActiveLen Then
                    sDefault = "B"
                End If

                ' The gap (Length minus active length) fills the first and second offset positions
                ' in that order. C halves it, with the GetCeiling half first; L puts it all in the
                ' second, R all in the first. M keeps the current first offset and gives the rest
                ' to the second; any other letter gives zero offsets. For example, Length 1200,
                ' active 1050 and 'C' give 75 and 75.
                Select Case sDefault
                    Case "B"
                        dOffsetY = 0.0
                        dOffsetX = 0.0
                    Case "C"
                        dOffsetY = ((Me.Length - dActiveLen) / 2).GetCeiling()
                        dOffsetX = ((Me.Length - dActiveLen) / 2).GetFloor()
                    Case "L"
                        dOffsetY = 0.0
                        dOffsetX = Me.Length - dActiveLen
                    Case "R"
                        dOffsetY = Me.Length - dActiveLen
                        dOffsetX = 0.0
                    Case "M"
                        dOffsetY = Me.FrontOffsetX
                        dOffsetX = Me.Length - dActiveLen - dOffsetY
                End Select
                Dim sCover As Boolean = Me.WithCoverSheet
                ' A cover sheet is kept only while part of the length is inactive.
                If Me.Length = dActiveLen Then
                    sCover = False
                End If
                Me.BuildFrontOrdercode(sDefault, Me.Length, dActiveLen, dOffsetY, dOffsetX, sCover)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the extension with each number formatted to whole units, e.g. ('C', 1200, 1050, 75,
    ''' 75, True) gives 'C/1200x1050x75x75/AB'. For VSDfront the same values also go into its
    ''' series, size and cover parts, and each of those writes rebuilds the previous code. Other
    ''' series are left unchanged.
    ''' </summary>
    Private Sub BuildFrontOrdercode(adjustment As String, length As Double, activelength As Double, offsetX As Double, offsetY As Double, withCover As Boolean)
        Select Case Me.Serie
            Case "VSD35", "VSD50"
                Me.FrontOrdercodeExtension = String.Format("{0}/{1:0}x{2:0}x{3:0}x{4:0}/{5}", adjustment, length, activelength, offsetX, offsetY, If(withCover, "AB", "0"))
            Case "VSDfront"
                Me.FrontOrdercodeExtension = String.Format("{0}/{1:0}x{2:0}x{3:0}x{4:0}/{5}", adjustment, length, activelength, offsetX, offsetY, If(withCover, "AB", "0"))
                Me.Part(eOrderCodePart.Serie) = String.Format("VSDfront-{0}", adjustment)
                Me.Part(eOrderCodePart.Sizes_Formats) = String.Format("{0:0}x{1:0}x{2:0}x{3:0}", length, activelength, offsetX, offsetY)
                Me.Part(eOrderCodePart.CoverSheet) = If(withCover, "AB", "0")
        End Select
    End Sub

    ''' <summary>
    ''' Checks for an exact match against the standard lengths in the option list: the fourth option
    ''' row of part 0 for VSDfront, and the first row of part 1 for VSD35/50. Entries are parsed
    ''' with the invariant culture.
    ''' </summary>
    Private Function IsVsdStandardSize(size As Double) As Boolean
        Dim bResult As Boolean = False
        Dim aList As String()
        If Serie = "VSDfront" Then
            ' Größe der vordefinierten B-Ausführung für den Standard-Schlitz VSDfront
            aList = (Tools.Zalnero.GetOrdercodeOptions(Serie, 0).ToArray()(3).Options & String.Empty).Split(";"c)
        Else
            ' Größe der vordefinierten B-Ausführung für den Standard-Schlitz VSD35 und VSD50
            aList = (Tools.Zalnero.GetOrdercodeOptions(Serie, 1).ToArray()(0).Options & String.Empty).Split(";"c)
        End If
        For i As Integer = 0 To aList.GetUpperBound(0)
            If Convert.ToDouble(aList(i), Globalization.CultureInfo.InvariantCulture) = size Then
                bResult = True
                Exit For
            End If
        Next

        Return bResult
    End Function

    ''' <summary>
    ''' Returns the last list entry before the first one larger than size, which in an ascending
    ''' list is the largest standard length not above size. With '1050;1500;2000', a size of 1800
    ''' gives 1500, and a size below the first entry gives 0.
    ''' </summary>
    Private Function FittingVsdStandardSize(size As Double) As Double
        Dim bResult As Double = 0.0
        Dim tempSize As Double
        Dim aList As String()
        If Serie = "VSDfront" Then
            ' Größe der vordefinierten B-Ausführung für den Standard-Schlitz VSDfront
            aList = (Tools.Zalnero.GetOrdercodeOptions(Serie, 0).ToArray()(3).Options & String.Empty).Split(";"c)
        Else
            ' Größe der vordefinierten B-Ausführung für den Standard-Schlitz VSD35 und VSD50
            aList = (Tools.Zalnero.GetOrdercodeOptions(Serie, 1).ToArray()(0).Options & String.Empty).Split(";"c)
        End If
        For i As Integer = 0 To aList.GetUpperBound(0)
            tempSize = Convert.ToDouble(aList(i), Globalization.CultureInfo.InvariantCulture)
            If tempSize > size Then
                Exit For
            Else
                bResult = tempSize
            End If
        Next

        Return bResult
    End Function

    ''' <summary>
    ''' Key of the aerodynamic data row (table AeroDynamicData), ending in the air direction "S-"
    ''' or "E-". Air grilles are keyed by series and size ("AT/600x300"), as the grille
    ''' calculations read them; slot diffusers by series and slot count ("VSD35-1-S-"); the other
    ''' diffusers by series and first size ("DLQL-1200-S-").
    ''' </summary>
    Public ReadOnly Property LTKey As String
        Get
            ' Extract air gives 'E-'; every other direction gives 'S-'.
            Dim sDirection As String = If(Me.Airdirection = Zalnero.eAirDirection.ExtractAir, "E-", "S-")
            Select Case Me.ProductType
                Case eProductGroupType.AirTerminals
                    Return Me.Serie & "/" & Part(eOrderCodePart.Sizes_Formats)
                Case eProductGroupType.VariableSupplyDiffusers
                    ' ElementAtOrDefault leaves the count empty when the series part has no second
                    ' segment, giving for example 'VSD35--S-'.
                    Return String.Format("{0}-{1}-{2}", Me.Serie, Part(eOrderCodePart.Serie).Split("-"c).ElementAtOrDefault(1), sDirection)
                Case Else
                    Return String.Format("{0}-{1}-{2}", Me.Serie, Part(eOrderCodePart.Sizes_Formats).Split("x"c)(0), sDirection)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Key of the pressure-drop and sound data, in the form CalculateSeriesResult splits it: air
    ''' grilles "AT-AG-600-300" (series, damper, width, height); VSD35/50 "VSD35-1-158-1050"
    ''' (slots, spigot, length); VSD15 "VSD15-1500" (length); jet nozzles the series part; other
    ''' diffusers the data row key "DLQL-1200-", with "M-" for a damper.
    ''' </summary>
    Public ReadOnly Property DPKey As String
        Get
            ' The size list is split once here and shared by every branch.
            Dim aSize As String() = Part(eOrderCodePart.Sizes_Formats).Split("x"c)
            Select Case Me.ProductType
                Case eProductGroupType.AirTerminals
                    Return Part(eOrderCodePart.Serie) & "-" & String.Join("-", aSize)
                Case eProductGroupType.VariableSupplyDiffusers
                    If Me.Serie = "VSD15" Then Return String.Format("VSD15-{0}", aSize(0))
                    ' Only the first and last size values are used, so any values between them are
                    ' ignored.
                    Return String.Format("{0}-{1}-{2}-{3}", Me.Serie, Part(eOrderCodePart.Serie).Split("-"c)(1), aSize(aSize.Length - 1), aSize(0))
                Case eProductGroupType.WallLouvers
                    Return Part(eOrderCodePart.Serie) & "-"
                Case Else
                    ' 'M-' is added when Query finds 'M' in the series part, including the rule
                    ' that an 'X' segment counts as 'M'.
                    Return String.Format("{0}-{1}-{2}", Me.Serie, aSize(0), If(Me.Query("M"), "M-", ""))
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Photo key of the media rows: the series as Serie normalises it.
    ''' </summary>
    Public ReadOnly Property PhotoKey As String
        Get
            Return Me.Serie
        End Get
    End Property

    ''' <summary>
    ''' Second photo key: the whole series part with its options, e.g. "AT-AG".
    ''' </summary>
    Public ReadOnly Property PhotoKey2 As String
        Get
            Return Part(eOrderCodePart.Serie)
        End Get
    End Property

    ''' <summary>
    ''' Extract for the extract versions ("A", for grilles the extract damper "AS"); otherwise the
    ''' discharge direction the series part names ("V" vertical, "H" horizontal) or, without one,
    ''' selectable. Grilles without the extract damper take supply and extract air; a jet nozzle,
    ''' whose "A" is its spigot connection, is selectable.
    ''' </summary>
    Public ReadOnly Property Airdirection As Zalnero.eAirDirection
        Get
            ' Grilles are checked first, so an 'A' in their series is not read as extract. Louvers
            ' come next, and then the series options in the order A, V, H.
            If Me.ProductType = eProductGroupType.AirTerminals Then
                Return If(Me.Query("AS"), Zalnero.eAirDirection.ExtractAir, Zalnero.eAirDirection.Both)
            End If
            If Me.ProductType = eProductGroupType.WallLouvers Then Return Zalnero.eAirDirection.Selectable
            Select Case True
                Case Me.Query("A")
                    Return Zalnero.eAirDirection.ExtractAir
                Case Me.Query("V")
                    Return Zalnero.eAirDirection.Vertical
                Case Me.Query("H")
                    Return Zalnero.eAirDirection.Horizontal
                Case Else
                    Return Zalnero.eAirDirection.Selectable
            End Select
        End Get
    End Property

    ''' <summary>
    ''' A VSD slot ordered as front only ("F" in the series part) has no plenum and no front
    ''' extension.
    ''' </summary>
    Public ReadOnly Property IsFrontOnly As Boolean
        Get
            ' 'F' is queried in the series part under Query's rules for the series, so only a VSD
            ' code with an 'F' segment counts as front only.
            Return Me.Serie.StartsWith("VSD") AndAlso Me.Query("F")
        End Get
    End Property

    ''' <summary>
    ''' The first size in metres, e.g. 0.6 for "600x600".
    ''' </summary>
    Public ReadOnly Property Dimension As Double
        Get
            Return Convert.ToDouble(Part(eOrderCodePart.Sizes_Formats).Split("x"c)(0), CultureInfo.InvariantCulture) / 1000
        End Get
    End Property

    ''' <summary>
    ''' Every series string is accepted.
    ''' </summary>
    Public Overrides ReadOnly Property Valid(Serie As String) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' No VDI file names or VDI 800 text are provided for these products; these four members return
    ''' an empty string.
    ''' </summary>
    Public Overrides ReadOnly Property VDI730_Filename As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property VDI800 As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property VDI900_Filename As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property VDI970_Filename As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' For VSD35/50 the 'F' signature, which IsFrontOnly checks for, is reported locked; other
    ''' signatures follow the base rule.
    ''' </summary>
    Public Overrides Function UnlockOCSignatureForWizardObject(part As Integer, partOption As OrdercodeOptionsLegacy, signature As String) As Boolean
        Select Case Me.Serie
            Case "VSD35", "VSD50"
                If signature = "F" Then
                    Return False
                End If
        End Select

        Return MyBase.UnlockOCSignatureForWizardObject(part, partOption, signature)
    End Function

End Class
