' Builds a lightweight VDI geometry for a new-style order code that has exactly one rule in the
' "VDI" rule set. CreateVdiLiteGeo runs that rule, turns the order code's colour maps into
' VdiColor values and calls EditHauptGeo. EditHauptGeo rewrites the reference lines as 920
' records, appends the main geometry text file, and through AlterHauptGeo appends the text files
' of referenced geometries. AddColors then inserts 970.04 colour records and registers their
' numbers as variables, and the resulting lines go through variable replacement into a
' VDI_Geometrie. All text files are read from one folder fixed by the shared constructor and are
' named "{SerieId}-{geometry number}.txt".
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Service
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models

Public Class VdiLiteGenerator
    Private Shared ReadOnly VDI_LIGHT_ENCODING As Encoding = Encoding.UTF8
    Private Shared ReadOnly Property VDI_LIGHT_PATH As DirectoryInfo

    ''' <summary>
    ''' Runs once before the class is first used and resolves IEnvironmentService from the service
    ''' locator, so that service must be registered by then; the folder is Data\VDI_Light under the
    ''' startup path.
    ''' </summary>
    Shared Sub New()
        Dim serverDir As DirectoryInfo = ServiceLocator.Current.GetInstance(Of IEnvironmentService).ApplicationStartupPath
        _VDI_LIGHT_PATH = New DirectoryInfo(Path.Combine(serverDir.FullName, "Data", "VDI_Light"))
    End Sub

    ''' <summary>
    ''' Returns True only when exactly one legacy rule matches both this order code ID and the rule
    ''' set "VDI"; no match or several matches give False.
    ''' </summary>
    Public Shared Function HasVdiLiteRule(ordercodeId As Integer) As Boolean

        Dim rulesLegacyCondition = New AndCondition(New IWhereCondition() {
                                                    New EqualCondition(RulesLegacy.Column.OrdercodeID, ordercodeId),
                                                    New EqualCondition(RulesLegacy.Column.RuleSetName, "VDI")
                                                    })

        With ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.IRulesRepository)()
            Return .Where(rulesLegacyCondition).Count = 1
        End With
    End Function

    ''' <summary>
    ''' Returns Nothing when the order code has no VDI lite rule; throws for order codes that are
    ''' not new-style, and EditHauptGeo throws when the main geometry file is missing.
    ''' </summary>
    Public Shared Function CreateVdiLiteGeo(productData As CYSADEX.Core.Model.Positions.IProductData, isForVDIViewer As Boolean) As VDI_Geometrie

        If productData.Code.IsNewOrderCode = False Then Throw New NotSupportedException("VDI lite only supports new ordercode.")

        Dim orderCode = productData.Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()

        If HasVdiLiteRule(orderCode.OrdercodeID) Then

            ServiceLocator.Current.GetInstance(Of IOCService).ExecuteVDIRule(orderCode)

            Dim vdiMainGeo = orderCode.VdiMainGeo
            Dim vdiReferences = orderCode.VdiReferences.ToList()

            Dim variableData = VDILite_Vars.GeoMetrie(orderCode)

            ' Unshaded colours get factor 1.0 and shaded ones VdiColor.SHADING; both maps fill one
            ' dictionary, so keys must differ across them or Add throws.
            Dim colors As New Dictionary(Of String, VdiColor)
            For Each kvp In variableData.Colors
                Dim color = VdiColorFactory.GetColor(kvp.Value, 1.0)
                colors.Add(kvp.Key, color)
            Next
            For Each kvp In variableData.ColorsShaded
                Dim color = VdiColorFactory.GetColor(kvp.Value, VdiColor.SHADING)
                colors.Add(kvp.Key, color)
            Next

            ' AddColors, called inside this step, adds the colour variables to variableData that
            ' the replacement below uses.
            Dim newline = EditHauptGeo(orderCode, colors, variableData, isForVDIViewer) 'Hauptgeometrie verarbeiten

            ' The thread culture is en-US only around replacement and parsing, so
            ' culture-sensitive number handling there is fixed; Finally restores the caller's
            ' culture even when construction throws, and the exception is rethrown unchanged.
            Dim oldCultureInfo As System.Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
            Dim newCultureInfo As New CultureInfo("en-US")
            Threading.Thread.CurrentThread.CurrentCulture = newCultureInfo

            Dim vdi_Geo As VDI_Geometrie = Nothing
            Try
                vdi_Geo = New VDI_Geometrie(VDI.ReplaceVars(newline, variableData.Variables)) 'Variablen Ersetzung
            Catch ex As Exception
                Throw
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = oldCultureInfo
            End Try

            Return vdi_Geo

        End If

        Return Nothing
    End Function
    Public Shared Function EditHauptGeo(ordercode As IOrderCode, colors As IDictionary(Of String, VdiColor), variableData As VdiVariableData, isForVDIViewer As Boolean) As List(Of String)

        Dim lastHauptgeo_lines As List(Of String)
        Dim hauptgeo As New List(Of String)
        Dim refInVDItxt As New List(Of String)
        Dim referenzen As List(Of String) = ordercode.VdiReferences.ToList
        Dim otherRefs As New Dictionary(Of Integer, String)

        Dim i As Integer = 0
        ' Each reference is a semicolon record with at least four fields; field 0 becomes 920,
        ' field 1 a running number from 1, field 3 the main geometry number. For example
        ' "a;b;17;c" with main geometry 5 becomes "920;1;17;5" as the first reference.
        For Each referenz As String In referenzen 'Alle Referenzen in das Senklicht Format umschreiben
            Dim referezdefinition As List(Of String) = referenz.Split(New Char() {";"c}).ToList
            referezdefinition(0) = "920"
            referezdefinition(1) = (i + 1).ToString
            referezdefinition(3) = ordercode.VdiMainGeo.ToString

            hauptgeo.Add(String.Join(";", referezdefinition))
            i += 1
        Next

        Dim ordercodeTxt = Path.Combine(VDI_LIGHT_PATH.FullName, $"{ordercode.SerieId}-{ordercode.VdiMainGeo}.txt")
        If File.Exists(ordercodeTxt) Then
            refInVDItxt = File.ReadAllLines(ordercodeTxt, VDI_LIGHT_ENCODING).ToList

            ' An RFER line names another geometry in its second-to-last field; with a trailing
            ' semicolon, "x;RFER;42;" splits into four fields and gives 42. Each number is kept
            ' once, and a non-numeric field makes Integer.Parse throw.
            For Each line In refInVDItxt
                If line.Contains("RFER") Then
                    Dim sliceLine = line.Split(New Char() {";"c}).ToList
                    Dim refGeo As Integer = Integer.Parse(sliceLine.ElementAt(sliceLine.Count - 2))
                    If Not otherRefs.ContainsKey(refGeo) Then
                        otherRefs.Add(refGeo, refGeo.ToString)
                    End If
                End If
            Next
            hauptgeo.AddRange(refInVDItxt.ToList) 'alle zeilen von S-GeoNr.txt unter die Referenzen

            ' AlterHauptGeo extends hauptgeo in place and returns it, and it also adds entries to
            ' otherRefs.
            lastHauptgeo_lines = AlterHauptGeo(hauptgeo, ordercode.VdiReferences.ToList, ordercode, otherRefs, isForVDIViewer) 'hier werden refs eingetragen

            AddColors(colors, lastHauptgeo_lines, variableData) 'farben bzw Materialen hinzufügen.

            Return lastHauptgeo_lines

        Else
            Throw New FileNotFoundException(String.Format(ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("Die Datei '{0}' kann nicht gefunden werden."), ordercodeTxt))
        End If
    End Function

    ''' <summary>
    ''' Appends to Lines the files of each geometry named in field 2 of the reference lines, then
    ''' the files of every geometry in otherRefs; a missing file is skipped without error.
    ''' </summary>
    Public Shared Function AlterHauptGeo(Lines As List(Of String), refLines As List(Of String), ordercode As IOrderCode, otherRefs As Dictionary(Of Integer, String), isForVDIViewer As Boolean) As List(Of String)
        Dim ordercodeTxt As String
        Dim allRefsInHauptgeo As New List(Of String)
        Dim _970_02_Lines As New List(Of String)
        Dim _970_03_Lines As New List(Of String)
        Dim formantLine As List(Of String)

        ' References starting with 970.02 or 970.03 contribute no geometry number.
        For Each line As String In refLines
            If line.StartsWith("970.02") = True Then 'Accept 970.02 Lines
                _970_02_Lines.Add(line)
            ElseIf line.StartsWith("970.03") = True Then 'Accept 970.03 Lines
                _970_03_Lines.Add(line)
            Else
                formantLine = line.Split(New Char() {";"c}).ToList
                allRefsInHauptgeo.Add(formantLine(2))
            End If
        Next

        For Each ref As String In allRefsInHauptgeo
            Dim refnumb As Integer = Integer.Parse(ref)
            ordercodeTxt = Path.Combine(VDI_LIGHT_PATH.FullName, $"{ordercode.SerieId}-{refnumb}.txt")
            If File.Exists(ordercodeTxt) Then
                For Each line As String In File.ReadAllLines(ordercodeTxt, VDI_LIGHT_ENCODING)
                    ' For the viewer, 970.02 records are left out of the copied lines; otherwise
                    ' every line is copied.
                    If isForVDIViewer Then
                        If Not line.StartsWith("970.02") Then
                            Lines.Insert(Lines.Count, line) 'collect all lines
                        End If
                    Else
                        Lines.Insert(Lines.Count, line) 'collect all lines
                    End If
                    ' RFER lines found here join otherRefs, so the second loop also loads
                    ' geometries named inside the directly referenced files.
                    If line.Contains("RFER") Then
                        Dim sliceLine = line.Split(New Char() {";"c}).ToList
                        Dim refGeo As Integer = Integer.Parse(sliceLine.ElementAt(sliceLine.Count - 2))
                        If Not otherRefs.ContainsKey(refGeo) Then
                            otherRefs.Add(refGeo, refGeo.ToString)
                        End If
                    End If
                Next
            End If
        Next

        ' Files loaded here are not scanned for RFER, so references are followed only one level
        ' beyond the main and directly referenced files.
        For Each ref In otherRefs.Values
            ordercodeTxt = Path.Combine(VDI_LIGHT_PATH.FullName, $"{ordercode.SerieId}-{ref}.txt")
            If File.Exists(ordercodeTxt) Then
                For Each line As String In File.ReadAllLines(ordercodeTxt, VDI_LIGHT_ENCODING)
                    If isForVDIViewer Then
                        If Not line.StartsWith("970.02") Then
                            Lines.Add(line) 'collect all lines below
                        End If
                    Else
                        Lines.Add(line) 'collect all lines below
                    End If
                Next
            End If
        Next
        Return Lines
    End Function

    ''' <summary>
    ''' Adds one 970.04 record per colour to Geo in place and registers the colour key with its
    ''' record number in variableData.
    ''' </summary>
    Public Shared Function AddColors(colors As IDictionary(Of String, VdiColor), Geo As List(Of String), variableData As VdiVariableData) As List(Of String)
        Dim line As String
        Dim line_bevor As String

        For Each kvp In colors

            Dim a As Integer = 0
            ' Recomputed for each colour, so records inserted for earlier colours count: starting
            ' with no 970.04 lines, the first colour takes number 1 in the Else branch, and the
            ' second colour finds it and takes 2 here.
            Dim _970_04_lines = Geo.Where(Function(g) g.StartsWith("970.04")).ToList
            _970_04_lines.Sort()
            Dim newLine = kvp.Value.Line.Split(New Char() {";"c}).ToList
            newLine(0) = "970.04"

            If _970_04_lines.Count <> 0 Then 'vorhande 970er Definitionen sind zu erweiteren
                ' The number follows the highest 970.04 number, e.g. a highest line
                ' "970.04;3;..." gives 4.
                Dim newNumber = _970_04_lines.Max(Function(l) Integer.Parse(l.Split(";"c)(1))) + 1
                newLine(1) = newNumber.ToString

                ' A copy goes before every "970;" line whose preceding line is a 970.04 or 970.03
                ' record; AndAlso binds tighter than OrElse, so each pair is tested as a unit.
                Do Until a >= Geo.Count 'solange durchlaufen bis ende. (gibt immer eine ausnahme am Ende).
                    If a = 0 Then
                        line_bevor = String.Empty
                    Else
                        line_bevor = Geo(a - 1)
                    End If
                    line = Geo(a)
                    'new Line hier einfügen.
                    If line_bevor.StartsWith("970.04") AndAlso line.StartsWith("970;") OrElse line_bevor.StartsWith("970.03") AndAlso line.StartsWith("970;") Then
                        Geo.Insert(a, String.Join(";", newLine) & ";")
                        ' Skipping the inserted line matters: otherwise the next pass would see
                        ' the "970;" line behind the new 970.04 record and insert again without
                        ' end.
                        a += 1 'erhöhe counter weil eine neue Zeile eingefügt wurde.
                    End If
                    a += 1 ' counter erhöhen
                Loop
                ' The loop always ends with a equal to Geo.Count, so this appends one more copy at
                ' the end.
                Geo.Insert(a, String.Join(";", newLine) & ";")
                variableData.AddVariable(kvp.Key, newNumber)
            Else ' neue 970er Definition ist zu schreiben.

                ' With no existing 970.04 records the number is 1, and copies go only before
                ' "970;" lines that follow a 970.03 record.
                Dim i_newLine As Integer = 1
                newLine(1) = i_newLine.ToString

                Do Until a >= Geo.Count 'solange durchlaufen bis ende. (gibt immer eine ausnahme am Ende).
                    If a = 0 Then
                        line_bevor = String.Empty
                    Else
                        line_bevor = Geo(a - 1)
                    End If
                    line = Geo(a)
                    'new Line hier einfügen.
                    If (line_bevor.StartsWith("970.03") AndAlso line.StartsWith("970;")) Then
                        Geo.Insert(a, String.Join(";", newLine) & ";")
                        a += 1 'erhöhe counter weil eine neue Zeile eingefügt wurde.
                        i_newLine += 1
                    End If
                    a += 1 ' counter erhöhen
                Loop
                Geo.Insert(a, String.Join(";", newLine))
                ' The registered number is read back from field 1, which this branch leaves at 1.
                variableData.AddVariable(kvp.Key, Integer.Parse(newLine(1)))
            End If
        Next

        Return Geo
    End Function

End Class
