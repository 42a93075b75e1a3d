Imports System.Runtime.Serialization


Namespace CYSADEXGlobalization

    ''' <summary>
    ''' Only CYSADEXSystemOfUnits and the base category are contract members; the text of Presentation
    ''' is rebuilt from the enum after loading.
    ''' </summary>
    <Serializable()>
    <DataContract()>
    Public Class SystemOfUnits : Inherits Support

        ' *************************************************************
        '               Private constants - to fill Presentation property
        ' *************************************************************
        '------------------ languages (to have those values translated / translateble, you have to add it into USR.UsrTxt
        Private Const const_LiterPerSecond As String = "SI units with l/s"
        ''' <summary>
        ''' PresentationToEnum matches these texts exactly, so changing one changes which stored or
        ''' entered texts map back to their enum value.
        ''' </summary>
        Private Const const_meter3PerHour As String = "SI units with m³/h"
        Private Const const_Imperial As String = "Imperial/USA units"


        ' *************************************************************
        '               Variables
        ' *************************************************************


        ''' <summary>
        ''' Contains the last chosen presentation name or picture alias of labels, buttens or menus
        ''' </summary>
        <IgnoreDataMember()> Private _Presentation As String

        ''' <summary>
        ''' This enum is the single source for Presentation and ShortCut.
        ''' </summary>
        <DataMember()> Public Property CYSADEXSystemOfUnits As CYSADEXSystemOfUnits


        ' *************************************************************
        '               Constructors
        ' *************************************************************
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Within this class Me.Presentation is the shadowing property, so the text is derived from
        ''' the enum.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.Presentation
        End Function

        ' *************************************************************
        '               Properties
        ' *************************************************************

        ''' <summary> 
        ''' Contains the presentation of an element
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shadows Property Presentation() As String
            Get
                ' Shadows, not Overrides: through a Support reference the base auto-property is
                ' read, and this class never sets it. Here the text is recomputed on every read,
                ' e.g. after setting "foo" the getter returns "SI units with l/s".
                Me._Presentation = EnumAsPresentation(Me.CYSADEXSystemOfUnits)
                Return Me._Presentation
            End Get
            Set(ByVal value As String)
                ' The enum is what persists; text matching no constant sets
                ' SI_with_LiterPerSeconds.
                Me._Presentation = value
                'so in case String.IsNullOrEmpty(me._presentation) and me.CYSADEXSystemOfUnits: 
                'we change presentation not reverse
                Me.CYSADEXSystemOfUnits = PresentationToEnum(value)
            End Set
        End Property

        ''' <summary>
        ''' Get s short cut of our system of units which complays with ePMG and CYSADEX.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ShortCut As String
            Get
                Return EnumAsShortcut(Me.CYSADEXSystemOfUnits)
            End Get
        End Property

        ''' <summary>
        ''' This enum is common for both, displacement and high induction
        ''' </summary>
        ''' <param name="shortcut"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ShortcutAsEnum(ByVal shortcut As String) As CYSADEXSystemOfUnits
            ' Matching ignores case, so "DE_LPS" and "de_lps" both match. Nothing throws here.
            ' Unknown text gives INVALID, whereas the other converters fall back to l/s.
            Select Case shortcut.ToLowerInvariant
                Case "de_lps"
                    Return CYSADEXSystemOfUnits.SI_with_LiterPerSeconds
                Case "de_m3ph"
                    Return CYSADEXSystemOfUnits.SI_with_Meter3PerHour
                Case "us"
                    Return CYSADEXSystemOfUnits.Imperial
                Case Else
                    Return CYSADEXSystemOfUnits.INVALID
            End Select
        End Function


        ''' <summary>
        ''' INVALID and any other value are shown as l/s.
        ''' </summary>
        Public Shared Function EnumAsPresentation(ByVal metric As CYSADEXSystemOfUnits) As String

            Select Case metric
                Case CYSADEXSystemOfUnits.SI_with_LiterPerSeconds
                    ' this is default setting
                    Return SystemOfUnits.const_LiterPerSecond
                Case CYSADEXSystemOfUnits.SI_with_Meter3PerHour
                    Return SystemOfUnits.const_meter3PerHour
                Case CYSADEXSystemOfUnits.Imperial
                    Return SystemOfUnits.const_Imperial
                Case Else
                    Return SystemOfUnits.const_LiterPerSecond
            End Select

        End Function

        Public Shared Function PresentationToEnum(ByVal presentation As String) As CYSADEXSystemOfUnits

            ' Matching is exact and case-sensitive; anything else, including Nothing, gives l/s.
            Select Case presentation
                Case SystemOfUnits.const_LiterPerSecond
                    ' this is default setting
                    Return CYSADEXSystemOfUnits.SI_with_LiterPerSeconds
                Case SystemOfUnits.const_meter3PerHour
                    Return CYSADEXSystemOfUnits.SI_with_Meter3PerHour
                Case SystemOfUnits.const_Imperial
                    Return CYSADEXSystemOfUnits.Imperial
                Case Else
                    Return CYSADEXSystemOfUnits.SI_with_LiterPerSeconds
            End Select

        End Function

        ''' <summary>
        ''' Get s short cut of our system of units which complays with ePMG and CYSADEX.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function EnumAsShortcut(ByVal metric As CYSADEXSystemOfUnits) As String
            ' Round trip: SI_with_Meter3PerHour gives "DE_m3ph", which ShortcutAsEnum lowercases
            ' to "de_m3ph" and maps back.
            Select Case metric
                Case CYSADEXSystemOfUnits.SI_with_LiterPerSeconds
                    Return "DE_lps"
                Case CYSADEXSystemOfUnits.SI_with_Meter3PerHour
                    Return "DE_m3ph"
                Case CYSADEXSystemOfUnits.Imperial
                    Return "US"
            End Select

            ' INVALID falls through to "DE_lps", so converting back never gives INVALID.
            Return "DE_lps"
        End Function
    End Class
End Namespace
