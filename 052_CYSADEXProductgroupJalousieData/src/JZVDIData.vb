''' <summary>
''' Supplies drawing file names for the JZ product family on top of VDIStandardData. The VDI 110
''' file is chosen from the prefix of the order code's presentation, and sheet 800 is refused for
''' size 400.
''' </summary>
Public Class JZVDIData
	Inherits VDIStandardData

	Sub New(ordercode As Core.Model.IOC.IOrderCode)
		MyBase.New(ordercode)
	End Sub

	Public Overrides ReadOnly Property VDI110Filename As String
		Get
			Dim result As String

			' Longer prefixes must come before the shorter ones they begin with. Otherwise
			' "JZ-HL-AL…" would match "JZ-HL" and get the wrong file. The same holds for
			' "JZ-LL-AL" against "JZ-LL".
			Select Case True
				Case _Ordercode.CurrentPresentation.StartsWith("JZ-HL-AL") : result = DirectoryOfFile & "35-Jalousieklappe-JZ-HL-Al.110"
				Case _Ordercode.CurrentPresentation.StartsWith("JZ-LL-AL") : result = DirectoryOfFile & "35-Jalousieklappe-JZ-LL-Al.110"
				Case _Ordercode.CurrentPresentation.StartsWith("JZ-HL") : result = DirectoryOfFile & "35-Jalousieklappe-JZ-HL.110"
				Case _Ordercode.CurrentPresentation.StartsWith("JZ-LL") : result = DirectoryOfFile & "35-Jalousieklappe-JZ-LL  JZ-LL-A2.110"
				Case _Ordercode.CurrentPresentation.StartsWith("JZ-AL") : result = DirectoryOfFile & "35-Jalousieklappe-JZ-Al.110"
				Case _Ordercode.CurrentPresentation.StartsWith("JZ-S") : result = DirectoryOfFile & "35-Jalousieklappe-JZ-S  JZ-S-A2.110"
				Case _Ordercode.CurrentPresentation.StartsWith("JZ-P") : result = DirectoryOfFile & "35-Jalousieklappe-JZ-P  JZ-P-A2.110"
				' An order code with none of these prefixes gets an empty file name rather than an
				' exception.
				Case Else : result = String.Empty
			End Select

			Return result
		End Get
	End Property

	Public Overrides ReadOnly Property Blatt800 As String
		Get
			' Size 400 throws instead of returning the base sheet name, so callers must be
			' prepared to handle that exception.
			If Size = "400" Then
				Throw New Exception("No drawing for this variant available")
			End If

			Return MyBase.Blatt800
		End Get
	End Property

End Class
