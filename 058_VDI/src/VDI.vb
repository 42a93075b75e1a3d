' Provides shared record-building helpers for subclasses that turn an order code into geometry
' values and a list of semicolon-separated record lines. ReplaceVars rewrites formula fields in
' those lines, substituting values from a variable dictionary and evaluating the resulting
' expressions. ApplySurfaceAndColour then appends one colour record per colour marker it finds,
' choosing the values by Serie and Surface and recolouring through getral's RAL lookup.
' CopyIndexToDic and CopyVarsToIndex convert index numbers between a string-keyed dictionary and
' an eVDIIndex-keyed one. VdiRWert and VdiIWert read numbers out of the V110 data. Serie and
' Surface must be set before ApplySurfaceAndColour runs, because they choose which colour values
' are written.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data.Models
Imports Tools
Imports Tools.Interchange.OrderCode

''' <summary>
''' Abstract base: subclasses supply geometry creation, the geometry variable map, the file list and
''' the CheckV720 decision, while this class holds the colour, substitution and index helpers they
''' share.
''' </summary>
<Serializable()>
Public MustInherit Class VDI
    'Declarations
    Protected _RalFarbe As String
    ''' <summary>
    ''' Surface code such as "P0", "P1" or "A2", compared directly in ApplySurfaceAndColour.
    ''' </summary>
    Protected _Surface As String
    ''' <summary>
    ''' Series name that decides which colour rules apply; "BID" and "BID-2014" make
    ''' ApplySurfaceAndColour return the lines unchanged.
    ''' </summary>
    Protected _Serie As String

    'Objects
    Protected V110 As VDI100.VDI110
    ''' <summary>
    ''' Geometry held for subclasses; nothing in this class reads it.
    ''' </summary>
    Protected Geo As VDI_Geometrie
    ''' <summary>
    ''' Filled on the first getral call and kept for the object's lifetime.
    ''' </summary>
    Protected ralArray() As RALLegacy

    ''' <summary>
    ''' Leaves V110 and _RalFarbe as Nothing, so the VdiRWert and VdiIWert readers cannot be used
    ''' until V110 is set.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The object keeps the passed data as V110, and the colour defaults to "RAL 9010" until
    ''' RalFarbe is set.
    ''' </summary>
    Public Sub New(Value As VDI100.VDI110)
        V110 = Value
        _RalFarbe = "RAL 9010"
    End Sub

    'Functions & Procedures
    Public MustOverride Function CreateVDIGeometrie(_Ordercode As IOrdercodeBase) As VDI_Geometrie
    ''' <summary>
    ''' Returns the variable map whose keys, such as "FARBE" or "FARBE1", ApplySurfaceAndColour and
    ''' ReplaceVars look up.
    ''' </summary>
    Protected MustOverride Function GeoMetrie(ordercode As IOrdercodeBase, vdi800 As String) As Dictionary(Of String, String)
    ''' <summary>
    ''' Takes an index dictionary of the shape CopyVarsToIndex builds.
    ''' </summary>
    Protected MustOverride Function CheckV720(Index As Dictionary(Of eVDIIndex, Integer)) As Integer
    ''' <summary>
    ''' Takes an index dictionary of the shape CopyVarsToIndex builds and returns the names of the
    ''' files to use.
    ''' </summary>
    Protected MustOverride Function Getfiles(DicIndex As Dictionary(Of eVDIIndex, Integer)) As List(Of String)
    ''' <summary>
    ''' Applys the surface.
    ''' </summary>
    ''' <param name="Lines">The lines.</param>
    ''' <param name="VDI_Vars">The VDI vars.</param>
    ''' <returns></returns>
    Protected Overridable Function ApplySurfaceAndColour(Lines As List(Of String), VDI_Vars As Dictionary(Of String, String), sRalNummer As String) As List(Of String)
        ' The two BID series take no colour records at all, so later checks for "BID" in this
        ' method never match.
        If Serie = "BID" OrElse Serie = "BID-2014" Then
            Return Lines
        End If

        ' The translator is needed only to compare RalFarbe with the translated "Stainless steel"
        ' in the FARBE2 branch.
        Dim _language = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' Each flag is true when any line holds the marker as a complete semicolon-delimited
        ' field; the four slots are handled independently and can all fire.
        Dim foundColour = (Lines.Where(Function(p) p.Contains(";FARBE;"))).Count > 0
        Dim foundColour1 = (Lines.Where(Function(p) p.Contains(";FARBE1;"))).Count > 0
        Dim foundColour2 = (Lines.Where(Function(p) p.Contains(";FARBE2;"))).Count > 0
        Dim foundColour3 = (Lines.Where(Function(p) p.Contains(";FARBE3;"))).Count > 0

        ' With no marker present the list comes back untouched; otherwise the same list is changed
        ' in place and returned.
        If Not (foundColour Or foundColour1 Or foundColour2 Or foundColour3) Then
            Return Lines
        Else
            ' Every slot follows the same steps: start from a template record, maybe recolour it,
            ' put the variable's value into field 1, drop one existing record with that name, then
            ' append. The matching VDI_Vars key must exist, or the Dictionary lookup throws.
            If foundColour Then
                Dim tmp As String
                ' Template for the FARBE slot, split into an array so getral can overwrite fields
                ' 2 to 13.
                Dim fields = "970.04;Aluminiummatt;0.3;0.3;0.3;1;0.8;0.8;0.8;1;0.9;0.9;0.9;1;24;0;0;0;1;".Split(";"c)

                ' Only surface "P1" gets the requested RAL colour here; any other surface keeps
                ' the template values.
                If Surface = "P1" Then
                    fields = getral(sRalNummer, fields)
                End If

                ' Field 1 is the record name, so the appended record is named after the variable's
                ' value, for example "970.04;<FARBE value>;...".
                fields(1) = VDI_Vars("FARBE")
                tmp = String.Format("970.04;{0};", VDI_Vars("FARBE"))

                ' An old record is removed only when exactly one line has this prefix; with none,
                ' or with two or more, nothing is removed and the new record is added beside them.
                If Lines.Where(Function(p) p.StartsWith(tmp)).Count = 1 Then
                    Lines.Remove(Lines.Where(Function(p) p.StartsWith(tmp)).FirstOrDefault)
                End If

                ' The new record goes at the end of the list, after all existing lines.
                Lines.Add(String.Join(";", fields))
            End If

            ' FARBE1 starts from the galvanised-sheet template and is recoloured only for the
            ' series and surface pairs listed below; other series keep it as is.
            If foundColour1 Then
                Dim tmp As String
                Dim fields = "970.04;sendzimir verzinktes Stahlblech;0.15;0.2;0.2;1;0.75;0.78;0.82;1;0.8;0.85;0.9;1;24;0;0;0;1;".Split(";"c)

                ' Select Case True takes the first case whose condition is true, so the order of
                ' the cases matters.
                Select Case True
                    Case Serie = "IDH" OrElse Serie = "QLI" OrElse Serie = "BID"
                        Select Case Surface
                            Case "P1", "P0"
                                fields = getral(sRalNummer, fields)
                        End Select

                    Case Serie = "DR30" And Surface = "P1"
                        fields = getral(sRalNummer, fields)

                    Case Serie = "DID632" And Surface = "P1"
                        fields = getral(sRalNummer, fields)

                    ' These series take the RAL colour whatever the surface.
                    Case Serie = "DID604" OrElse Serie = "DID-R" OrElse Serie = "DID-R-2014"
                        fields = getral(sRalNummer, fields)

                End Select

                fields(1) = VDI_Vars("FARBE1")
                tmp = String.Format("970.04;{0};", VDI_Vars("FARBE1"))

                If Lines.Where(Function(p) p.StartsWith(tmp)).Count = 1 Then
                    Lines.Remove(Lines.Where(Function(p) p.StartsWith(tmp)).FirstOrDefault)
                End If

                Lines.Add(String.Join(";", fields))

            End If
            ' FARBE2 leaves the template unchanged for the six excluded series, and for DUK-2014
            ' unless FARBAUSWAHL is "roh".
            If foundColour2 Then
                Dim tmp As String
                Dim fields = "970.04;sendzimir verzinktes Stahlblech;0.15;0.2;0.2;1;0.75;0.78;0.82;1;0.8;0.85;0.9;1;24;0;0;0;1;".Split(";"c)

                ' The excluded series fall to the empty Case Else and keep the galvanised
                ' template.
                Select Case True
                    Case Serie <> "DID604" AndAlso Serie <> "DID-R" AndAlso Serie <> "DID-R-2014" AndAlso Serie <> "BID" AndAlso Serie <> "BID-2014" AndAlso Serie <> "DR30"
                        Select Case True
                            ' Checked before any series test, so an A2 surface whose RalFarbe
                            ' equals the translated "Stainless steel" always gets the
                            ' polished-steel template.
                            Case Surface = "A2" And RalFarbe = _language.Translate("Stainless steel")
                                fields = "970.04;Stahlpoliert;0.4;0.4;0.4;1;0.8;0.75;0.8;1;1;1;1;1;48;0;0;0;1;".Split(";"c)
                            Case Serie = "TFC" OrElse Serie = "TFP"
                                fields = getral("RAL 9010", fields)
                            ' DUK-2014 never takes a RAL colour; "roh" only switches to the ALU
                            ' template, and any other choice keeps the galvanised one.
                            Case Serie = "DUK-2014"
                                If VDI_Vars("FARBAUSWAHL") = "roh" Then
                                    fields = "970.04;ALU;0.3;0.3;0.3;1;0.8;0.8;0.8;1;0.9;0.9;0.9;1;24;0;0;0;1;".Split(";"c)
                                End If
                            Case Else
                                fields = getral(sRalNummer, fields)
                        End Select
                    Case Else
                End Select

                fields(1) = VDI_Vars("FARBE2")
                tmp = String.Format("970.04;{0};", VDI_Vars("FARBE2"))

                If Lines.Where(Function(p) p.StartsWith(tmp)).Count = 1 Then
                    Lines.Remove(Lines.Where(Function(p) p.StartsWith(tmp)).FirstOrDefault)
                End If

                Lines.Add(String.Join(";", fields))
            End If

            ' Unlike the other slots, FARBE3 chooses its colour from the variable value itself,
            ' not from Serie or Surface.
            If foundColour3 Then
                Dim tmp As String
                Dim fields = "970.04;sendzimir verzinktes Stahlblech;0.15;0.2;0.2;1;0.75;0.78;0.82;1;0.8;0.85;0.9;1;24;0;0;0;1;".Split(";"c)
                ' Field 1 is set before the Select Case because the case test reads it; getral
                ' changes only fields 2 to 13, so the name is kept.
                fields(1) = VDI_Vars("FARBE3")

                ' A value of "51" gives RAL 9005 and "52" gives RAL 9010; any other value keeps
                ' the galvanised template colours.
                Select Case fields(1)
                    Case "51"
                        fields = getral("RAL 9005", fields)
                    Case "52"
                        fields = getral("RAL 9010", fields)
                End Select

                ' Like the other colour slots, this prefix ends with a semicolon, so a FARBE3
                ' value of "5" does not match a record named "51".
                tmp = "970.04;" & VDI_Vars("FARBE3") & ";"

                If Lines.Where(Function(p) p.StartsWith(tmp)).Count = 1 Then
                    Lines.Remove(Lines.Where(Function(p) p.StartsWith(tmp)).FirstOrDefault)
                End If

                Lines.Add(String.Join(";", fields))
            End If

            Return Lines
        End If
    End Function
    ''' <summary>
    ''' Get Value (real) from VDI 1100
    ''' </summary>
    ''' <param name="Satzart"></param>
    ''' <param name="I700"></param>
    ''' <param name="Value"></param>
    Protected Function VdiRWert(Satzart As String, I700 As Integer, Value As Integer) As Double
        ' Value is 1-based, so Value 1 reads sArray(0). CDbl converts the text using the current
        ' culture.
        Return CDbl(V110(I700).sArray(Value - 1))
    End Function
    ''' <summary>
    ''' Get Value (real) from VDI 1100
    ''' </summary>
    ''' <param name="Satzart"></param>
    ''' <param name="I700"></param>
    ''' <param name="I71001"></param>
    ''' <param name="Value"></param>
    Protected Function VdiRWert(Satzart As String, I700 As Integer, I71001 As Integer, Value As Integer) As Double
        ' Same 1-based reading as above, taken from the I71001-th entry of V71001 under the I700
        ' entry.
        Return CDbl(V110(I700).V71001(I71001).sArray(Value - 1))
    End Function
    ''' <summary>
    ''' Get Value (real) from VDI 1100
    ''' </summary>
    ''' <param name="Satzart1"></param>
    ''' <param name="I700"></param>
    ''' <param name="Satzart2"></param>
    ''' <param name="I730"></param>
    ''' <param name="Value"></param>
    Protected Function VdiRWert(Satzart1 As String, I700 As Integer, Satzart2 As String, Optional I730 As Integer = 1, Optional Value As Integer = 1) As Double
        ' I730 and Value default to 1, so calling it without them reads the first value of the
        ' first V730 entry.
        Return CDbl(V110(I700).V730(I730).sArray(Value - 1))
    End Function

    ''' <summary>
    ''' Get Value (integer) from VDI 1100
    ''' </summary>
    ''' <param name="Satzart"></param>
    ''' <param name="I700"></param>
    ''' <param name="Value"></param>
    Protected Function VdiIWert(Satzart As String, I700 As Integer, Value As Integer) As Integer
        ' Integer form of the plain reader; CInt rounds a fractional text value to the nearest
        ' integer, with halves going to the even number.
        Return CInt(V110(I700).sArray(Value - 1))
    End Function
    ''' <summary>
    ''' Get Value (integer) from VDI 1100
    ''' </summary>
    ''' <param name="Satzart1"></param>
    ''' <param name="I700"></param>
    ''' <param name="Satzart2"></param>
    ''' <param name="I730"></param>
    ''' <param name="Value"></param>
    Protected Function VdiIWert(Satzart1 As String, I700 As Integer, Satzart2 As String, Optional I730 As Integer = 1, Optional Value As Integer = 1) As Integer
        ' Integer form of the V730 reader, with the same defaults of 1.
        Return CInt(V110(I700).V730(I730).sArray(Value - 1))
    End Function

#Region "Properties"
    ''' <summary>
    ''' Keys for the index dictionary that CopyVarsToIndex builds and CheckV720 and Getfiles
    ''' receive.
    ''' </summary>
    Public Enum eVDIIndex
        I110
        I160
        I200
        I250
        I260
        I300
        I350
        I360
        I400
        I450
        I460
        I500
        I550
        I560
        I700
        I760
    End Enum
    ''' <summary>
    ''' Compared by exact, case-sensitive string equality throughout the colour rules.
    ''' </summary>
    Public Property Serie() As String
        Get
            Return _Serie
        End Get
        Set(value As String)
            _Serie = value
        End Set
    End Property
    Public Property Surface() As String
        Get
            Return _Surface
        End Get
        Set(value As String)
            _Surface = value
        End Set
    End Property
    Public Property RalFarbe() As String
        Get
            Return _RalFarbe
        End Get
        Set(value As String)
            _RalFarbe = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Replaces the vars.
    ''' </summary>
    ''' <param name="lOut">The outout.</param>
    ''' <param name="VDI_Vars">The variables.</param>
    ''' <returns></returns>
    Public Shared Function ReplaceVars(lOut As List(Of String), VDI_Vars As IDictionary(Of String, String)) As List(Of String)
        ' Rewrites each line in place. Function names are normalised, then every non-numeric field
        ' from a start column on has its variable names replaced by VDI_Vars values and is
        ' evaluated. The splitting characters below are padded with spaces so that names come out
        ' as separate tokens.
        Dim seperators = {","c, "/"c, "*"c, "+"c, "-"c, "("c, ")"c, "^"c, ">"c}
        Dim Fields() As String
        Dim multifields() As String
        Dim multifieldsReplace() As String
        ' Index of the first field to evaluate; the fields before it are kept as text.
        Dim START970 = 0
        Dim tmp970 As String = String.Empty

        ' Null entries are skipped and stay null in the returned list.
        For I = 0 To lOut.Count - 1
            If lOut(I) IsNot Nothing Then
                ' NINT is handled before INT, so "NINT(" turns into "ROUND(", which contains no
                ' "INT(" and is not rewritten to "NFLOOR(".
                If lOut(I).Contains("NINT(") Then lOut(I) = lOut(I).Replace("NINT(", "ROUND(")
                If lOut(I).Contains("INT(") Then lOut(I) = lOut(I).Replace("INT(", "FLOOR(")
                ' A line with no semicolon gives a single field, and its first field alone decides
                ' the handling.
                Fields = lOut(I).Split(";"c)

                Dim Calc As New mcCalc
                Select Case True
                    ' Lines whose first field is "970.05" or "900" are joined back unchanged.
                    Case Not Fields(0) = "970.05" AndAlso Not Fields(0) = "900"
                        ' Evaluation starts at field 5 for "970", field 8 for "970.01", and field
                        ' 4 for every other record.
                        Select Case Fields(0)
                            Case "970"
                                START970 = 5
                            Case "970.01"
                                START970 = 8
                            Case Else
                                START970 = 4
                        End Select

                        ' A "$name" in field 3 of a 970.01 line, or in field 2 of a 970.03 line,
                        ' is replaced by the variable's value with parentheses dropped; an unknown
                        ' name keeps the stripped text.
                        If lOut(I).StartsWith("970.01") AndAlso lOut(I).Contains("$") AndAlso Fields(3).StartsWith("$") Then
                            Fields(3) = Fields(3).TrimStart("$"c)
                            Fields(3) = Fields(3).Replace("(", "").Replace(")", "")

                            If VDI_Vars.ContainsKey(Fields(3).Trim) Then
                                Fields(3) = VDI_Vars(Fields(3).Trim)
                            End If
                        End If

                        If lOut(I).StartsWith("970.03") AndAlso lOut(I).Contains("$") AndAlso Fields(2).StartsWith("$") Then
                            Fields(2) = Fields(2).TrimStart("$"c)
                            Fields(2) = Fields(2).Replace("(", "").Replace(")", "")

                            If VDI_Vars.ContainsKey(Fields(2).Trim) Then
                                Fields(2) = VDI_Vars(Fields(2).Trim)
                            End If
                        End If

                        ' Empty and numeric fields are left exactly as they are.
                        For C = START970 To Fields.GetUpperBound(0)
                            If Fields(C).Length > 0 AndAlso Not VBLang.IsNumeric(Fields(C)) Then
                                Dim tmp = Fields(C).Replace(" ", "")
                                ' A field holding a bracketed integer such as "(2)" loses all its
                                ' parentheses, so "A*(2)" becomes "A*2"; fields containing SIN(
                                ' keep theirs.
                                If Not tmp.Contains("SIN(") AndAlso New System.Text.RegularExpressions.Regex("\([0-9]+\)").IsMatch(tmp) Then
                                    Fields(C) = Fields(C).Replace("(", "")
                                    Fields(C) = Fields(C).Replace(")", "")
                                End If

                                ' When field 3 is "MASS", the field is not padded with spaces.
                                Select Case Fields(3)
                                    Case "MASS"
                                    Case Else
                                        Fields(C) = " " & Fields(C) & " "
                                End Select

                                ' "**" becomes the power operator "^" before the splitting pass,
                                ' so it is not left as two "*" separators.
                                If Fields(C).Contains("**") Then Fields(C) = Fields(C).Replace("**", "^")
                                ' A space after each minus keeps it apart from the name that
                                ' follows.
                                If Fields(C).Contains("-") Then Fields(C) = Fields(C).Replace("-", "- ")

                                ' Each separator gets a space on both sides, for example "A+B"
                                ' becomes "A + B".
                                For D = 0 To seperators.GetUpperBound(0)
                                    Fields(C) = Fields(C).Replace(CStr(seperators(D)), " " & seperators(D) & " ")
                                Next

                                tmp970 = Fields(C)

                                ' Both arrays hold the same tokens; the first is tested and the
                                ' second supplies the exact text to replace.
                                multifields = tmp970.Split(seperators)
                                multifieldsReplace = tmp970.Split(seperators)

                                For D = 0 To multifields.GetUpperBound(0)
                                    ' Numeric tokens and blank tokens between adjacent separators
                                    ' are skipped.
                                    If multifields(D).Trim.Length > 0 AndAlso Not VBLang.IsNumeric(multifields(D)) Then
                                        Select Case multifields(D).Trim
                                            ' Function names, PI and the two marker characters are
                                            ' not variables and pass through unchanged.
                                            Case "PI", "MAX", "MIN", "COS", "SIN", "TAN", "SQRT", "FLOOR", "ROUND", "ATAN", "ASIN", "ACOS", "ø", CStr(VBLang.Chr(143))
                                            Case Else
                                                ' Field 15 of a MASS record is never substituted.
                                                If Not (Fields(3) = "MASS" And C = 15) Then
                                                    Dim key = multifields(D).Trim
                                                    ' An unknown name becomes the literal text "missing"
                                                    ' rather than raising an error.
                                                    If VDI_Vars.ContainsKey(key) Then
                                                        tmp970 = VDI_Vars(key)
                                                    Else
                                                        tmp970 = "missing"
                                                    End If

                                                    ' String.Replace changes every occurrence of the
                                                    ' token's text in the field, not only the current
                                                    ' one.
                                                    Fields(C) = Fields(C).Replace(multifieldsReplace(D), tmp970)

                                                    ' A double minus left by substituting a negative
                                                    ' value is collapsed into "+".
                                                    If Fields(C).Contains("--") Then
                                                        Fields(C) = Fields(C).Replace("--", "+")
                                                    End If
                                                End If
                                        End Select
                                    End If
                                Next

                                ' A field that is only one of the marker characters stays as text;
                                ' every other field becomes the string form of Calc.evaluate's
                                ' result.
                                Select Case Fields(C).Trim
                                    Case "ø", CStr(VBLang.Chr(143))
                                    Case Else
                                        Fields(C) = Calc.evaluate(Fields(C)).ToString
                                End Select
                            End If
                        Next
                    Case Else

                End Select

                ' The fields are joined back with semicolons, so fields that were not evaluated
                ' keep their original text.
                lOut(I) = String.Join(";", Fields)
            End If
        Next
        ' The list passed in is returned after being changed in place.
        Return lOut
    End Function
    ''' <summary>
    ''' Getrals the specified ral.
    ''' </summary>
    ''' <param name="ral">The ral.</param>
    ''' <param name="sFields970">The field 970.</param>
    ''' <returns></returns>
    Protected Overridable Function getral(ral As String, sFields970() As String) As String()
        ' Any exception, including a null ral or a failed lookup, is swallowed, and the array is
        ' returned with whatever fields had already been written.
        Try
            ' Anything shorter than eight characters falls back to "RAL 9010"; longer names are
            ' cut to eight, so "RAL 9005 x" is looked up as "RAL 9005".
            If ral.Length < 8 Then ral = "RAL 9010"
            Dim sral = ral
            ' Filled only once; the colour lookup below does not read the cached array.
            If ralArray Is Nothing Then
                ralArray = Zalnero.GetLegacy_RAL.ToArray
            End If


            ' The eight-character code selects the RAL entry whose components fill the record.
            With Zalnero.GetLegacy_RAL(sral.Substring(0, 8))
                ' Components in the range 0-255 are scaled to 0..1 with three decimals; for
                ' example, 255 gives "1.000" and 128 gives "0.502". The decimal separator is
                ' always a dot.
                sFields970(2) = (.sRGB_R / 255.0).ToString("0.000", System.Globalization.CultureInfo.InvariantCulture)
                sFields970(3) = (.sRGB_G / 255.0).ToString("0.000", System.Globalization.CultureInfo.InvariantCulture)
                sFields970(4) = (.sRGB_B / 255.0).ToString("0.000", System.Globalization.CultureInfo.InvariantCulture)
                ' The same RGB triple and alpha fill three consecutive groups of four fields,
                ' indices 2–5, 6–9 and 10–13; fields 0, 1 and 14 onward are not touched.
                sFields970(5) = .Alpha.ToString
                sFields970(6) = sFields970(2)
                sFields970(7) = sFields970(3)
                sFields970(8) = sFields970(4)
                sFields970(9) = .Alpha.ToString
                sFields970(10) = sFields970(2)
                sFields970(11) = sFields970(3)
                sFields970(12) = sFields970(4)
                sFields970(13) = .Alpha.ToString
            End With

        Catch ex As Exception

        End Try
        ' The caller's array is changed in place and the same reference is returned.
        Return sFields970
    End Function
    ''' <summary>
    ''' Builds a slash-separated string from the first thirteen indices, each written with at least
    ''' three digits; 5 gives "005", 1234 gives "1234", and zero or a negative gives "???".
    ''' </summary>
    Public Overridable Function CopyIndexToString(I16 As Integer, I20 As Integer, I25 As Integer, I26 As Integer, I30 As Integer, I35 As Integer, I36 As Integer, I40 As Integer, I45 As Integer, I46 As Integer, I50 As Integer, I55 As Integer, I56 As Integer, I70 As Integer, Optional I76 As Integer = 0) As String
        Return String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}/{7}/{8}/{9}/{10}/{11}/{12}",
                             If(I16 > 0, I16.ToString("000"), "???"),
                             If(I20 > 0, I20.ToString("000"), "???"),
                             If(I25 > 0, I25.ToString("000"), "???"),
                             If(I26 > 0, I26.ToString("000"), "???"),
                             If(I30 > 0, I30.ToString("000"), "???"),
                             If(I35 > 0, I35.ToString("000"), "???"),
                             If(I36 > 0, I36.ToString("000"), "???"),
                             If(I40 > 0, I40.ToString("000"), "???"),
                             If(I45 > 0, I45.ToString("000"), "???"),
                             If(I46 > 0, I46.ToString("000"), "???"),
                             If(I50 > 0, I50.ToString("000"), "???"),
                             If(I55 > 0, I55.ToString("000"), "???"),
                             If(I56 > 0, I56.ToString("000"), "???")
                             )
    End Function
    ''' <summary>
    ''' Stores each index under its short key ("I16" … "I76") as invariant-free integer text, in the
    ''' form CopyVarsToIndex reads back.
    ''' </summary>
    Public Overridable Function CopyIndexToDic(I16 As Integer, I20 As Integer, I25 As Integer, I26 As Integer, I30 As Integer, I35 As Integer, I36 As Integer, I40 As Integer, I45 As Integer, I46 As Integer, I50 As Integer, I55 As Integer, I56 As Integer, I70 As Integer, Optional I76 As Integer = 0) As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {
            {"I16", I16.ToString},
            {"I20", I20.ToString},
            {"I25", I25.ToString},
            {"I26", I26.ToString},
            {"I30", I30.ToString},
            {"I35", I35.ToString},
            {"I36", I36.ToString},
            {"I40", I40.ToString},
            {"I45", I45.ToString},
            {"I46", I46.ToString},
            {"I50", I50.ToString},
            {"I55", I55.ToString},
            {"I56", I56.ToString},
            {"I70", I70.ToString},
            {"I76", I76.ToString}
            }
    End Function
    ''' <summary>
    ''' Builds a dictionary with every eVDIIndex member set to -1, then fills in members whose short
    ''' key is present in Vars.
    ''' </summary>
    Friend Overridable Function CopyVarsToIndex(Vars As Dictionary(Of String, String)) As Dictionary(Of eVDIIndex, Integer)
        Dim Index As New Dictionary(Of eVDIIndex, Integer)
        ' Starting every member at -1 marks it as not supplied; I110 and I760 have no key read
        ' below and always stay -1.
        For Each _eVDIIndex As eVDIIndex In [Enum].GetValues(GetType(eVDIIndex))
            Index.Add(_eVDIIndex, -1)
        Next

        ' Each short key maps to the member with a trailing zero, for example "I16" to I160.
        If Vars.ContainsKey("I16") Then
            Dim sTemp As String = Vars("I16")
            ' Integer.TryParse writes 0 on failure, so a key that is present but not numeric gives
            ' 0, not -1.
            Integer.TryParse(sTemp, Index(eVDIIndex.I160))
        End If
        If Vars.ContainsKey("I20") Then
            Dim sTemp As String = Vars("I20")
            Integer.TryParse(sTemp, Index(eVDIIndex.I200))
        End If
        If Vars.ContainsKey("I25") Then
            Dim sTemp As String = Vars("I25")
            Integer.TryParse(sTemp, Index(eVDIIndex.I250))
        End If
        If Vars.ContainsKey("I26") Then
            Dim sTemp As String = Vars("I26")
            Integer.TryParse(sTemp, Index(eVDIIndex.I260))
        End If
        If Vars.ContainsKey("I30") Then
            Dim sTemp As String = Vars("I30")
            Integer.TryParse(sTemp, Index(eVDIIndex.I300))
        End If
        If Vars.ContainsKey("I35") Then
            Dim sTemp As String = Vars("I35")
            Integer.TryParse(sTemp, Index(eVDIIndex.I350))
        End If
        If Vars.ContainsKey("I36") Then
            Dim sTemp As String = Vars("I36")
            Integer.TryParse(sTemp, Index(eVDIIndex.I360))
        End If
        If Vars.ContainsKey("I40") Then
            Dim sTemp As String = Vars("I40")
            Integer.TryParse(sTemp, Index(eVDIIndex.I400))
        End If
        If Vars.ContainsKey("I45") Then
            Dim sTemp As String = Vars("I45")
            Integer.TryParse(sTemp, Index(eVDIIndex.I450))
        End If
        If Vars.ContainsKey("I46") Then
            Dim sTemp As String = Vars("I46")
            Integer.TryParse(sTemp, Index(eVDIIndex.I460))
        End If
        If Vars.ContainsKey("I50") Then
            Dim sTemp As String = Vars("I50")
            Integer.TryParse(sTemp, Index(eVDIIndex.I500))
        End If
        If Vars.ContainsKey("I55") Then
            Dim sTemp As String = Vars("I55")
            Integer.TryParse(sTemp, Index(eVDIIndex.I550))
        End If
        If Vars.ContainsKey("I56") Then
            Dim sTemp As String = Vars("I56")
            Integer.TryParse(sTemp, Index(eVDIIndex.I560))
        End If
        If Vars.ContainsKey("I70") Then
            Dim sTemp As String = Vars("I70")
            Integer.TryParse(sTemp, Index(eVDIIndex.I700))
        End If

        ' The result always has all sixteen eVDIIndex members as keys.
        Return Index
    End Function
    ''' <summary>
    ''' Gets a string value for the product type from a given ordercode.
    ''' </summary>
    ''' <param name="orderCode">Ordercode</param>
    ''' <returns>String value describing the product type</returns>
    Public Function VDI_GetProductType(orderCode As IOrdercodeBase) As String
        ' Maps the order code's product group to a category string; groups not listed give
        ' String.Empty.
        Select Case orderCode.ProductType
            ' Grilles, rings and related groups give "LD", except the two X-GRILLE display series,
            ' which give "XGrille".
            Case eProductGroupType.Grilles, eProductGroupType.Rings, eProductGroupType.MonoGrilles, eProductGroupType.IDraft, eProductGroupType.GUV, eProductGroupType.GUV_Round, eProductGroupType.GUV_Slot, eProductGroupType.ASR, eProductGroupType.Acoustic
                If orderCode.DisplaySerie = "X-GRILLE-Cover" OrElse orderCode.DisplaySerie = "X-GRILLE-Basic" Then
                    Return "XGrille"
                Else
                    Return "LD"
                End If
            Case eProductGroupType.Slots
                Return "LDSlot"
            Case eProductGroupType.Wall, eProductGroupType.FloorSlot
                Return "LW"
            Case eProductGroupType.BSK, eProductGroupType.BSK_External, eProductGroupType.CableCovers
                Return "BSK"
            ' Bar groups return four known display series by name and "QL" for every other series.
            Case eProductGroupType.Bars, eProductGroupType.Bars_Ic, eProductGroupType.Bars_TriIc
                If orderCode.DisplaySerie = "QLE" Then
                    Return "QLE"
                ElseIf orderCode.DisplaySerie = "QLV" Then
                    Return "QLV"
                ElseIf orderCode.DisplaySerie = "QLV-360" Then
                    Return "QLV-360"
                ElseIf orderCode.DisplaySerie = "QLF" Then
                    Return "QLF"
                Else
                    Return "QL"
                End If
            Case eProductGroupType.LinearSlots, eProductGroupType.Linear_Halfround, eProductGroupType.Linear_Halfround_FourWay, eProductGroupType.HalfroundSlots
                Return "SD"
            Case eProductGroupType.FanCoilUnits, eProductGroupType.DuctHeater, eProductGroupType.Radiator
                Return "VFC"
            Case eProductGroupType.VFC_Access, eProductGroupType.VFC_Blinder, eProductGroupType.VFC_Filter
                Return "Filter"
            Case eProductGroupType.PART05_HESCO, eProductGroupType.PART05_TFC
                Return "PART05_HESCO"
            ' An empty string here means the product group has no category.
            Case Else
                Return String.Empty
        End Select
    End Function
End Class
