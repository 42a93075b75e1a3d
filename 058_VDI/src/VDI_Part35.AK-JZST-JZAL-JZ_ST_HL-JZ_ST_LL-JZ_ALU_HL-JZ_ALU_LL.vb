' Turns an order code into a dictionary of named drawing variables for six product variants, one
' private function per variant. Each Vars_ function first reads an optional RAL colour from part
' 5. It then builds a dictionary through CopyIndexToDic (and a matching string through
' CopyIndexToString) from an index and a set of position and view numbers, and appends B, H, X,
' FARBE1, VDIIND and RALFarbe. The three steel functions pick the index through VDIINDEX_AK, take
' PositionA from the SteuerdatenRU part, and shrink width and height according to the roll layout
' read from options 01 and 02 of part "02". The aluminium and JZAL functions use fixed position
' and view values with index 0.
#Region "Imports"
Imports System.Collections.Generic
Imports EPDM.Interfaces.Epdm
Imports EPDM.Interfaces.Epdm.DataServices.Basic
Imports EPDM.Interfaces.EventPublish
Imports EPDM.Interfaces.EventPublish.Events
Imports CYSADEX.Commands
Imports CYSADEX.Communication
Imports CYSADEX.Core
Imports CYSADEX.Core.Interfaces
Imports CYSADEX.Core.Interfaces.ProgressForm
Imports CYSADEX.Business.Product
Imports CYSADEX.Business.Product.Config
Imports CYSADEX.Business.Product.Interfaces
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Business.Product.Services
Imports CYSADEX.Core.Interfaces.Services
Imports CYSADEX.Core.Models
Imports CYSADEX.Packages.Services
Imports CYSADEX.Resource
Imports CYSADEX.Settings
Imports CYSADEX.Utils
Imports CYSADEX.Validation
Imports ProductConfiguration21.Services
Imports Tools
Imports Tools.Extensions
Imports VDI100.Model
Imports VDI.ProdExtension
Imports VDI100
Imports VDI100.VBExtension
Imports CommonServiceLocator
Imports EPDM.Interfaces.Epdm.DataModel.Basic
Imports CYSADEX.Bom
Imports CYSADEX.Config
Imports CYSADEX.Translator
Imports Tools.Diagnostics
Imports Tools.Interchange.KBI.Models
Imports CYSADEX.Core.Interfaces.Settings
Imports EPDM.Interfaces.EventSource
Imports GLOBALS = CYSADEX.Business.Product.Config.GLOBALS
Imports CYSADEX.Core.CrossPlatform
Imports CYSADEX.Application
Imports CYSADEX.ProductGroup.Interfaces.Constants
Imports E21Common.ProductGroup

#End Region

Partial Public Class VDI_Part35
    Inherits VDI


