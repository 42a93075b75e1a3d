' Builds, for one order code, a dictionary of named string values chosen by the code's product
' series. TryGetVariables picks a Vars_ builder from the upper-cased series name. Each builder in
' this file calls its VDIINDEX_ lookup, which returns the Index of the first V700 row that has AX
' set and whose IDF fields equal chosen option presentations, or -1 when nothing matches. The
' builder then reads dimensions from the V110 entry at that index. It passes the index, a row of
' zero-valued slots and sometimes a second index to CopyIndexToString and CopyIndexToDic, and adds
' its dimension keys plus the VDIIND string to the returned dictionary.
Imports System.Collections.Generic
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports VDI100

Partial Public Class VDI_Part10
    Inherits VDI

#Region "Variables"

    ''' <summary>
    ''' Returns True with a filled dictionary for a recognised series, and False with variables set
    ''' to Nothing for any other, so callers must check the result before using variables.
    ''' </summary>
    Protected Function TryGetVariables(ByVal ordercode As IOrderCode, ByRef variables As Dictionary(Of String, String)) As Boolean
        ' Upper-casing with the invariant culture makes the match case-insensitive, so "pfs-2014"
        ' selects the same builder as "PFS-2014".
        Select Case ordercode.Serie.ToUpperInvariant
            Case "PFS-2014" : variables = Vars_PFS(ordercode) : Return True
            Case "PFG-2014" : variables = Vars_PFG(ordercode) : Return True
            Case "MF-2014" : variables = Vars_MF(ordercode) : Return True
            Case "MP-2014" : variables = Vars_MP(ordercode) : Return True
            Case "ACFC-2014" : variables = Vars_ACFC(ordercode) : Return True
            Case "ACF-2014" : variables = Vars_ACF(ordercode) : Return True
            Case "ACFI-2014" : variables = Vars_ACFI(ordercode) : Return True
            Case "UCA-2014"
                ' UCA is the only series split further: the presentation of option 01/01 decides
                ' between the 1SPF builder and the builder for every other value.
                If ordercode.GetOptionByReference("01", "01").CurrentPresentation = "1SPF" Then
                    variables = Vars_UCA_1SPF(ordercode)
                Else
                    variables = Vars_UCA_OTHER(ordercode)
                End If
                Return True
            Case "KSF-2014" : variables = Vars_KSF(ordercode) : Return True
            Case "KSFS-2014" : variables = Vars_KSFS(ordercode) : Return True
            Case "DCA-2014" : variables = Vars_DCA(ordercode) : Return True
            Case "MFP-2014" : variables = Vars_MFP(ordercode) : Return True
            Case "MFPCR-2014" : variables = Vars_MFPCR(ordercode) : Return True
            Case Else : variables = Nothing : Return False
        End Select

    End Function

#Region "Sch"

#Region "PFS"

    Private Function Vars_PFS(ordercode As IOrderCode) As Dictionary(Of String, String)

        ' These thirteen locals are never assigned, so each passes 0 to CopyIndexToString and
        ' CopyIndexToDic; only the final ind argument carries a looked-up value.
        Dim I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56 As Integer
        Dim ind As Integer = VDIINDEX_PFS(ordercode, "700")
        Dim s As String = CopyIndexToString(I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, ind)

        ' Positions 2, 3, 4 and 10 of sArray are converted to Double here, so those entries must
        ' hold numeric values for the conversion to succeed.
        Dim BF As Double = V110(ind).sArray(2)
        Dim HF As Double = V110(ind).sArray(3)
        Dim T As Double = V110(ind).sArray(4)
        Dim AT As Double = V110(ind).sArray(10)

        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, ind)

        ' Dictionary.Add throws if a key already exists, so the dictionary returned by
        ' CopyIndexToDic must not already contain BF, HF, T, AT or VDIIND. Double.ToString formats
        ' with the current culture, so 12.5 can become "12,5".
        dic.Add("BF", BF.ToString)
        dic.Add("HF", HF.ToString)
        dic.Add("T", T.ToString)
        dic.Add("AT", AT.ToString)
        dic.Add("VDIIND", s)

        Return dic
    End Function

    ''' <summary>
    ''' Only the "700" record type runs a lookup. Every other listed type, and any unlisted one,
    ''' leaves res at -1.
    ''' </summary>
    Private Function VDIINDEX_PFS(ordercode As IOrderCode, recordType As String) As Integer
        Dim res As Integer = -1

        Select Case recordType
            Case "160"
            Case "200"
            Case "250"
            Case "260"
            Case "300"
            Case "350"
            Case "360"
            Case "400"
            Case "450"
            Case "460"
            Case "700"
                Dim opt1 As String = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                Dim opt2 As String = ordercode.GetOptionByReference("02", "02").CurrentPresentation
                Dim opt3 As String = ordercode.GetOptionByReference("02", "03").CurrentPresentation
                Dim opt4 As String = ordercode.GetOptionByReference("02", "04").CurrentPresentation

                ' Matches all four IDF fields against the presentations of options 02/01 to 02/04.
                ' For example, options "A","B","C","D" select the first AX row with IDF1="A",
                ' IDF2="B", IDF3="C", IDF4="D". When several rows qualify, the first in V700 order
                ' wins.
                Dim f As VDI700 = V110.V700.FirstOrDefault(Function(x) x.AX AndAlso x.IDF1 = opt1 AndAlso x.IDF2 = opt2 AndAlso x.IDF3 = opt3 AndAlso x.IDF4 = opt4)
                If f IsNot Nothing Then res = f.Index
            Case "710.01"
        End Select

        Return res
    End Function

