' Holds the match predicates that the record lists' searches receive, plus the order-code plumbing
' around them. Each search class carries its key values in public fields that the caller sets
' before handing one of its methods on. Almost every predicate ends in FelderEnthalten, so a
' record matches when each non-empty key equals some field of its parsed line, trimmed and
' ignoring case, at any position. VDIJ1.Match compares the designation instead, and V720 and
' CheckV720_Equality compare reference numbers. The partial VDI classes forward older entry points
' to lookups written for the new order-code model through NeuerOrdercode, which throws
' NotSupportedException for any other code.
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode

''' <summary>The component that the first part of the order code names; the value is its 160/400/450 record index.</summary>
Public Enum KomponenteErkannt
    ''' <summary>
    ''' Members start at 1, so 0, the default of an unassigned variable of this type, names no
    ''' component.
    ''' </summary>
    DrueckerManuel = 1
    Arbeitsgang = 2
    Durchgang_Phase = 3
    AuftragsStatus = 4
End Enum

''' <summary>Part numbers (0-based) of the TFW/TFC order codes.</summary>
Public Enum eOrderCodePartRedesign
    ''' <summary>
    ''' Since parts count from 0 and PartTFW is 1, part 0 precedes the TFW part and has no member
    ''' here.
    ''' </summary>
    PartTFW = 1
    PartTFC = 2
End Enum

''' <summary>Option numbers (0-based) in the TFW part.</summary>
Public Enum eOptionRedesignTFW
    OptionTiefe = 0
    OptionHohe = 1
    OptionWandanschlagAussen = 2
    OptionFarbe = 3
End Enum

''' <summary>Option numbers (0-based) in the TFC part.</summary>
Public Enum eOptionRedesignTFC
    OptionDurchlass = 0
    OptionZargenbauform = 1
End Enum

