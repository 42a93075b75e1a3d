' Works out, for one order code, which index a given record type (Satzart) of a VDI110 document
' should use, with one function per field number. Each function starts at -1 and branches on the
' record-type string. A branch either returns a fixed number, looks up an order-code part in a
' short code list, or returns the Index of the first VDI700 in V110.V700 whose dimension strings
' equal the order code's dimensions times 1000. The 720 branches run a 700 lookup first to find
' the record whose V720 list they read. Record types with empty or missing branches return -1.
Imports CYSADEX.Core.Base
Imports CYSADEX.Core.CrossPlatform
Imports CYSADEX.Core.CrossPlatform.Logging
Imports CYSADEX.Core.Extensions
Imports CYSADEX.ProductGroup.Interfaces
Imports CYSADEX.VDI_dll
Imports Tools
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports VDI.VDI100

Partial Public Class VDI_Part10
    Inherits VDI

#Region "Methoden für Feld 350 - 360"

    ''' <summary>
    ''' Matches 700 records on width (SBS) and depth (STS). The other functions here match on width
    ''' with height, or on the CCL length.
    ''' </summary>
    Private Function VDIINDEX_F352(V110 As VDI110, ordercode As IOrdercodeBase, Satzart As String) As Integer


        ' -1 means no index was found. Record types whose branch is empty, and any type not
        ' listed, return it unchanged.
        Dim VDIINDEX As Integer = -1


        Select Case Satzart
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

                ' CInt rounds the scaled value to a whole number, half to even, before it becomes
                ' a string. For example, Width 0.6 and Depth 0.4 give "600" and "400". The match
                ' is a plain string compare, so the V700 fields must hold the same unpadded
                ' integer text.
                Dim SBS As String = (CInt(ordercode.Width * 1000)).ToString
                Dim STS As String = (CInt(ordercode.Depth * 1000)).ToString

                Dim V700test As VDI700 = Nothing

                ' Any followed by First scans the list twice. When several records match, only the
                ' first one's Index is returned. When none match, V700test stays Nothing and the
                ' result stays -1.
                If V110.V700.Any(Function(x) x.SBS = SBS AndAlso x.STS = STS) Then _
                    V700test = V110.V700.First(Function(x) x.SBS = SBS AndAlso x.STS = STS)
                If Not IsNothing(V700test) Then
                    VDIINDEX = V700test.Index
                End If

            ' 710.01 is fixed at 1, and 760 and 760.01 are fixed at 0, whatever the order code
            ' holds.
            Case "710.01"

                VDIINDEX = 1

            Case "720"

                ' Gets the 700 index through VDIINDEX_F631, which matches on the CCL length. It
                ' then reads Index from entry 1 of that record's V720 list. The list is only
                ' touched when a 700 record was found.
                Dim idx700 As Integer = VDIINDEX_F631(V110, ordercode, "700")
                If idx700 <> -1 Then VDIINDEX = V110(idx700).V720(1).Index


            Case "760"

                VDIINDEX = 0

            Case "760.01"

                VDIINDEX = 0

            Case Else
        End Select

        Return VDIINDEX
    End Function


    ''' <summary>
    ''' Beyond the 700 and 720 lookups, this function also fixes 400 at 1 and 450 at -1.
    ''' </summary>
    Private Function VDIINDEX_F631(V110 As VDI110, ordercode As IOrdercodeBase, Satzart As String) As Integer


        Dim VDIINDEX As Integer = -1


        Dim parts As String() = ordercode.Part(eOrderCodePart.specialWidthHeight).Split("-")


        Select Case Satzart
            Case "160"



            Case "200"


            Case "250"


            Case "260"


            Case "300"


            Case "350"


            Case "360"


            Case "400"

                VDIINDEX = 1

            Case "450"

                VDIINDEX = -1

            Case "460"


            Case "700"

                ' CCL is matched against the width plus 0.065, times 1000. For example, Width 0.6
                ' gives 0.665 * 1000 = 665, so "665" is compared with each record's CCL.
                Dim ccLength As String = (CInt((ordercode.Width + 0.065) * 1000)).ToString

                Dim V700test As VDI700 = Nothing

                ' Only the first record with an equal CCL is used. If there is no such record, the
                ' result stays -1.
                If V110.V700.Any(Function(x) x.CCL = ccLength) Then V700test = V110.V700.First(Function(x) x.CCL = ccLength)
                If Not IsNothing(V700test) Then
                    VDIINDEX = V700test.Index
                End If

            Case "710.01"

                VDIINDEX = 1

            Case "720"

                Dim idx700 As Integer = VDIINDEX_F631(V110, ordercode, "700")
                If idx700 <> -1 Then VDIINDEX = V110(idx700).V720(1).Index


            Case "760"

                VDIINDEX = 0

            Case "760.01"

                VDIINDEX = 0

            Case Else
        End Select

        Return VDIINDEX
    End Function

#End Region

#Region "Methoden für Feld 340 - 360"

    ''' <summary>
    ''' Only record type 700 yields a value here. It matches on width (SBS) and height (SHS). Every
    ''' other type returns -1.
    ''' </summary>
    Private Function VDIINDEX_F344(V110 As VDI110, ordercode As IOrdercodeBase, Satzart As String) As Integer


        Dim VDIINDEX As Integer = -1


        Dim parts As String() = ordercode.Part(eOrderCodePart.specialWidthHeight).Split("-")


        Select Case Satzart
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

                ' Height and width are scaled by 1000 and rounded, e.g. Height 1.2 and Width 0.6
                ' give "1200" and "600". A record must match both to be chosen.
                Dim SHS As String = (CInt(ordercode.Height * 1000)).ToString
                Dim SBS As String = (CInt(ordercode.Width * 1000)).ToString

                Dim V700test As VDI700 = Nothing

                If V110.V700.Any(Function(x) x.SBS = SBS AndAlso x.SHS = SHS) Then _
                    V700test = V110.V700.First(Function(x) x.SBS = SBS AndAlso x.SHS = SHS)
                If Not IsNothing(V700test) Then
                    VDIINDEX = V700test.Index
                End If

        End Select

        Return VDIINDEX
    End Function

#End Region

#Region "Methoden für Feld 200 - 260"

    ''' <summary>
    ''' Resolves 300 from the paint finish and 700 from width and height. All other record types
    ''' return -1.
    ''' </summary>
    Private Function VDIINDEX_F210(V110 As VDI110, ordercode As IOrdercodeBase, Satzart As String) As Integer


        Dim VDIINDEX As Integer = -1


        Select Case Satzart
            Case "160"



            Case "200"


            Case "250"


            Case "260"


            Case "300"

                ' The index is the finish code's position in this list: "M" gives 1 and "E" gives
                ' 2. A code not in the list makes IndexOf return -1, the same value as "not
                ' found".
                VDIINDEX = Array.IndexOf({"", "M", "E"}, ordercode.Part(eOrderCodePart.PaintFinish))

            Case "350"


            Case "360"


            Case "400"


            Case "450"


            Case "460"


            Case "700"

                Dim SHS As String = (CInt(ordercode.Height * 1000)).ToString
                Dim SBS As String = (CInt(ordercode.Width * 1000)).ToString

                Dim V700test As VDI700 = Nothing

                If V110.V700.Any(Function(x) x.SBS = SBS AndAlso x.SHS = SHS) Then _
                    V700test = V110.V700.First(Function(x) x.SBS = SBS AndAlso x.SHS = SHS)
                If Not IsNothing(V700test) Then
                    VDIINDEX = V700test.Index
                End If
        End Select

        Return VDIINDEX
    End Function

    ''' <summary>
    ''' Resolves the same 300 and 700 lookups as VDIINDEX_F210. It adds a 400 lookup based on the
    ''' ventilation code.
    ''' </summary>
    Private Function VDIINDEX_F220(V110 As VDI110, ordercode As IOrdercodeBase, Satzart As String) As Integer


        Dim VDIINDEX As Integer = -1


        Select Case Satzart
            Case "160"



            Case "200"


            Case "250"


            Case "260"


            Case "300"

                VDIINDEX = Array.IndexOf({"", "M", "E"}, ordercode.Part(eOrderCodePart.PaintFinish))

            Case "350"


            Case "360"


            Case "400"

                ' The first three ventilation codes give 1 and the last three give 2. A code not
                ' listed gives IndexOf -1, which no inner case catches, so the result stays -1.
                Select Case Array.IndexOf(
                            {"25", "24", "23", "65", "64", "63"},
                                ordercode.Part(eOrderCodePart.SystemVentilation))
                    Case 0, 1, 2
                        VDIINDEX = 1
                    Case 3, 4, 5
                        VDIINDEX = 2
                End Select

            Case "450"


            Case "460"


            Case "700"

                Dim SHS As String = (CInt(ordercode.Height * 1000)).ToString
                Dim SBS As String = (CInt(ordercode.Width * 1000)).ToString

                Dim V700test As VDI700 = Nothing

                If V110.V700.Any(Function(x) x.SBS = SBS AndAlso x.SHS = SHS) Then _
                    V700test = V110.V700.First(Function(x) x.SBS = SBS AndAlso x.SHS = SHS)
                If Not IsNothing(V700test) Then
                    VDIINDEX = V700test.Index
                End If
        End Select

        Return VDIINDEX
    End Function

    ''' <summary>
    ''' Same 300 paint-finish and 700 width-and-height lookups as VDIINDEX_F210. All other record
    ''' types return -1.
    ''' </summary>
    Private Function VDIINDEX_F240(V110 As VDI110, ordercode As IOrdercodeBase, Satzart As String) As Integer


        Dim VDIINDEX As Integer = -1


        Select Case Satzart
            Case "160"



            Case "200"


            Case "250"


            Case "260"


            Case "300"

                VDIINDEX = Array.IndexOf({"", "M", "E"}, ordercode.Part(eOrderCodePart.PaintFinish))

            Case "350"


            Case "360"


            Case "400"


            Case "450"


            Case "460"


            Case "700"

                Dim SHS As String = (CInt(ordercode.Height * 1000)).ToString
                Dim SBS As String = (CInt(ordercode.Width * 1000)).ToString

                Dim V700test As VDI700 = Nothing

                If V110.V700.Any(Function(x) x.SBS = SBS AndAlso x.SHS = SHS) Then _
                    V700test = V110.V700.First(Function(x) x.SBS = SBS AndAlso x.SHS = SHS)
                If Not IsNothing(V700test) Then
                    VDIINDEX = V700test.Index
                End If
        End Select

        Return VDIINDEX
    End Function

    ''' <summary>
    ''' Same lookups again: 300 from the paint finish, 700 from the first record matching both
    ''' scaled width and height, -1 for everything else.
    ''' </summary>
    Private Function VDIINDEX_F242(V110 As VDI110, ordercode As IOrdercodeBase, Satzart As String) As Integer


        Dim VDIINDEX As Integer = -1


        Select Case Satzart
            Case "160"



            Case "200"


            Case "250"


            Case "260"


            Case "300"

                VDIINDEX = Array.IndexOf({"", "M", "E"}, ordercode.Part(eOrderCodePart.PaintFinish))

            Case "350"


            Case "360"


            Case "400"


            Case "450"


            Case "460"


            Case "700"

                Dim SHS As String = (CInt(ordercode.Height * 1000)).ToString
                Dim SBS As String = (CInt(ordercode.Width * 1000)).ToString

                Dim V700test As VDI700 = Nothing

                If V110.V700.Any(Function(x) x.SBS = SBS AndAlso x.SHS = SHS) Then _
                    V700test = V110.V700.First(Function(x) x.SBS = SBS AndAlso x.SHS = SHS)
                If Not IsNothing(V700test) Then
                    VDIINDEX = V700test.Index
                End If
        End Select

        Return VDIINDEX
    End Function

#End Region

End Class
