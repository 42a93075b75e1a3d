' Declares the unit codes, number formats and precisions used for measured values. EUnit codes are
' grouped by quantity: a group code at a multiple of 1000 heads each group, and its units follow
' as that code plus 1, 2, 3 and so on. Integer division of a unit code by 1000, times 1000,
' therefore gives its group. For example, eUnitPascal 19001 gives 19000, which is eUnitGroupDruck.
Namespace liNear.Utils.General.Enums

#Region "Enumerations"

Public Enum EUnit
	''' <summary>
	''' Zero lies below every group, so the group rule maps it to 0 and it belongs to none.
	''' </summary>
	eUnitUndefined = 0
	eUnitGroupLaenge = 1000
	''' <summary>
	''' In the length, area and volume groups, metric units come first from largest to smallest,
	''' then yard, feet and inch. Volume places eUnitLiter at 3003, between cubic decimetre and
	''' cubic centimetre.
	''' </summary>
	eUnitMeter = 1001
	eUnitDecimeter = 1002
	eUnitCentimeter = 1003
	eUnitMillimeter = 1004
	eUnitYard = 1005
	eUnitFeet = 1006
	eUnitInch = 1007
	eUnitGroupFlaeche = 2000
	eUnitMeter2 = 2001
	eUnitDecimeter2 = 2002
	eUnitCentimeter2 = 2003
	eUnitMillimeter2 = 2004
	eUnitYard2 = 2005
	eUnitFeet2 = 2006
	eUnitInch2 = 2007
	eUnitGroupVolumen = 3000
	eUnitMeter3 = 3001
	eUnitDecimeter3 = 3002
	eUnitLiter = 3003
	eUnitCentimeter3 = 3004
	eUnitMillimeter3 = 3005
	eUnitYard3 = 3006
	eUnitFeet3 = 3007
	eUnitInch3 = 3008
	eUnitGroupGewicht = 4000
	eUnitKilogramm = 4001
	eUnitGramm = 4002
	eUnitTonne = 4003
	eUnitGroupTemperatur = 5000
	eUnitAbsKelvin = 5001
	eUnitAbsGradCelsius = 5002
	eUnitAbsFahrenheit = 5003
	eUnitAbsGradRankine = 5004
	eUnitGroupTemperaturDifferenz = 6000
	eUnitDiffKelvin = 6001
	eUnitDiffGradCelsius = 6002
	eUnitDiffFahrenheit = 6003
	eUnitDiffGradRankine = 6004
	eUnitGroupLeistung = 7000
	eUnitW = 7001
	eUnitKW = 7002
	eUnitMW = 7003
	eUnitKCALpH = 7004
	eUnitCALpS = 7005
	eUnitBTUpH = 7006
	eUnitBTUpS = 7007
	eUnitGroupWaermeStromDichte = 8000
	eUnitWpM2 = 8001
	eUnitKWpM2 = 8002
	eUnitWpCM2 = 8003
	eUnitKCALpM2xH = 8004
	eUnitKCALpFT2xH = 8005
	eUnitBTUpFT2xH = 8006
	eUnitBTUpFT2xS = 8007
	eUnitGroupWaermeLeitFaehigkeit = 9000
	eUnitWpMxK = 9001
	eUnitCALpCMxSxC = 9002
	eUnitKCALpMxHxC = 9003
	eUnitKCALpFTxHxC = 9004
	eUnitBTUpFTxHxF = 9005
	eUnitBTUpFTxSxF = 9006
	eUnitGroupWaermeDurchgangsKoeffizient = 10000
	eUnitWpM2xK = 10001
	eUnitKCALpM2xHxC = 10002
	eUnitKCALpFT2xHxC = 10003
	eUnitBTUpFT2xHxF = 10004
	eUnitBTUpFT2xSxF = 10005
	eUnitGroupWaermeWiderstandsKoeffizient = 11000
	eUnitM2xKpW = 11001
	eUnitM2xHxCpKCAL = 11002
	eUnitFT2xHxCpKCAL = 11003
	eUnitFT2xHxFpBTU = 11004
	eUnitFT2xSxFpBTU = 11005
	eUnitGroupZeit = 12000
	eUnitSecond = 12001
	eUnitMinute = 12002
	eUnitHour = 12003
	eUnitGroupKapazitaet = 13000
	eUnitKJpKGxK = 13001
	eUnitKJpKGxC = 13002
	eUnitWHpKGxK = 13003
	eUnitWHpKGxC = 13004
	eUnitBTUpLBxF = 13005
	eUnitBTUpLBxR = 13006
	eUnitGroupVolumenSpezifischeLeistung = 14000
	eUnitWpM3 = 14001
	eUnitWpFT3 = 14002
	eUnitKJpM3xS = 14003
	eUnitKJpFT3xS = 14004
	eUnitBTUpM3xH = 14005
	eUnitBTUpFT3xH = 14006
	eUnitGroupVolumenStrom = 15000
	eUnitM3pH = 15001
	eUnitM3pS = 15002
	eUnitLpS = 15003
	eUnitLpMin = 15004
	eUnitLpH = 15005
	eUnitFT3pH = 15006
	eUnitFT3pS = 15007
	eUnitYD3pH = 15008
	eUnitYD3pS = 15009
	eUnitGALUSpH = 15010
	eUnitGALUSpMIN = 15011
	eUnitGALUSpS = 15012
	eUnitGALUKpH = 15013
	eUnitGALUKpMIN = 15014
	eUnitGALUKpS = 15015
	eUnitGroupMassenStrom = 16000
	eUnitKGpH = 16001
	eUnitKGpMIN = 16002
	eUnitKGpS = 16003
	eUnitLBpH = 16004
	eUnitLBpMIN = 16005
	eUnitLBpS = 16006
	eUnitGroupVolumenStromSpezifisch = 17000
	eUnitLpSHa = 17001
	eUnitGroupRWert = 18000
	eUnitPaM = 18001
	eUnitHPapM = 18002
	eUnitMbarpM = 18003
	eUnitGroupDruck = 19000
	eUnitPascal = 19001
	eUnitHPascal = 19002
	eUnitMBar = 19003
	eUnitKPascal = 19004
	eUnitNpM2 = 19005
	eUnitBar = 19006
	eUnitTorr = 19007
	eUnitPsi = 19008
	eUnitMPascal = 19009
	eUnitGroupDichte = 20000
	eUnitKGpM3 = 20001
	eUnitKGpCM3 = 20002
	eUnitKGpL = 20003
	eUnitLBpFT3 = 20004
	eUnitLBpYD3 = 20005
	eUnitGroupGeschwindigkeit = 21000
	eUnitMpS = 21001
	eUnitMpH = 21002
	eUnitFTpS = 21003
	eUnitYDpS = 21004
	eUnitGroupProzent = 22000
	eUnitProzent = 22001
	eUnitPromille = 22002
	eUnitEins = 22003
	eUnitGroupWinkel = 23000
	eUnitAltGrad = 23001
	eUnitNeuGrad = 23002
	eUnitBogenmass = 23003
	eUnitGroupGefaelle = 24000
	eUnitMMpM = 24001
	eUnitCMpM = 24002
	eUnitMpM = 24003
	eUnitGroupSchall = 25000
	eUnitDb = 25001
	eUnitDbA = 25002
	''' <summary>
	''' This group sits at 1000000, far above the others, yet its members still follow the
	''' base-plus-n rule. For example, eUnitFloat 1000003 maps back to 1000000.
	''' </summary>
	eUnitGroupDimensionslos = 1000000
	eUnitText = 1000001
	eUnitInteger = 1000002
	eUnitFloat = 1000003
	'a text attribute's unit, and a unit sent as text beside its name
	None = eUnitText
	Custom = eUnitText
End Enum

''' <summary>
''' Fraction formats differ from decimal ones in bit 0, and feet-inch formats set bit 1. For
''' example, eUnitFormatFeetInchFraction is 3, with both bits set.
''' </summary>
Public Enum EUnitFormat
	eUnitFormatDecimal = 0
	eUnitFormatFraction = 1
	eUnitFormatFeetInchDecimal = 2
	eUnitFormatFeetInchFraction = 3
End Enum

''' <summary>
''' For each value n, the name pairs n digits with a fraction of 1/2^n. For example,
''' eUnitPrecThreeOr1by8 is 3, and 2^3 is 8. eUnitPrecInvalid, at -1, lies outside the 0 to 8 range.
''' </summary>
Public Enum EUnitPrec
	eUnitPrecInvalid = -1
	eUnitPrecZero = 0
	eUnitPrecOneOr1by2 = 1
	eUnitPrecTwoOr1by4 = 2
	eUnitPrecThreeOr1by8 = 3
	eUnitPrecFourOr1by16 = 4
	eUnitPrecFiveOr1by32 = 5
	eUnitPrecSixOr1by64 = 6
	eUnitPrecSevenOr1by128 = 7
	eUnitPrecEightOr1by256 = 8
End Enum

#End Region

End Namespace
