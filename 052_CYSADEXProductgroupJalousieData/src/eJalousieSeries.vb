''' <summary>
''' Lists product series; NA shares Unknown's value 0, so the two compare equal.
''' </summary>
Public Enum eJalousieSeries
	Unknown
	JZ_ST
	JZ_AL
	JZ_LUFTDICHT
	JZ_LUFTDICHT_ALU
	WG
	WGK

       JZ_2014

       JZ_AL_2014
       JZ_LL_2014
       JZ_HL_2014
       JZ_LL_AL_2014
       JZ_HL_AL_2014

       NL_2014 '/Notluftklappe

       WGF

       NA = Unknown
End Enum