#End Region

#Region "PFG"

    ''' <summary>
    ''' Follows the same steps and keys as Vars_PFS, with the index taken from VDIINDEX_PFG.
    ''' </summary>
    Private Function Vars_PFG(ordercode As IOrderCode) As Dictionary(Of String, String)

        Dim I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56 As Integer
        Dim ind As Integer = VDIINDEX_PFG(ordercode, "700")
        Dim s As String = CopyIndexToString(I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, ind)

        Dim BF As Double = V110(ind).sArray(2)
        Dim HF As Double = V110(ind).sArray(3)
        Dim T As Double = V110(ind).sArray(4)
        Dim AT As Double = V110(ind).sArray(10)

        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, ind)

        dic.Add("BF", BF.ToString)
        dic.Add("HF", HF.ToString)
        dic.Add("T", T.ToString)
        dic.Add("AT", AT.ToString)
        dic.Add("VDIIND", s)

        Return dic
    End Function

    ''' <summary>
    ''' Uses the same four-option match as VDIINDEX_PFS, with the same -1 result for every record
    ''' type except "700".
    ''' </summary>
    Private Function VDIINDEX_PFG(ordercode As IOrderCode, recordType As String) As Integer
        Dim res As Integer = -1

        Select Case recordType
            Case "160"
            Case "200"
            Case "250"
            Case "260"
            Case "300"
            Case "350"
            Case "360"
            Case "400"
            Case "450"
            Case "460"
            Case "700"
                Dim opt1 As String = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                Dim opt2 As String = ordercode.GetOptionByReference("02", "02").CurrentPresentation
                Dim opt3 As String = ordercode.GetOptionByReference("02", "03").CurrentPresentation
                Dim opt4 As String = ordercode.GetOptionByReference("02", "04").CurrentPresentation

                Dim f As VDI700 = V110.V700.FirstOrDefault(Function(x) x.AX AndAlso x.IDF1 = opt1 AndAlso x.IDF2 = opt2 AndAlso x.IDF3 = opt3 AndAlso x.IDF4 = opt4)
                If f IsNot Nothing Then res = f.Index
            Case "710.01"
        End Select

        Return res
    End Function

#End Region


    ''' <summary>
    ''' Makes two lookups. The "300" result goes into the fifth slot, where the other builders pass
    ''' I30, and the "700" result selects the V110 entry. The keys are BR, HR and TR instead of BF,
    ''' HF and T.
    ''' </summary>
    Private Function Vars_MF(ordercode As IOrderCode) As Dictionary(Of String, String)

        Dim I16, I20, I25, I26 As Integer
        ' Here ind0 is 1 for option 01/03 "GAL", 2 for "STA" and -1 for any other presentation.
        Dim ind0 As Integer = VDIINDEX_MF(ordercode, "300")
        Dim I35, I36, I40, I45, I46, I50, I55, I56 As Integer
        Dim ind As Integer = VDIINDEX_MF(ordercode, "700")
        Dim s As String = CopyIndexToString(I16, I20, I25, I26, ind0, I35, I36, I40, I45, I46, I50, I55, I56, ind)

        Dim BR As Double = V110(ind).sArray(2)
        Dim HR As Double = V110(ind).sArray(3)
        Dim TR As Double = V110(ind).sArray(4)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(I16, I20, I25, I26, ind0, I35, I36, I40, I45, I46, I50, I55, I56, ind)
        dic.Add("BR", BR.ToString)
        dic.Add("HR", HR.ToString)
        dic.Add("TR", TR.ToString)
        dic.Add("VDIIND", s)

        Return dic
    End Function

    ''' <summary>
    ''' The Do loop returns on its first pass, so the Select runs exactly once.
    ''' </summary>
    Private Function VDIINDEX_MF(ordercode As IOrderCode, recordType As String) As Integer
        Dim res As Integer = -1

        Do
            Select Case recordType
                Case "300"
                    Dim opt1 As String = ordercode.GetOptionByReference("01", "03").CurrentPresentation
                    Select Case opt1
                        Case "GAL" : res = 1
                        Case "STA" : res = 2
                    End Select
                Case "700"
                    Dim opt1 As String = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                    Dim opt2 As String = ordercode.GetOptionByReference("02", "02").CurrentPresentation
                    Dim f As VDI700 = Nothing
                    ' Any followed by First scans V700 twice with the same predicate. Together
                    ' they give the same row as a single FirstOrDefault. Only IDF1 and IDF2 are
                    ' compared, against options 02/01 and 02/02.
                    If V110.V700.Any(Function(x) x.AX AndAlso x.IDF1 = opt1 AndAlso x.IDF2 = opt2) Then
                        f = V110.V700.First(Function(x) x.AX AndAlso x.IDF1 = opt1 AndAlso x.IDF2 = opt2)
                    End If
                    ' Comparing with Not True, which is False, passes only when IsNothing reports
                    ' False, so res is set only when a row was found.
                    If VBLang.IsNothing(f) = Not True Then
                        res = f.Index
                    End If
            End Select
            Return res
        Loop


    End Function

    ''' <summary>
    ''' Uses the same 700 lookup pattern as MF but has no "300" index, so the fifth slot passes 0.
    ''' </summary>
    Private Function Vars_MP(ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56 As Integer
        Dim ind As Integer = VDIINDEX_MP(ordercode, "700")
        Dim s As String = CopyIndexToString(I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, ind)

        Dim BR As Double = V110(ind).sArray(2)
        Dim HR As Double = V110(ind).sArray(3)
        ' The third value comes from the option 02/03 presentation instead of sArray(4). It is
        ' converted implicitly from that text, so the presentation must be numeric, for example
        ' "3" becomes 3.
        Dim NR As Double = ordercode.GetOptionByReference("02", "03").CurrentPresentation

        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, ind)
        dic.Add("BR", BR.ToString)
        dic.Add("HR", HR.ToString)
        ' NR is stored under the TR key, so consumers read it under the same name as the TR value
        ' of Vars_MF.
        dic.Add("TR", NR.ToString)
        dic.Add("VDIIND", s)

        Return dic
    End Function

    ''' <summary>
    ''' Matches V700 on options 02/01 and 02/02 only. Any record type other than "700" returns -1.
    ''' </summary>
    Private Function VDIINDEX_MP(ordercode As IOrderCode, recordType As String) As Integer
        Dim res As Integer = -1

        Do
            Select Case recordType
                Case "700"
                    Dim opt1 As String = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                    Dim opt2 As String = ordercode.GetOptionByReference("02", "02").CurrentPresentation
                    Dim f As VDI700 = Nothing
                    If V110.V700.Any(Function(x) x.AX AndAlso x.IDF1 = opt1 AndAlso x.IDF2 = opt2) Then
                        f = V110.V700.First(Function(x) x.AX AndAlso x.IDF1 = opt1 AndAlso x.IDF2 = opt2)
                    End If
                    If VBLang.IsNothing(f) = Not True Then
                        res = f.Index
                    End If
            End Select
            Return res
        Loop
    End Function


#Region "Schalter"

#Region "ACFC"


    ''' <summary>
    ''' Produces only the D and H dimensions, from sArray positions 2 and 3, with no thickness or AT
    ''' entry.
    ''' </summary>
    Private Function Vars_ACFC(ordercode As IOrderCode) As Dictionary(Of String, String)

        Dim I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56 As Integer
        Dim ind As Integer = VDIINDEX_ACFC(ordercode, "700")
        Dim s As String = CopyIndexToString(I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, ind)

        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, ind)
        Dim D As Double = V110(ind).sArray(2)
        Dim H As Double = V110(ind).sArray(3)

        dic.Add("D", D.ToString)
        dic.Add("H", H.ToString)
        dic.Add("VDIIND", s)

        Return dic
    End Function

    ''' <summary>
    ''' Like the MP lookup, this compares IDF1 and IDF2 with options 02/01 and 02/02.
    ''' </summary>
    Private Function VDIINDEX_ACFC(ordercode As IOrderCode, recordType As String) As Integer
        Dim res As Integer = -1

        Do
            Select Case recordType
                Case "700"
                    Dim I As String = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                    Dim B As String = ordercode.GetOptionByReference("02", "02").CurrentPresentation
                    Dim f As VDI700 = Nothing
                    If V110.V700.Any(Function(x) x.AX AndAlso x.IDF1 = I AndAlso x.IDF2 = B) Then
                        f = V110.V700.First(Function(x) x.AX AndAlso x.IDF1 = I AndAlso x.IDF2 = B)
                    End If
                    If VBLang.IsNothing(f) = Not True Then
                        res = f.Index
                    End If
            End Select
            Return res
        Loop
    End Function

