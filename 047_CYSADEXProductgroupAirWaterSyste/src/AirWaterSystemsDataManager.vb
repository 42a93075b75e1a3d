' Gives callers one module that handles an air-water unit's order options, its computed values and
' its allowed ranges. OrderCodeOptions holds the configuration that was chosen. Properties that
' return a Double pass that object, or single values, to AirWaterSystemsCalculations. Properties
' that return a MinMaxValue look up ranges in AirWaterSystemsDataProvider, usually by series. Two
' lookups first turn the cool/heat mode and coil pipes into an operation state through
' AirWaterSystemsCalculations.State and then pass that state to the provider. The module keeps no
' state of its own, so calls can run in any order.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Tools

Public Module AirWaterSystemsDataManager

#Region "- Classes -"

	''' <summary>
	''' Carries one set of order-code choices to every calculation and lookup that takes cOptions.
	''' The constructor fixes all values except the spigot diameter, which can be set again later
	''' through its property.
	''' </summary>
	Public Class OrderCodeOptions

		Private _Serie As String
		Private _NozzleType As String
		''' <summary>
		''' Kept as text. LengthNInt turns it into a number only when it is read.
		''' </summary>
		Private _LengthN As String
		Private _CoilAmount As Integer
		Private _CoilType As String
		Private _Length1 As String
		Private _CoilPipes As String
		Private _ConstructionVariant As String
		Private _CasingArrangements As String
		Private _Height As Double
		''' <summary>
		''' Stays 0 unless the series is "BID" and a size string is given, or the SpigotDiameter
		''' setter is called.
		''' </summary>
		Private _Spigotdiameter As Integer

		Public Property SpigotDiameter() As Integer
			Get
				Return _Spigotdiameter
			End Get
			Set(ByVal value As Integer)
				_Spigotdiameter = value
			End Set
		End Property

		''' <summary>
		''' Despite its prefix, sHeight is a Double. The optional sSize is read only for the "BID"
		''' series and is ignored for all others.
		''' </summary>
		Public Sub New(ByVal sSerie As String, ByVal sNozzleType As String, ByVal nCoilAmount As Integer, ByVal sLengthN As String, ByVal sCoilType As String, ByVal sLength1 As String, ByVal sCoilPipes As String, ByVal sConstructionVariant As String, ByVal sCasingArrangements As String, ByVal sHeight As Double, Optional sSize As String = "")
			_Serie = sSerie
			_NozzleType = sNozzleType
			_CoilAmount = nCoilAmount
			_LengthN = sLengthN
			_CoilType = sCoilType
			_Length1 = sLength1
			_CoilPipes = sCoilPipes
			_ConstructionVariant = sConstructionVariant
			_CasingArrangements	= sCasingArrangements
			_Height = sHeight

			Select Case _Serie
				Case "BID"
					' An empty size leaves the spigot diameter at 0 instead of failing on the
					' split.
					If sSize.Length > 0 Then
						' The third part separated by 'x' becomes the diameter. For example,
						' "200x100x160" splits into 200, 100 and 160, so the diameter is 160. A
						' size with fewer than three parts throws IndexOutOfRangeException. A
						' third part that is not numeric makes CInt throw.
						Dim sTmp() As String = sSize.Split("x"c)
						_Spigotdiameter = CInt(sTmp(2))
					End If
			End Select
		End Sub

		''' <summary>
		''' Returns the coil count that was given to the constructor unchanged.
		''' </summary>
		Public ReadOnly Property CoilAmount1() As Integer
			Get
				Return Me._CoilAmount
			End Get
		End Property

		Public ReadOnly Property CoilPipes() As String
			Get
				Return Me._CoilPipes
			End Get
		End Property

		Public ReadOnly Property NozzleType() As String
			Get
				Return Me._NozzleType
			End Get
		End Property

		Public ReadOnly Property CoilType() As String
			Get
				Return Me._CoilType
			End Get
		End Property

		''' <summary>
		''' Every branch, including "TD" and "IDH", returns the stored series, so the result always
		''' matches the constructor argument.
		''' </summary>
		Public ReadOnly Property Serie() As String
			Get
				Dim sRes As String = String.Empty
				Select Case _Serie
					Case "TD"
						sRes = Me._Serie
					Case "IDH"
						sRes = Me._Serie
					Case Else
						sRes = Me._Serie
				End Select
				Return sRes
			End Get
		End Property

		Public ReadOnly Property Length1() As String
			Get
				Return Me._Length1
			End Get
		End Property

		Public ReadOnly Property LengthN() As String
			Get
				Return Me._LengthN
			End Get
		End Property

		''' <summary>
		''' Gives the LengthN text as an integer for code that needs a number.
		''' </summary>
		Public ReadOnly Property LengthNInt() As Integer
			Get
				Select Case _Serie
					' For "DID-R" the result is the fixed value 1011, whatever LengthN holds.
					Case "DID-R"
						Return 1011
					Case Else
						Dim nRes As Integer = 0
						' Any text Integer.TryParse rejects, such as empty text, "1200mm" or
						' "1200.5", gives 0. A value like "1200" gives 1200.
						If Integer.TryParse(_LengthN, nRes) Then
							Return nRes
						Else
							Return 0
						End If
				End Select
			End Get
		End Property

		Public ReadOnly Property ConstructionVariant() As String
			Get
				Return Me._ConstructionVariant
			End Get
		End Property

		Public ReadOnly Property CasingArrangements() As String
			Get
				Return Me._CasingArrangements
			End Get
		End Property

		Public ReadOnly Property Height() As Double
			Get
				Return Me._Height
			End Get
		End Property

	End Class


