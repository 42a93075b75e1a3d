''' <summary>
''' Defines diffuser, grid, orientation and spreading codes, with alternate names that share
''' existing values.
''' </summary>
Public Enum DiffuserType
	Undefined = 0
	SlotDiffusers = 1
	SwirlDiffusers = 2
	RadialDiffusers = 3
	CeilingDiffusers = 4
	''' <summary>
	''' Aliases compare equal to SlotDiffusers, so a stored value cannot show which of these names
	''' was used.
	''' </summary>
	SlotDiffuser = SlotDiffusers
	ProfileDiffuser = SlotDiffusers
	RoundPerforated = SwirlDiffusers
	SquarePerforated = CeilingDiffusers
	PerforatedRect = RadialDiffusers
	End Enum
Public Enum GridType
	Undefined = 0
	ArrangementRaster = 1
	CeilingRaster = 2
	ArrangementGrid = ArrangementRaster
	End Enum
Public Enum Orientation
	Undefined = 0
	Widthwise = 1
	Lengthwise = 2
	End Enum
Public Enum Spreading
	Undefined = 0
	Continuous = 1
	Discrete = 2
	InWidth = Continuous
	End Enum
