''' <summary>
''' The record fields under the names that the geometry families read them by. Every name reads
''' the parsed line (sArray): V(n) the field at position n as the code counts it (0 the record
''' type, 1 the record index), the numbered names (i1, s3, ...) the n-th of Felder, the others
''' the field that holds that value in the record.
''' </summary>
Partial Public Class VDI000

    ''' <summary>An empty record whose fields are set one by one and then compared with FirstEqualSearch.</summary>
    Protected Sub New()
        ' Forty empty fields let V(n) return "" instead of Nothing for n up to 39. They also let
        ' FirstEqualSearch skip every field that has not been set.
        sArray = Enumerable.Repeat(String.Empty, 40).ToArray()
        Satzart = String.Empty
        _Blatt = String.Empty
    End Sub

    ''' <summary>Field n of the line, Nothing where the line is shorter. Without n the record's first value field.</summary>
    Public ReadOnly Property V(Optional n As Integer = 2) As String
        Get
            ' Out-of-range positions give Nothing rather than an exception. Example: on a line of
            ' 5 fields, V(7) is Nothing, and so is V(-1).
            If sArray Is Nothing OrElse n < 0 OrElse n > sArray.GetUpperBound(0) Then Return Nothing
            Return sArray(n)
        End Get
    End Property

    ''' <summary>The n-th data field (Felder, counted from 1), Nothing where the line is shorter.</summary>
    Public ReadOnly Property Feld(n As Integer) As String
        Get
            ' The data fields start after the record type and index, so Feld(1) is V(2) and
            ' Feld(15) is V(16).
            Return V(n + 1)
        End Get
    End Property

    ''' <summary>The record's designation (its variant text).</summary>
    Public Overridable ReadOnly Property Bezeichnung As String
        Get
            ' A missing field becomes empty text here, so callers such as VDIJ1.Match can trim the
            ' result without a null check.
            Return If(V(2), String.Empty)
        End Get
    End Property

    ''' <summary>
    ''' This and the following aliases read the overridable Bezeichnung, so on a VDI700 they all
    ''' return Produktname instead of field 2.
    ''' </summary>
    Public ReadOnly Property Name As String
        Get
            Return Bezeichnung
        End Get
    End Property

    Public ReadOnly Property Code As String
        Get
            Return Bezeichnung
        End Get
    End Property

    Public ReadOnly Property StrukturEntriesText As String
        Get
            Return Bezeichnung
        End Get
    End Property

    Public ReadOnly Property Presentation As String
        Get
            Return Bezeichnung
        End Get
    End Property

    Public ReadOnly Property DIDzText As String
        Get
            Return Bezeichnung
        End Get
    End Property

    Public ReadOnly Property IMAGE As String
        Get
            Return Bezeichnung
        End Get
    End Property

    Public ReadOnly Property IttSatzteilname As String
        Get
            Return Bezeichnung
        End Get
    End Property

    ''' <summary>The data fields of the record, which the 920 references are built from (CreateVerweis).</summary>
    Public ReadOnly Property V920 As String()
        Get
            Return Felder
        End Get
    End Property

    ''' <summary>True when every field set in this record equals the other record's field at the same position.</summary>
    Public Function FirstEqualSearch(other As VDI000) As Boolean
        ' The field array of this record must not be Nothing, since the loop reads its bounds
        ' directly.
        If other Is Nothing Then Return False
        ' Only fields set in this record are checked, so the test is not symmetric. Example: a
        ' template with type "700" and field 3 "600", the rest empty, matches every 700 record
        ' whose field 3 is "600". The reverse call would also require the template to carry all of
        ' that record's fields.
        For i As Integer = 0 To sArray.GetUpperBound(0)
            ' A set field beyond the end of the other line compares with Nothing and fails the
            ' match.
            If Not String.IsNullOrEmpty(sArray(i)) AndAlso sArray(i) <> other.V(i) Then Return False
        Next
        Return True
    End Function

End Class

