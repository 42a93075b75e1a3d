' Joins a specification text with optional additional texts into one line-based string, wrapping
' each at width 55. It then turns tab-separated rows into fixed-width columns. A first pass over
' rows with tabs measures the widest first and last column. A second pass rebuilds each such row
' according to its count of non-empty tab pieces, and any tab left over becomes a space. If
' anything throws, the lines are returned joined without alignment.
Imports System.Text
Imports CYSADEX.Core.Extensions
Imports NLog

Public Class SpecificationTextToGAEBConverter
    ''' <summary>
    ''' The Logger Interface.
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(SpecificationTextToGAEBConverter).FullName)
    Private Shared ReadOnly LogType As String = "SpecificationTextToGAEBConverter"

    ''' <summary>
    ''' Creates a GAEB compliant text. Our Backend distinguishes the three texts by Tabstops.
    ''' </summary>
    ''' <returns>A string with tabs.</returns>
    Public Shared Function CreateGaebAll(specificationText As String, accODText As String, preliminaryText As String) As String
        Dim full = New List(Of String)()
        ' Only the specification text is wrapped with the second Wrap argument True; empty or
        ' whitespace extra texts are left out.
        full.AddRange(specificationText.Wrap(55, True).ToList())
        If Not String.IsNullOrWhiteSpace(accODText) Then
            full.AddRange(accODText.Wrap(55, False).ToList())
        End If
        If Not String.IsNullOrWhiteSpace(preliminaryText) Then
            full.AddRange(preliminaryText.Wrap(55, False).ToList())
        End If
        Return CreateGaeb(full)
    End Function

    Private Shared Function CreateGaeb(input As List(Of String)) As String
        Try
            Dim entries = New List(Of String)(input)
            Dim result = New String(-1) {}
            Dim maxLength2 = 0
            Dim maxLength1 = 0
            ' Starts at 1, so the first line is never measured or realigned. Every piece but the
            ' last is trimmed, so maxLength1 is measured on the trimmed first column and
            ' maxLength2 on the untrimmed last one.
            For iEntry = 1 To entries.Count - 1
                If entries(iEntry).Contains(vbTab) Then
                    result = entries(iEntry).Split(CType(vbTab, Char))
                    For iItem = 0 To result.GetUpperBound(0) - 1
                        result(iItem) = result(iItem).Trim(CType(" ", Char))
                    Next

                    maxLength2 = System.Math.Max(maxLength2, result(result.GetUpperBound(0)).Length)
                    maxLength1 = System.Math.Max(maxLength1, result(0).Length)
                End If
            Next

            For iEntry = 1 To entries.Count - 1
                Dim newrow = New List(Of String)()
                If entries(iEntry).Contains(vbTab) Then
                    newrow.AddRange(From s In entries(iEntry).Split(CType(vbTab, Char)) Where s.Length > 0 Select s)
                    ' Spare room within 55 characters, divided by the number of gaps. For example,
                    ' maxLength1 10 and maxLength2 5 give (55-15)\2 = 20 for three pieces. A row
                    ' with one non-empty piece divides by zero, and the catch then returns the
                    ' unaligned lines.
                    Dim addspaces = (55 - maxLength1 - maxLength2) \ (newrow.Count - 1)
                    Select Case newrow.Count
                        Case 2
                            ' Pads the first piece to maxLength1, or uses one space if it is
                            ' already that wide. With no spare room the row keeps its tab, which
                            ' is turned into a space below.
                            If addspaces > 0 Then
                                entries(iEntry) = newrow(0)
                                If maxLength1 - newrow(0).Length > 0 Then
                                    entries(iEntry) &= CType(" ", Char).Repeat(maxLength1 - newrow(0).Length) & newrow(1)
                                Else
                                    entries(iEntry) &= " " & newrow(1)
                                End If
                            End If
                        Case 3
                            If addspaces > 0 Then
                                ' Continuing the example, "A", tab, "B", tab, "C" becomes A, 9
                                ' spaces, B, 20 spaces, C.
                                entries(iEntry) = newrow(0) & CType(" ", Char).Repeat(System.Math.Max(1, maxLength1 - newrow(0).Length)) & newrow(1) & CType(" ", Char).Repeat(addspaces) & newrow(2)
                            End If
                        Case 8
                            'enhanced index row
                            result = entries(iEntry).TrimStart(CType(vbTab, Char)).Split(CType(vbTab, Char))
                            Dim builder = New StringBuilder()
                            builder.Append(CType(" ", Char).Repeat(System.Math.Max(0, 7 - (result(0).Length))) & result(0))
                            For iCol = 1 To result.GetUpperBound(0)
                                builder.Append(CType(" ", Char).Repeat(System.Math.Max(6, result(iCol).Length) - result(iCol).Length) & result(iCol))
                            Next

                            entries(iEntry) = builder.ToString()
                        Case Else
                            Log.Debug("Specificationtext ""{0}"" contains 1 Tab with {1} cols.", entries(iEntry), newrow.Count)
                    End Select

                    If entries(iEntry).Contains(vbTab) Then
                        entries(iEntry) = entries(iEntry).Replace(vbTab, " ")
                    End If
                End If
            Next
            Return String.Join(Environment.NewLine, entries.ToArray)
        Catch ex As Exception
            Log.[Error](ex)
            Return String.Join(Environment.NewLine, input.ToArray)
        End Try
    End Function
End Class
