' Base for records read from one semicolon-separated line. The constructor splits the line, takes
' field 0 as Satzart and field 1 as Index, and keeps every field in sArray for GetVariante and
' Felder. It throws if field 1 is missing or not an integer.
Option Explicit On
Option Strict On
<System.Serializable()>
Public MustInherit Class VDI000

    Public Index As Integer
    Public Satzart As String
    Private _Blatt As String
    Public ReadOnly Property Blatt() As String
        Get
            Return _Blatt
        End Get
    End Property

    Public ReadOnly Property Blatt(ByVal sformat As String) As String
        Get
            ' Throws unless _Blatt parses as an integer; "7" with format "00" gives "07".
            Return CInt(_Blatt).ToString(sformat)
        End Get
    End Property

    Friend sArray As String() 'alle Felder vom gelesen satz

    'aktuelle Variante 

    ''' <summary>
    ''' Gibt die aktuelle Variante zurueck.
    ''' </summary>
    Public Function GetVariante() As String
        Return sArray(2)
    End Function


    Public ReadOnly Property Felder As String()
        Get
            ' Drops the first two fields, so the Variante comes first; "A;3;V1;x" gives
            ' {"V1","x"}.
            Dim GetFelderRet As String() = New String(sArray.Length - 2 - 1) {}
            Array.ConstrainedCopy(sArray, 2, GetFelderRet, 0, sArray.Length - 2)
            Return GetFelderRet
        End Get
    End Property

    Protected Sub New(ByVal sLine As String, ByVal pBlatt As String)
        sArray = sLine.Split(";"c)
        Satzart = sArray(0)
        _Blatt = pBlatt
        Index = CInt(sArray(1))
    End Sub
End Class