#End Region

#Region "ACF"


    ''' <summary>
    ''' AT is not read from sArray(10) as in PFS and PFG but fixed at 4. The other three dimensions
    ''' come from sArray positions 2 to 4.
    ''' </summary>
    Private Function Vars_ACF(ordercode As IOrderCode) As Dictionary(Of String, String)

        Dim I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56 As Integer
        Dim ind As Integer = VDIINDEX_ACF(ordercode, "700")
        Dim s As String = CopyIndexToString(I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, ind)

        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(I16, I20, I25, I26, I30, I35, I36, I40, I45, I46, I50, I55, I56, ind)
        Dim BF As Double = V110(ind).sArray(2)
        Dim HF As Double = V110(ind).sArray(3)
        Dim T As Double = V110(ind).sArray(4)
        Dim AT As Double = 4

        dic.Add("BF", BF.ToString)
        dic.Add("HF", HF.ToString)
        dic.Add("T", T.ToString)
        dic.Add("AT", AT.ToString)
        dic.Add("VDIIND", s)

        Return dic
    End Function

    Private Function VDIINDEX_ACF(ordercode As IOrderCode, recordType As String) As Integer
        Dim res As Integer = -1

        Do
            Select Case recordType
                Case "700"
                    Dim I As String = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                    Dim f As VDI700 = Nothing
                    ' Only IDF1 is compared, so the first AX row with a matching IDF1 is taken
                    ' whatever its other IDF fields hold.
                    If V110.V700.Any(Function(x) x.AX AndAlso x.IDF1 = I) Then
                        f = V110.V700.First(Function(x) x.AX AndAlso x.IDF1 = I)
                    End If
                    If VBLang.IsNothing(f) = Not True Then
                        res = f.Index
                    End If
            End Select
            Return res
        Loop
    End Function


