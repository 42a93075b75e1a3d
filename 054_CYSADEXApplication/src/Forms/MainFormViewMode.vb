' Names the four views the main form can show.
Namespace Forms
Public Enum MainFormViewMode
	Startup
	GlobalSettings
	Wizard
	Product
End Enum
End Namespace
