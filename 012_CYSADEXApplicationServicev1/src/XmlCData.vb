' Wraps a string for XmlSerializer so it is written as a CDATA section when plain text is
' unsuitable, and as escaped text otherwise. The choice is recomputed whenever the value changes,
' in the constructor and after ReadXml, and WriteXml reads it. Implicit conversions let a String
' stand where an XmlCData is expected, and back.
Imports System.Environment
Imports System.Xml
Imports System.Xml.Serialization
Imports CYSADEX.Application.Service.v1.Autodesk.Revit.DB
Imports CYSADEX.Application.Service.v1.liNear.Utils.General.Enums

#Region "Interfaces"

#End Region

#Region "Enumerations"

#End Region

#Region "Types"
Public Class XmlCData
	Implements IXmlSerializable

#Region "Properties"

	Private _Value As String
	Private _IsCData As Boolean

#End Region

#Region "Operators"

	Public Shared Widening Operator CType(value As String) As XmlCData

		Return New XmlCData(value)

	End Operator

	Public Shared Widening Operator CType(data As XmlCData) As String

		' Converting a Nothing XmlCData throws a NullReferenceException here rather than giving
		' Nothing.
		Return data._Value

	End Operator

#End Region

#Region "Constructor"

	Public Sub New()

		Me.New(String.Empty)

	End Sub

	Public Sub New(value As String)

		Me._Value = value

		SetIsCData()

	End Sub

#End Region

#Region "Public properties"

	Public ReadOnly Property IsCData As Boolean
		Get
			Return _IsCData
		End Get
	End Property

#End Region

#Region "Private methods"

	Private Sub SetIsCData()

		' Nothing is tested first so the later checks never see it. Only the platform NewLine
		' counts, so on Windows a lone line feed does not. For example, a 101-character
		' single-line string becomes CDATA, and a 100-character one does not.
		_IsCData = (Me._Value Is Nothing OrElse
				HasInvalidXmlChars(Me._Value) OrElse
				Me._Value.Contains(NewLine) OrElse
				Me._Value.Length > 100)

	End Sub

	Private Shared Function HasInvalidXmlChars(value As String) As Boolean

		Try
			XmlConvert.VerifyXmlChars(value)
			Return False
		Catch ex As XmlException
			Return True
		End Try

	End Function
#End Region

#Region "Public methods"

	Public Overrides Function ToString() As String

		Return Me._Value

	End Function

	Public Function GetSchema() As Schema.XmlSchema Implements IXmlSerializable.GetSchema

		Return Nothing

	End Function

	Public Sub ReadXml(reader As Xml.XmlReader) Implements IXmlSerializable.ReadXml

		' Reads the element's text whether it was written as CDATA or as text, then moves past the
		' end tag.
		Me._Value = reader.ReadElementString()

		SetIsCData()

	End Sub

	Public Sub WriteXml(writer As Xml.XmlWriter) Implements IXmlSerializable.WriteXml

		If IsCData Then

			writer.WriteCData(Me._Value)

		Else

			writer.WriteValue(Me._Value)

		End If

	End Sub

#End Region

End Class

#End Region