''' <summary>A field value as written in the line, and its "x"-separated parts (iArray(1) the first).</summary>
<Serializable()>
Public Class VdiFeld
    Private ReadOnly _Value As String

    Public Sub New(value As String)
        ' Nothing is accepted and kept, which marks an absent field.
        _Value = value
    End Sub

    ''' <summary>The value as written, decimal comma kept; Nothing where the field is absent.</summary>
    Public ReadOnly Property CommaAsString As String
        Get
            Return _Value
        End Get
    End Property

    Public ReadOnly Property iArray As String()
        Get
            ' A leading "x" is joined on so the first part lands at index 1. Example: "600x1200"
            ' becomes "x600x1200", split into {"", "600", "1200"}. "600" gives {"", "600"}, and
            ' Nothing gives {"", ""}. Every part is trimmed; a decimal comma is left as written.
            Return (String.Empty & "x" & If(_Value, String.Empty)).Split("x"c).Select(Function(p) p.Trim()).ToArray()
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Returns Nothing for an absent field, unlike most of the record aliases.
        Return _Value
    End Function

    ''' <summary>True when the field holds the option's presentation.</summary>
    Public Shared Operator =(feld As VdiFeld, [option] As CYSADEX.Core.Model.IOC.IOrderCodeOption) As Boolean
        ' The comparison is ordinal, so "1,5" does not equal an option presented as "1.5". A null
        ' field or option gives False.
        Return feld IsNot Nothing AndAlso [option] IsNot Nothing AndAlso String.Equals(feld.CommaAsString, [option].CurrentPresentation)
    End Operator

    Public Shared Operator <>(feld As VdiFeld, [option] As CYSADEX.Core.Model.IOC.IOrderCodeOption) As Boolean
        ' As the negation, a null field or option counts as unequal.
        Return Not feld = [option]
    End Operator
End Class

Partial Public Class VDI100

    Partial Public Class VDI060
        Public ReadOnly Property ID As String
            Get
                ' Example: Satzart "060" and Index 3 give the ID "060-3".
                Return Satzart & "-" & Index
            End Get
        End Property
        ''' <summary>The data fields of the record; Lemma(0) is its variant text.</summary>
        Public ReadOnly Property Lemma As VdiFeld()
            Get
                ' A new array of wrappers is built on every read, and Lemma(i) wraps Felder(i).
                ' Loops should read it once.
                Return Felder.Select(Function(f) New VdiFeld(f)).ToArray()
            End Get
        End Property
        Public ReadOnly Property [Option] As String
            Get
                ' Option, Art and Sockel are alternative names for the variant text.
                Return Variante
            End Get
        End Property
        Public ReadOnly Property Art As String
            Get
                Return Variante
            End Get
        End Property
        Public ReadOnly Property Sockel As String
            Get
                Return Variante
            End Get
        End Property
    End Class

    Partial Public Class VDI250
        Public ReadOnly Property Fm As String
            Get
                Return Bezeichnung
            End Get
        End Property
    End Class

    Partial Public Class VDI400
        Public ReadOnly Property Text As String
            Get
                Return Variante
            End Get
        End Property
    End Class

    Partial Public Class VDI450
        Public ReadOnly Property DID As String
            Get
                Return Variante
            End Get
        End Property
    End Class

    Partial Public Class VDI110
        ''' <summary>The sheet number in that format ("00": 05), which the names of the record files beside the .110 file begin with.</summary>
        Default Public ReadOnly Property Item(format As String) As String
            Get
                ' The format is handed on to Blatt unchanged, so its result matches the sheet
                ' number used in the record file names.
                Return Blatt(format)
            End Get
        End Property

        ''' <summary>The 700 record of that index, which holds the 730 records.</summary>
        Public ReadOnly Property V730(index As Integer) As VDI700
            Get
                Return Me(index)
            End Get
        End Property

        ''' <summary>The 350 records of the current 300 record.</summary>
        Public ReadOnly Property V350 As VDI350()
            Get
                ' Reads the 300 record at the current V300Index, which must already point at a
                ' valid entry or the access throws. V450 below depends on V400Index in the same
                ' way.
                Return _V300(V300Index).V350
            End Get
        End Property

        ''' <summary>The 450 records of the current 400 record.</summary>
        Public ReadOnly Property V450 As VDI450()
            Get
                Return _V400(V400Index).V450
            End Get
        End Property
    End Class

    Partial Public Class VDI700

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>Blatt 5 and 35 name the product in field 3; the others have no name field.</summary>
        Public Overrides ReadOnly Property Bezeichnung As String
            Get
                ' Every name alias of this class below returns the same Produktname, so a change
                ' here changes all of them.
                Return Produktname
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                Return Produktname
            End Get
        End Property
        Public ReadOnly Property Identifier As String
            Get
                Return Produktname
            End Get
        End Property
        Public ReadOnly Property Kennung As String
            Get
                Return Produktname
            End Get
        End Property
        Public ReadOnly Property ModelType As String
            Get
                Return Produktname
            End Get
        End Property
        Public ReadOnly Property SABEZ As String
            Get
                Return Produktname
            End Get
        End Property
        Public ReadOnly Property Value As String
            Get
                Return Produktname
            End Get
        End Property
        Public ReadOnly Property DK As String
            Get
                Return Produktname
            End Get
        End Property
        Public ReadOnly Property Fm As String
            Get
                Return Produktname
            End Get
        End Property
        Public ReadOnly Property NWS As String
            Get
                Return Produktname
            End Get
        End Property
        Public ReadOnly Property Muetter As String
            Get
                Return Produktname
            End Get
        End Property
        Public ReadOnly Property ReifenTyp As String
            Get
                Return Produktname
            End Get
        End Property
        Public ReadOnly Property Sequence As String
            Get
                Return Produktname
            End Get
        End Property
        Public ReadOnly Property CCL As String
            Get
                Return Produktname
            End Get
        End Property
        ''' <summary>Blatt 10: the fire protection of the casing (field 6).</summary>
        Public ReadOnly Property Brand As String
            Get
                ' Nothing when the line has fewer than 7 fields. The same field is read as IDF4.
                Return V(6)
            End Get
        End Property
        Public ReadOnly Property Mantelrohr As String
            Get
                Return Produktname
            End Get
        End Property
        Public ReadOnly Property Material As String
            Get
                Return Produktname
            End Get
        End Property
        Public ReadOnly Property Blendstaerke As String
            Get
                Return Produktname
            End Get
        End Property
        Public ReadOnly Property s3Ubench As String
            Get
                Return Produktname
            End Get
        End Property

        ''' <summary>Blatt 10: the nominal size (Maß) of the casing (field 5).</summary>
        Public ReadOnly Property Mass As String
            Get
                ' The same field is read as IDF3.
                Return V(5)
            End Get
        End Property
        Public ReadOnly Property LENGTH As String
            Get
                Return Nennlaenge
            End Get
        End Property
        Public ReadOnly Property ToteHöheHoeheRastermaß As VdiFeld
            Get
                ' A new wrapper is built on every read, so its iArray gives the "x"-separated
                ' parts of the nominal size.
                Return New VdiFeld(Nenngroesse)
            End Get
        End Property
        Public ReadOnly Property Part1 As VdiFeld
            Get
                ' Wraps the same field that IDF1 returns as plain text.
                Return New VdiFeld(V(3))
            End Get
        End Property

        ''' <summary>Blatt 10: width, height and depth (fields 2 to 4).</summary>
        Public ReadOnly Property Dimension As String
            Get
                ' Dimension, Dimension2 and Dimension3 read the same values as SBS, SHS and STS.
                Return Breite
            End Get
        End Property
        Public ReadOnly Property Dimension2 As String
            Get
                Return Hoehe
            End Get
        End Property
        Public ReadOnly Property Dimension3 As String
            Get
                Return Tiefe
            End Get
        End Property
        Public ReadOnly Property SBS As String
            Get
                Return Breite
            End Get
        End Property
        Public ReadOnly Property SHS As String
            Get
                Return Hoehe
            End Get
        End Property
        Public ReadOnly Property STS As String
            Get
                Return Tiefe
            End Get
        End Property

        ''' <summary>The identifying fields after the sort number (fields 3 to 7).</summary>
        Public ReadOnly Property IDF1 As String
            Get
                Return V(3)
            End Get
        End Property
        Public ReadOnly Property IDF2 As String
            Get
                Return V(4)
            End Get
        End Property
        Public ReadOnly Property IDF3 As String
            Get
                Return V(5)
            End Get
        End Property
        Public ReadOnly Property IDF4 As String
            Get
                Return V(6)
            End Get
        End Property
        Public ReadOnly Property IDF5 As String
            Get
                Return V(7)
            End Get
        End Property
        ''' <summary>True when the record carries identifying fields.</summary>
        Public ReadOnly Property AX As Boolean
            Get
                ' Only the first identifying field decides. A line whose field 3 is empty or
                ' missing counts as carrying none, even when fields 4 to 7 are set.
                Return Not String.IsNullOrEmpty(IDF1)
            End Get
        End Property

        Public ReadOnly Property i1 As String
            Get
                ' Through Feld, i1 is V(2) and i15 is V(16). Each returns Nothing when the line is
                ' shorter.
                Return Feld(1)
            End Get
        End Property
        Public ReadOnly Property i15 As String
            Get
                Return Feld(15)
            End Get
        End Property
        Public ReadOnly Property i19 As String
            Get
                Return Feld(19)
            End Get
        End Property
        Public ReadOnly Property i20 As String
            Get
                Return Feld(20)
            End Get
        End Property
        Public ReadOnly Property s2 As String
            Get
                Return Feld(2)
            End Get
        End Property
        Public ReadOnly Property s3 As String
            Get
                Return Feld(3)
            End Get
        End Property
        Public ReadOnly Property s4 As String
            Get
                Return Feld(4)
            End Get
        End Property
        Public ReadOnly Property s8 As String
            Get
                Return Feld(8)
            End Get
        End Property
        Public ReadOnly Property s9 As String
            Get
                Return Feld(9)
            End Get
        End Property
    End Class

    Partial Public Class VDI71001
        Public ReadOnly Property S4 As String
            Get
                ' sx and Verzahnung both read field 2, which is also the field that Laenge is
                ' documented to hold.
                Return V(4)
            End Get
        End Property
        Public ReadOnly Property sx As String
            Get
                Return V(2)
            End Get
        End Property
        ''' <summary>Blatt 5: the length (field 2).</summary>
        Public ReadOnly Property WOD As Double
            Get
                Return Laenge
            End Get
        End Property
        Public ReadOnly Property Verzahnung As String
            Get
                Return V(2)
            End Get
        End Property
    End Class

    Partial Public Class VDI71002
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    Partial Public Class VDI71011
        Public Sub New()
            MyBase.New()
        End Sub
        Public ReadOnly Property ID As String
            Get
                ' ID, VDI and Baureihe are alternative names for the width, just as the 710.12 to
                ' 710.15 classes below alias their single measure.
                Return Breite
            End Get
        End Property
        Public ReadOnly Property VDI As String
            Get
                Return Breite
            End Get
        End Property
        Public ReadOnly Property Baureihe As String
            Get
                Return Breite
            End Get
        End Property
    End Class

    Partial Public Class VDI71012
        Public Sub New()
            MyBase.New()
        End Sub
        Public ReadOnly Property ID As String
            Get
                Return Hoehe
            End Get
        End Property
        Public ReadOnly Property VDI As String
            Get
                Return Hoehe
            End Get
        End Property
        Public ReadOnly Property Blattgutbreite As String
            Get
                Return Hoehe
            End Get
        End Property
    End Class

    Partial Public Class VDI71013
        Public ReadOnly Property ID As String
            Get
                Return Tiefe
            End Get
        End Property
        Public ReadOnly Property VDI As String
            Get
                Return Tiefe
            End Get
        End Property
        Public ReadOnly Property Walzendurchmesser As String
            Get
                Return Tiefe
            End Get
        End Property
    End Class

    Partial Public Class VDI71014
        Public ReadOnly Property ID As String
            Get
                Return Kanalbreite
            End Get
        End Property
        Public ReadOnly Property VDI As String
            Get
                Return Kanalbreite
            End Get
        End Property
    End Class

    Partial Public Class VDI71015
        Public ReadOnly Property ID As String
            Get
                Return Kanaltiefe
            End Get
        End Property
        Public ReadOnly Property VDI As String
            Get
                Return Kanaltiefe
            End Get
        End Property
    End Class

    Partial Public Class VDI800
        ''' <summary>The record's TGA key (field 2).</summary>
        Public ReadOnly Property Key As String
            Get
                ' Key, S00 and V000 all return field 2 unchanged.
                Return V(2)
            End Get
        End Property
        Public ReadOnly Property S00 As String
            Get
                Return V(2)
            End Get
        End Property
        Public ReadOnly Property V000 As String
            Get
                Return V(2)
            End Get
        End Property
        ''' <summary>Key element 9 (characters 28 to 30 of the key).</summary>
        Public ReadOnly Property S28 As String
            Get
                ' Mid counts from 1 and returns only what the key holds. Example: a key of 29
                ' characters yields 2, one of 27 or fewer yields "", and a missing key yields "".
                Return Mid(If(V(2), String.Empty), 28, 3)
            End Get
        End Property
        ''' <summary>The maker's order number of the first 810 record.</summary>
        Public ReadOnly Property deviceNr As Integer
            Get
                ' The result is -1 only when there is no 810 list or no non-null entry in it. If
                ' the first entry's number does not parse, TryParse writes 0 into nr, so the
                ' result is 0, not -1.
                Dim nr As Integer = -1
                If V810 IsNot Nothing Then
                    ' Null entries are skipped, so the first record that exists is used even when
                    ' it is not the first element.
                    Dim first = V810.FirstOrDefault(Function(r) r IsNot Nothing)
                    If first IsNot Nothing Then Integer.TryParse(first.Hersteller_Bestellnummer, nr)
                End If
                Return nr
            End Get
        End Property
    End Class

End Class
