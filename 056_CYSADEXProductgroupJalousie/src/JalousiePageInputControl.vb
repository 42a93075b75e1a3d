''' <summary>
''' Hands one technical-data controller to both the range and jalousie input controls, so they share
''' it.
''' </summary>
Public Class JalousiePageInputControl

	Public WriteOnly Property GridController As Data.IJalousieTechnicalDataController
		Set(ByVal value As Data.IJalousieTechnicalDataController)
			Me.rangeInputControl.GridController = value
			Me.jalousieInputControl.GridController = value
		End Set
	End Property

End Class