#Region "Vars_AK Stahl"

    ''' <summary>
    ''' Maps a record type (Satzart) and the order code's Schichtdicke part to an integer index, or
    ''' -1 when no branch sets one. Only "160" sets a value; every other listed record type, and any
    ''' unlisted one, leaves the -1 default.
    ''' </summary>
    Private Function VDIINDEX_AK(V110 As VDI110, ordercode As Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer


        Dim bauteil As String() = ordercode.Part(eOrderCodePart.SteuerdatenRU).Split("-")
        ' Assigning to the function name sets the return value, so -1 is returned unless a later
        ' branch overwrites it.
        VDIINDEX_AK = -1

        Select Case Satzart

            ' The exact match "00H" gives 5, a Schichtdicke starting with "B" gives 1, and one
            ' starting with "T" gives 3. "00H" cannot start with B or T, so the order of these
            ' tests does not change the result.
            Case "160"
                If ordercode.Part(eOrderCodePart.Schichtdicke) = "00H" Then
                    VDIINDEX_AK = 5
                ElseIf ordercode.Part(eOrderCodePart.Schichtdicke).StartsWith("B") Then
                    VDIINDEX_AK = 1
                ElseIf ordercode.Part(eOrderCodePart.Schichtdicke).StartsWith("T") Then
                    VDIINDEX_AK = 3
                Else
                    ' Debugger.Break halts only when a debugger is attached; otherwise execution
                    ' continues and -1 is returned.
                    Debugger.Break()
                End If

            ' These cases intentionally match without assigning, so callers passing "300" or "350"
            ' (as Vars_JZ_ST_HL and Vars_JZ_ST_LL do) receive -1.
            Case "200"

            Case "250"

            Case "260"

            Case "300"

            Case "350"

            Case "350.01"

            Case "360"

            Case "400"

            Case "450"

            Case "460"

            Case "500"

            Case "550"

            Case "560"

            Case "700"

            Case "720"

        End Select


    End Function

#End Region

#Region "Vars_JJ_ST_X"

    ''' <summary>
    ''' Builds the variable set for the steel JZ variant, using record type "160" for the index and
    ''' the Breite_H part of the order code for the size.
    ''' </summary>
    Private Function Vars_JZST(V110 As VDI110, ordercode As Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        Dim RAL As String = String.Empty
        ' Wraps the incoming order code in a new adapter, so any IOrdercodeBase is accepted here,
        ' unlike the functions that cast it.
        Dim pkg As New Tools.OrderCode.OrdercodeAdapter(ordercode)
        ' RAL 
        If pkg.NewOrdercode.GetPart(5).CurrentPresentation.StartsWith("P1-RAL") Then
            ' Takes the second dash-separated segment and inserts a space after "RAL" when none is
            ' present, e.g. "P1-RAL9016" gives "RAL9016", then "RAL 9016". When part 5 does not
            ' start with "P1-RAL", RAL stays empty but is still added at the end.
            RAL = pkg.NewOrdercode.GetPart(5).CurrentPresentation.Split("-"c)(1)
            If Not RAL.Contains("RAL ") Then
                RAL = RAL.Replace("RAL", "RAL ")
            End If
        End If


        Dim VDIIND As String
        Dim Farbe1 As Integer
        Dim Lack As Integer

        Dim PositionA As Integer
        Dim Darstellung As Integer = 1
        Dim D As Integer = 0
        Dim AnzAnsichten As Integer
        Dim Ansicht1 As Integer = 1
        Dim Ansicht2 As Integer
        Dim Ansicht3 As Integer
        Dim Ansicht4 As Integer
        Dim Ansicht5 As Integer
        Dim Ansicht6 As Integer
        Dim Ansicht7 As Integer
        Dim Ansicht8 As Integer
        Dim Ansicht9 As Integer

        Dim Bariante As Integer
        Dim BDarst As Integer
        Dim BVariante As Integer


        ' PositionA is 2 when SteuerdatenRU ends with "A2" and 1 otherwise; it is later used as a
        ' view argument and to derive FARBE1.
        PositionA = CInt(IIf(ordercode.Part(eOrderCodePart.SteuerdatenRU).EndsWith("A2"), 2, 1))
        Lack = 1

        Bariante = 1
        ' Option 01 is compared against the width threshold and option 02 against the height
        ' threshold when choosing the roll layout below.
        Dim Option1 As Integer = pkg.NewOrdercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Integer)
        Dim Option2 As Integer = pkg.NewOrdercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Integer)
        ' Select Case True runs the first case whose condition is true, so the combined test must
        ' come first. Example: Option1 = 2400 and Option2 = 2000 gives 4; Option1 = 1800 and
        ' Option2 = 2000 gives 3; Option1 = 2400 and Option2 = 1500 gives 2.
        Select Case True
            Case Option1 > 2000 AndAlso Option2 >= 1999
                ' 2 rollen
                BDarst = 4
            Case Option2 >= 1999
                '' zentripetalkraft
                BDarst = 3
            Case Option1 > 2000
                ' 1 rolle
                BDarst = 2
            Case Else
                ' keine rolle
                BDarst = 1
        End Select
        BVariante = BDarst
        ' The same argument list is passed to CopyIndexToString here and to CopyIndexToDic below,
        ' so VDIIND and the base dictionary describe the same index and views.
        VDIIND = CopyIndexToString(VDIINDEX_AK(V110, ordercode, "160"), PositionA, Darstellung, D, AnzAnsichten, Ansicht1, Ansicht2, Ansicht3, Ansicht4, Ansicht5, Ansicht6, Ansicht7, Ansicht8, Ansicht9, 0)

        ' The dictionary returned here is extended with the size, colour and index keys;
        ' Dictionary.Add throws if one of those keys is already present.
        Dim ML As Dictionary(Of String, String) = CopyIndexToDic(VDIINDEX_AK(V110, ordercode, "160"), PositionA, Darstellung, D, AnzAnsichten, Ansicht1, Ansicht2, Ansicht3, Ansicht4, Ansicht5, Ansicht6, Ansicht7, Ansicht8, Ansicht9, 0)

        ' Format
        Dim Breite As Double = CInt(ordercode.Part(eOrderCodePart.Breite_H).Split("x"c)(0))
        ' Width and height come from the Breite_H part written as "width x height", e.g.
        ' "800x1200". A value without "x" makes the index (1) fail, and CInt rounds non-integer
        ' text.
        Dim Hoehe As Double = CInt(ordercode.Part(eOrderCodePart.Breite_H).Split("x"c)(1))

        ' Layouts 2 and 4 halve the width after subtracting 150, and layouts 3 and 4 halve the
        ' height after subtracting 76. Example: 2400 x 2000 with layout 4 gives B = 1125 and H =
        ' 962.
        If BVariante = 2 Or BVariante = 4 Then Breite = (Breite - 150) / 2
        If BVariante = 3 Or BVariante = 4 Then Hoehe = (Hoehe - 76) / 2

        ' Each later test overwrites the earlier one, so the highest threshold reached wins.
        ' Example: H = 962 passes 675 and 840 but not 1170, so X = 420; H below 675 keeps 90.
        Dim Laenge As Double = 90
        If Hoehe >= 675 Then Laenge = 255
        If Hoehe >= 840 Then Laenge = 420
        If Hoehe >= 1170 Then Laenge = 585
        If Hoehe >= 1500 Then Laenge = 750
        If Hoehe >= 1830 Then Laenge = 915

        ' FARBE1 is 31 for PositionA 1 and 32 for PositionA 2.
        Farbe1 = PositionA + 30

        ' Double.ToString uses the current culture, so halved sizes such as 962 or 1125.5 may be
        ' written with a locale-specific decimal separator.
        ML.Add("B", Breite.ToString)
        ML.Add("H", Hoehe.ToString)
        ML.Add("X", Laenge.ToString)
        ML.Add("FARBE1", Farbe1.ToString)
        ML.Add("VDIIND", VDIIND)


        ' RALFarbe is always added, as an empty string when no RAL colour was found.
        ML.Add("RALFarbe", RAL)

        Return ML

    End Function

#End Region

#Region "Vars_JZAL"

    ''' <summary>
    ''' Builds the JZAL variable set with fixed view values and index 0, taking width and height
    ''' from options 0 and 1 of part 1 without any roll adjustment.
    ''' </summary>
    Private Function Vars_JZAL(V110 As VDI110, ordercode As Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        Dim RAL As String = String.Empty

        ' The ordercode must already be an OrdercodeAdapter, otherwise CType throws
        ' InvalidCastException. The JZ-ST and HL variants wrap it in a new adapter instead.
        Dim pkg As Tools.OrderCode.OrdercodeAdapter = CType(ordercode, Tools.OrderCode.OrdercodeAdapter)
        ' RAL 
        If pkg.NewOrdercode.GetPart(5).CurrentPresentation.StartsWith("P1-RAL") Then
            RAL = pkg.NewOrdercode.GetPart(5).CurrentPresentation.Split("-"c)(1)
            If Not RAL.Contains("RAL ") Then
                RAL = RAL.Replace("RAL", "RAL ")
            End If
        End If

        Dim VDIIND As String
        Dim VDIIndex As Integer

        Dim PositionA As Integer
        Dim Darstellung As Integer
        Dim D As Integer
        Dim AnzAnsichten As Integer
        Dim Ansicht1 As Integer
        Dim Ansicht2 As Integer
        Dim Ansicht3 As Integer
        Dim Ansicht4 As Integer
        Dim Ansicht5 As Integer
        Dim Ansicht6 As Integer
        Dim Ansicht7 As Integer
        Dim Ansicht8 As Integer
        Dim Ansicht9 As Integer
        Dim Farbe1 As Integer


        ' VDIIndex is never assigned, so it keeps its Integer default of 0. D, AnzAnsichten and
        ' Ansicht1 to Ansicht8 are also 0, so only PositionA, Darstellung and Ansicht9 are set to
        ' 1.
        PositionA = 1
        Darstellung = 1
        Ansicht9 = 1
        VDIIND = CopyIndexToString(VDIIndex, PositionA, Darstellung, D, AnzAnsichten, Ansicht1, Ansicht2, Ansicht3, Ansicht4, Ansicht5, Ansicht6, Ansicht7, Ansicht8, Ansicht9, 0)

        Dim ML As Dictionary(Of String, String) = CopyIndexToDic(VDIIndex, PositionA, Darstellung, D, AnzAnsichten, Ansicht1, Ansicht2, Ansicht3, Ansicht4, Ansicht5, Ansicht6, Ansicht7, Ansicht8, Ansicht9, 0)

        ' CDbl converts the option's presentation text using the current culture and throws if the
        ' text is not numeric.
        Dim Breite As Double = CDbl(pkg.NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation)
        Dim Hoehe As Double = CDbl(pkg.NewOrdercode.GetPart(1).GetOption(1).CurrentPresentation)
        Dim Laenge As Double = 50

        ' The check is strictly greater: H = 375 keeps X = 50, and H = 376 gives 250.
        If Hoehe > 375 Then Laenge = 250

        Farbe1 = PositionA + 30
        ML.Add("B", Breite.ToString)
        ML.Add("H", Hoehe.ToString)
        ML.Add("X", Laenge.ToString)
        ML.Add("FARBE1", Farbe1.ToString)
        ML.Add("VDIIND", VDIIND)


        ML.Add("RALFarbe", RAL)

        Return ML

    End Function

#End Region

#Region "Vars_JZ_ST_HL"

    ''' <summary>
    ''' Same flow as Vars_JZST, but the index is requested for record type "300" and the size comes
    ''' from options 0 and 1 of part "1" instead of the Breite_H text.
    ''' </summary>
    Private Function Vars_JZ_ST_HL(V110 As VDI110, ordercode As Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        Dim RAL As String = String.Empty

        Dim pkg As New Tools.OrderCode.OrdercodeAdapter(ordercode)
        ' RAL 
        If pkg.NewOrdercode.GetPart(5).CurrentPresentation.StartsWith("P1-RAL") Then
            RAL = pkg.NewOrdercode.GetPart(5).CurrentPresentation.Split("-"c)(1)
            If Not RAL.Contains("RAL ") Then
                RAL = RAL.Replace("RAL", "RAL ")
            End If
        End If


        Dim VDIIND As String
        Dim Farbe1 As Integer
        Dim Lack As Integer

        Dim PositionA As Integer
        Dim Darstellung As Integer = 1
        Dim D As Integer = 0
        Dim AnzAnsichten As Integer
        Dim Ansicht1 As Integer = 1
        Dim Ansicht2 As Integer
        Dim Ansicht3 As Integer
        Dim Ansicht4 As Integer
        Dim Ansicht5 As Integer
        Dim Ansicht6 As Integer
        Dim Ansicht7 As Integer
        Dim Ansicht8 As Integer
        Dim Ansicht9 As Integer

        Dim Bariante As Integer
        Dim BDarst As Integer
        Dim BVariante As Integer


        ' PositionA is read from the raw order code, while the roll options below are read through
        ' the adapter.
        PositionA = CInt(IIf(ordercode.Part(eOrderCodePart.SteuerdatenRU).EndsWith("A2"), 2, 1))
        Lack = 1

        Bariante = 1
        Dim Option1 As Integer = pkg.NewOrdercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Integer)
        Dim Option2 As Integer = pkg.NewOrdercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Integer)
        Select Case True
            Case Option1 > 2000 AndAlso Option2 >= 1999
                ' 2 rollen
                BDarst = 4
            Case Option2 >= 1999
                '' zentripetalkraft
                BDarst = 3
            Case Option1 > 2000
                ' 1 rolle
                BDarst = 2
            Case Else
                ' keine rolle
                BDarst = 1
        End Select
        BVariante = BDarst
        ' VDIINDEX_AK sets nothing for "300", so -1 is the index passed to both copy functions.
        VDIIND = CopyIndexToString(VDIINDEX_AK(V110, ordercode, "300"), PositionA, Darstellung, D, AnzAnsichten, Ansicht1, Ansicht2, Ansicht3, Ansicht4, Ansicht5, Ansicht6, Ansicht7, Ansicht8, Ansicht9, 0)

        Dim ML As Dictionary(Of String, String) = CopyIndexToDic(VDIINDEX_AK(V110, ordercode, "300"), PositionA, Darstellung, D, AnzAnsichten, Ansicht1, Ansicht2, Ansicht3, Ansicht4, Ansicht5, Ansicht6, Ansicht7, Ansicht8, Ansicht9, 0)

        ' Format
        Dim Breite As Double = CDbl(pkg.NewOrdercode.GetPart(CStr(1)).GetOption(0).CurrentPresentation)
        ' The part is looked up with the string key "1", while the other functions pass the
        ' integer 1.
        Dim Hoehe As Double = CDbl(pkg.NewOrdercode.GetPart(CStr(1)).GetOption(1).CurrentPresentation)

        If BVariante = 2 Or BVariante = 4 Then Breite = (Breite - 150) / 2
        If BVariante = 3 Or BVariante = 4 Then Hoehe = (Hoehe - 76) / 2

        ' Same ladder as the JZ steel variant, applied after the roll halving. Example: a raw
        ' height of 1800 with layout 3 gives (1800 - 76) / 2 = 862, so X = 420.
        Dim Laenge As Double = 90
        If Hoehe >= 675 Then Laenge = 255
        If Hoehe >= 840 Then Laenge = 420
        If Hoehe >= 1170 Then Laenge = 585
        If Hoehe >= 1500 Then Laenge = 750
        If Hoehe >= 1830 Then Laenge = 915

        Farbe1 = PositionA + 30

        ML.Add("B", Breite.ToString)
        ML.Add("H", Hoehe.ToString)
        ML.Add("X", Laenge.ToString)
        ML.Add("FARBE1", Farbe1.ToString)
        ML.Add("VDIIND", VDIIND)


        ML.Add("RALFarbe", RAL)
        Return ML
    End Function

#End Region

#Region "Vars_JZ_ST_LL"

    ''' <summary>
    ''' Low variant of the steel JZ: same roll layout and halving as the high variant, with index
    ''' type "350" and a single length step.
    ''' </summary>
    Private Function Vars_JZ_ST_LL(V110 As VDI110, ordercode As Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        Dim RAL As String = String.Empty
        ' The cast requires the caller to pass an OrdercodeAdapter already, as in Vars_JZAL.
        Dim pkg As Tools.OrderCode.OrdercodeAdapter = CType(ordercode, Tools.OrderCode.OrdercodeAdapter)
        ' RAL 
        If pkg.NewOrdercode.GetPart(5).CurrentPresentation.StartsWith("P1-RAL") Then
            RAL = pkg.NewOrdercode.GetPart(5).CurrentPresentation.Split("-"c)(1)
            If Not RAL.Contains("RAL ") Then
                RAL = RAL.Replace("RAL", "RAL ")
            End If
        End If

        Dim VDIIND As String
        Dim Farbe1 As Integer
        Dim Lack As Integer

        Dim PositionA As Integer
        Dim Darstellung As Integer = 1
        Dim D As Integer = 0
        Dim AnzAnsichten As Integer
        Dim Ansicht1 As Integer = 1
        Dim Ansicht2 As Integer
        Dim Ansicht3 As Integer
        Dim Ansicht4 As Integer
        Dim Ansicht5 As Integer
        Dim Ansicht6 As Integer
        Dim Ansicht7 As Integer
        Dim Ansicht8 As Integer
        Dim Ansicht9 As Integer

        Dim Bariante As Integer
        Dim BDarst As Integer
        Dim BVariante As Integer


        PositionA = CInt(IIf(ordercode.Part(eOrderCodePart.SteuerdatenRU).EndsWith("A2"), 2, 1))
        Lack = 1

        Bariante = 1
        Dim Option1 As Integer = pkg.NewOrdercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Integer)
        Dim Option2 As Integer = pkg.NewOrdercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Integer)
        Select Case True
            Case Option1 > 2000 AndAlso Option2 >= 1999
                ' 2 rollen
                BDarst = 4
            Case Option2 >= 1999
                '' zentripetalkraft
                BDarst = 3
            Case Option1 > 2000
                ' 1 rolle
                BDarst = 2
            Case Else
                ' keine rolle
                BDarst = 1
        End Select
        BVariante = BDarst
        ' "350" is another record type for which VDIINDEX_AK returns -1.
        VDIIND = CopyIndexToString(VDIINDEX_AK(V110, ordercode, "350"), PositionA, Darstellung, D, AnzAnsichten, Ansicht1, Ansicht2, Ansicht3, Ansicht4, Ansicht5, Ansicht6, Ansicht7, Ansicht8, Ansicht9, 0)

        Dim ML As Dictionary(Of String, String) = CopyIndexToDic(VDIINDEX_AK(V110, ordercode, "350"), PositionA, Darstellung, D, AnzAnsichten, Ansicht1, Ansicht2, Ansicht3, Ansicht4, Ansicht5, Ansicht6, Ansicht7, Ansicht8, Ansicht9, 0)

        ' Format
        Dim Breite As Double = CDbl(pkg.NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation)
        Dim Hoehe As Double = CDbl(pkg.NewOrdercode.GetPart(1).GetOption(1).CurrentPresentation)

        If BVariante = 2 Or BVariante = 4 Then Breite = (Breite - 150) / 2
        If BVariante = 3 Or BVariante = 4 Then Hoehe = (Hoehe - 76) / 2

        Dim Laenge As Double = 90
        ' Only two lengths are possible here. Example: a raw height of 800 with layout 3 gives
        ' 362, which reaches 345, so X = 255; a height of 700 with layout 3 gives 312 and keeps
        ' 90.
        If Hoehe >= 345 Then Laenge = 255
        Farbe1 = PositionA + 30

        ML.Add("B", Breite.ToString)
        ML.Add("H", Hoehe.ToString)
        ML.Add("X", Laenge.ToString)
        ML.Add("FARBE1", Farbe1.ToString)
        ML.Add("VDIIND", VDIIND)


        ML.Add("RALFarbe", RAL)
        Return ML

    End Function

#End Region

#Region "Vars_JZ_Alu_HL"

    ''' <summary>
    ''' Builds the aluminium high variant with the same fixed index, views and length rule as
    ''' Vars_JZAL.
    ''' </summary>
    Private Function Vars_JZ_ALU_HL(V110 As VDI110, ordercode As Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        Dim RAL As String = String.Empty
        ' Cast rather than wrapped, so a plain IOrdercodeBase fails here with
        ' InvalidCastException.
        Dim pkg As Tools.OrderCode.OrdercodeAdapter = CType(ordercode, Tools.OrderCode.OrdercodeAdapter)
        ' RAL 
        If pkg.NewOrdercode.GetPart(5).CurrentPresentation.StartsWith("P1-RAL") Then
            RAL = pkg.NewOrdercode.GetPart(5).CurrentPresentation.Split("-"c)(1)
            If Not RAL.Contains("RAL ") Then
                RAL = RAL.Replace("RAL", "RAL ")
            End If
        End If

        Dim VDIIND As String
        Dim VDIIndex As Integer

        Dim PositionA As Integer
        Dim Darstellung As Integer
        Dim D As Integer
        Dim AnzAnsichten As Integer
        Dim Ansicht1 As Integer
        Dim Ansicht2 As Integer
        Dim Ansicht3 As Integer
        Dim Ansicht4 As Integer
        Dim Ansicht5 As Integer
        Dim Ansicht6 As Integer
        Dim Ansicht7 As Integer
        Dim Ansicht8 As Integer
        Dim Ansicht9 As Integer
        Dim Farbe1 As Integer


        ' Index 0 with PositionA, Darstellung and Ansicht9 set to 1, so FARBE1 is always 31.
        PositionA = 1
        Darstellung = 1
        Ansicht9 = 1
        VDIIND = CopyIndexToString(VDIIndex, PositionA, Darstellung, D, AnzAnsichten, Ansicht1, Ansicht2, Ansicht3, Ansicht4, Ansicht5, Ansicht6, Ansicht7, Ansicht8, Ansicht9, 0)

        Dim ML As Dictionary(Of String, String) = CopyIndexToDic(VDIIndex, PositionA, Darstellung, D, AnzAnsichten, Ansicht1, Ansicht2, Ansicht3, Ansicht4, Ansicht5, Ansicht6, Ansicht7, Ansicht8, Ansicht9, 0)
        Ansicht9 = 1

        Dim Breite As Double = CDbl(pkg.NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation)
        Dim Hoehe As Double = CDbl(pkg.NewOrdercode.GetPart(1).GetOption(1).CurrentPresentation)
        Dim Laenge As Double = 50

        ' X is 50 up to a height of 375 and 250 above it, with no roll adjustment of width or
        ' height.
        If Hoehe > 375 Then Laenge = 250

        Farbe1 = PositionA + 30
        ML.Add("B", Breite.ToString)
        ML.Add("H", Hoehe.ToString)
        ML.Add("X", Laenge.ToString)
        ML.Add("FARBE1", Farbe1.ToString)
        ML.Add("VDIIND", VDIIND)


        ML.Add("RALFarbe", RAL)

        Return ML

    End Function

#End Region

#Region "Vars_JZ_ALU_LL"

    ''' <summary>
    ''' Aluminium low variant: same fixed index, views and X rule as the high variant, plus an extra
    ''' X1 value stepped by height.
    ''' </summary>
    Private Function Vars_JZ_ALU_LL(V110 As VDI110, ordercode As Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        Dim RAL As String = String.Empty
        Dim pkg As Tools.OrderCode.OrdercodeAdapter = CType(ordercode, Tools.OrderCode.OrdercodeAdapter)
        ' RAL 
        If pkg.NewOrdercode.GetPart(5).CurrentPresentation.StartsWith("P1-RAL") Then
            RAL = pkg.NewOrdercode.GetPart(5).CurrentPresentation.Split("-"c)(1)
            If Not RAL.Contains("RAL ") Then
                RAL = RAL.Replace("RAL", "RAL ")
            End If
        End If

        Dim VDIIND As String
        Dim VDIIndex As Integer

        Dim PositionA As Integer
        Dim Darstellung As Integer
        Dim D As Integer
        Dim AnzAnsichten As Integer
        Dim Ansicht1 As Integer
        Dim Ansicht2 As Integer
        Dim Ansicht3 As Integer
        Dim Ansicht4 As Integer
        Dim Ansicht5 As Integer
        Dim Ansicht6 As Integer
        Dim Ansicht7 As Integer
        Dim Ansicht8 As Integer
        Dim Ansicht9 As Integer
        Dim Farbe1 As Integer


        PositionA = 1
        Darstellung = 1
        Ansicht9 = 1
        VDIIND = CopyIndexToString(VDIIndex, PositionA, Darstellung, D, AnzAnsichten, Ansicht1, Ansicht2, Ansicht3, Ansicht4, Ansicht5, Ansicht6, Ansicht7, Ansicht8, Ansicht9, 0)

        Dim ML As Dictionary(Of String, String) = CopyIndexToDic(VDIIndex, PositionA, Darstellung, D, AnzAnsichten, Ansicht1, Ansicht2, Ansicht3, Ansicht4, Ansicht5, Ansicht6, Ansicht7, Ansicht8, Ansicht9, 0)

        Dim Breite As Double = CDbl(pkg.NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation)
        Dim Hoehe As Double = CDbl(pkg.NewOrdercode.GetPart(1).GetOption(1).CurrentPresentation)
        Dim Laenge As Double = 50
        ' X1 steps with height independently of X. Example: H = 900 gives X = 250 and X1 = 400; H
        ' = 600 gives X1 = 200; H = 575 or less keeps X1 = 0.
        Dim X1 As Double = 0
        If Hoehe > 375 Then Laenge = 250
        If Hoehe > 575 Then X1 = 200
        If Hoehe > 875 Then X1 = 400

        Farbe1 = PositionA + 30
        ML.Add("B", Breite.ToString)
        ML.Add("H", Hoehe.ToString)
        ML.Add("X", Laenge.ToString)
        ' X1 is the only key added solely in this variant; the other keys match the aluminium high
        ' variant.
        ML.Add("X1", X1.ToString)
        ML.Add("FARBE1", Farbe1.ToString)
        ML.Add("VDIIND", VDIIND)


        ML.Add("RALFarbe", RAL)

        Return ML

    End Function

#End Region

End Class
