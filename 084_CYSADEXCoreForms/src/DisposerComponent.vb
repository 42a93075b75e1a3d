''' <summary>
''' Component whose disposal runs the base cleanup first, then calls the supplied callback with the
''' same disposing flag.
''' </summary>
Public Class DisposerComponent
	Inherits System.ComponentModel.Component

	Private dispose_ As Action(Of Boolean)

	Public Sub New(disposeCallback As Action(Of Boolean))
		dispose_ = disposeCallback
	End Sub

	Protected Overrides Sub Dispose(disposing As Boolean)
		MyBase.Dispose(disposing)
		dispose_.Invoke(disposing)
	End Sub
End Class