''' <summary>
''' The search keys that the geometry families hand to the record lists (Any/First with AddressOf).
''' A record matches when every key value that is set stands among the fields of its line.
''' </summary>
Friend Module VdiSuche
    ''' <summary>
    ''' Example: a record whose sArray is {"700", "3", "600", "1200"}, searched with ("600",
    ''' Nothing, " 1200 "), matches. Nothing is skipped, "600" is found in field 2, and "1200" is
    ''' found after trimming. Searching with ("601") fails. Field positions are not compared, and
    ''' several keys may be satisfied by the same field.
    ''' </summary>
    Friend Function FelderEnthalten(record As VDI000, ParamArray werte As String()) As Boolean
        ' A missing record never matches, even when every key is empty.
        If record Is Nothing Then Return False
        For Each wert In werte
            ' Unset keys impose no condition, so a call with no keys, or only empty ones, matches
            ' every non-null record.
            If String.IsNullOrEmpty(wert) Then Continue For
            Dim gesucht = wert.Trim()
            ' Null fields of the line count as empty text, so they can never equal a key that is
            ' set. The first key found nowhere ends the search with False.
            If Not record.sArray.Any(Function(f) String.Equals(If(f, String.Empty).Trim(), gesucht, StringComparison.OrdinalIgnoreCase)) Then Return False
        Next
        Return True
    End Function
End Module

''' <summary>A single search text S, matched by the 060 and 710.xx lookups of the QL series.</summary>
Public Class VdiSucheS
    Public S As String
    ''' <summary>
    ''' FindV010, FindV020 and FindV060 run the same test, so any of them fits any record list. S is
    ''' trimmed in the comparison, and an empty S matches every record.
    ''' </summary>
    Public Function FindV010(record As VDI000) As Boolean
        Return FelderEnthalten(record, S)
    End Function
    Public Function FindV020(record As VDI000) As Boolean
        Return FelderEnthalten(record, S)
    End Function
    Public Function FindV060(record As VDI000) As Boolean
        Return FelderEnthalten(record, S)
    End Function
End Class

''' <summary>
''' This and the following QL classes add nothing to VdiSucheS. Each instance carries its own S.
''' </summary>
Public Class VDI_QL_WFM_V01
    Inherits VdiSucheS
End Class
Public Class VDI_QL_WFM_V04
    Inherits VdiSucheS
End Class
Public Class VDI_QL_WFM_V05
    Inherits VdiSucheS
End Class
Public Class VDI_QL_WFM_V06
    Inherits VdiSucheS
End Class
Public Class VDI_QL_WFM_V07
    Inherits VdiSucheS
End Class
Public Class VDI_QL_WFM_V08
    Inherits VdiSucheS
End Class
Public Class VDI_QL_WFT_E_V04
    Inherits VdiSucheS
End Class
Public Class VDI_QL_WFT_E_V05
    Inherits VdiSucheS
End Class
Public Class VDI_QL_WFT_E_V06
    Inherits VdiSucheS
End Class
Public Class VDI_QL_WFT_E_V07
    Inherits VdiSucheS
End Class
Public Class VDI_QL_WFT_E_V08
    Inherits VdiSucheS
End Class

''' <summary>Width B and height H of a 700 (or 710.11/710.12) record.</summary>
Public Class Variables_700
    Public B As String
    Public H As String
    Public TypComp As String
    ''' <summary>
    ''' Width and height may stand in either order in the line, since only their presence is tested.
    ''' </summary>
    Public Function Filter(record As VDI000) As Boolean
        Return FelderEnthalten(record, B, H)
    End Function
End Class

Public Class Variables_700X
    Inherits Variables_700
End Class

Public Class Item700Selector
    Public Breite As String
    Public Hoehe As String
    Public B As String
    Public H As String
    Public T As String
    Public TBKennzeichen As String
    Public bKennzeichen As String
    ''' <summary>
    ''' Example: with Breite "600", Hoehe "1200" and the other five keys unset, a record holding
    ''' 1200 as width and 600 as height still matches, because positions are not compared. Setting B
    ''' and Breite to the same value adds no further condition.
    ''' </summary>
    Public Function Match(record As VDI000) As Boolean
        Return FelderEnthalten(record, Breite, Hoehe, B, H, T, TBKennzeichen, bKennzeichen)
    End Function
End Class

Public Class Item700SelectorPG
    Inherits Item700Selector
End Class

''' <summary>The nominal size of a 700 record.</summary>
Public Class bn2
    Public sSize As String
    ''' <summary>
    ''' Only 700 records are accepted by this signature. A key that is unset makes every one of them
    ''' match.
    ''' </summary>
    Public Function bN2(record As VDI100.VDI700) As Boolean
        Return FelderEnthalten(record, sSize)
    End Function
End Class

''' <summary>Size S10 and designation S20 of a 700 record.</summary>
Public Class Vss250
    Public S10 As String
    Public S20 As String
    ''' <summary>
    ''' Both keys must be present. V700_16 below checks S20 alone, so a record with any size matches
    ''' there.
    ''' </summary>
    Public Function V700_12(record As VDI000) As Boolean
        Return FelderEnthalten(record, S10, S20)
    End Function
    Public Function V700_16(record As VDI000) As Boolean
        Return FelderEnthalten(record, S20)
    End Function
End Class

Public Class Vss251
    Inherits Vss250
End Class

''' <summary>A search value: Does tests that it stands in the line, Match that it is the designation.</summary>
Public Class VDIJ1
    Public SearchValue As String
    ''' <summary>
    ''' Does succeeds when the value stands in any field, Match only when it is the designation
    ''' itself. With an empty SearchValue, Does matches everything, while Match matches only records
    ''' with an empty designation.
    ''' </summary>
    Public Function Does(record As VDI000) As Boolean
        Return FelderEnthalten(record, SearchValue)
    End Function
    Public Function Match(record As VDI000) As Boolean
        ' A missing SearchValue is compared as empty text. Both sides are trimmed and compared
        ' without regard to case.
        Return record IsNot Nothing AndAlso String.Equals(record.Bezeichnung.Trim(), If(SearchValue, String.Empty).Trim(), StringComparison.OrdinalIgnoreCase)
    End Function
End Class

Public Class VDIJ2
    Inherits VDIJ1
End Class

Public Class VDIJ3
    Inherits VDIJ1
End Class

Public Class V700
    Public SB As String
    ''' <summary>
    ''' MY700, MY71002, MY71011 and MY71012 each test their single key anywhere in the line.
    ''' </summary>
    Public Function MY700(record As VDI000) As Boolean
        Return FelderEnthalten(record, SB)
    End Function
End Class

Public Class V71002
    Public W As String
    Public Function MY71002(record As VDI000) As Boolean
        Return FelderEnthalten(record, W)
    End Function
End Class

Public Class V71011
    Public L As String
    Public Function MY71011(record As VDI000) As Boolean
        Return FelderEnthalten(record, L)
    End Function
End Class

Public Class V71012
    Public X As String
    Public Function MY71012(record As VDI000) As Boolean
        Return FelderEnthalten(record, X)
    End Function
End Class

''' <summary>The 720 record that points at 160 record A and 300 record K.</summary>
Public Class V720
    ''' <summary>
    ''' A and K are compared as whole numbers, so the default 0 only matches records whose
    ''' references are 0.
    ''' </summary>
    Public A As Integer
    Public K As Integer
    Public Function MY720(record As VDI100.VDI720) As Boolean
        ' Each reference slot is read at its record-type enum value minus one. Both the 160 and
        ' the 300 reference must agree.
        Return record IsNot Nothing AndAlso record.Verweis(VDI100.eSatzart.SA160 - 1) = A AndAlso record.Verweis(VDI100.eSatzart.SA300 - 1) = K
    End Function
End Class

''' <summary>Series code and measured height and width of a KSFS-PM filter.</summary>
Public Class KSFS_PM_Ordercode
    Public ProductSeriesCode As String
    Public MeasuredHeight As String
    Public MeasuredWidth As String
    Private ReadOnly _Ordercode As IOrdercodeBase

    ''' <summary>
    ''' The order code is kept, but the two lookups below use only the public measure fields set by
    ''' the caller.
    ''' </summary>
    Public Sub New(ordercode As IOrdercodeBase)
        _Ordercode = ordercode
    End Sub

    ''' <summary>
    ''' The 1D lookup tests the height alone, so frames of any width with that height match. The 2D
    ''' lookup needs both.
    ''' </summary>
    Public Function ClearFrame_1D(record As VDI000) As Boolean
        Return FelderEnthalten(record, MeasuredHeight)
    End Function
    Public Function ClearFrame_2D(record As VDI000) As Boolean
        Return FelderEnthalten(record, MeasuredHeight, MeasuredWidth)
    End Function
End Class

''' <summary>Height, width and depth of an F360 filter.</summary>
Public Class F360_Ordercode
    Public Height As String
    Public Width As String
    Public Depth As String
    Private ReadOnly _Ordercode As IOrdercodeBase

    Public Sub New(ordercode As IOrdercodeBase)
        _Ordercode = ordercode
    End Sub

    Public Function TS_1D(record As VDI000) As Boolean
        Return FelderEnthalten(record, Height)
    End Function
    ''' <summary>
    ''' The depth is tested only by TS_2D, together with height and width.
    ''' </summary>
    Public Function TS_2D(record As VDI000) As Boolean
        Return FelderEnthalten(record, Height, Width, Depth)
    End Function
End Class

Partial Public Class VDI

    ''' <summary>The flange height that the filter lookups compare with field 15 of a 700 record; empty matches frames without one.</summary>
    Public Shared Hflansch As String = String.Empty

    ''' <summary>The order code under the new model, for the older entries that hand on to the lookups written for it.</summary>
    Protected Shared Function NeuerOrdercode(ordercode As IOrdercodeBase) As CYSADEX.Core.Model.IOC.IOrderCode
        ' Only an OrdercodeAdapter that carries a new-model order code can be converted. A null or
        ' other order code, or an adapter without one, throws NotSupportedException, whose message
        ' shows the order code's text, empty for Nothing.
        Dim adapter = TryCast(ordercode, OrdercodeAdapter)
        If adapter Is Nothing OrElse adapter.NewOrdercode Is Nothing Then
            Throw New NotSupportedException(String.Format("Ordercode '{0}' is not supported!", ordercode))
        End If
        Return adapter.NewOrdercode
    End Function

End Class

Partial Public Class VDI_Part05

    ''' <summary>
    ''' CheckV720_Equality reads this by key, so it must hold an entry for each eVDIIndex that a
    ''' helper asks for before any helper runs. A missing key throws KeyNotFoundException, and an
    ''' unassigned dictionary throws NullReferenceException.
    ''' </summary>
    Private _CheckV720Index As Dictionary(Of eVDIIndex, Integer)

    ''' <summary>
    ''' Both wrappers convert through NeuerOrdercode, so they throw NotSupportedException for codes
    ''' outside the new model before any variable is read.
    ''' </summary>
    Private Function Vars_QL_WE_WFT_RO(ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Return Vars_QLE_WE_R(NeuerOrdercode(ordercode))
    End Function
    Private Function Vars_QL_WE_O(ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Return Vars_QLE_WE_O(NeuerOrdercode(ordercode))
    End Function

    ''' <summary>
    ''' Example: CheckV720_Equality_300 compares Verweis(5) of the 720 record with the stored I300
    ''' index. The slot numbers 1 to 7 are fixed in the helpers below.
    ''' </summary>
    Private Function CheckV720_Equality(record As VDI100.VDI720, verweis As Integer, index As eVDIIndex) As Boolean
        Return record IsNot Nothing AndAlso record.Verweis(verweis) = _CheckV720Index(index)
    End Function
    Private Function CheckV720_Equality_160(record As VDI100.VDI720) As Boolean
        Return CheckV720_Equality(record, 1, eVDIIndex.I160)
    End Function
    Private Function CheckV720_Equality_200(record As VDI100.VDI720) As Boolean
        Return CheckV720_Equality(record, 2, eVDIIndex.I200)
    End Function
    Private Function CheckV720_Equality_250(record As VDI100.VDI720) As Boolean
        Return CheckV720_Equality(record, 3, eVDIIndex.I250)
    End Function
    Private Function CheckV720_Equality_260(record As VDI100.VDI720) As Boolean
        Return CheckV720_Equality(record, 4, eVDIIndex.I260)
    End Function
    Private Function CheckV720_Equality_300(record As VDI100.VDI720) As Boolean
        Return CheckV720_Equality(record, 5, eVDIIndex.I300)
    End Function
    Private Function CheckV720_Equality_350(record As VDI100.VDI720) As Boolean
        Return CheckV720_Equality(record, 6, eVDIIndex.I350)
    End Function
    Private Function CheckV720_Equality_360(record As VDI100.VDI720) As Boolean
        Return CheckV720_Equality(record, 7, eVDIIndex.I360)
    End Function

    ''' <summary>One search value of a 700, 400, 250, 200, 160 or 710.xx lookup.</summary>
    Public Class TempFilter
        ''' <summary>
        ''' Shared by every TempFilter class, so all Bedingung and Bedingung_select methods apply
        ''' the same any-field test to their single key.
        ''' </summary>
        Protected Function Passt(record As VDI000, wert As String) As Boolean
            Return FelderEnthalten(record, wert)
        End Function
    End Class

    Public Class TempFilter_V700
        Inherits TempFilter
        Public V100_AX_Serie As String
        Public Function Bedingung(record As VDI000) As Boolean
            Return Passt(record, V100_AX_Serie)
        End Function
    End Class
    ''' <summary>
    ''' The ISH variants inherit their key and test unchanged, except TempFilter_V200_ISH, which
    ''' derives from TempFilter directly and searches V100_AX_R instead of V100_AX_A.
    ''' </summary>
    Public Class TempFilter_V700_ISH
        Inherits TempFilter_V700
    End Class
    Public Class TempFilter_V400_LR
        Inherits TempFilter
        Public V100_AX_LR As String
        Public Function Bedingung(record As VDI000) As Boolean
            Return Passt(record, V100_AX_LR)
        End Function
    End Class
    Public Class TempFilter_V400_LR_ISH
        Inherits TempFilter_V400_LR
    End Class
    Public Class TempFilter_V250
        Inherits TempFilter
        Public V100_AX_ZH As String
        Public Function Bedingung(record As VDI000) As Boolean
            Return Passt(record, V100_AX_ZH)
        End Function
    End Class
    Public Class TempFilter_V250_ISH
        Inherits TempFilter_V250
    End Class
    Public Class TempFilter_V200
        Inherits TempFilter
        Public V100_AX_A As String
        Public Function Bedingung(record As VDI000) As Boolean
            Return Passt(record, V100_AX_A)
        End Function
    End Class
    Public Class TempFilter_V200_ISH
        Inherits TempFilter
        Public V100_AX_R As String
        Public Function Bedingung(record As VDI000) As Boolean
            Return Passt(record, V100_AX_R)
        End Function
    End Class
    Public Class TempFilter_V160_AW
        Inherits TempFilter
        Public V100_AX_AW As String
        Public Function Bedingung(record As VDI000) As Boolean
            Return Passt(record, V100_AX_AW)
        End Function
        ''' <summary>
        ''' Bedingung_select and Bedingung give the same result for the same key, here and in the
        ''' 710.xx filters below.
        ''' </summary>
        Public Function Bedingung_select(record As VDI000) As Boolean
            Return Passt(record, V100_AX_AW)
        End Function
    End Class
    Public Class TempFilter_V71011_BL
        Inherits TempFilter
        Public V710_BL As String
        Public Function Bedingung(record As VDI000) As Boolean
            Return Passt(record, V710_BL)
        End Function
        Public Function Bedingung_select(record As VDI000) As Boolean
            Return Passt(record, V710_BL)
        End Function
    End Class
    Public Class TempFilter_V71012_BH
        Inherits TempFilter
        Public V710_BH As String
        Public Function Bedingung(record As VDI000) As Boolean
            Return Passt(record, V710_BH)
        End Function
        Public Function Bedingung_select(record As VDI000) As Boolean
            Return Passt(record, V710_BH)
        End Function
    End Class
    Public Class TempFilter_V71013_BT
        Inherits TempFilter
        Public V710_BT As String
        Public Function Bedingung(record As VDI000) As Boolean
            Return Passt(record, V710_BT)
        End Function
        Public Function Bedingung_select(record As VDI000) As Boolean
            Return Passt(record, V710_BT)
        End Function
    End Class
    Public Class TempFilter_V71014_DN
        Inherits TempFilter
        Public V710_DN As String
        Public Function Bedingung(record As VDI000) As Boolean
            Return Passt(record, V710_DN)
        End Function
        Public Function Bedingung_select(record As VDI000) As Boolean
            Return Passt(record, V710_DN)
        End Function
    End Class

End Class

Partial Public Class VDI_Part10

    ''' <summary>Sizes (in mm) of a 700 record; every Predicate_n matches the record holding all that are set.</summary>
    Public Class Var_700_tmp
        ''' <summary>
        ''' Any of the twelve sizes left empty is skipped, so setting only BBW and BCA selects on
        ''' those two values alone.
        ''' </summary>
        Public BBW, BBX, BCA, BCB, BCC, BCF, BCG, BCH, BCK, BCL, BCM, BCN As String
        Private Function Passt(record As VDI000) As Boolean
            Return FelderEnthalten(record, BBW, BBX, BCA, BCB, BCC, BCF, BCG, BCH, BCK, BCL, BCM, BCN)
        End Function
        ''' <summary>
        ''' Predicate_0 to Predicate_7 all run the same test, so which one is handed to a search
        ''' changes nothing about the match.
        ''' </summary>
        Public Function Predicate_0(record As VDI000) As Boolean
            Return Passt(record)
        End Function
        Public Function Predicate_1(record As VDI000) As Boolean
            Return Passt(record)
        End Function
        Public Function Predicate_2(record As VDI000) As Boolean
            Return Passt(record)
        End Function
        Public Function Predicate_3(record As VDI000) As Boolean
            Return Passt(record)
        End Function
        Public Function Predicate_4(record As VDI000) As Boolean
            Return Passt(record)
        End Function
        Public Function Predicate_5(record As VDI000) As Boolean
            Return Passt(record)
        End Function
        Public Function Predicate_6(record As VDI000) As Boolean
            Return Passt(record)
        End Function
        Public Function Predicate_7(record As VDI000) As Boolean
            Return Passt(record)
        End Function
    End Class
    ''' <summary>
    ''' The temp, temp1 and temp2 subclasses share the test and differ only as separate instances
    ''' holding their own sizes.
    ''' </summary>
    Public Class Var_700_temp
        Inherits Var_700_tmp
    End Class
    Public Class Var_700_temp1
        Inherits Var_700_tmp
    End Class
    Public Class Var_700_temp2
        Inherits Var_700_tmp
    End Class

    ''' <summary>The fitting of a 710.01 record.</summary>
    Public Class Var_710_01_temp
        Public BCQ As String
        ''' <summary>
        ''' Predicate_8 and Predicate_9 both test BCQ alone.
        ''' </summary>
        Public Function Predicate_8(record As VDI000) As Boolean
            Return FelderEnthalten(record, BCQ)
        End Function
        Public Function Predicate_9(record As VDI000) As Boolean
            Return FelderEnthalten(record, BCQ)
        End Function
    End Class

    ''' <summary>
    ''' Converts the order code and hands on to the new-model overload. For codes outside that model
    ''' NeuerOrdercode throws before any index is looked up.
    ''' </summary>
    Private Function VDIINDEX_MF(V110 As VDI100.VDI110, ordercode As IOrdercodeBase, Satzart As String) As Integer
        Return VDIINDEX_MF(NeuerOrdercode(ordercode), Satzart)
    End Function
    ''' <summary>
    ''' This and VDIINDEX_F736 pass all their arguments on unchanged to another family's index
    ''' lookup.
    ''' </summary>
    Private Function VDIINDEX_MFI_H13(V110 As VDI100.VDI110, ordercode As IOrdercodeBase, Satzart As String) As Integer
        Return VDIINDEX_MFP_H13(V110, ordercode, Satzart)
    End Function
    Private Function VDIINDEX_F736(V110 As VDI100.VDI110, ordercode As IOrdercodeBase, Satzart As String) As Integer
        Return VDIINDEX_F756i(V110, ordercode, Satzart)
    End Function

    ''' <summary>
    ''' Each of these wrappers converts through NeuerOrdercode and returns the dictionary of the
    ''' new-model lookup named in its body, so several series share Vars_UCA_OTHER.
    ''' </summary>
    Private Function Vars_MP(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Return Vars_MP(NeuerOrdercode(ordercode))
    End Function
    Private Function Vars_UCA_1SPF(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Return Vars_UCA_1SPF(NeuerOrdercode(ordercode))
    End Function
    Private Function Vars_UCA_2SPF(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Return Vars_UCA_OTHER(NeuerOrdercode(ordercode))
    End Function
    Private Function Vars_UCA_1SAF(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Return Vars_UCA_OTHER(NeuerOrdercode(ordercode))
    End Function
    Private Function Vars_UCA_2SAF(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Return Vars_UCA_OTHER(NeuerOrdercode(ordercode))
    End Function
    Private Function Vars_MFP_M6(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Return Vars_MFP(NeuerOrdercode(ordercode))
    End Function
    Private Function Vars_MFPCR(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Return Vars_MFPCR(NeuerOrdercode(ordercode))
    End Function

    ''' <summary>Series whose VDI variables no lookup here provides.</summary>
    Private Function Vars_DFF(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        ' Every call throws, so a series dispatched here stops the variable lookup with
        ' NotSupportedException naming the order code.
        Throw New NotSupportedException(String.Format("Ordercode '{0}' is not supported!", ordercode))
    End Function
    Private Function Vars_DFH(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Throw New NotSupportedException(String.Format("Ordercode '{0}' is not supported!", ordercode))
    End Function
    Private Function Vars_F770(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Throw New NotSupportedException(String.Format("Ordercode '{0}' is not supported!", ordercode))
    End Function
    Private Function Vars_F760k(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Throw New NotSupportedException(String.Format("Ordercode '{0}' is not supported!", ordercode))
    End Function

End Class

Partial Public Class VDI_Part35

    ''' <summary>The reference list "[a][b]..." of a record's fields, searched for "[value]".</summary>
    Private Shared Function CreateVerweis(felder As String()) As String
        ' A null field array yields an empty reference list, in which no "[value]" is ever found.
        If felder Is Nothing Then Return String.Empty
        ' Example: fields {"A", " 12 ", Nothing} give "[A][12][]". The brackets let a search for
        ' "[1]" fail where "1" alone would have been found inside "12".
        Return String.Concat(felder.Select(Function(f) String.Format("[{0}]", If(f, String.Empty).Trim())))
    End Function

    Private Shared Sub assertion(condition As Boolean, message As String)
        ' Debug.Assert is removed from release builds, so there a false condition passes silently.
        ' The condition itself is still evaluated by the caller.
        Debug.Assert(condition, message)
    End Sub

    ''' <summary>The product line of a TVE/TVR order code: the text of its 400 record.</summary>
    Private Class ProductLine
        Public V400_TxtOne As String
    End Class

    Private Shared Function GetProductLine(presentation As String) As ProductLine
        ' No record is looked up: the presentation text is stored as the 400 text unchanged.
        Return New ProductLine With {.V400_TxtOne = presentation}
    End Function

End Class
