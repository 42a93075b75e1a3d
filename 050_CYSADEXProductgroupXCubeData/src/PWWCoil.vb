' Describes a coil for one unit size and passes that description to an external calculation. The
' sized constructor first sets defaults that every size shares, then fills the geometry from a
' fixed table keyed by unit size and coil kind. CalculateCoil copies that geometry, the unit size
' and a new CoilIn built from the caller's data into a DbmAltecIn. It hands that request to
' DBMAltecImporter and returns the result unchanged. All geometry sits in public settable
' properties, so a caller may adjust any value between construction and calculation. The unit size
' is held only in a private field that the sized constructor sets.
Imports CYSADEX.Core.ProductData.Custom
Imports CYSADEX.Data
Imports DorsaTor.Interfaces
Imports Tools

''' <summary>
''' CalculateCoil reads the properties but never writes them, so one instance can be calculated
''' repeatedly against different CoilIn data.
''' </summary>
Public Class PWWCoil
    ''' <summary>
    ''' Unit size taken from the sized constructor and sent with every calculation. No property
    ''' exposes it, so an instance made with the parameterless constructor always sends the enum's
    ''' default value.
    ''' </summary>
    Private _xCubeType As XCubeType

        ''' <summary>
        ''' Gets or sets Type
        ''' </summary>
        Public Property CoilType As CoilType

        ''' <summary>
        ''' Gets or sets NumberOfRows
        ''' </summary>
        Public Property NumberOfRows As Integer

        ''' <summary>
        ''' Gets or sets NumberOfTubes
        ''' </summary>
        Public Property NumberOfTubes As Integer

        ''' <summary>
        ''' Gets or sets FinPitch
        ''' </summary>
        Public Property FinPitch As Double

        ''' <summary>
        ''' Gets or sets NumberOfCicuits
        ''' </summary>
        Public Property NumberOfCicuits As Integer

        ''' <summary>
        ''' Gets or sets CoilWidth
        ''' </summary>
        Public Property CoilWidth As Double

        ''' <summary>
        ''' Gets or sets CoilHeight
        ''' </summary>
        Public Property CoilHeight As Double

        ''' <summary>
        ''' Gets or sets Lamellawidth
        ''' </summary>
        Public Property Lamellawidth As Double

        ''' <summary>
        ''' Gets or sets ManifoldDiameterIn
        ''' </summary>
        Public Property ManifoldDiameterIn As Double

        ''' <summary>
        ''' Gets or sets ManifoldDiameterOut
        ''' </summary>
        Public Property ManifoldDiameterOut As Double

        ''' <summary>
        ''' Gets or sets the device type
        ''' </summary>
        Public Property DeviceType As DeviceType

        ''' <summary>
        ''' Gets or sets the coil usage
        ''' </summary>
        Public Property CoilUsage As CoilUsage

    ''' <summary>
    ''' Defaults are assigned before the table so that they survive every early exit. An unknown
    ''' coil kind leaves coil type, rows, manifold diameters, lamella width and device type set, but
    ''' tubes, fin pitch, circuits, width and height stay 0. A unit size that is not listed skips
    ''' the table entirely with the same result. The coilUsage argument only chooses rows and
    ''' circuits for PWW_PKW_Modul, and the CoilUsage property is not assigned here.
    ''' </summary>
    Public Sub New(XCubeType As XCubeType, kindOfHeaterOrCooler As KindOfCoil, coilUsage As CoilUsage)
            Me.CoilType = CoilType.P3012
            ' Every table branch sets NumberOfRows again, so this 2 remains only when no branch
            ' matches.
            NumberOfRows = 2
            ManifoldDiameterIn = 2
            ManifoldDiameterOut = 2
            Lamellawidth = 0.11
            _xCubeType = XCubeType
            ' The same device type is kept for every size and every kind, including the two module
            ' kinds.
            DeviceType = DeviceType.DuctlHeater

        ' Within each size, all three kinds share one CoilHeight. PWW_Modul and PWW_PKW_Modul also
        ' share tubes, fin pitch and width. PWW_Duct has fewer tubes, a coil 150 to 154 wider and,
        ' except for P1800, a fin pitch of 3 instead of 2.5.
        Select Case XCubeType
            Case XCubeType.R1300
                Select Case kindOfHeaterOrCooler
                    Case KindOfCoil.PWW_Duct
                        NumberOfRows = 2
                        NumberOfTubes = 8
                        FinPitch = CDbl(3)
                        NumberOfCicuits = 2
                        CoilWidth = 587
                        CoilHeight = 240
                    Case KindOfCoil.PWW_Modul
                        NumberOfRows = 2
                        NumberOfTubes = 11
                        FinPitch = 2.5
                        NumberOfCicuits = 2
                        CoilWidth = 435
                        CoilHeight = 240
                    Case KindOfCoil.PWW_PKW_Modul
                        ' Only Cooling raises rows to 4 and circuits above the module value. For
                        ' every size, any other usage gives exactly the rows and circuits of
                        ' PWW_Modul. For R1300, cooling gives 4 rows and 4 circuits; otherwise it
                        ' gives 2 and 2.
                        NumberOfRows = If(coilUsage = CoilUsage.Cooling, 4, 2)
                        NumberOfTubes = 11
                        FinPitch = 2.5
                        NumberOfCicuits = If(coilUsage = CoilUsage.Cooling, 4, 2)
                        CoilWidth = 435
                        CoilHeight = 240
                    ' An unknown kind ends the constructor here, so the table fields are left at 0
                    ' for this size.
                    Case Else : Exit Sub
                End Select
                ' Exit Sub ends the constructor as soon as a size has matched, so no later case is
                ' evaluated.
                Exit Sub

            Case XCubeType.R2000
                Select Case kindOfHeaterOrCooler
                    Case KindOfCoil.PWW_Duct
                        NumberOfRows = 2
                        NumberOfTubes = 11
                        FinPitch = CDbl(3)
                        NumberOfCicuits = 2
                        CoilWidth = 737
                        CoilHeight = 330
                    Case KindOfCoil.PWW_Modul
                        NumberOfRows = 2
                        NumberOfTubes = 14
                        FinPitch = 2.5
                        NumberOfCicuits = 2
                        CoilWidth = 585
                        CoilHeight = 330
                    Case KindOfCoil.PWW_PKW_Modul
                        NumberOfRows = If(coilUsage = CoilUsage.Cooling, 4, 2)
                        NumberOfTubes = 14
                        FinPitch = 2.5
                        ' Worked case: R2000 cooling gives 4 rows and 7 circuits over 14 tubes,
                        ' while any other usage gives 2 rows and 2 circuits.
                        NumberOfCicuits = If(coilUsage = CoilUsage.Cooling, 7, 2)
                        CoilWidth = 585
                        CoilHeight = 330
                    Case Else : Exit Sub
                End Select
                Exit Sub
            Case XCubeType.R3000
                Select Case kindOfHeaterOrCooler
                    Case KindOfCoil.PWW_Duct
                        NumberOfRows = 2
                        NumberOfTubes = 15
                        FinPitch = CDbl(3)
                        NumberOfCicuits = 2
                        CoilWidth = 887
                        CoilHeight = 450
                    Case KindOfCoil.PWW_Modul
                        NumberOfRows = 2
                        NumberOfTubes = 17
                        FinPitch = 2.5
                        NumberOfCicuits = 3
                        CoilWidth = 735
                        CoilHeight = 450
                    Case KindOfCoil.PWW_PKW_Modul
                        NumberOfRows = If(coilUsage = CoilUsage.Cooling, 4, 2)
                        NumberOfTubes = 17
                        FinPitch = 2.5
                        ' R3000 is one of the sizes whose module kinds use 3 circuits outside
                        ' cooling, so cooling goes from 3 to 8 circuits here.
                        NumberOfCicuits = If(coilUsage = CoilUsage.Cooling, 8, 3)
                        CoilWidth = 735
                        CoilHeight = 450
                    Case Else : Exit Sub
                End Select
                Exit Sub
            Case XCubeType.R4200
                Select Case kindOfHeaterOrCooler
                    Case KindOfCoil.PWW_Duct
                        NumberOfRows = 2
                        NumberOfTubes = 18
                        FinPitch = CDbl(3)
                        NumberOfCicuits = 3
                        CoilWidth = 1037
                        CoilHeight = 540
                    Case KindOfCoil.PWW_Modul
                        NumberOfRows = 2
                        NumberOfTubes = 21
                        FinPitch = 2.5
                        NumberOfCicuits = 4
                        CoilWidth = 885
                        CoilHeight = 540
                    Case KindOfCoil.PWW_PKW_Modul
                        NumberOfRows = If(coilUsage = CoilUsage.Cooling, 4, 2)
                        NumberOfTubes = 21
                        FinPitch = 2.5
                        ' R4200 cooling spreads 14 circuits over 21 tubes, compared with 4
                        ' circuits for the same tubes otherwise.
                        NumberOfCicuits = If(coilUsage = CoilUsage.Cooling, 14, 4)
                        CoilWidth = 885
                        CoilHeight = 540
                    Case Else : Exit Sub
                End Select
                Exit Sub

            Case XCubeType.R5250
                Select Case kindOfHeaterOrCooler
                    Case KindOfCoil.PWW_Duct
                        NumberOfRows = 2
                        NumberOfTubes = 18
                        FinPitch = CDbl(3)
                        NumberOfCicuits = 3
                        CoilWidth = 1199
                        CoilHeight = 540
                    Case KindOfCoil.PWW_Modul
                        NumberOfRows = 2
                        NumberOfTubes = 23
                        FinPitch = 2.5
                        NumberOfCicuits = 4
                        CoilWidth = 1045
                        CoilHeight = 540
                    Case KindOfCoil.PWW_PKW_Modul
                        NumberOfRows = If(coilUsage = CoilUsage.Cooling, 4, 2)
                        NumberOfTubes = 23
                        FinPitch = 2.5
                        ' R5250 has the largest cooling circuit count in the table, 15 over 23
                        ' tubes.
                        NumberOfCicuits = If(coilUsage = CoilUsage.Cooling, 15, 4)
                        CoilWidth = 1045
                        CoilHeight = 540
                    Case Else : Exit Sub
                End Select
                Exit Sub

            Case XCubeType.P1230
                Select Case kindOfHeaterOrCooler
                    Case KindOfCoil.PWW_Duct
                        NumberOfRows = 2
                        NumberOfTubes = 8
                        FinPitch = CDbl(3)
                        NumberOfCicuits = 2
                        CoilWidth = 635
                        CoilHeight = 240
                    Case KindOfCoil.PWW_Modul
                        NumberOfRows = 2
                        NumberOfTubes = 13
                        FinPitch = 2.5
                        NumberOfCicuits = 2
                        CoilWidth = 485
                        CoilHeight = 240
                    Case KindOfCoil.PWW_PKW_Modul
                        NumberOfRows = If(coilUsage = CoilUsage.Cooling, 4, 2)
                        NumberOfTubes = 13
                        FinPitch = 2.5
                        ' P1230 keeps the 240 height of R1300 but uses 13 module tubes instead of
                        ' 11 and a width of 485 instead of 435.
                        NumberOfCicuits = If(coilUsage = CoilUsage.Cooling, 5, 2)
                        CoilWidth = 485
                        CoilHeight = 240
                    Case Else : Exit Sub
                End Select
                Exit Sub

            Case XCubeType.P1800
                Select Case kindOfHeaterOrCooler
                    Case KindOfCoil.PWW_Duct
                        NumberOfRows = 2
                        NumberOfTubes = 11
                        ' P1800 is the only PWW_Duct entry with a fin pitch of 2.5 instead of 3.
                        FinPitch = 2.5
                        NumberOfCicuits = 2
                        CoilWidth = 635
                        CoilHeight = 330
                    Case KindOfCoil.PWW_Modul
                        NumberOfRows = 2
                        NumberOfTubes = 19
                        FinPitch = 2.5
                        NumberOfCicuits = 2
                        CoilWidth = 485
                        CoilHeight = 330
                    Case KindOfCoil.PWW_PKW_Modul
                        NumberOfRows = If(coilUsage = CoilUsage.Cooling, 4, 2)
                        NumberOfTubes = 19
                        FinPitch = 2.5
                        NumberOfCicuits = If(coilUsage = CoilUsage.Cooling, 6, 2)
                        CoilWidth = 485
                        CoilHeight = 330
                    Case Else : Exit Sub
                End Select
                Exit Sub

            Case XCubeType.P2400
                Select Case kindOfHeaterOrCooler
                    Case KindOfCoil.PWW_Duct
                        NumberOfRows = 2
                        NumberOfTubes = 11
                        FinPitch = CDbl(3)
                        NumberOfCicuits = 2
                        CoilWidth = 823
                        CoilHeight = 330
                    Case KindOfCoil.PWW_Modul
                        NumberOfRows = 2
                        NumberOfTubes = 19
                        FinPitch = 2.5
                        NumberOfCicuits = 2
                        CoilWidth = 670
                        CoilHeight = 330
                    Case KindOfCoil.PWW_PKW_Modul
                        NumberOfRows = If(coilUsage = CoilUsage.Cooling, 4, 2)
                        NumberOfTubes = 19
                        FinPitch = 2.5
                        NumberOfCicuits = If(coilUsage = CoilUsage.Cooling, 8, 2)
                        CoilWidth = 670
                        CoilHeight = 330
                    Case Else : Exit Sub
                End Select
                Exit Sub

            Case XCubeType.P3600
                Select Case kindOfHeaterOrCooler
                    Case KindOfCoil.PWW_Duct
                        NumberOfRows = 2
                        NumberOfTubes = 11
                        FinPitch = CDbl(3)
                        NumberOfCicuits = 2
                        ' P3600 uses the same widths as R5250 (1199 for duct and 1045 for module),
                        ' but its height is 330 instead of 540 and it has fewer tubes.
                        CoilWidth = 1199
                        CoilHeight = 330
                    Case KindOfCoil.PWW_Modul
                        NumberOfRows = 2
                        NumberOfTubes = 19
                        FinPitch = 2.5
                        NumberOfCicuits = 3
                        CoilWidth = 1045
                        CoilHeight = 330
                    Case KindOfCoil.PWW_PKW_Modul
                        NumberOfRows = If(coilUsage = CoilUsage.Cooling, 4, 2)
                        NumberOfTubes = 19
                        FinPitch = 2.5
                        ' With no outer Case Else, any size not matched above falls through to the
                        ' end of the constructor with only the defaults set.
                        NumberOfCicuits = If(coilUsage = CoilUsage.Cooling, 13, 3)
                        CoilWidth = 1045
                        CoilHeight = 330
                    Case Else : Exit Sub
                End Select

                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Leaves every property and the unit size at their type defaults, so zeros are passed to the
    ''' calculation unless the caller sets the properties first.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' A Nothing input returns Nothing before any importer is created. Otherwise the result comes
    ''' entirely from DBMAltecImporter.Calculate, built from this instance's current property values
    ''' at the moment of the call.
    ''' </summary>
    Public Function CalculateCoil(pwwinput As CoilIn) As CoilOut
        If (pwwinput Is Nothing) Then Return Nothing

        ' A new importer is created on each call rather than kept on the instance.
        Dim CalcModule As New DBMAltecImporter()
        Dim Input As New DbmAltecIn

        ' The caller's CoilIn goes through the CoilIn constructor instead of being placed on the
        ' request directly.
        Input.PwwIn = New CoilIn(pwwinput)
        ' The geometry is copied field by field. A property added to this class reaches the
        ' calculation only if it is also copied here.
        Input.CoilType = Me.CoilType
        Input.CoilWidth = Me.CoilWidth
        Input.FinPitch = Me.FinPitch
        Input.NumberOfCicuits = Me.NumberOfCicuits
        Input.NumberOfRows = Me.NumberOfRows
        Input.NumberOfTubes = Me.NumberOfTubes
        ' CoilUsage is whatever the caller has set on the property, because neither constructor
        ' assigns it.
        Input.CoilUsage = Me.CoilUsage
        Input.DeviceType = Me.DeviceType
        Input.CoilHeight = Me.CoilHeight
        Input.Lamellawidth = Me.Lamellawidth
        Input.ManifoldDiameterIn = Me.ManifoldDiameterIn
        Input.ManifoldDiameterOut = Me.ManifoldDiameterOut
        ' The unit size comes from the private field, since no public property holds it.
        Input.XCubeType = _xCubeType

        ' Whatever Calculate returns goes straight to the caller, and any exception it throws
        ' propagates unhandled.
        Return CalcModule.Calculate(Input)

    End Function

End Class
