' Maps a VDI record type (Satzart) and an order code to a row index in the VDI tables, then turns
' such indices into variable dictionaries for a geometry calculation. The two VDIINDEX_ functions
' read x-separated dimension tokens from part 1 of the order code and look each one up among the
' V71011 to V71015 records of V110(1), matching it against field 2 of a record. Fixed record types
' get constant indices, and all others get -1. The two Vars_ functions call an index function once
' per record type and pack the base indices through CopyIndexToString and CopyIndexToDic. They
' then read the dimension values back from the records the 710.xx indices select and add derived
' values such as H, SX and the colour indices.
Imports CYSADEX.Core.Extensions.VBLang

Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Part 1 of the order code is expected as "AxB-...": for "20x30-5", range becomes {"20","30"},
    ''' so 710.11 searches for "20" and 710.12 for "30". With fewer than two x-separated tokens, the
    ''' 710.12 branch throws IndexOutOfRangeException.
    ''' </summary>
    Private Function VDIINDEX_QL_WE_O(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode, ByVal Satzart As String) As Integer
        Dim ix As Integer = -1
        Dim part1 As String() = ordercode.GetPart(0).CurrentPresentation.Split("-")
        Dim part2 As String() = ordercode.GetPart(1).CurrentPresentation.Split("-")
        Dim range As String() = part2(0).Split("x")
        ' The body runs exactly once, so Exit Do can jump straight to Return and leave ix at -1.
        Do 'Nur einmal durchlaufen. Nur um am Ende der Funktion abbrechen zu können.
            Select Case Satzart
                ' Select Case does not fall through, so empty cases such as 160 to 360 keep ix at
                ' -1. Only the case that holds an assignment gets a value: "400" gives 11, but
                ' "360" gives -1.
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"
                Case "400"
                    ix = 11
                Case "450"
                    ix = 21
                Case "460"
                Case "500"
                Case "550"
                Case "560"
                Case "700"
                    ix = 1
                Case "710.11"
                    Dim Wert As String = range(0)
                    Dim VDI71011 As VDI100.VDI71011 = Nothing
                    ' The match is an exact string comparison against field 2, so "20" and "20.0"
                    ' differ. Any followed by First scans the list twice, and the first matching
                    ' record wins if there are duplicates.
                    If V110(1).V71011.Any(Function(Rec) Rec.sArray(2) = Wert) Then VDI71011 = V110(1).V71011.First(Function(Rec) Rec.sArray(2) = Wert)
                    ' When no record matches, ix stays -1 and the result tells the caller the
                    ' dimension is unknown.
                    If IsNothing(VDI71011) Then Exit Do
                    ix = VDI71011.Index
                Case "710.12"
                    Dim Wert As String = range(1)
                    Dim VDI71012 As VDI100.VDI71012 = Nothing
                    If V110(1).V71012.Any(Function(Rec) Rec.sArray(2) = Wert) Then VDI71012 = V110(1).V71012.First(Function(Rec) Rec.sArray(2) = Wert)
                    If IsNothing(VDI71012) Then Exit Do
                    ix = VDI71012.Index
                Case "710.13"
                Case "710.14"
                Case "710.15"
            End Select
        Loop While False
        Return ix
    End Function

    ''' <summary>
    ''' This uses the same scheme as VDIINDEX_QL_WE_O but with five tokens. Part 1 must look like
    ''' "BLxBHxBT-BxA": "100x50x20-30x40" gives range {"100","50","20"} and range2 {"30","40"}, so
    ''' 710.13 searches for "20" and 710.15 for "40".
    ''' </summary>
    Private Function VDIINDEX_QL_WE_E(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode, ByVal Satzart As String) As Integer
        Dim ix As Integer = -1
        Dim part1 As String() = ordercode.GetPart(0).CurrentPresentation.Split("-")
        Dim part2 As String() = ordercode.GetPart(1).CurrentPresentation.Split("-")
        Dim range As String() = part2(0).Split("x")
        ' range2 is built before the Select on every call, so a part 1 without a "-" throws even
        ' when only record type "400" is requested.
        Dim range2 As String() = part2(1).Split("x")
        Do 'Nur einmal durchlaufen. Nur um am Ende der Funktion abbrechen zu können.
            Select Case Satzart
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"
                Case "400"
                    ix = 11
                Case "450"
                    ix = 21
                Case "460"
                Case "500"
                Case "550"
                Case "560"
                Case "700"
                    ix = 1
                Case "710.11"
                    Dim Wert As String = range(0)
                    Dim VDI71011 As VDI100.VDI71011 = Nothing
                    If V110(1).V71011.Any(Function(Rec) Rec.sArray(2) = Wert) Then VDI71011 = V110(1).V71011.First(Function(Rec) Rec.sArray(2) = Wert)
                    If IsNothing(VDI71011) Then Exit Do
                    ix = VDI71011.Index
                Case "710.12"
                    Dim Wert As String = range(1)
                    Dim VDI71012 As VDI100.VDI71012 = Nothing
                    If V110(1).V71012.Any(Function(Rec) Rec.sArray(2) = Wert) Then VDI71012 = V110(1).V71012.First(Function(Rec) Rec.sArray(2) = Wert)
                    If IsNothing(VDI71012) Then Exit Do
                    ix = VDI71012.Index
                Case "710.13"
                    ' 710.13 takes the third token of the first dash segment; 710.14 and 710.15
                    ' take their tokens from the second segment.
                    Dim Wert As String = range(2)
                    Dim VDI71013 As VDI100.VDI71013 = Nothing
                    If V110(1).V71013.Any(Function(Rec) Rec.sArray(2) = Wert) Then VDI71013 = V110(1).V71013.First(Function(Rec) Rec.sArray(2) = Wert)
                    If IsNothing(VDI71013) Then Exit Do
                    ix = VDI71013.Index
                Case "710.14"
                    Dim Wert As String = range2(0)
                    Dim VDI71014 As VDI100.VDI71014 = Nothing
                    If V110(1).V71014.Any(Function(Rec) Rec.sArray(2) = Wert) Then VDI71014 = V110(1).V71014.First(Function(Rec) Rec.sArray(2) = Wert)
                    If IsNothing(VDI71014) Then Exit Do
                    ix = VDI71014.Index
                Case "710.15"
                    Dim Wert As String = range2(1)
                    Dim VDI71015 As VDI100.VDI71015 = Nothing
                    If V110(1).V71015.Any(Function(Rec) Rec.sArray(2) = Wert) Then VDI71015 = V110(1).V71015.First(Function(Rec) Rec.sArray(2) = Wert)
                    If IsNothing(VDI71015) Then Exit Do
                    ix = VDI71015.Index
            End Select
        Loop While False
        Return ix
    End Function