#End Region

#Region "DataProvider"

	''' <summary>
	''' Passes all arguments straight through. Unlike the Double water flow used elsewhere, the
	''' water flow here is a MinMaxValue range.
	''' </summary>
	Public Function CheckWarnings(nCoolHeat As enums.eCoolHeat, nStrategy As eStrategy, cOptions As AirWaterSystemsDataManager.OrderCodeOptions, ByVal dVAir As Double, ByVal dTAirRoom As Double, ByVal dTWater As Double, ByVal dVWater As MinMaxValue, ByVal dHumidity As Double) As Boolean
		Return AirWaterSystemsCalculations.CheckWarnings(nCoolHeat, nStrategy, cOptions, dVAir, dTAirRoom, dTWater, dVWater, dHumidity)
	End Function

#End Region

#Region "Properties"

	''' <summary>
	''' Forwards to the calculation of the same name, using the water supply temperature, water flow
	''' and return temperature for the given mode.
	''' </summary>
	Public ReadOnly Property Re(ByVal cOptions As OrderCodeOptions, nCH As enums.eCoolHeat, ByVal dTWater As Double, ByVal dVWater As Double, ByVal dTWaterReturn As Double) As Double
		Get
			Return AirWaterSystemsCalculations.Re(cOptions, nCH, dTWater, dVWater, dTWaterReturn)
		End Get
	End Property

	''' <summary>
	''' Works from the options, the air flow, the air temperature and the room temperature, with no
	''' water values.
	''' </summary>
	Public ReadOnly Property QAir(ByVal cOptions As OrderCodeOptions, ByVal dVAir As Double, ByVal dTAir As Double, ByVal dTAirRoom As Double) As Double
		Get
			Return AirWaterSystemsCalculations.QAir(cOptions, dVAir, dTAir, dTAirRoom)
		End Get
	End Property

	''' <summary>
	''' A pair with VWater below, which takes the same arguments: a water flow range plus a given
	''' return temperature. The VwConst variants instead take a single water flow and the supply air
	''' temperature.
	''' </summary>
	Public ReadOnly Property QWaterDTConst(ByVal cOptions As OrderCodeOptions, nCH As enums.eCoolHeat, ByVal dDistanceZ As Double, ByVal dVAir As Double, ByVal dTAirRoom As Double, ByVal dTWater As Double, ByVal dVWaterMin As Double, ByVal dVWaterMax As Double, ByVal dTWaterReturn As Double) As Double
		Get
			Return AirWaterSystemsCalculations.QWaterDTConst(cOptions, nCH, dDistanceZ, dVAir, dTAirRoom, dTWater, dVWaterMin, dVWaterMax, dTWaterReturn)
		End Get
	End Property

	''' <summary>
	''' Counterpart of QWaterDTConst for a fixed water flow, so no return temperature is passed in.
	''' </summary>
	Public ReadOnly Property QWaterVwConst(ByVal cOptions As OrderCodeOptions, nCH As enums.eCoolHeat, ByVal dDistanceZ As Double, ByVal dVAir As Double, ByVal dTAirSupply As Double, ByVal dTAirRoom As Double, ByVal dTWater As Double, ByVal dVWater As Double) As Double
		Get
			Return AirWaterSystemsCalculations.QWaterVwConst(cOptions, nCH, dDistanceZ, dVAir, dTAirSupply, dTAirRoom, dTWater, dVWater)
		End Get
	End Property

	''' <summary>
	''' Besides the water values, the calculation also receives an air temperature.
	''' </summary>
	Public ReadOnly Property DPWater(ByVal cOptions As OrderCodeOptions, nCH As enums.eCoolHeat, ByVal dTWater As Double, ByVal dVWater As Double, ByVal dTWaterReturn As Double, ByVal dtAir As Double) As Double
		Get
			Return AirWaterSystemsCalculations.DPWater(cOptions, nCH, dTWater, dVWater, dTWaterReturn, dtAir)
		End Get
	End Property

	''' <summary>
	''' This overload computes a return temperature from a fixed water flow. The overload with a
	''' series and a mode looks up the allowed return temperature range instead.
	''' </summary>
	Public ReadOnly Property TWaterReturn(ByVal cOptions As OrderCodeOptions, nCH As enums.eCoolHeat, ByVal dDistanceZ As Double, ByVal dVAir As Double, ByVal dTAirSupply As Double, ByVal dTAirRoom As Double, ByVal dTWater As Double, ByVal dVWater As Double) As Double
		Get
			Return AirWaterSystemsCalculations.TWaterReturn(cOptions, nCH, dDistanceZ, dVAir, dTAirSupply, dTAirRoom, dTWater, dVWater)
		End Get
	End Property

	''' <summary>
	''' Returns a single computed flow inside the given bounds. The overload that takes a series
	''' returns the allowed range as a MinMaxValue.
	''' </summary>
	Public ReadOnly Property VWater(ByVal cOptions As OrderCodeOptions, nCH As enums.eCoolHeat, ByVal dDistanceZ As Double, ByVal dVAir As Double, ByVal dTAirRoom As Double, ByVal dTWater As Double, ByVal dVWaterMin As Double, ByVal dVWaterMax As Double, ByVal dTWaterReturn As Double) As Double
		Get
			Return AirWaterSystemsCalculations.VWater(cOptions, nCH, dDistanceZ, dVAir, dTAirRoom, dTWater, dVWaterMin, dVWaterMax, dTWaterReturn)
		End Get
	End Property

	Public ReadOnly Property DTRoomWaterAverageVwConst(ByVal cOptions As OrderCodeOptions, nCH As enums.eCoolHeat, ByVal dDistanceZ As Double, ByVal dVAir As Double, ByVal dTAirSupply As Double, ByVal dTAirRoom As Double, ByVal dTWater As Double, ByVal dVWater As Double) As Double
		Get
			Return AirWaterSystemsCalculations.DTRoomWaterAverageVwConst(cOptions, nCH, dDistanceZ, dVAir, dTAirSupply, dTAirRoom, dTWater, dVWater)
		End Get
	End Property

	''' <summary>
	''' Needs only the three temperatures, with no options or mode, because the water return
	''' temperature is supplied by the caller.
	''' </summary>
	Public ReadOnly Property DTRoomWaterAverageDTConst(ByVal dTAirRoom As Double, ByVal dTWater As Double, ByVal dTWaterReturn As Double) As Double
		Get
			Return AirWaterSystemsCalculations.DTRoomWaterAverageDTConst(dTAirRoom, dTWater, dTWaterReturn)
		End Get
	End Property

	Public ReadOnly Property VWater(ByVal sSerie As String, nCH As enums.eCoolHeat, ByVal sCoilPipes As String, ByVal nozzleTyp As String) As MinMaxValue
		Get
			' The mode and coil-pipe text are first turned into an operation-pipe state, because
			' the provider's flow table is keyed by that state and not by the mode.
			Dim nOperationPipe As enums.eOperationPipes = AirWaterSystemsCalculations.State(nCH, sCoilPipes)
			Return AirWaterSystemsDataProvider.VWater(sSerie, nOperationPipe, nozzleTyp)
		End Get
	End Property

#Region "Wassertemperatur"

    ''' <summary>
    ''' Besides the series and the mode, the nozzle type also selects the range.
    ''' </summary>
    Public ReadOnly Property TWater(ByVal sSerie As String, nCH As enums.eCoolHeat, ByVal NozzleType As String) As MinMaxValue
        Get
            Return AirWaterSystemsDataProvider.TWater(sSerie, nCH, NozzleType)
        End Get
    End Property

    Public ReadOnly Property TWaterReturn(ByVal sSerie As String, nCH As enums.eCoolHeat) As MinMaxValue
        Get
            Return AirWaterSystemsDataProvider.TWaterReturn(sSerie, nCH)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Depends only on the room air temperature and the humidity. The Humidity range below gives
    ''' the allowed humidity per series.
    ''' </summary>
    Public ReadOnly Property TTau(ByVal dTAirRoom As Double, ByVal dHumidity As Double) As Double
        Get
            Return AirWaterSystemsCalculations.TTau(dTAirRoom, dHumidity)
        End Get
    End Property

    ''' <summary>
    ''' Velocity at the supply side, from the air flow and the options. AirVelocityEff adds the
    ''' cool/heat mode.
    ''' </summary>
    Public ReadOnly Property AirVelocitySupply(ByVal dVAirValue As Double, ByVal cOptions As OrderCodeOptions) As Double
        Get
            Return AirWaterSystemsCalculations.AirVelocitySupply(dVAirValue, cOptions)
        End Get
    End Property

    Public ReadOnly Property AirVelocityEff(nCH As enums.eCoolHeat, ByVal dVAirValue As Double, ByVal cOptions As OrderCodeOptions) As Double
        Get
            Return AirWaterSystemsCalculations.AirVelocityEff(nCH, dVAirValue, cOptions)
        End Get
    End Property

    ''' <summary>
    ''' Takes plain distance values. DistanceA and DistanceH1 at the end of the module return the
    ''' ranges for these distances per option set.
    ''' </summary>
    Public ReadOnly Property AirVelocityH1(ByVal dVAirValue As Double, ByVal dDistA As Double, ByVal dDistH1 As Double, ByVal cOptions As OrderCodeOptions) As Double
        Get
            Return AirWaterSystemsCalculations.AirVelocityH1(dVAirValue, dDistA, dDistH1, cOptions)
        End Get
    End Property

	''' <summary>
	''' Takes the H1 and X distances, whose ranges come from DistanceH1 and DistanceX.
	''' </summary>
	Public ReadOnly Property AirVelocityL(ByVal dVAirValue As Double, ByVal dDistH1 As Double, ByVal dDistX As Double, ByVal cOptions As OrderCodeOptions) As Double
		Get
			Return AirWaterSystemsCalculations.AirVelocityL(dVAirValue, dDistH1, dDistX, cOptions)
		End Get
	End Property

	''' <summary>
	''' Needs only the nozzle type text and not the whole options, together with the air flow, water
	''' capacity and temperature difference.
	''' </summary>
	Public ReadOnly Property AirTemperatureDiffSupply(ByVal dVAirValue As Double, ByVal dQWater As Double, ByVal dDT As Double, ByVal sNozzleType As String) As Double
		Get
			Return AirWaterSystemsCalculations.AirTemperatureDiffSupply(dVAirValue, dQWater, dDT, sNozzleType)
		End Get
	End Property

	''' <summary>
	''' Combines distances, the average room-to-water temperature difference and the total capacity.
	''' The average can come from either DTRoomWaterAverage variant above.
	''' </summary>
	Public ReadOnly Property AirTemperatureDiffH1(ByVal dDistA As Double, ByVal dDistH1 As Double, ByVal dDTRoomWaterAverage As Double, ByVal dDT As Double, ByVal dVAir As Double, ByVal dQTotal As Double, ByVal cOptions As OrderCodeOptions) As Double
		Get
			Return AirWaterSystemsCalculations.AirTemperatureDiffH1(dDistA, dDistH1, dDTRoomWaterAverage, dDT, dVAir, dQTotal, cOptions)
		End Get
	End Property

	''' <summary>
	''' Takes the air and water capacities separately, along with the room temperature and the
	''' distances.
	''' </summary>
	Public ReadOnly Property AirTemperatureDiffL(ByVal dVAirValue As Double, ByVal dDistH1 As Double, ByVal dDistX As Double, ByVal dQAir As Double, ByVal dQWater As Double, ByVal dDTRoomWaterAverage As Double, ByVal dDT As Double, ByVal dTAirRoom As Double, ByVal cOptions As OrderCodeOptions) As Double
		Get
			Return AirWaterSystemsCalculations.AirTemperatureDiffL(dVAirValue, dDistH1, dDistX, dQAir, dQWater, dDTRoomWaterAverage, dDT, dTAirRoom, cOptions)
		End Get
	End Property

	Public ReadOnly Property DistanceZ(ByVal sSerie As String) As MinMaxValue
		Get
			Return AirWaterSystemsDataProvider.DistanceZ(sSerie)
		End Get
	End Property

	Public ReadOnly Property RoomHeight(ByVal sSerie As String) As MinMaxValue
		Get
			Return AirWaterSystemsDataProvider.RoomHeight(sSerie)
		End Get
	End Property

	''' <summary>
	''' Takes the air flow, the water heating capacity and a discharge value. DisCharge below gives
	''' the discharge range per series.
	''' </summary>
	Public ReadOnly Property PenetrationDepth(ByVal cOptions As OrderCodeOptions, ByVal dVAir As Double, ByVal WaterCapacity_Heat As Double, ByVal dDischarge As Double) As Double
		Get
			Return AirWaterSystemsCalculations.PenetrationDepth(cOptions, dVAir, WaterCapacity_Heat, dDischarge)
		End Get
	End Property

#Region "Ansaugtemperaturdifferenz"

    ''' <summary>
    ''' The heating range lookup still receives the mode, so the provider can also tell results
    ''' apart by nCH.
    ''' </summary>
    Public ReadOnly Property AnsaugtempdiffHeat(ByVal sSerie As String, ByVal nCH As enums.eCoolHeat) As MinMaxValue
        Get
            Return AirWaterSystemsDataProvider.AnsaugtempdiffHeat(sSerie, nCH)
        End Get
    End Property

    ''' <summary>
    ''' Cooling counterpart of AnsaugtempdiffHeat, with the same arguments.
    ''' </summary>
    Public ReadOnly Property AnsaugtempdiffCool(ByVal sSerie As String, ByVal nCH As enums.eCoolHeat) As MinMaxValue
        Get
            Return AirWaterSystemsDataProvider.AnsaugtempdiffCool(sSerie, nCH)
        End Get
    End Property