#End Region

#Region "ACFI"


    ''' <summary>
    ''' Passes ind0 in the fifth slot as Vars_MF does, and derives AT from ind0 instead of reading
    ''' it from the table.
    ''' </summary>
    Private Function Vars_ACFI(ordercode As IOrderCode) As Dictionary(Of String, String)

        Dim I16, I20, I25, I26, I35, I36, I40, I45, I46, I50, I55, I56 As Integer
        Dim ind As Integer = VDIINDEX_ACFI(ordercode, "700")
        ' The second lookup asks VDIINDEX_ACFI for record type "300". Its result feeds both the
        ' fifth slot and the AT threshold below.
        Dim ind0 As Integer = VDIINDEX_ACFI(ordercode, "300")

        Dim s As String = CopyIndexToString(I16, I20, I25, I26, ind0, I35, I36, I40, I45, I46, I50, I55, I56, ind)

        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(I16, I20, I25, I26, ind0, I35, I36, I40, I45, I46, I50, I55, I56, ind)
        Dim BF As Double = V110(ind).sArray(2)
        Dim HF As Double = V110(ind).sArray(3)
        Dim T As Double = V110(ind).sArray(4)
        ' AT defaults to 2 and rises to 3 once ind0 reaches 3. For example, ind0 = 2 gives 2 and
        ' ind0 = 4 gives 3, while -1 keeps 2.
        Dim AT As Double = 2

        If ind0 >= 3 Then
            AT = 3
        End If

        dic.Add("BF", BF.ToString)
        dic.Add("HF", HF.ToString)
        dic.Add("T", T.ToString)
        dic.Add("AT", AT.ToString)
        dic.Add("VDIIND", s)

        Return dic
    End Function


    Private Function VDIINDEX_ACFI(ordercode As IOrderCode, recordType As String) As Integer
        Dim res As Integer = -1

        Do
            Select Case recordType
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"
                Case "400"
                Case "450"
                Case "460"
                Case "700"
                    Dim f As VDI700 = Nothing
                    Dim I As String = ordercode.GetOptionByReference("02", "01").CurrentPresentation
                    Dim B As String = ordercode.GetOptionByReference("02", "02").CurrentPresentation
                    Dim U As String = ordercode.GetOptionByReference("02", "03").CurrentPresentation
                    ' The third option, 02/03, is compared with IDF5, not IDF3, so rows are
                    ' matched on IDF1, IDF2 and IDF5.
                    If V110.V700.Any(Function(x) x.AX AndAlso x.IDF1 = I AndAlso x.IDF2 = B AndAlso x.IDF5 = U) Then
                        f = V110.V700.First(Function(x) x.AX AndAlso x.IDF1 = I AndAlso x.IDF2 = B AndAlso x.IDF5 = U)
                    End If
                    If VBLang.IsNothing(f) = Not True Then
                        res = f.Index
                    End If


            End Select
            Return res
        Loop
    End Function


#End Region

#End Region

#End Region

#End Region
End Class