#Region "710er"

#Region "=> Komfort Geschäftsreisender"

#Region "Satzart 710.xx - Externe Berechnung"
    ''' <summary>
    ''' Builds the variables for the external-calculation variant from indices supplied by
    ''' VDIINDEX_QL_WF_E. Five dimension records, 710.11 to 710.15, supply BL, BH, BT, B and A, and
    ''' H is fixed at 100.
    ''' </summary>
    Private Function Vars_QLE_WF_E(orderCode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        Dim FARBE1 As Integer
        Dim FARBE2 As Integer
        Dim IDX_160 As Integer = VDIINDEX_QL_WF_E(orderCode, "160")
        Dim IDX_200 As Integer = VDIINDEX_QL_WF_E(orderCode, "200")
        Dim IDX_250 As Integer = VDIINDEX_QL_WF_E(orderCode, "250")
        Dim IDX_260 As Integer = VDIINDEX_QL_WF_E(orderCode, "260")
        Dim IDX_300 As Integer = VDIINDEX_QL_WF_E(orderCode, "300")
        Dim IDX_350 As Integer = VDIINDEX_QL_WF_E(orderCode, "350")
        Dim IDX_360 As Integer = VDIINDEX_QL_WF_E(orderCode, "360")
        Dim IDX_400 As Integer = VDIINDEX_QL_WF_E(orderCode, "400")
        Dim IDX_450 As Integer = VDIINDEX_QL_WF_E(orderCode, "450")
        Dim IDX_460 As Integer = VDIINDEX_QL_WF_E(orderCode, "460")
        Dim IDX_500 As Integer = VDIINDEX_QL_WF_E(orderCode, "500")
        Dim IDX_550 As Integer = VDIINDEX_QL_WF_E(orderCode, "550")
        Dim IDX_560 As Integer = VDIINDEX_QL_WF_E(orderCode, "560")
        Dim IDX_700 As Integer = VDIINDEX_QL_WF_E(orderCode, "700")
        Dim IDX_711 As Integer = VDIINDEX_QL_WF_E(orderCode, "710.11")
        Dim IDX_712 As Integer = VDIINDEX_QL_WF_E(orderCode, "710.12")
        Dim IDX_713 As Integer = VDIINDEX_QL_WF_E(orderCode, "710.13")
        Dim IDX_714 As Integer = VDIINDEX_QL_WF_E(orderCode, "710.14")
        Dim IDX_715 As Integer = VDIINDEX_QL_WF_E(orderCode, "710.15")
        ' The fourteen base indices plus a trailing 0 form the combined string stored under
        ' VDIIND. The 710.xx indices are not part of it; they are used only to pick the dimension
        ' rows.
        Dim VDIIND As String = CopyIndexToString(IDX_160, IDX_200, IDX_250, IDX_260, IDX_300, IDX_350, IDX_360, IDX_400, IDX_450, IDX_460, IDX_500, IDX_550, IDX_560, IDX_700, 0)
        Dim Vars As Dictionary(Of String, String) = CopyIndexToDic(IDX_160, IDX_200, IDX_250, IDX_260, IDX_300, IDX_350, IDX_360, IDX_400, IDX_450, IDX_460, IDX_500, IDX_550, IDX_560, IDX_700, 0)
        ' Each 710.xx index selects a row inside the 700 record chosen by IDX_700. sArray(2) is a
        ' string converted implicitly to Double, so a non-numeric value throws
        ' InvalidCastException, and the decimal separator follows the current culture.
        Dim BL As Double = V110(IDX_700).V71011(IDX_711).sArray(2)
        Dim BH As Double = V110(IDX_700).V71012(IDX_712).sArray(2)
        Dim BT As Double = V110(IDX_700).V71013(IDX_713).sArray(2)
        Dim B As Double = V110(IDX_700).V71014(IDX_714).sArray(2)
        Dim A As Double = V110(IDX_700).V71015(IDX_715).sArray(2)
        Dim H As Double = 100
        Dim SX As Double = 0
        If IDX_160 > 1 Then SX = (IDX_160 * 10) + 30
        FARBE1 = IDX_400
        FARBE2 = IDX_450
        ' SX takes its final value from part 3 of the order code after leading "S" characters are
        ' stripped: "S180" yields 180. A non-numeric remainder throws during the implicit
        ' conversion.
        SX = orderCode.GetPart(3).CurrentPresentation.ToString.TrimStart("S")
        ' Dictionary.Add throws ArgumentException on an existing key, so none of these names may
        ' already be among the keys produced by CopyIndexToDic.
        Vars.Add("BL", BL.ToString)
        Vars.Add("BH", BH.ToString)
        Vars.Add("BT", BT.ToString)
        Vars.Add("B", B.ToString)
        Vars.Add("A", A.ToString)
        Vars.Add("H", H.ToString)
        Vars.Add("SX", SX.ToString)
        Vars.Add("FARBE1", FARBE1.ToString)
        Vars.Add("FARBE2", FARBE2.ToString)
        Vars.Add("VDIIND", VDIIND)
        Return Vars
    End Function
#End Region

#Region "Satzart 710.xx - Interne Berechnung"
    ''' <summary>
    ''' Internal-calculation variant, using indices from VDIINDEX_QL_WF_RO. Only four dimension
    ''' records are read, and the fourth is a nominal value DN from which D is derived. The height
    ''' here depends on the number in part 3 rather than being constant.
    ''' </summary>
    Private Function Vars_QLE_WF_R(orderCode As CYSADEX.Core.Model.IOC.IOrderCode) As Dictionary(Of String, String)
        Dim FARBE1 As Integer
        Dim FARBE2 As Integer

        Dim IDX_160 As Integer = VDIINDEX_QL_WF_RO(orderCode, "160")
        Dim IDX_200 As Integer = VDIINDEX_QL_WF_RO(orderCode, "200")
        Dim IDX_250 As Integer = VDIINDEX_QL_WF_RO(orderCode, "250")
        Dim IDX_260 As Integer = VDIINDEX_QL_WF_RO(orderCode, "260")
        Dim IDX_300 As Integer = VDIINDEX_QL_WF_RO(orderCode, "300")
        Dim IDX_350 As Integer = VDIINDEX_QL_WF_RO(orderCode, "350")
        Dim IDX_360 As Integer = VDIINDEX_QL_WF_RO(orderCode, "360")
        Dim IDX_400 As Integer = VDIINDEX_QL_WF_RO(orderCode, "400")
        Dim IDX_450 As Integer = VDIINDEX_QL_WF_RO(orderCode, "450")
        Dim IDX_460 As Integer = VDIINDEX_QL_WF_RO(orderCode, "460")
        Dim IDX_500 As Integer = VDIINDEX_QL_WF_RO(orderCode, "500")
        Dim IDX_550 As Integer = VDIINDEX_QL_WF_RO(orderCode, "550")
        Dim IDX_560 As Integer = VDIINDEX_QL_WF_RO(orderCode, "560")
        Dim IDX_700 As Integer = VDIINDEX_QL_WF_RO(orderCode, "700")
        Dim IDX_711 As Integer = VDIINDEX_QL_WF_RO(orderCode, "710.11")
        Dim IDX_712 As Integer = VDIINDEX_QL_WF_RO(orderCode, "710.12")
        Dim IDX_713 As Integer = VDIINDEX_QL_WF_RO(orderCode, "710.13")
        Dim IDX_714 As Integer = VDIINDEX_QL_WF_RO(orderCode, "710.14")
        Dim IDX_715 As Integer = VDIINDEX_QL_WF_RO(orderCode, "710.15")

        ' As in the external variant, only the base indices enter VDIIND and the dictionary; the
        ' trailing 0 fills the last slot.
        Dim VDIIND As String = CopyIndexToString(IDX_160, IDX_200, IDX_250, IDX_260, IDX_300, IDX_350, IDX_360, IDX_400, IDX_450, IDX_460, IDX_500, IDX_550, IDX_560, IDX_700, 0)
        Dim Vars As Dictionary(Of String, String) = CopyIndexToDic(IDX_160, IDX_200, IDX_250, IDX_260, IDX_300, IDX_350, IDX_360, IDX_400, IDX_450, IDX_460, IDX_500, IDX_550, IDX_560, IDX_700, 0)

        Dim BL As Double = V110(IDX_700).V71011(IDX_711).sArray(2)
        Dim BH As Double = V110(IDX_700).V71012(IDX_712).sArray(2)
        Dim BT As Double = V110(IDX_700).V71013(IDX_713).sArray(2)
        Dim DN As Double = V110(IDX_700).V71014(IDX_714).sArray(2)
        ' D is two less than DN: DN 25 gives D 23.
        Dim D As Double = DN - 2
        Dim H As Double = 50
        ' "S200" gives H = 60, while "S160" stays at 50 because the test is strictly greater than
        ' 160. CInt throws on a non-numeric remainder and rounds a fractional one.
        If CInt(orderCode.GetPart(3).CurrentPresentation.TrimStart("S")) > 160 Then H = 60
        Dim SX As Double = 0
        ' SX stays 0 unless IDX_160 exceeds 1: IDX_160 = 3 gives 3*10+30 = 60, while -1 or 1 gives
        ' 0.
        If IDX_160 > 1 Then SX = (IDX_160 * 10) + 30
        ' The colour variables are the raw record indices of types 400 and 450, passed on
        ' unchanged.
        FARBE1 = IDX_400
        FARBE2 = IDX_450
        Vars.Add("BL", BL.ToString)
        Vars.Add("BH", BH.ToString)
        Vars.Add("BT", BT.ToString)
        Vars.Add("DN", DN.ToString)
        Vars.Add("D", D.ToString)
        Vars.Add("H", H.ToString)
        Vars.Add("SX", SX.ToString)
        Vars.Add("FARBE1", FARBE1.ToString)
        Vars.Add("FARBE2", FARBE2.ToString)
        Vars.Add("VDIIND", VDIIND)
        Return Vars
    End Function
#End Region

#End Region

#End Region

End Class
