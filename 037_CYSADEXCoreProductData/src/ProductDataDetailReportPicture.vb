' Report element that shows an image file decoded with SkiaSharp. The constructor and
' post-deserialization both call TryLoadBitmap. TryLoadBitmap first tries the stored path, then a
' path rebuilt under the application startup folder from the "\data\" segment onward. Show is
' cleared when neither path decodes. The decoded bitmap is not a data member, so it is rebuilt
' after loading and released in Dispose.
Imports System.IO
Imports System.Runtime.Serialization
Imports NLog
Imports CYSADEX.Core.ServiceImplementations

<Serializable>
<DataContract>
Public Class ProductDataDetailReportPicture
  Inherits ProductDataDetailReportElement
  Implements IProductDataDetailReportPicture
  Implements IDeserializationCallback

	<DataMember()>
	Private _DrawBitmap As Boolean
	<DataMember()>
	Private _Path As FileInfo

	''' <summary>
	''' Not serialized. After a load attempt it holds either the decoded image or a blank 100x100
	''' placeholder.
	''' </summary>
	Private _Bitmap As SkiaSharp.SKBitmap

	Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(ProductDataDetailReportPicture).FullName)
	Private Shared ReadOnly LogType As String = "ProductDataDetailReportPicture"

	Public Sub New(ByVal name As String,
				   ByVal show As Boolean,
				   ByVal position As SkiaSharp.SKRect,
				   ByVal path As FileInfo)
		MyBase.New(name, show, position)

		If (path Is Nothing) Then
			Throw New ArgumentNullException("ProductDataDetailReportPicture needs a valid path.")
		End If
		_DrawBitmap = True
		_Path = path
		' AndAlso short-circuits, so an element created hidden never tries to load, and _Bitmap
		' stays Nothing.
		ShowInternal = ShowInternal AndAlso TryLoadBitmap(_Bitmap)
  End Sub

  ''' <summary>
  ''' Runs once the whole object graph is deserialized and reloads the bitmap through
  ''' OnDeserializing. OnDeserializing has no attribute, so it is called only from here.
  ''' </summary>
  Public Sub OnDeserialization(ByVal sender As Object) Implements System.Runtime.Serialization.IDeserializationCallback.OnDeserialization
    OnDeserializing(Nothing)
  End Sub

  Public Sub OnDeserializing(context As StreamingContext)
    ShowInternal = ShowInternal AndAlso TryLoadBitmap(_Bitmap)
  End Sub

	Public ReadOnly Property Bitmap As SkiaSharp.SKBitmap Implements IProductDataDetailReportPicture.Bitmap
		Get
			Return _Bitmap
		End Get
	End Property

	Public ReadOnly Property BitmapPath As FileInfo Implements IProductDataDetailReportPicture.BitmapPath
		Get
			Return _Path
		End Get
	End Property

	Public ReadOnly Property DrawBitmap As Boolean Implements IProductDataDetailReportPicture.DrawBitmap
		Get
			Return _DrawBitmap
		End Get
	End Property

	Private Function TryLoadBitmap(ByRef loadTarget As SkiaSharp.SKBitmap) As Boolean
		Dim success As Boolean = False
		Dim modPath As String = BitmapPath.FullName
		Try
			loadTarget = SkiaSharp.SKBitmap.Decode(modPath)
			If loadTarget Is Nothing Then Throw New FileLoadException(modPath)
			success = True
		Catch ex As Exception
			' This lookup sits outside the inner Try, so a failure to resolve the environment
			' service propagates to the caller.
			Dim publicValuePath As DirectoryInfo = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService).ApplicationStartupPath
			' Example: "C:\old\Data\img\a.png" gives the index of "\Data\", and the retry path
			' becomes the startup folder plus "\Data\img\a.png". Without that segment the index is
			' -1, Substring throws inside the inner Try, and the placeholder is used.
			Dim startFolder As Integer = modPath.ToLowerInvariant.LastIndexOf("\data\")

			Try
				modPath = publicValuePath.FullName &
								  modPath.Substring(startFolder, modPath.Length - startFolder)
				loadTarget = SkiaSharp.SKBitmap.Decode(modPath)
				If loadTarget Is Nothing Then Throw New FileLoadException(modPath)
				success = True
			Catch innerEx As Exception
				Dim message As String = String.Format("ProductDataDetailReportPicture failed loading {0}.", If(BitmapPath Is Nothing, "because Path is nothing", modPath))
				Log.[Error](New FileLoadException(message, innerEx))
				' The placeholder keeps Bitmap non-Nothing for drawing code, while success stays
				' False so Show is cleared.
				loadTarget = New SkiaSharp.SKBitmap(100, 100)
			End Try
		End Try

		Return success
	End Function

#Region "IDisposable Support"
	Protected Overrides Sub Dispose(disposing As Boolean)
		' Captured before the base call sets the flag, so the bitmap is released only on the first
		' Dispose.
		Dim wasDisposed As Boolean = Me.disposedValue
		MyBase.Dispose(disposing)
		If Not wasDisposed Then
			If disposing Then
				If _Bitmap IsNot Nothing Then
					_Bitmap.Dispose()
					_Bitmap = Nothing
				End If
				If _Path IsNot Nothing Then
					_Path = Nothing
				End If
			End If
		End If
		Me.disposedValue = True
	End Sub
#End Region
End Class
