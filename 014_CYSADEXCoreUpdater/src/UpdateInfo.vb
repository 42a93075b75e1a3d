' Holds the updater settings as a lazily created single instance. The first Instance access
' deserializes Data\UpdateInfo.xml from the application directory. If the file is missing or
' deserializes to nothing, the property defaults are used instead.
Imports System.IO

''' <summary>
''' Global settings.
''' </summary>
Public NotInheritable Class UpdateInfo


	Private Sub New()
	End Sub

	<System.Xml.Serialization.XmlElement()>
       Public Property UpdateLocation As String = "D:\UpdatePath\CYSADEX"

       <System.Xml.Serialization.XmlElement()>
       Public Property AvoidUpdating As Boolean = False


       <System.Xml.Serialization.XmlElement()>
       Public Property TestMode As Boolean = False


	Friend Shared ReadOnly Property Instance As UpdateInfo
           Get
			' The Static local keeps the instance after the first call, so later calls return the
			' same object without reading the file again.
			Static _obj As UpdateInfo = Nothing ' Startup
			If _obj Is Nothing Then
				Dim key = New FileInfo(Path.Combine(My.Application.Info.DirectoryPath, "Data", "UpdateInfo.xml"))
				If key.Exists Then
					Using file = key.OpenRead
						Try
                               Dim xs As New Xml.Serialization.XmlSerializer(GetType(UpdateInfo))
                               _obj = TryCast(xs.Deserialize(file), UpdateInfo) ' retrieve from hdd
						Finally
							file.Close()
						End Try
					End Using
				End If
				If _obj Is Nothing Then
					_obj = New UpdateInfo() ' first start of app
				End If
			End If
			Return _obj
		End Get
       End Property
   End Class