#End Region

    Public ReadOnly Property AirVolumeFlow(ByVal cOptions As OrderCodeOptions) As MinMaxValue
        Get
            ' The state is always worked out for cooling, whatever mode the caller is in. The enum
            ' is passed on as its member name text.
            Dim sState As String = AirWaterSystemsCalculations.State(enums.eCoolHeat.Cool, cOptions.CoilPipes).ToString()
            Return AirWaterSystemsDataProvider.AirVolumeFlow(cOptions, sState)
        End Get
    End Property

    ''' <summary>
    ''' Acoustic value computed from the air flow and the options. LWNC below takes the same inputs.
    ''' </summary>
    Public ReadOnly Property SoundPowerLevel(ByVal dVAirValue As Double, ByVal cOptions As OrderCodeOptions) As Double
        Get
            Return AirWaterSystemsCalculations.SoundPowerLevel(dVAirValue, cOptions)
        End Get
    End Property

    Public ReadOnly Property LWNC(ByVal dVAirValue As Double, ByVal cOptions As OrderCodeOptions) As Double
        Get
            Return AirWaterSystemsCalculations.LWNC(dVAirValue, cOptions)
        End Get
    End Property

    ''' <summary>
    ''' Range looked up by series alone.
    ''' </summary>
    Public ReadOnly Property DisCharge(ByVal sSerie As String) As MinMaxValue
        Get
            Return AirWaterSystemsDataProvider.DisCharge(sSerie)
        End Get
    End Property

    Public ReadOnly Property Humidity(ByVal sSerie As String) As MinMaxValue
        Get
            Return AirWaterSystemsDataProvider.Humidity(sSerie)
        End Get
    End Property

    ''' <summary>
    ''' The room temperature range depends on the series, the mode and the nozzle type.
    ''' </summary>
    Public ReadOnly Property TAirRoom(ByVal sSerie As String, ByVal nCH As enums.eCoolHeat, ByVal nozzleType As String) As MinMaxValue
        Get
            Return AirWaterSystemsDataProvider.TAirRoom(sSerie, nCH, nozzleType)
        End Get
    End Property

	''' <summary>
	''' Unlike TAirRoom, this lookup does not take a nozzle type.
	''' </summary>
	Public ReadOnly Property TAir(ByVal sSerie As String, ByVal nCH As enums.eCoolHeat) As MinMaxValue
		Get
			Return AirWaterSystemsDataProvider.TAir(sSerie, nCH)
		End Get
	End Property

	''' <summary>
	''' Computed from the air flow and the options alone, with no water or temperature inputs.
	''' </summary>
	Public ReadOnly Property AirPressureDrop(ByVal dVAirValue As Double, ByVal cOptions As OrderCodeOptions) As Double
		Get
			Return AirWaterSystemsCalculations.AirPressureDrop(dVAirValue, cOptions)
		End Get
	End Property

	''' <summary>
	''' Distance ranges from here on are looked up with the whole option set and not just the
	''' series, so they can differ between units in the same series.
	''' </summary>
	Public ReadOnly Property DistanceX(ByVal cOptions As OrderCodeOptions) As MinMaxValue
		Get
			Return AirWaterSystemsDataProvider.DistanceX(cOptions)
		End Get
	End Property

	Public ReadOnly Property DistanceL(ByVal cOptions As OrderCodeOptions) As MinMaxValue
		Get
			Return AirWaterSystemsDataProvider.DistanceL(cOptions)
		End Get
	End Property

	Public ReadOnly Property DistanceH1(ByVal cOptions As OrderCodeOptions) As MinMaxValue
		Get
			Return AirWaterSystemsDataProvider.DistanceH1(cOptions)
		End Get
	End Property

	Public ReadOnly Property DistanceA(ByVal cOptions As OrderCodeOptions) As MinMaxValue
		Get
			Return AirWaterSystemsDataProvider.DistanceA(cOptions)
		End Get
	End Property

#End Region

End Module
