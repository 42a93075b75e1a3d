' Builds a tree of typed records from semicolon-separated text lines, where the first field of
' each line selects the record kind and the second field gives its position in the parent's array.
' VDIData.Add opens a VDI100 on each 100 line and passes every other line to the current VDI100,
' which opens VDI110 groups on 110 lines and forwards the rest to the current group. VDI110.Add
' then creates the matching record or sub-record and stores it at the position named by the line,
' growing each array with ReDim Preserve. Child lines always attach to the parent most recently
' opened by their parent line, so a parent line must come before its children. The Blatt value
' passed through every constructor selects which field layout several record classes read.
Option Strict On
Option Explicit On

Imports CYSADEX.Core.Extensions

''' <summary>
''' Holds the groups of one product; Add keeps a current group position so that lines following a
''' 110 line are added to that group until the next 110 line moves it.
''' </summary>
<Serializable()> _
Public Class VDI100
    Inherits VDI000

    'Elemente
    Public Enum eSatzart
        ''' <summary>
        ''' Members take the values 0 to 20 in declaration order, and the code uses these integers
        ''' as positions: VDI800.Item reads _Elements(CInt(Part)), so SA700 (15) reaches the same
        ''' five-digit slot as VDI800.V700Index, and VDI720.IndexZeiger reads sArray(e + 1), so
        ''' SA110 (1) reads field 2. Inserting or reordering members shifts every such lookup.
        ''' </summary>
        SA100
        SA110
        SA160
        SA200
        SA250
        SA260
        SA300
        SA350
        SA360
        SA400
        SA450
        SA460
        SA500
        SA550
        SA560
        SA700
        SA760
        SA71001
        SA71002
        SA71003
        SA71004
    End Enum

    ''' <summary>
    ''' Adds no parsing of its own; the line and Blatt go to the base, and Blatt is handed on to
    ''' every group created in Add.
    ''' </summary>
    Public Sub New(ByVal sline As String, pBlatt As String)
        MyBase.New(sline, pBlatt)

    End Sub

    ''' <summary>
    ''' Position of the group last opened by a 110 line; every later line that is not a 110 line
    ''' goes to _V110 at this position, so a 110 line has to precede the lines of its group.
    ''' </summary>
    Private V110Index As Integer
    ''' <summary>
    ''' Starts as an empty array so that ReDim Preserve and Length work before the first group
    ''' arrives; because positions come from the file, slots skipped by the numbering stay Nothing.
    ''' </summary>
    Private _V110() As VDI110 = {}

    ''' <summary>
    ''' Returns the internal array itself, including any Nothing slots left by gaps in the file's
    ''' numbering.
    ''' </summary>
    Public ReadOnly Property V110() As VDI110()
        Get
            Return _V110
        End Get
    End Property

    Public ReadOnly Property Product As String
        Get
            Return Felder(1)
        End Get
    End Property


    ''' <summary>
    ''' Routes one line by its first field: some keys are accepted and dropped here, a 110 line
    ''' opens a group, and all other lines are passed to the current group's Add, with 810 lines
    ''' also recorded in that group's dic800 lookup.
    ''' </summary>
    Public Sub Add(ByVal sLine As String)
        ' Takes the text before the first semicolon, for example "810" from "810;3;ABC-1;", and
        ' matches it exactly, so "810" and "810.01" are different keys.
        Dim sKey As String = CStr(sLine.Split(CChar(";"))(0))
        Dim K800Key As String
        Dim K800Index As Integer

        'Hier wird die Zulässigkeit der Gruppe geprüft. Nach einem nicht zugelssenen Schlüßelwort wird
        'die Zeile direkt in die Satzgruppe eingetragen, ohne neue Gruppen anzelegen.
        'VDI100 - Produktkopf
        Select Case sKey
            ' These keys end the Select without further action, so their lines are neither stored
            ' nor forwarded to a group.
            Case "100", "970", "970.01", "970.03", "970.04"
                ' Ok
            Case "010"
                ' Ok
            Case "110"
                ' The second field is the group position: "110;2;..." sets V110Index to 2 and
                ' grows _V110 to three slots, keeping any groups already stored at 0 and 1.
                Dim s() As String = sLine.Split(";"c)
                V110Index = CInt(s(1))
                ReDim Preserve _V110(V110Index)
                _V110(V110Index) = New VDI110(sLine, Blatt)
                ' Returning here keeps the 110 line itself from also being passed to a group's
                ' Add.
                Return
            Case "700"
                ' The group creates the VDI700 at the position in the line's second field and
                ' makes it its current 700 record.
                _V110(V110Index).Add(sLine)

                With _V110(V110Index)
                    K800Key = .Item(0).V700Key
                    K800Index = .V700.Count - 1

                End With

                Return

            Case "810"
                ' Forwarding first is what creates the VDI810 under the group's current 800
                ' record, so the reads below find the new entry at V800Index and V810Index.
                _V110(V110Index).Add(sLine)
                With _V110(V110Index)
                    ' Reads the Hersteller_Bestellnummer of the 810 record just added; K800Index
                    ' is the position of the 800 record that owns it.
                    K800Key = .V800(.V800Index).V810(.V800(.V800Index).V810Index).Hersteller_Bestellnummer
                    K800Index = .V800Index

                    ' Only the first occurrence of an order number is mapped: if 810 lines under
                    ' the 800 records at positions 1 and 3 carry the same number, dic800 keeps 1
                    ' and the later one is not entered.
                    If _V110(V110Index).dic800.ContainsKey(K800Key) Then
                    Else
                        _V110(V110Index).dic800.Add(K800Key, K800Index)
                    End If


                End With

                Return
            Case Else
                ' Any key not handled above, including 700.xx style sub-lines and 800 lines, is
                ' forwarded unchanged to the current group.
                _V110(V110Index).Add(sLine)
        End Select

    End Sub

    ''' <summary>
    ''' Sub-record of the .01 kind: fields 2 to 5 hold an index, a quantity and two assignment
    ''' values; sArray(5) is read without a length check, so the line must supply at least six
    ''' fields, and field 2 must convert to Integer.
    ''' </summary>
    <Serializable()> _
    Public Class VDI001
        Inherits VDI000
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Zubehoerindex = CInt(sArray(2))
            Menge = sArray(3)
            FesteOderOptionaleZuordnung = sArray(4)
            ZuordnungZumZubehoer = sArray(5)

        End Sub

        Public Zubehoerindex As Integer
        Public Menge As String
        Public FesteOderOptionaleZuordnung As String
        Public ZuordnungZumZubehoer As String
    End Class

    ''' <summary>
    ''' Keeps fields 2 and 3 as variant and comment; both are read without a length check, so at
    ''' least four fields are needed.
    ''' </summary>
    <Serializable()> _
    Public Class VDI050
        Inherits VDI000
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Variante = sArray(2)
            Kommentar = sArray(3)

        End Sub


        Public Variante As String
        Public Kommentar As String
    End Class

    ''' <summary>
    ''' Record created for 160 lines; V16001 starts empty so that 160.01 lines can grow it with
    ''' ReDim Preserve under whichever 160 record is current.
    ''' </summary>
    <Serializable()> _
    Public Class VDI060
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Variante = sArray(2)
            Kommentar = sArray(3)
            ReDim V16001(-1)
        End Sub

        Public Variante As String
        Public Kommentar As String

        Public V16001() As VDI001
        Public V16001_Index As Integer


    End Class

    ''' <summary>
    ''' One product group: owns the arrays for record kinds 160 to 800, and its Add keeps, per
    ''' parent kind, the position last opened so that child and sub-lines attach to the right parent
    ''' record.
    ''' </summary>
    <Serializable()> _
    Public Class VDI110
        Inherits VDI000



        'Elemente
        Public Enum eRAL
            R
            G
            B
        End Enum

        ''' <summary>
        ''' Reads only the fields present; a line "110;1;;Fan" gives Sortiernummer 0 and
        ''' Produktbezeichnung "Fan" and leaves the later text fields Nothing.
        ''' </summary>
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            ' Substitutes "0" for an empty field 2 so that CInt always receives numeric text;
            ' field 2 itself must still exist.
            Sortiernummer = CInt(VBLang.IIf(sArray(2).Length = 0, "0", sArray(2)))
            If sArray.Length > 3 Then Produktbezeichnung = sArray(3)
            If sArray.Length > 4 Then Warenhauptgruppe = sArray(4)
            If sArray.Length > 5 Then Produktklassifikation = sArray(5)
            If sArray.Length > 6 Then Erstellungsdatum = sArray(6)
            If sArray.Length > 7 Then Kommentar = sArray(7)

            ' These arrays start empty (length 0) instead of Nothing, so the properties below
            ' return empty arrays before any matching line arrives; the other arrays are created
            ' by the first ReDim Preserve in Add.
            ReDim _V160(-1)
            ReDim _V200(-1)
            ReDim _V300(-1)
            ReDim _V400(-1)
            ReDim _V600(-1)
            ReDim _V700(-1)
            ReDim _V800(-1)
        End Sub

        Public Sortiernummer As Integer

        ''' <summary>
        ''' Each of these holds the position last set by a parent line in Add, for example V160Index
        ''' from a 160 line, which the following .01 lines use to find their parent.
        ''' </summary>
        Private V160Index As Integer
        Private V200Index As Integer
        Private V250Index As Integer
        Private V260Index As Integer
        Private V300Index As Integer
        Private V350Index As Integer
        Private V360Index As Integer
        Private V400Index As Integer
        Private V450Index As Integer
        Private V460Index As Integer
        Private V500Index As Integer
        Private V550Index As Integer
        Private V560Index As Integer
        Private V600Index As Integer
        Private V610Index As Integer
        Private V700Index As Integer
        Private V760Index As Integer
        '
        Public V900Index As Integer
        Public V800Index As Integer

        Private _400 As String
        Private _450 As String
        Private _460 As String

        Private sRAL400 As String
        Private sRAL450 As String
        Private sRAL460() As Integer
        Private tblRAL As System.Data.DataTable

        Public Produktbezeichnung As String
        Public Warenhauptgruppe As String
        Public Produktklassifikation As String
        Public Erstellungsdatum As String
        Public Kommentar As String

        ''' <summary>
        ''' Each array is indexed by the second field of its lines, so its length is the highest
        ''' position seen plus one, and skipped positions hold Nothing.
        ''' </summary>
        Private _V160() As VDI060
        Private _V200() As VDI200
        Private _V300() As VDI300
        Private _V400() As VDI400
        Private _V500() As VDI500
        Private _V600() As VDI600
        Private _V700() As VDI700
        Private _V760() As VDI760
        Private _V800() As VDI800
        Private _V900() As VDI900

        Public ReadOnly Property V160() As VDI060()
            Get
                Return _V160
            End Get
        End Property

        Public ReadOnly Property V200() As VDI200()
            Get
                Return _V200
            End Get
        End Property

        Public ReadOnly Property V300() As VDI300()
            Get
                Return _V300
            End Get
        End Property

        Public ReadOnly Property V400() As VDI400()
            Get
                Return _V400
            End Get
        End Property

        Public ReadOnly Property V500() As VDI500()
            Get
                Return _V500
            End Get
        End Property

        Public ReadOnly Property V600() As VDI600()
            Get
                Return _V600
            End Get
        End Property

        ''' <summary>
        ''' Index 0 does not mean position 0: it returns the current VDI700 at V700Index, for
        ''' example _V700(2) after 700 lines for positions 1 and 2; -1 returns Nothing and any other
        ''' value returns that position directly.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As VDI700
            Get
                Select Case Index
                    Case -1
                        Return Nothing
                    Case 0
                        Return _V700(V700Index)
                    Case Else
                        Return _V700(Index)
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Exposes the array through IList(Of VDI700), so Count is the array length, empty slots
        ''' included, and Count - 1 is the highest position added.
        ''' </summary>
        Public ReadOnly Property V700() As IList(Of VDI700)
            Get
                Return _V700
            End Get
        End Property

        ''' <summary>
        ''' Maps an 810 order number to the position of its 800 record in _V800; filled by
        ''' VDI100.Add, where the first position recorded for a number is kept.
        ''' </summary>
        Public dic800 As New Hashtable

        ''' <summary>
        ''' Looks up an order number through dic800 and returns the 800 record stored at the mapped
        ''' position, or Nothing when the number was never recorded.
        ''' </summary>
        Public ReadOnly Property V800(ByVal sKey As String) As VDI800
            Get
                If dic800.ContainsKey(sKey) Then
                    Return _V800(CInt(dic800(sKey)))
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Follows the same 0 convention as Item: 0 returns the current 800 record at V800Index,
        ''' any other value returns that position.
        ''' </summary>
        Public ReadOnly Property V800(ByVal Index As Integer) As VDI800
            Get
                Select Case Index
                    Case 0
                        Return _V800(V800Index)
                    Case Else
                        Return _V800(Index)
                End Select
            End Get
        End Property

        Public ReadOnly Property V800() As VDI800()
            Get
                Return _V800
            End Get
        End Property

        ''' <summary>
        ''' Only stores the given table in tblRAL.
        ''' </summary>
        Public WriteOnly Property RAL As System.Data.DataTable
            Set(ByVal value As System.Data.DataTable)
                tblRAL = value
            End Set
        End Property


        ''' <summary>
        ''' Creates the record named by the line's first field at the position in its second field;
        ''' records with children are stored in this class's arrays, sub-records in the arrays of
        ''' the current parent record.
        ''' </summary>
        Public Sub Add(ByVal sLine As String)

            Dim s() As String = sLine.Split(CChar(";"))
            ' Runs before the Select, so every line passed here needs a numeric second field even
            ' when its key matches no case.
            Dim sNummer As Integer = CInt(s(1))
            Select Case s(0)
                Case "160"
                    ' Top-level pattern used by 160, 200, 300, 400, 500, 600, 700 and 800:
                    ' remember the position, grow the array to it, then store the new record, so
                    ' "160;3;..." leaves _V160 with four slots and the new record at 3.
                    V160Index = sNummer
                    ReDim Preserve _V160(V160Index)
                    _V160(V160Index) = New VDI060(sLine, Blatt)
                Case "160.01"
                    ' Attaches to the 160 record opened last; ReDim Preserve also creates the
                    ' sub-array when it is still Nothing, so "160.01;0;..." yields one entry.
                    ReDim Preserve _V160(V160Index).V16001(sNummer)
                    _V160(V160Index).V16001(sNummer) = New VDI001(sLine, Blatt)
                Case "200"
                    V200Index = sNummer
                    ReDim Preserve _V200(V200Index)
                    _V200(V200Index) = New VDI200(sLine, Blatt)
                Case "200.01"
                    ReDim Preserve _V200(V200Index).V20001(sNummer)
                    _V200(V200Index).V20001(sNummer) = New VDI001(sLine, Blatt)
                Case "250"
                    ' For 250 and 260 the position is stored on the current VDI200 rather than in
                    ' this class, so 250.01 and 260.01 lines read it from there to find their
                    ' parent.
                    _V200(V200Index).V250Index = sNummer
                    ReDim Preserve _V200(V200Index).V250(_V200(V200Index).V250Index)
                    _V200(V200Index).V250(_V200(V200Index).V250Index) = New VDI250(sLine, Blatt)
                Case "250.01"
                    ' Two levels deep: the sub-record goes under the 250 record last opened inside
                    ' the 200 record last opened.
                    ReDim Preserve _V200(V200Index).V250(_V200(V200Index).V250Index).V25001(sNummer)
                    _V200(V200Index).V250(_V200(V200Index).V250Index).V25001(sNummer) = New VDI001(sLine, Blatt)
                Case "260"
                    _V200(V200Index).V260Index = sNummer
                    ReDim Preserve _V200(V200Index).V260(_V200(V200Index).V260Index)
                    _V200(V200Index).V260(_V200(V200Index).V260Index) = New VDI260(sLine, Blatt)
                Case "260.01"
                    ReDim Preserve _V200(V200Index).V260(_V200(V200Index).V260Index).V26001(sNummer)
                    _V200(V200Index).V260(_V200(V200Index).V260Index).V26001(sNummer) = New VDI001(sLine, Blatt)

                Case "300"
                    ' The 300 branch repeats the 200 pattern: 350 and 360 positions live on the
                    ' current VDI300, and their .01 lines attach beneath them.
                    V300Index = sNummer
                    ReDim Preserve _V300(V300Index)
                    _V300(V300Index) = New VDI300(sLine, Blatt)
                Case "300.01"
                    ReDim Preserve _V300(V300Index).V30001(sNummer)
                    _V300(V300Index).V30001(sNummer) = New VDI001(sLine, Blatt)
                Case "350"
                    _V300(V300Index).V350Index = sNummer
                    ReDim Preserve _V300(V300Index).V350(_V300(V300Index).V350Index)
                    _V300(V300Index).V350(_V300(V300Index).V350Index) = New VDI350(sLine, Blatt)
                Case "350.01"
                    ReDim Preserve _V300(V300Index).V350(_V300(V300Index).V350Index).V35001(sNummer)
                    _V300(V300Index).V350(_V300(V300Index).V350Index).V35001(sNummer) = New VDI001(sLine, Blatt)
                Case "360"
                    _V300(V300Index).V360Index = sNummer
                    ReDim Preserve _V300(V300Index).V360(_V300(V300Index).V360Index)
                    _V300(V300Index).V360(_V300(V300Index).V360Index) = New VDI360(sLine, Blatt)
                Case "360.01"
                    ReDim Preserve _V300(V300Index).V360(_V300(V300Index).V360Index).V36001(sNummer)
                    _V300(V300Index).V360(_V300(V300Index).V360Index).V36001(sNummer) = New VDI001(sLine, Blatt)
                Case "400"
                    ' The 400 branch follows the same pattern, with 450 and 460 positions kept on
                    ' the current VDI400.
                    V400Index = sNummer
                    ReDim Preserve _V400(V400Index)
                    _V400(V400Index) = New VDI400(sLine, Blatt)
                Case "400.01"
                    ReDim Preserve _V400(V400Index).V40001(sNummer)
                    _V400(V400Index).V40001(sNummer) = New VDI001(sLine, Blatt)
                Case "450"
                    _V400(V400Index).V450Index = sNummer
                    ReDim Preserve _V400(V400Index).V450(_V400(V400Index).V450Index)
                    _V400(V400Index).V450(_V400(V400Index).V450Index) = New VDI450(sLine, Blatt)
                Case "450.01"
                    ReDim Preserve _V400(V400Index).V450(_V400(V400Index).V450Index).V45001(sNummer)
                    _V400(V400Index).V450(_V400(V400Index).V450Index).V45001(sNummer) = New VDI001(sLine, Blatt)
                Case "460"
                    _V400(V400Index).V460Index = sNummer
                    ReDim Preserve _V400(V400Index).V460(_V400(V400Index).V460Index)
                    _V400(V400Index).V460(_V400(V400Index).V460Index) = New VDI460(sLine, Blatt)
                Case "460.01"
                    ReDim Preserve _V400(V400Index).V460(_V400(V400Index).V460Index).V46001(sNummer)
                    _V400(V400Index).V460(_V400(V400Index).V460Index).V46001(sNummer) = New VDI001(sLine, Blatt)
                Case "500"
                    V500Index = sNummer
                    ReDim Preserve _V500(V500Index)
                    _V500(V500Index) = New VDI500(sLine, Blatt)
                ' A 550 line goes under the current 500 record, with its position kept on that
                ' VDI500.
                Case "550"
                    _V500(V500Index).V550Index = sNummer
                    ReDim Preserve _V500(V500Index).V550(_V500(V500Index).V550Index)
                    _V500(V500Index).V550(_V500(V500Index).V550Index) = New VDI550(sLine, Blatt)
                Case "500.01"
                    ' Unlike the other .01 cases, 500.01 lines create VDI50001 records, whose
                    ' fields are read only for Blatt "35".
                    ReDim Preserve _V500(V500Index).V50001(sNummer)
                    _V500(V500Index).V50001(sNummer) = New VDI50001(sLine, Blatt)
                Case "600"
                    V600Index = sNummer
                    ReDim Preserve _V600(V600Index)
                    _V600(V600Index) = New VDI600(sLine, Blatt)
                Case "610"
                    ' The 610 position is kept in this class's V610Index, not on the VDI600, and
                    ' the record is stored in the current 600 record's V610 array.
                    V610Index = sNummer
                    ReDim Preserve _V600(V600Index).V610(V610Index)
                    _V600(V600Index).V610(V610Index) = New VDI610(sLine, Blatt)
                Case "700"
                    ' A 700 line makes its position the current one, so all following 710.xx, 720,
                    ' 730 and 760 lines attach to this VDI700 until the next 700 line.
                    V700Index = sNummer
                    ReDim Preserve _V700(V700Index)
                    _V700(V700Index) = New VDI700(sLine, Blatt)
                    'Tuning
                Case "710.01"
                    ' Each 710.xx case stores its position on the current VDI700 and grows that
                    ' record's array; arrays the VDI700 constructor left as Nothing are created by
                    ' this first ReDim Preserve.
                    _V700(V700Index).V71001Index = sNummer
                    ReDim Preserve _V700(V700Index).V71001(sNummer)
                    _V700(V700Index).V71001(sNummer) = New VDI71001(sLine, Blatt)
                Case "710.02"
                    _V700(V700Index).V71002Index = sNummer
                    ReDim Preserve _V700(V700Index).V71002(sNummer)
                    _V700(V700Index).V71002(sNummer) = New VDI71002(sLine, Blatt)
                Case "710.03"
                    _V700(V700Index).V71003Index = sNummer
                    ReDim Preserve _V700(V700Index).V71003(sNummer)
                    _V700(V700Index).V71003(sNummer) = New VDI71003(sLine, Blatt)
                Case "710.04"
                    _V700(V700Index).V71004Index = sNummer
                    ReDim Preserve _V700(V700Index).V71004(sNummer)
                    _V700(V700Index).V71004(sNummer) = New VDI71004(sLine, Blatt)
                Case "710.11"
                    _V700(V700Index).V71011Index = sNummer
                    ReDim Preserve _V700(V700Index).V71011(sNummer)
                    _V700(V700Index).V71011(sNummer) = New VDI71011(sLine, Blatt)
                Case "710.12"
                    _V700(V700Index).V71012Index = sNummer
                    ReDim Preserve _V700(V700Index).V71012(sNummer)
                    _V700(V700Index).V71012(sNummer) = New VDI71012(sLine, Blatt)
                Case "710.13"
                    _V700(V700Index).V71013Index = sNummer
                    ReDim Preserve _V700(V700Index).V71013(sNummer)
                    _V700(V700Index).V71013(sNummer) = New VDI71013(sLine, Blatt)
                Case "710.14"
                    _V700(V700Index).V71014Index = sNummer
                    ReDim Preserve _V700(V700Index).V71014(sNummer)
                    _V700(V700Index).V71014(sNummer) = New VDI71014(sLine, Blatt)
                Case "710.15"
                    _V700(V700Index).V71015Index = sNummer
                    ReDim Preserve _V700(V700Index).V71015(sNummer)
                    _V700(V700Index).V71015(sNummer) = New VDI71015(sLine, Blatt)
                Case "720"
                    ' 720 and 730 positions are likewise kept on the current VDI700.
                    _V700(V700Index).V720Index = sNummer
                    ReDim Preserve _V700(V700Index).V720(_V700(V700Index).V720Index)
                    _V700(V700Index).V720(_V700(V700Index).V720Index) = New VDI720(sLine, Blatt)
                Case "730"
                    _V700(V700Index).V730Index = sNummer
                    ReDim Preserve _V700(V700Index).V730(_V700(V700Index).V730Index)
                    _V700(V700Index).V730(_V700(V700Index).V730Index) = New VDI730(sLine, Blatt)
                Case "760"
                    ' A 760 line opens a record under the current 700; 760.01 lines then attach to
                    ' the 760 record last opened there, through V760Index on the VDI700.
                    _V700(V700Index).V760Index = sNummer
                    ReDim Preserve _V700(V700Index).v760(_V700(V700Index).V760Index)
                    _V700(V700Index).v760(_V700(V700Index).V760Index) = New VDI760(sLine, Blatt)
                Case "760.01"
                    _V700(V700Index).v760(_V700(V700Index).V760Index).V76001Index = sNummer
                    ReDim Preserve _V700(V700Index).v760(_V700(V700Index).V760Index).V76001(sNummer)
                    _V700(V700Index).v760(_V700(V700Index).V760Index).V76001(sNummer) = New VDI76001(sLine, Blatt)

                Case "800"
                    ' A new 800 record becomes current, so following 810 lines attach to it and
                    ' VDI100.Add maps their order numbers to this position.
                    V800Index = sNummer
                    ReDim Preserve _V800(V800Index)
                    _V800(V800Index) = New VDI800(sLine, Blatt)
                Case "810"
                    ' Position and array belong to the current VDI800; its V810 array exists only
                    ' when its line had a third field, otherwise this ReDim Preserve creates it.
                    _V800(V800Index).V810Index = sNummer
                    ReDim Preserve _V800(V800Index).V810(_V800(V800Index).V810Index)
                    _V800(V800Index).V810(_V800(V800Index).V810Index) = New VDI810(sLine, Blatt)

            End Select

        End Sub
    End Class

    ''' <summary>
    ''' Record for 200 lines; V250 and V260 start empty, while V20001 stays Nothing until a 200.01
    ''' line creates it.
    ''' </summary>
    <Serializable()> _
    Public Class VDI200
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Variante = sArray(2)
            Kommentar = sArray(3)
            ReDim V250(-1)
            ReDim V260(-1)
        End Sub

        Public Variante As String
        Public Kommentar As String

        Public V20001() As VDI001
        Public V20001_Index As Integer

        Public V250Index As Integer
        Public V250() As VDI250

        Public V260Index As Integer
        Public V260() As VDI260

    End Class

    ''' <summary>
    ''' Holds only the .01 sub-records of a 250 line; its own fields are left in the base class.
    ''' </summary>
    <Serializable()> _
    Public Class VDI250
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)
        End Sub

        Public V25001() As VDI001
        Public V25001_Index As Integer
    End Class

    ''' <summary>
    ''' Holds only the .01 sub-records of a 260 line.
    ''' </summary>
    <Serializable()> _
    Public Class VDI260
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)
        End Sub


        Public V26001() As VDI001
        Public V26001_Index As Integer
    End Class

    ''' <summary>
    ''' Record for 300 lines; the comment field is optional here, unlike in VDI200 and VDI400.
    ''' </summary>
    <Serializable()> _
    Public Class VDI300
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Variante = sArray(2)
            If sArray.Length > 3 Then Kommentar = sArray(3)
            ReDim V350(-1)
            ReDim V360(-1)
        End Sub

        Public Variante As String
        Public Kommentar As String

        Public V30001() As VDI001
        Public V30001_Index As Integer

        Public V350Index As Integer
        Public V350() As VDI350

        Public V360Index As Integer
        Public V360() As VDI360

    End Class

    ''' <summary>
    ''' Holds only the .01 sub-records of a 350 line.
    ''' </summary>
    <Serializable()> _
    Public Class VDI350
        Inherits VDI000
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)
        End Sub


        Public V35001() As VDI001
        Public V35001_Index As Integer
    End Class

    ''' <summary>
    ''' Holds only the .01 sub-records of a 360 line.
    ''' </summary>
    <Serializable()> _
    Public Class VDI360
        Inherits VDI000
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)
        End Sub

        Public V36001() As VDI001
        Public V36001_Index As Integer
    End Class


    ''' <summary>
    ''' Record for 400 lines; fields 2 and 3 must be present, and V450 and V460 start empty for the
    ''' child lines.
    ''' </summary>
    <Serializable()> _
    Public Class VDI400
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Variante = sArray(2)
            Kommentar = sArray(3)
            ReDim V450(-1)
            ReDim V460(-1)
        End Sub

        Public Variante As String
        Public Kommentar As String

        Public V40001() As VDI001
        Public V40001_Index As Integer

        Public V450Index As Integer
        Public V450() As VDI450

        Public V460Index As Integer
        Public V460() As VDI460

    End Class

    ''' <summary>
    ''' Record for 450 lines; the variant text is stored as read except for one exact value.
    ''' </summary>
    <Serializable()> _
    Public Class VDI450
        Inherits VDI000
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Variante = sArray(2)
            ' Exact, case-sensitive match: "Aluminium" is replaced, while "aluminium" or
            ' "Aluminium " is kept as read.
            If Variante = "Aluminium" Then Variante = "RAL 9006 Weißaluminium"
            Kommentar = sArray(3)
        End Sub

        Public Variante As String
        Public Kommentar As String

        Public V45001() As VDI001
        Public V45001_Index As Integer
    End Class

    ''' <summary>
    ''' Record for 460 lines, storing variant and comment from fields 2 and 3.
    ''' </summary>
    <Serializable()> _
    Public Class VDI460
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Variante = sArray(2)
            Kommentar = sArray(3)
        End Sub

        Public Variante As String
        Public Kommentar As String

        Public V46001() As VDI001
        Public V46001_Index As Integer
    End Class

    ''' <summary>
    ''' Record for 500 lines; V550, V560 and V50001 start empty so that child lines can grow them.
    ''' </summary>
    <Serializable()> _
    Public Class VDI500
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Variante = sArray(2)
            Kommentar = sArray(3)
            ReDim V550(-1)
            ReDim V560(-1)
            ReDim V50001(-1)
        End Sub

        Public Variante As String
        Public Kommentar As String

        Public V50001Index As Integer
        Public V50001() As VDI50001
        Public V550Index As Integer
        Public V550() As VDI550
        Public V560Index As Integer
        Public V560() As VDI560
    End Class

    ''' <summary>
    ''' Sub-record of a 500 line whose fields are parsed only for Blatt "35"; for "5", "14" and any
    ''' other value the members keep their defaults (0 and Nothing).
    ''' </summary>
    <Serializable()>
    Public Class VDI50001
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Dim Index As Integer

            Select Case pBlatt
                Case "5", "14"
                    'Nicht auswerten
                Case "35"
                    Index = 2
                    ' Each field is read only if present, and an empty field becomes "0", so
                    ' "500.01;1;;2" gives Zubehoerindex 0 and Menge 2, and leaves both assignment
                    ' strings Nothing because fields 4 and 5 are missing.
                    If sArray.Length > Index Then Zubehoerindex = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 3
                    If sArray.Length > Index Then Menge = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 4
                    If sArray.Length > Index Then Zuordnung_fest_Optional = CStr(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 5
                    If sArray.Length > Index Then Zuordnung_Zubehoer = CStr(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
            End Select


        End Sub

        Public Zubehoerindex As Integer
        Public Menge As Integer
        Public Zuordnung_fest_Optional As String
        Public Zuordnung_Zubehoer As String
    End Class

    ''' <summary>
    ''' Record for 550 lines, storing variant and comment from fields 2 and 3.
    ''' </summary>
    <Serializable()> _
    Public Class VDI550
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Variante = sArray(2)
            Kommentar = sArray(3)
        End Sub
        Public Variante As String
        Public Kommentar As String

        Public V55001() As VDI001
        Public V55001_Index As Integer
    End Class

    ''' <summary>
    ''' Record for 560 lines, storing variant and comment from fields 2 and 3.
    ''' </summary>
    <Serializable()> _
    Public Class VDI560
        Inherits VDI000
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Variante = sArray(2)
            Kommentar = sArray(3)
        End Sub

        Public Variante As String
        Public Kommentar As String

        Public V56001() As VDI001
        Public V56001_Index As Integer
    End Class

    ''' <summary>
    ''' Record for 600 lines; its V610 array is created by the first 610 line that VDI110.Add stores
    ''' under it.
    ''' </summary>
    <Serializable()> _
    Public Class VDI600
        Inherits VDI000
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Deklarationen = sArray(2)
            Kommentar = sArray(3)
            V610_Index = 0

        End Sub

        Public Deklarationen As String
        Public Kommentar As String

        Public V610() As VDI610
        Public V610_Index As Integer
    End Class

    ''' <summary>
    ''' Record for 700 lines whose meaningful fields depend on Blatt; the string members start as
    ''' String.Empty, so the Length and IsNullOrEmpty tests and the key building in V700Key see text
    ''' rather than Nothing.
    ''' </summary>
    <Serializable()> _
    Public Class VDI700
        Inherits VDI000

        Public Nennbreite As String
        Public Nenndurchmesser As String
        Private _Nenngroesse As String
        Public Nennhoehe As String
        Public Nennlaenge As String
        Public Produktname As String 'Bezeichnung

        Public Anstroemflaeche As String 'Nur Klappen.
        Public DickeDesKlappenblattes As String
        Public Widerstandsbeiwert As String

        Public Standzeit As String

        Public x As String
        Public Bauform As String '720
        Public GehaeuseBreiteMinimal As String
        Public GehaeuseBreiteMaximal As String
        Public GehaeuseHoeheMinimal As String
        Public GehaeuseHoeheMaximal As String
        Public GehaeuseDurchmesserAussen As String
        Public GehaeuseDurchmesserInnen As String
        Public EinbaulaengeMinimal As String
        Public EinbaulaengeMaximal As String
        Public SpaltenbreiteMinimal As String
        Public SpaltenbreiteMaximal As String
        Public AnzahlKulissenMinimal As String
        Public AnzahlKulissenMaximal As String
        Public KulissenDicke As String
        Public Radienfaktor As String
        Public Eintrittsquerschnitt As String
        Public Austrittsquerschnitt As String
        Public Nennvolumenstrom As String
        Public Masse As String
        Public Breite As String
        Public Hoehe As String
        Public Tiefe As String


        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Nennbreite = String.Empty
            Nenndurchmesser = String.Empty
            _Nenngroesse = String.Empty
            Nennhoehe = String.Empty
            Nennlaenge = String.Empty
            Produktname = String.Empty
            Anstroemflaeche = String.Empty
            DickeDesKlappenblattes = String.Empty
            Widerstandsbeiwert = String.Empty
            Standzeit = String.Empty

            x = String.Empty
            Bauform = String.Empty '720
            GehaeuseBreiteMinimal = String.Empty
            GehaeuseBreiteMaximal = String.Empty
            GehaeuseHoeheMinimal = String.Empty
            GehaeuseHoeheMaximal = String.Empty
            GehaeuseDurchmesserAussen = String.Empty
            GehaeuseDurchmesserInnen = String.Empty
            EinbaulaengeMinimal = String.Empty
            EinbaulaengeMaximal = String.Empty
            SpaltenbreiteMinimal = String.Empty
            SpaltenbreiteMaximal = String.Empty
            AnzahlKulissenMinimal = String.Empty
            AnzahlKulissenMaximal = String.Empty
            KulissenDicke = String.Empty
            Radienfaktor = String.Empty
            Eintrittsquerschnitt = String.Empty
            Austrittsquerschnitt = String.Empty
            Nennvolumenstrom = String.Empty
            Masse = String.Empty
            Breite = String.Empty
            Hoehe = String.Empty
            Tiefe = String.Empty

            ReDim V71001(-1)
            ReDim V71002(-1)
            ReDim V71003(-1)
            ReDim V71004(-1)

            ReDim V71011(-1)

            ReDim v760(-1)

            ' Field 2 must exist; an empty value becomes 0.
            Sortiernummer = CInt(VBLang.IIf(sArray(2).Length = 0, "0", sArray(2)))

            ' Each field n is read only when the upper bound is greater than n, that is, when at
            ' least one more field follows it; a line ending with a semicolon supplies that
            ' trailing empty element, so its last real field is read.
            Select Case Blatt
                Case "5" 'Luftauslass
                    If sArray.GetUpperBound(0) > 3 Then Produktname = sArray(3)
                    If sArray.GetUpperBound(0) > 4 Then Nennlaenge = sArray(4)
                    If sArray.GetUpperBound(0) > 5 Then Nennbreite = sArray(5)
                    If sArray.GetUpperBound(0) > 6 Then Nennhoehe = sArray(6)
                    If sArray.GetUpperBound(0) > 7 Then Nenndurchmesser = sArray(7)
                    If sArray.GetUpperBound(0) > 8 Then _Nenngroesse = sArray(8)
                Case "14" 'Luftkulisse
                    If sArray.GetUpperBound(0) > 3 Then Produktname = sArray(3)
                    If sArray.GetUpperBound(0) > 4 Then Bauform = sArray(4)
                    If sArray.GetUpperBound(0) > 5 Then GehaeuseBreiteMinimal = sArray(5)
                    If sArray.GetUpperBound(0) > 6 Then GehaeuseBreiteMaximal = sArray(6)
                    If sArray.GetUpperBound(0) > 7 Then GehaeuseHoeheMinimal = sArray(7)
                    If sArray.GetUpperBound(0) > 8 Then GehaeuseHoeheMaximal = sArray(8)
                    If sArray.GetUpperBound(0) > 9 Then Nenndurchmesser = sArray(9)
                    If sArray.GetUpperBound(0) > 10 Then GehaeuseDurchmesserAussen = sArray(10)
                    If sArray.GetUpperBound(0) > 11 Then GehaeuseDurchmesserInnen = sArray(11)
                    If sArray.GetUpperBound(0) > 12 Then EinbaulaengeMinimal = sArray(12)
                    If sArray.GetUpperBound(0) > 13 Then EinbaulaengeMaximal = sArray(13)
                    If sArray.GetUpperBound(0) > 14 Then SpaltenbreiteMinimal = sArray(14)
                    If sArray.GetUpperBound(0) > 15 Then SpaltenbreiteMaximal = sArray(15)
                    If sArray.GetUpperBound(0) > 16 Then AnzahlKulissenMinimal = sArray(16)
                    If sArray.GetUpperBound(0) > 17 Then AnzahlKulissenMaximal = sArray(17)
                    ' Fields 18 and 19 have no member here; they are read by position (sArray).
                    If sArray.GetUpperBound(0) > 20 Then KulissenDicke = sArray(20)
                    If sArray.GetUpperBound(0) > 21 Then Radienfaktor = sArray(21)
                Case "10" 'Lufteinlass
                    ' For Blatt "10" the width comes from field 2, the same field already parsed
                    ' as Sortiernummer.
                    If sArray.GetUpperBound(0) > 2 Then Breite = sArray(2)
                    If sArray.GetUpperBound(0) > 3 Then Hoehe = sArray(3)
                    If sArray.GetUpperBound(0) > 4 Then Tiefe = sArray(4)
                Case "16" 'Luftjalousie
                    ' Fields 2 to 7 are read without length checks, so a Blatt "16" line must have
                    ' at least eight fields; field 2 is used both as Nennhoehe and as the size
                    ' text.
                    Nennlaenge = sArray(4)
                    Nennbreite = sArray(3)
                    Nennhoehe = sArray(2)
                    Anstroemflaeche = sArray(5)
                    DickeDesKlappenblattes = sArray(6)
                    Widerstandsbeiwert = sArray(7)
                    _Nenngroesse = sArray(2)
                Case "35" 'Mischluftkammer
                    If sArray.GetUpperBound(0) > 3 Then Nennhoehe = sArray(3)
                    If sArray.GetUpperBound(0) > 4 Then Nennbreite = sArray(4)
                    If sArray.GetUpperBound(0) > 5 Then Nennlaenge = sArray(5)
                    If sArray.GetUpperBound(0) > 6 Then Nenndurchmesser = sArray(6)
                    If sArray.GetUpperBound(0) > 7 Then Eintrittsquerschnitt = sArray(7)
                    If sArray.GetUpperBound(0) > 8 Then Austrittsquerschnitt = sArray(8)
                    If sArray.GetUpperBound(0) > 9 Then Nennvolumenstrom = sArray(9)
                    If sArray.GetUpperBound(0) > 10 Then Masse = sArray(10)


                    ' Picks the size text by priority: a diameter wins, then width and height
                    ' together as "breite x hoehe", then length; with Nennbreite "400", Nennhoehe
                    ' "200" and no diameter the result is "400x200".
                    Select Case True
                        Case Not String.IsNullOrEmpty(Nenndurchmesser)
                            _Nenngroesse = Nenndurchmesser
                        Case Not String.IsNullOrEmpty(Nennhoehe) AndAlso Not String.IsNullOrEmpty(Nennbreite)
                            _Nenngroesse = Nennbreite & "x" & Nennhoehe
                        Case Not String.IsNullOrEmpty(Nennlaenge)
                            _Nenngroesse = Nennlaenge
                        Case Else
                            ' Pauses only when a debugger is attached; otherwise the size text
                            ' simply stays empty.
                            If System.Diagnostics.Debugger.IsAttached Then Stop
                    End Select

                Case Else

            End Select

        End Sub

        Public Sortiernummer As Integer

        ''' <summary>
        ''' Positions set by VDI110.Add when it stores the corresponding sub-lines, kept here so
        ''' that each record knows its own current entries.
        ''' </summary>
        Public V71001Index As Integer
        Public V71002Index As Integer
        Public V71003Index As Integer
        Public V71004Index As Integer

        Public V71011Index As Integer
        Public V71012Index As Integer
        Public V71013Index As Integer
        Public V71014Index As Integer
        Public V71015Index As Integer

        Public V720Index As Integer
        Public V730Index As Integer
        Public V760Index As Integer

        Public V71001() As VDI71001
        ''' <summary>
        ''' Returns the size text set by the constructor for Blatt "5", "16" or "35", and
        ''' String.Empty for other Blatt values.
        ''' </summary>
        Public ReadOnly Property Nenngroesse As String
            Get
                Return _Nenngroesse
            End Get
        End Property

        Public V71002() As VDI71002
        Public V71003() As VDI71003
        Public V71004() As VDI71004
        Public V71011() As VDI71011
        Public V71012() As VDI71012
        Public V71013() As VDI71013
        Public V71014() As VDI71014
        Public V71015() As VDI71015
        Public V720() As VDI720
        Public V730() As VDI730
        Public v760() As VDI760



        ''' <summary>
        ''' Builds a semicolon-separated text key from the dimension fields, with a layout that
        ''' depends on Blatt; for Blatt values other than "5", "14" and "16" the key is an empty
        ''' string.
        ''' </summary>
        Public ReadOnly Property V700Key As String
            Get

                Dim sK800Key As String = String.Empty

                Dim sTGAKey As String = String.Empty

                Select Case Blatt
                    Case "5"

                        ' Each placeholder "{n};" is four characters long, so removing four
                        ' characters drops exactly the last column.
                        sK800Key = "{0};{1};{2};{3};{4};{5};"

                        ' Trailing empty columns are removed from the right until one is filled:
                        ' with Produktname "A", Nennlaenge "600", Nennbreite "100" and the rest
                        ' empty, three columns go and the key is "A;600;100;". An empty column
                        ' before a filled one stays as ";;".
                        If Nenngroesse.Length = 0 Then
                            sK800Key = sK800Key.Substring(0, sK800Key.Length - 4)
                            If Nenndurchmesser.Length = 0 Then
                                sK800Key = sK800Key.Substring(0, sK800Key.Length - 4)
                                If Nennhoehe.Length = 0 Then
                                    sK800Key = sK800Key.Substring(0, sK800Key.Length - 4)
                                    If Nennbreite.Length = 0 Then
                                        sK800Key = sK800Key.Substring(0, sK800Key.Length - 4)
                                        If Nennlaenge.Length = 0 Then
                                            sK800Key = sK800Key.Substring(0, sK800Key.Length - 4)

                                        End If
                                    End If
                                End If
                            End If
                        End If

                        sTGAKey = String.Format(sK800Key, Produktname, Nennlaenge, Nennbreite, Nennhoehe, Nenndurchmesser, Nenngroesse)

                    Case "14"

                        sK800Key = "{0};{1};{2};{3};{4};{5};{6};{7};{8};{9};{10};{11};{12};{13};{14};{15};{16}"

                        ' All seventeen columns are always formatted, so empty values in the
                        ' middle appear as consecutive semicolons.
                        sTGAKey = String.Format(sK800Key, Produktname, Bauform, GehaeuseBreiteMinimal, GehaeuseBreiteMaximal, GehaeuseHoeheMinimal, GehaeuseHoeheMaximal, Nenndurchmesser, GehaeuseDurchmesserAussen, GehaeuseDurchmesserInnen, EinbaulaengeMinimal, EinbaulaengeMaximal, SpaltenbreiteMinimal, SpaltenbreiteMaximal, AnzahlKulissenMinimal, AnzahlKulissenMaximal, KulissenDicke, Radienfaktor)
                        ' Trims every trailing semicolon and then adds one back, so "…;5;;" and
                        ' "…;5" both end as "…;5;".
                        sTGAKey = sTGAKey.TrimEnd(CChar(";")) & ";"

                    Case "16"
                        sK800Key = "{0};{1};{2};{3};{4};"

                        ' Five columns with no trimming: empty values still give their semicolons,
                        ' for example "400;;;;;" when only the width is set.
                        sTGAKey = String.Format(sK800Key, Nennbreite, Nennhoehe, Nennlaenge, Anstroemflaeche, DickeDesKlappenblattes)

                    Case Else


                End Select

                Return sTGAKey



            End Get
        End Property

    End Class

    ''' <summary>
    ''' Record for 800 lines: splits the digit string in field 2 into numbered groups stored in
    ''' _Elements, and rebuilds text forms of it in TGANummer and TGANummer2.
    ''' </summary>
    <Serializable()> _
    Public Class VDI800
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            ' One slot per group the Blatt parses (indexes 0 to 18 for "5", to 20 for "14", to 17
            ' for "35", to 16 otherwise), every slot starting at -1, which the formatters print as
            ' question marks.
            Select Case pBlatt
                Case "5"
                    _Elements = {-1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1}
                Case "14"
                    _Elements = {-1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1}
                Case "16"
                    _Elements = {-1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1}
                Case "35"
                    _Elements = {-1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1}

                Case Else
                    _Elements = {-1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1}
            End Select


            ' Field 2 is read as fixed-width columns: fifteen three-digit groups from offset 0, a
            ' five-digit group at 45 and a three-digit group at 50, plus five-digit groups from 53
            ' for Blatt "5", "14" and "35". Substring needs at least 53 characters, and 63, 73 or
            ' 58 for those sheets.
            If sArray.GetUpperBound(0) > 1 Then
                ' TryParse writes 0 into the slot when parsing fails, so the explicit -1 restores
                ' the unparsed marker; "001" stores 1, while "ab1" stores -1.
                If Not Integer.TryParse(sArray(2).Substring(0, 3), _Elements(0)) Then _Elements(0) = -1
                If Not Integer.TryParse(sArray(2).Substring(3, 3), _Elements(1)) Then _Elements(1) = -1
                If Not Integer.TryParse(sArray(2).Substring(6, 3), _Elements(2)) Then _Elements(2) = -1
                If Not Integer.TryParse(sArray(2).Substring(9, 3), _Elements(3)) Then _Elements(3) = -1
                If Not Integer.TryParse(sArray(2).Substring(12, 3), _Elements(4)) Then _Elements(4) = -1
                If Not Integer.TryParse(sArray(2).Substring(15, 3), _Elements(5)) Then _Elements(5) = -1
                If Not Integer.TryParse(sArray(2).Substring(18, 3), _Elements(6)) Then _Elements(6) = -1
                If Not Integer.TryParse(sArray(2).Substring(21, 3), _Elements(7)) Then _Elements(7) = -1
                If Not Integer.TryParse(sArray(2).Substring(24, 3), _Elements(8)) Then _Elements(8) = -1
                If Not Integer.TryParse(sArray(2).Substring(27, 3), _Elements(9)) Then _Elements(9) = -1
                If Not Integer.TryParse(sArray(2).Substring(30, 3), _Elements(10)) Then _Elements(10) = -1
                If Not Integer.TryParse(sArray(2).Substring(33, 3), _Elements(11)) Then _Elements(11) = -1
                If Not Integer.TryParse(sArray(2).Substring(36, 3), _Elements(12)) Then _Elements(12) = -1
                If Not Integer.TryParse(sArray(2).Substring(39, 3), _Elements(13)) Then _Elements(13) = -1
                If Not Integer.TryParse(sArray(2).Substring(42, 3), _Elements(14)) Then _Elements(14) = -1
                If Not Integer.TryParse(sArray(2).Substring(45, 5), _Elements(15)) Then _Elements(15) = -1
                If Not Integer.TryParse(sArray(2).Substring(50, 3), _Elements(16)) Then _Elements(16) = -1

                Select Case pBlatt
                    Case "5"
                        If Not Integer.TryParse(sArray(2).Substring(53, 5), _Elements(17)) Then _Elements(17) = -1
                        If Not Integer.TryParse(sArray(2).Substring(58, 5), _Elements(18)) Then _Elements(18) = -1
                    Case "14"
                        If Not Integer.TryParse(sArray(2).Substring(53, 5), _Elements(17)) Then _Elements(17) = -1
                        If Not Integer.TryParse(sArray(2).Substring(58, 5), _Elements(18)) Then _Elements(18) = -1
                        If Not Integer.TryParse(sArray(2).Substring(63, 5), _Elements(19)) Then _Elements(19) = -1
                        If Not Integer.TryParse(sArray(2).Substring(68, 5), _Elements(20)) Then _Elements(20) = -1
                    Case "35"
                        If Not Integer.TryParse(sArray(2).Substring(53, 5), _Elements(17)) Then _Elements(17) = -1
                    Case Else

                End Select

                ' Only lines with a third field get an empty V810 here; otherwise V810 stays
                ' Nothing until VDI110.Add stores the first 810 line.
                ReDim V810(-1)
            End If

        End Sub

        Private _Elements() As Integer

        ''' <summary>
        ''' Converts the enum value to a slot index, so Item(eSatzart.SA110) is slot 1; the setter
        ''' overwrites a parsed group, and a value past the slots this Blatt sized throws
        ''' IndexOutOfRangeException.
        ''' </summary>
        Default Public Property Item(ByVal Part As eSatzart) As Integer
            Get
                Return _Elements(CInt(Part))
            End Get
            Set(ByVal Value As Integer)
                _Elements(CInt(Part)) = Value
            End Set
        End Property

        ''' <summary>
        ''' Slot 15 is the five-digit group at offset 45, the slot TGANummer1 labels "_700_".
        ''' </summary>
        Public ReadOnly Property V700Index() As Integer
            Get
                Return _Elements(15)
            End Get
        End Property

        ''' <summary>
        ''' Reassembles the groups without separators: the format "000;'???'" prints zero and
        ''' positive values with three digits and negative ones, the -1 marker, as "???", so slots
        ''' 1, 2 and -1 give "001002???". Slot 15 uses five digits, and the number of slots printed
        ''' depends on Blatt.
        ''' </summary>
        Public ReadOnly Property TGANummer() As String
            Get

                Dim sReturn As String = String.Empty

                Select Case Blatt
                    Case "10", "16" 'Lufteinlass
                        sReturn = String.Format(
                                               "{0:000;'???'}" &
                                               "{1:000;'???'}" &
                                               "{2:000;'???'}" &
                                               "{3:000;'???'}" &
                                               "{4:000;'???'}" &
                                               "{5:000;'???'}" &
                                               "{6:000;'???'}" &
                                               "{7:000;'???'}" &
                                               "{8:000;'???'}" &
                                               "{9:000;'???'}" &
                                               "{10:000;'???'}" &
                                               "{11:000;'???'}" &
                                               "{12:000;'???'}" &
                                               "{13:000;'???'}" &
                                               "{14:000;'???'}" &
                                               "{15:00000;'?????'}" &
                                               "{16:000;'???'}",
                                               _Elements(0), _Elements(1), _Elements(2), _Elements(3), _Elements(4), _Elements(5), _Elements(6),
                                               _Elements(7), _Elements(8), _Elements(9), _Elements(10), _Elements(11), _Elements(12), _Elements(13),
                                               _Elements(14), _Elements(15), _Elements(16))

                    Case "35" 'Klappenmischkammer
                        sReturn = String.Format(
                                                "{0:000;'???'}" &
                                                "{1:000;'???'}" &
                                                "{2:000;'???'}" &
                                                "{3:000;'???'}" &
                                                "{4:000;'???'}" &
                                                "{5:000;'???'}" &
                                                "{6:000;'???'}" &
                                                "{7:000;'???'}" &
                                                "{8:000;'???'}" &
                                                "{9:000;'???'}" &
                                                "{10:000;'???'}" &
                                                "{11:000;'???'}" &
                                                "{12:000;'???'}" &
                                                "{13:000;'???'}" &
                                                "{14:000;'???'}" &
                                                "{15:00000;'?????'}" &
                                                "{16:000;'???'}" &
                                                "{17:000;'???'}",
                                                _Elements(0), _Elements(1), _Elements(2), _Elements(3), _Elements(4), _Elements(5), _Elements(6),
                                                _Elements(7), _Elements(8), _Elements(9), _Elements(10), _Elements(11), _Elements(12), _Elements(13),
                                                _Elements(14), _Elements(15), _Elements(16), _Elements(17))
                    Case Else
                        sReturn = String.Format(
                                        "{0:000;'???'}" &
                                        "{1:000;'???'}" &
                                        "{2:000;'???'}" &
                                        "{3:000;'???'}" &
                                        "{4:000;'???'}" &
                                        "{5:000;'???'}" &
                                        "{6:000;'???'}" &
                                        "{7:000;'???'}" &
                                        "{8:000;'???'}" &
                                        "{9:000;'???'}" &
                                        "{10:000;'???'}" &
                                        "{11:000;'???'}" &
                                        "{12:000;'???'}" &
                                        "{13:000;'???'}" &
                                        "{14:000;'???'}" &
                                        "{15:00000;'?????'}" &
                                        "{16:000;'???'}" &
                                        "{17:000;'???'}" &
                                        "{18:000;'???'}",
                                        _Elements(0), _Elements(1), _Elements(2), _Elements(3), _Elements(4), _Elements(5), _Elements(6),
                                        _Elements(7), _Elements(8), _Elements(9), _Elements(10), _Elements(11), _Elements(12), _Elements(13),
                                        _Elements(14), _Elements(15), _Elements(16), _Elements(17), _Elements(18))

                End Select

                Return sReturn

            End Get
        End Property

        ''' <summary>
        ''' Returns fixed labels naming the record kind of each slot for the Blatt, in the same
        ''' order and count as TGANummer2, with "_700_" marking slot 15; other Blatt values give an
        ''' empty string.
        ''' </summary>
        Public ReadOnly Property TGANummer1() As String
            Get
                Dim sReturn As String = String.Empty


                Select Case Blatt
                    Case "5" 'Luftauslass
                        sReturn = "100/110/160/200/250/260/300/350/360/400/450/460/500/550/560/_700_/760/71001/71002"
                    Case "14" 'Luftkulissen
                        sReturn = "100/110/160/200/250/260/300/350/360/400/450/460/500/550/560/_700_/760/71001/71002/71003/71004"
                    Case "16" 'luftjalousie
                        sReturn = "100/110/160/200/250/260/300/350/360/400/450/460/500/550/560/_700_/760"
                    Case "35" ' Klappenmischkammer
                        sReturn = "100/110/160/200/250/260/300/350/360/400/450/460/500/550/560/_700_/760/71001"
                End Select


                Return sReturn
            End Get
        End Property

        ''' <summary>
        ''' Same values as TGANummer but with "/" between the groups; slots 17 and up are printed
        ''' with five digits here, so for Blatt "35" slot 17 with value 7 appears as "00007".
        ''' </summary>
        Public ReadOnly Property TGANummer2() As String
            Get
                Dim sReturn As String = String.Empty


                Select Case Blatt
                    Case "5" 'Luftauslass


                        sReturn = String.Format(
                                            "{0:000;'???'}/" &
                                            "{1:000;'???'}/" &
                                            "{2:000;'???'}/" &
                                            "{3:000;'???'}/" &
                                            "{4:000;'???'}/" &
                                            "{5:000;'???'}/" &
                                            "{6:000;'???'}/" &
                                            "{7:000;'???'}/" &
                                            "{8:000;'???'}/" &
                                            "{9:000;'???'}/" &
                                            "{10:000;'???'}/" &
                                            "{11:000;'???'}/" &
                                            "{12:000;'???'}/" &
                                            "{13:000;'???'}/" &
                                            "{14:000;'???'}/" &
                                            "{15:00000;'?????'}/" &
                                            "{16:000;'???'}/" &
                                            "{17:00000;'?????'}/" &
                                            "{18:00000;'?????'}",
                                            _Elements(0), _Elements(1), _Elements(2), _Elements(3), _Elements(4), _Elements(5), _Elements(6),
                                            _Elements(7), _Elements(8), _Elements(9), _Elements(10), _Elements(11), _Elements(12), _Elements(13),
                                            _Elements(14), _Elements(15), _Elements(16), _Elements(17), _Elements(18))
                    Case "14" 'Luftkulissen
                        sReturn = String.Format(
                                              "{0:000;'???'}/" &
                                              "{1:000;'???'}/" &
                                              "{2:000;'???'}/" &
                                              "{3:000;'???'}/" &
                                              "{4:000;'???'}/" &
                                              "{5:000;'???'}/" &
                                              "{6:000;'???'}/" &
                                              "{7:000;'???'}/" &
                                              "{8:000;'???'}/" &
                                              "{9:000;'???'}/" &
                                              "{10:000;'???'}/" &
                                              "{11:000;'???'}/" &
                                              "{12:000;'???'}/" &
                                              "{13:000;'???'}/" &
                                              "{14:000;'???'}/" &
                                              "{15:00000;'?????'}/" &
                                              "{16:000;'???'}/" &
                                              "{17:00000;'?????'}/" &
                                              "{18:00000;'?????'}/" &
                                              "{19:00000;'?????'}/" &
                                              "{20:00000;'?????'}",
                                              _Elements(0), _Elements(1), _Elements(2), _Elements(3), _Elements(4), _Elements(5), _Elements(6),
                                              _Elements(7), _Elements(8), _Elements(9), _Elements(10), _Elements(11), _Elements(12), _Elements(13),
                                              _Elements(14), _Elements(15), _Elements(16), _Elements(17), _Elements(18), _Elements(19), _Elements(20))

                    Case "16" 'Luftjalousie
                        sReturn = String.Format(
                                            "{0:000;'???'}/" &
                                            "{1:000;'???'}/" &
                                            "{2:000;'???'}/" &
                                            "{3:000;'???'}/" &
                                            "{4:000;'???'}/" &
                                            "{5:000;'???'}/" &
                                            "{6:000;'???'}/" &
                                            "{7:000;'???'}/" &
                                            "{8:000;'???'}/" &
                                            "{9:000;'???'}/" &
                                            "{10:000;'???'}/" &
                                            "{11:000;'???'}/" &
                                            "{12:000;'???'}/" &
                                            "{13:000;'???'}/" &
                                            "{14:000;'???'}/" &
                                            "{15:00000;'?????'}/" &
                                            "{16:000;'???'}",
                                            _Elements(0), _Elements(1), _Elements(2), _Elements(3), _Elements(4), _Elements(5), _Elements(6),
                                            _Elements(7), _Elements(8), _Elements(9), _Elements(10), _Elements(11), _Elements(12), _Elements(13),
                                            _Elements(14), _Elements(15), _Elements(16))
                    Case "35" 'Klappenmischkammer


                        sReturn = String.Format(
                                               "{0:000;'???'}/" &
                                               "{1:000;'???'}/" &
                                               "{2:000;'???'}/" &
                                               "{3:000;'???'}/" &
                                               "{4:000;'???'}/" &
                                               "{5:000;'???'}/" &
                                               "{6:000;'???'}/" &
                                               "{7:000;'???'}/" &
                                               "{8:000;'???'}/" &
                                               "{9:000;'???'}/" &
                                               "{10:000;'???'}/" &
                                               "{11:000;'???'}/" &
                                               "{12:000;'???'}/" &
                                               "{13:000;'???'}/" &
                                               "{14:000;'???'}/" &
                                               "{15:00000;'?????'}/" &
                                               "{16:000;'???'}/" &
                                               "{17:00000;'?????'}",
                                               _Elements(0), _Elements(1), _Elements(2), _Elements(3), _Elements(4), _Elements(5), _Elements(6),
                                               _Elements(7), _Elements(8), _Elements(9), _Elements(10), _Elements(11), _Elements(12), _Elements(13),
                                               _Elements(14), _Elements(15), _Elements(16), _Elements(17))

                End Select


                Return sReturn
            End Get
        End Property

        Public ReadOnly Property V800Key() As String
            Get
                Dim sReturn As String = String.Empty

                If (Not V810.Length = 0) Then
                    sReturn = V810(1).Hersteller_Bestellnummer
                End If

                Return sReturn

            End Get
        End Property

        ''' <summary>
        ''' Filled by VDI110.Add from 810 lines; V810Index is the position of the 810 record last
        ''' stored.
        ''' </summary>
        Public V810() As VDI810
        Public V810Index As Integer

    End Class


    ''' <summary>
    ''' Record for 810 lines; unlike most records here, field n is read as soon as the upper bound
    ''' reaches n, so the last field of the line is included.
    ''' </summary>
    <Serializable()> _
    Public Class VDI810
        Inherits VDI000
        Public Sub New(ByVal sLine As String, pBlatt As String)

            MyBase.New(sLine, pBlatt)
            Dim Index As Integer = sArray.GetUpperBound(0)

            If Index >= 2 Then Hersteller_Bestellnummer = sArray(2)
            If Index >= 3 Then DATANORM_Nummer = sArray(3)
            If Index >= 4 Then StLB_Nummer = sArray(4)
            If Index >= 5 Then EAN_Nummer = sArray(5)
            If Index >= 6 Then Grafik_Anbindenummer = sArray(6)
            If Index >= 7 Then Kommentar = sArray(7)

        End Sub


        Public Hersteller_Bestellnummer As String
        Public DATANORM_Nummer As String
        Public StLB_Nummer As String
        Public EAN_Nummer As String
        Public Grafik_Anbindenummer As String
        Public Kommentar As String

    End Class

    ''' <summary>
    ''' Record for 900 lines that can be written back as a line through ToString; the three Integer
    ''' fields become -1 when their text is empty.
    ''' </summary>
    <Serializable()> _
    Public Class VDI900
        Inherits VDI000


        Public Sub New(ByVal sLine As String, pBlatt As String)

            MyBase.New(sLine, pBlatt)

            ReDim V920(-1)

            ' Present-but-empty numeric fields become -1, while missing fields leave the Integer
            ' at 0, so 0 and -1 tell absent and empty apart.
            If sArray.GetUpperBound(0) > 1 Then VDI3805_Guideline_Number = CInt(VBLang.IIf(sArray(2).Length = 0, -1, sArray(2)))
            If sArray.GetUpperBound(0) > 2 Then Manufacturer = sArray(3)
            If sArray.GetUpperBound(0) > 3 Then Revision_date = sArray(4)
            If sArray.GetUpperBound(0) > 4 Then TGA_Number = sArray(5)
            If sArray.GetUpperBound(0) > 5 Then Ordercode = sArray(6)
            If sArray.GetUpperBound(0) > 6 Then DATANORM = sArray(7)
            If sArray.GetUpperBound(0) > 7 Then STLB = sArray(8)
            If sArray.GetUpperBound(0) > 8 Then EAN = CInt(VBLang.IIf(sArray(9).Length = 0, -1, sArray(9)))
            If sArray.GetUpperBound(0) > 9 Then Description = sArray(10)
            If sArray.GetUpperBound(0) > 10 Then Unit_of_quantity = sArray(11)
            If sArray.GetUpperBound(0) > 11 Then Quantity_per_packaged_unit = CInt(VBLang.IIf(sArray(12).Length = 0, -1, sArray(12)))
            If sArray.GetUpperBound(0) > 12 Then Name_of_packaged_unit = sArray(13)
            If sArray.GetUpperBound(0) > 13 Then Graphic_connection_number = sArray(14)

        End Sub

        Public VDI3805_Guideline_Number As Integer
        Public Manufacturer As String
        Public Revision_date As String
        Public TGA_Number As String

        Public Ordercode As String
        Public DATANORM As String
        Public STLB As String
        Public EAN As Integer
        Public Description As String
        Public Unit_of_quantity As String
        Public Quantity_per_packaged_unit As Integer
        Public Name_of_packaged_unit As String
        Public Graphic_connection_number As String

        Public V920() As VDI920
        '
        Public V920Index As Integer

        ''' <summary>
        ''' Writes fifteen semicolon-terminated columns, always starting "900;1;", with Nothing
        ''' strings printed as empty columns.
        ''' </summary>
        Public Overrides Function ToString() As String

            Return String.Format("{0};{1};{2};{3};{4};{5};{6};{7};{8};{9};{10};{11};{12};{13};{14};",
                      900, 1, VDI3805_Guideline_Number, Manufacturer, Revision_date, TGA_Number, Ordercode, DATANORM,
                      STLB, EAN, Description, Unit_of_quantity, Quantity_per_packaged_unit, Name_of_packaged_unit,
                      Graphic_connection_number)
        End Function
    End Class

    ''' <summary>
    ''' Record for 920 lines; fields 2 to 12 are read without length checks, so the line needs at
    ''' least thirteen fields and numeric fields 2 and 3.
    ''' </summary>
    <Serializable()> _
    Public Class VDI920
        Inherits VDI000
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            V970IndexAccessory = CInt(sArray(2))
            V970IndexProduct = CInt(sArray(3))
            PositionX = sArray(4)
            PositionY = sArray(5)
            PositionZ = sArray(6)
            X1 = sArray(7)
            Y1 = sArray(8)
            Z1 = sArray(9)
            X2 = sArray(10)
            Y2 = sArray(11)
            Z2 = sArray(12)


        End Sub

        Public V970IndexAccessory As Integer
        Public V970IndexProduct As Integer

        Public PositionX As String
        Public PositionY As String
        Public PositionZ As String

        Public X1 As String
        Public X2 As String
        Public Y1 As String
        Public Y2 As String
        Public Z1 As String
        Public Z2 As String

        ''' <summary>
        ''' Writes the columns back in the order they were read, starting "920;1;" and ending with a
        ''' semicolon.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("{0};{1};{2};{3};{4};{5};{6};{7};{8};{9};{10};{11};{12};",
                     920, 1, V970IndexAccessory, V970IndexProduct, PositionX, PositionY, PositionZ, X1, Y1, Z1, X2, Y2,
                     Z2)
        End Function
    End Class

    ''' <summary>
    ''' Record for 610 lines; the definition text is stored upper-cased using the current culture.
    ''' </summary>
    <Serializable()> _
    Public Class VDI610
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            _Definitionen = sArray(2).ToUpper
            Kommentar = sArray(3)

        End Sub

        Public ReadOnly Property Definitionen As String
            Get
                Return _Definitionen
            End Get
        End Property


        Private _Definitionen As String
        Public Kommentar As String
    End Class

    ''' <summary>
    ''' Sub-record of a 700 line holding integer dimensions; Blatt "5" reads fields 2 to 22 when
    ''' present, Blatt "14" reads only field 2 as Breite, and other Blatt values read nothing.
    ''' </summary>
    <Serializable()> _
    Public Class VDI71001
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Dim Index As Integer

            Select Case pBlatt
                Case "5"
                    Index = 2
                    ' Empty fields become 0 before CInt, which converts numeric text and rounds
                    ' fractional values to whole numbers instead of keeping decimals.
                    If sArray.Length > Index Then Laenge = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 3
                    If sArray.Length > Index Then Hoehe = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 4
                    If sArray.Length > Index Then Breite = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 5
                    If sArray.Length > Index Then Masse = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 6
                    If sArray.Length > Index Then Empfohlener_Abstand_A = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 7
                    If sArray.Length > Index Then Empfohlener_Abstand_B = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 8
                    If sArray.Length > Index Then H1_Minimum = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 9
                    If sArray.Length > Index Then H1_Maximum = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 10
                    If sArray.Length > Index Then L_Minimum = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 11
                    If sArray.Length > Index Then Delta_T_Minimum = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 12
                    If sArray.Length > Index Then Delta_T_Maximum = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 13
                    If sArray.Length > Index Then VPunkt_Minimum = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 14
                    If sArray.Length > Index Then Grenzabstand_zwischen_Lueftungsgittern = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 15
                    If sArray.Length > Index Then Anzahl_Stutzen = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 16
                    If sArray.Length > Index Then Durchmesser_Stutzen_1 = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 17
                    If sArray.Length > Index Then Aeff1 = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 18
                    If sArray.Length > Index Then Zeta1 = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 19
                    If sArray.Length > Index Then Durchmesser_Stutzen_2 = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 20
                    If sArray.Length > Index Then Aeff2 = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 21
                    If sArray.Length > Index Then Zeta2 = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 22
                    If sArray.Length > Index Then Maximaler_Schwenkwinkel = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))

                Case "14"
                    ' No presence or emptiness check here, so a Blatt "14" line must supply a
                    ' numeric field 2.
                    Breite = CInt(sArray(2))
            End Select

        End Sub

        Public Aeff1 As Integer
        Public Aeff2 As Integer
        Public Anzahl_Stutzen As Integer
        Public Breite As Integer
        Public Delta_T_Maximum As Integer
        Public Delta_T_Minimum As Integer
        Public Durchmesser_Stutzen_1 As Integer
        Public Durchmesser_Stutzen_2 As Integer
        Public Empfohlener_Abstand_A As Integer
        Public Empfohlener_Abstand_B As Integer
        Public Grenzabstand_zwischen_Lueftungsgittern As Integer
        Public H1_Maximum As Integer
        Public H1_Minimum As Integer
        Public Hoehe As Integer
        Public L_Minimum As Integer
        Public Laenge As Integer
        Public Masse As Integer
        Public Maximaler_Schwenkwinkel As Integer
        Public VPunkt_Minimum As Integer
        Public Zeta1 As Integer
        Public Zeta2 As Integer
    End Class

    ''' <summary>
    ''' Stores field 2 as Hoehe for Blatt "14" or as Laenge for Blatt "5"; the other member stays
    ''' Nothing.
    ''' </summary>
    <Serializable()> _
    Public Class VDI71002
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Select Case pBlatt
                Case "14"
                    Hoehe = sArray(2)
                Case "5"
                    Laenge = sArray(2)
            End Select

        End Sub

        Public Laenge As String
        Public Hoehe As String
    End Class

    'Einbaubreite-Längen
    <Serializable()> _
    Public Class VDI71003
        Inherits VDI000
        ''' <summary>
        ''' Only Blatt "14" sets a value; for any other Blatt, Einbaulaenge stays Nothing.
        ''' </summary>
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            If pBlatt = "14" Then
                Einbaulaenge = sArray(2)
            End If


        End Sub

        Public Einbaulaenge As String
    End Class

    <Serializable()> _
    Public Class VDI71004
        Inherits VDI000
        ''' <summary>
        ''' Only Blatt "14" sets Kulissenanzahl from field 2.
        ''' </summary>
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Select Case pBlatt
                Case "14"
                    Kulissenanzahl = sArray(2)
            End Select

        End Sub

        Public Kulissenanzahl As String
    End Class
    <Serializable()> _
    Public Class VDI71011
        Inherits VDI000
        ''' <summary>
        ''' Only Blatt "5" sets Breite from field 2.
        ''' </summary>
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Select Case pBlatt
                Case "5"
                    Breite = sArray(2)
            End Select


        End Sub

        Public Breite As String
    End Class
    <Serializable()> _
    Public Class VDI71012
        Inherits VDI000
        ''' <summary>
        ''' Only Blatt "5" sets Hoehe from field 2.
        ''' </summary>
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Select Case pBlatt
                Case "5"
                    Hoehe = sArray(2)
            End Select


        End Sub

        Public Hoehe As String
    End Class
    <Serializable()> _
    Public Class VDI71013
        Inherits VDI000

        ''' <summary>
        ''' Only Blatt "5" sets Tiefe from field 2.
        ''' </summary>
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Select Case pBlatt
                Case "5"
                    Tiefe = sArray(2)
            End Select

        End Sub
        Public Tiefe As String
    End Class
    <Serializable()> _
    Public Class VDI71014
        Inherits VDI000

        ''' <summary>
        ''' Only Blatt "5" sets Kanalbreite from field 2.
        ''' </summary>
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Select Case pBlatt
                Case "5"
                    Kanalbreite = sArray(2)
            End Select


        End Sub

        Public Kanalbreite As String
    End Class
    <Serializable()> _
    Public Class VDI71015
        Inherits VDI000

        ''' <summary>
        ''' Only Blatt "5" sets Kanaltiefe from field 2.
        ''' </summary>
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Select Case pBlatt
                Case "5"
                    Kanaltiefe = sArray(2)
            End Select

        End Sub
        Public Kanaltiefe As String
    End Class
    ''' <summary>
    ''' Record for 720 lines holding a row of integer references; slots left at -1 mark the end of
    ''' the row for the TGA property.
    ''' </summary>
    <Serializable()> _
    Public Class VDI720
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Verweis = {-1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1}
            ' Copies field i2 to slot i2 - 2 and stops at whichever ends first, the line or the
            ' array, so a line with upper bound 10 fills slots 0 to 8 and leaves the rest at -1;
            ' empty fields become 0.
            For i2 As Integer = 2 To Math.Min(sArray.GetUpperBound(0), Verweis.GetUpperBound(0) + 2)
                Verweis(i2 - 2) = CInt(VBLang.IIf(sArray(i2).Length = 0, "0", sArray(i2)))
            Next
            ' Fields 17 and 18 are the same fields already copied into slots 15 and 16 by the loop
            ' above.
            If sArray.GetUpperBound(0) >= 17 Then Verweis71001 = CInt(VBLang.IIf(sArray(17).Length = 0, "0", sArray(17)))
            If sArray.GetUpperBound(0) >= 18 Then Verweis71002 = CInt(VBLang.IIf(sArray(18).Length = 0, "0", sArray(18)))


        End Sub

        Public Verweis() As Integer
        Public Verweis71001 As Integer
        Public Verweis71002 As Integer

        Public ReadOnly Property TGA As String
            Get
                Dim sReturn As String = String.Empty
                ' Emits slots from 1 on and stops before the first slot whose next slot is -1, so
                ' slot 0 never appears; values above 0 print as three digits and 0 as "???".
                ' Fields "1","7","","3" give slots 1,7,0,3 and the result "007/???/".
                For i1 As Integer = 1 To Math.Min(sArray.GetUpperBound(0), Verweis.GetUpperBound(0) - 1)
                    If Verweis(i1 + 1) = -1 Then
                        Exit For
                    Else
                        sReturn &= String.Format("{0}/", If((Verweis(i1) > 0), Verweis(i1).ToString("000"), "???"))
                    End If
                Next
                Return sReturn
            End Get
        End Property

        Default Public ReadOnly Property IndexZeiger(ByVal e As VDI100.eSatzart) As String
            Get
                ' Returns the raw text of field e + 1, for example field 2 for SA110, or "-1" when
                ' the line is too short; an empty field comes back as an empty string.
                Return If(sArray.Length > e + 1, sArray(e + 1), "-1")
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Record for 730 lines: field 2 gives the number of occupied fields, and Felder receives field
    ''' 2 onward with the line's last element left out.
    ''' </summary>
    <Serializable()> _
    Public Class VDI730
        Inherits VDI000
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Zahl_der_belegten_Felder = CInt(sArray(2))

            ' ReDim with n creates n + 1 slots, so the array holds the count itself plus the n
            ' values.
            ReDim Felder(Zahl_der_belegten_Felder)

            ' Stops before the last element, which for a line ending in a semicolon is the
            ' trailing empty one: "730;1;3;a;b;c;" gives Felder "3","a","b","c".
            For i2 As Integer = 2 To sArray.GetUpperBound(0) - 1
                Felder(i2 - 2) = CStr(VBLang.IIf(sArray(i2).Length = 0, "0", sArray(i2)))
            Next

        End Sub

        Public Felder() As String
        Public Zahl_der_belegten_Felder As Integer


    End Class

    ''' <summary>
    ''' Record for 760 lines; V76001 is created by the first 760.01 line that VDI110.Add stores
    ''' under it.
    ''' </summary>
    <Serializable()>
    Public Class VDI760
        Inherits VDI000
        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)
            Variante = sArray(2)
            Kommentar = sArray(3)

        End Sub

        Public Variante As String
        Public Kommentar As String
        '
        Public V76001() As VDI76001
        Public V76001Index As Integer
    End Class

    ''' <summary>
    ''' Sub-record of a 760 line, parsed for Blatt "5", "14" and "35" only; other Blatt values leave
    ''' the members at their defaults.
    ''' </summary>
    <Serializable()>
    Public Class VDI76001
        Inherits VDI000

        Public Sub New(ByVal sLine As String, pBlatt As String)
            MyBase.New(sLine, pBlatt)

            Dim Index As Integer

            Select Case pBlatt
                Case "5", "14", "35"
                    Index = 2
                    ' Same reading rules as VDI50001: a missing field is skipped and an empty one
                    ' becomes "0".
                    If sArray.Length > Index Then Zubehoerindex = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 3
                    If sArray.Length > Index Then Menge = CInt(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 4
                    If sArray.Length > Index Then Zuordnung_fest_Optional = CStr(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
                    Index = 5
                    If sArray.Length > Index Then Zuordnung_Zubehoer = CStr(VBLang.IIf(sArray(Index).Length = 0, "0", sArray(Index)))
            End Select


        End Sub

        Public Zubehoerindex As Integer
        Public Menge As Integer
        Public Zuordnung_fest_Optional As String
        Public Zuordnung_Zubehoer As String
    End Class

    ''' <summary>
    ''' Root of the tree: each 100 line opens a product, and every other line goes to the product
    ''' opened last, so the first line passed to Add must be a 100 line.
    ''' </summary>
    <Serializable()> _
    Public Class VDIData
        Inherits VDI000
        Public Sub New(ByVal sline As String, pBlatt As String)
            MyBase.New(sline, pBlatt)


        End Sub

        Private V100Index As Integer
        Private _V100() As VDI100 = {}

        Public ReadOnly Property V100() As VDI100()
            Get
                Return _V100
            End Get
        End Property

        Public Sub Add(ByVal sLine As String)

            Dim s() As String = sLine.Split(CChar(";"))

            Select Case s(0)
                Case "100"
                    ' The second field is the product position; "100;2;..." grows _V100 to three
                    ' slots and makes position 2 current for the lines that follow.
                    V100Index = CInt(s(1))
                    ReDim Preserve _V100(V100Index)
                    _V100(V100Index) = New VDI100(sLine, Blatt)
                Case Else
                    ' Every other line, including 110 lines, is handed to the current product,
                    ' which opens groups or forwards the line further.
                    _V100(V100Index).Add(sLine)
            End Select

        End Sub

    End Class
End Class
