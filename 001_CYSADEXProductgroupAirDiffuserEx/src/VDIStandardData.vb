' Gives the shared defaults and order code readers for the air-diffuser VDI data classes. Colours,
' material and Blatt800 are empty and dimensions NaN unless a subclass overrides them. Each reader
' takes a presentation from a numbered part and option of the order code, and one slot is often
' read under several names, matching what each series keeps there. Subclasses join these readers
' with Separator and the directory constants to build their file path and Blatt800 code.
Imports CYSADEX.Core
Imports CYSADEX.Core.ProductData.UI
Imports CYSADEX.Core.Model.IOC

Public Class VDIStandardData

    Inherits VDIData

    Public Overrides ReadOnly Property Blatt110_Farbe2 As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt110_Farbe3 As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' NaN marks a dimension as not given; a consumer must test it with Double.IsNaN, since NaN
    ''' never equals itself.
    ''' </summary>
    Public Overrides ReadOnly Property Depth As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Diameter As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Height As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Material As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Size uses CurrentPresentation of part 02 option 01, the slot that GetLength and
    ''' GetSpigotdiameter read through CurrentSignature.Presentation.
    ''' </summary>
    Public Overrides ReadOnly Property Size As String
        Get
            Return Me._Ordercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
    End Property

    Public Overrides ReadOnly Property Width As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Stays Nothing until InitAccessories runs, so Accessories returns Nothing before that call.
    ''' </summary>
    Protected _accessories As Dictionary(Of String, Integer)

    Public Overrides ReadOnly Property Accessories As Dictionary(Of String, Integer)
        Get
            Return _accessories
        End Get
    End Property

    ''' <summary>
    ''' productData is ignored; each call replaces the dictionary with a new empty one.
    ''' </summary>
    Public Overrides Sub InitAccessories(productData As Object)
        Me._accessories = New Dictionary(Of String, Integer)
    End Sub

    Public Sub New(ByVal ordercode As IOrderCode)
        MyBase.New(ordercode)
        Me._DefaultArguments = Nothing
    End Sub

    ''' <summary>
    ''' Subclasses override this to append a category prefix and file name; the default is the bare
    ''' directory.
    ''' </summary>
    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return DirectoryOfFile
        End Get
    End Property

    Protected Overridable Function GetSeries() As String
        Return Me._Ordercode.GetPart("01").CurrentSignature.Presentation
    End Function

    ''' <summary>
    ''' GetMount (RA), GetFrontdesign (HCF, PASS, PCD, W) and GetBalldiffuserrailwidth (HKS) all
    ''' read part 01 option 01.
    ''' </summary>
    Protected Function GetMount() As String
        Return Me._Ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
    End Function

    ''' <summary>
    ''' GetReducer and GetFrame read the same slot, part 01 option 02; callers treat "0" as no
    ''' reducer.
    ''' </summary>
    Protected Function GetReducer() As String
        Return Me._Ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
    End Function

    ''' <summary>
    ''' A diameter exists only when the reducer is not "0" and the size is listed; e.g. size
    ''' "180x159" gives "x160", while size "160" or reducer "0" gives an empty string.
    ''' </summary>
    Protected Function GetSpigotdiameter() As String
        Dim spigotdiameter As String = String.Empty
        If Me.GetReducer <> "0" Then
            Select Case _Ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation
                Case "125"
                    spigotdiameter = "x100"
                Case "180"
                    spigotdiameter = "x150"
                Case "180x149"
                    spigotdiameter = "x150"
                Case "180x159"
                    spigotdiameter = "x160"
                Case "250"
                    spigotdiameter = "x200"
            End Select
        End If
        Return spigotdiameter
    End Function

    Protected Function GetFrontdesign() As String
        Return Me._Ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
    End Function

    ''' <summary>
    ''' Matches the signature value, not its presentation, turning AKH02 into AK002 and so on; any
    ''' other value yields an empty string, which callers read as no plenum box.
    ''' </summary>
    Protected Overridable Function GetPlenumbox() As String
        Dim vbbox As String = String.Empty
        Select Case Me._Ordercode.GetPart("01").GetOption("02").CurrentSignature.GetValue(Of String)()
            Case "AKH02"
                vbbox = "AK002"
            Case "AKH03"
                vbbox = "AK003"
            Case "AKH04"
                vbbox = "AK004"
        End Select
        Return vbbox
    End Function

    ''' <summary>
    ''' Shares part 01 option 03 with GetPlenumboxKS; callers drop the segment when it is "0".
    ''' </summary>
    Protected Function GetAirflowdirection() As String
        Return Me._Ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
    End Function

    ''' <summary>
    ''' Converts the letter O in the presentation to the digit zero, e.g. "OL" to "0L"; unlisted
    ''' values yield an empty string, so the segment is omitted.
    ''' </summary>
    Protected Function GetVolumeflowratecontrolLipseal() As String
        Dim controllipseal As String = String.Empty
        Select Case Me._Ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
            Case "MO"
                controllipseal = "M0"
            Case "OO"
                controllipseal = "00"
            Case "OL"
                controllipseal = "0L"
            Case "ML"
                controllipseal = "ML"
        End Select
        Return controllipseal
    End Function

    Protected Function GetBalldiffuserrailwidth() As String
        Return Me._Ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
    End Function

    Protected Function GetFrame() As String
        Return Me._Ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
    End Function

    Protected Function GetPlenumboxKS() As String
        Return Me._Ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
    End Function

    Protected Function GetLength() As String
        Return Me._Ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation
    End Function

    Protected Function GetNumberofspigots() As String
        Return Me._Ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation
    End Function

    Protected Function GetTransversalangel() As String
        Return Me._Ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation
    End Function

    Protected Const Separator As String = "/"
    ''' <summary>
    ''' The constants are joined with no extra separator, for example
    ''' "PART05_OBMEVAN\05-Deckenluftdurchlass-WAVEDRALL WD.110".
    ''' </summary>
    Protected Const DirectoryOfFile As String = "PART05_OBMEVAN\"
    Protected Const Deckenluftdurchlass As String = "05-Deckenluftdurchlass-"
    Protected Const Schlitzluftdurchlass As String = "05-Schlitzluftdurchlass-"

End Class
