''' <summary>
''' Defines outlet kinds and construction kinds. In Construction, Metal, Wood and MiniPlaitFilter
''' reuse existing values.
''' </summary>
Public Enum faceOutletType
	ADLQ
	DLQ
	FD
	TDF
	FDF
	DLQLF
	DLQL
	VDW
	PCD
	AIRNAMIC
End Enum

Public Enum Construction
	Aluminiumprofil
	MDF
	Metal = Aluminiumprofil
	Wood = MDF
	MiniPlaitFilter = Aluminiumprofil
End Enum
