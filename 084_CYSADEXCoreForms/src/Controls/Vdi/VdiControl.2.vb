' Embeds an external VDI viewer in a group panel and feeds it geometry files built from product
' data. UpdateViewer uses CheckIfVdiLight to choose lite or full geometry, saves it to a file
' keyed by ProductName, and passes the file to the viewer proxy with a view from GetView and a
' language from GetLanguage. Any failure replaces the panel contents with a translated label and
' sets restart flags, so the next successful update starts the viewer again. The viewer is created
' lazily, closed when the control is disabled or its handle is destroyed, and disposed together
' with the geometry file in OnDisposing.
Imports NLog
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Forms.VdiControl.VdiViewerProtocol
Imports System.IO
Imports CYSADEX.Core.Forms.VdiControl
Imports DevExpress.Utils
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.IOC


Namespace Controls.Vdi

   Public Class VdiControl


#Region "private fields "
      Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(VdiControl).FullName)
      Private Shared ReadOnly LogType As String = "VdiControl"
      Private Shared ReadOnly NO_DRAWING_MESSAGE As String = "No_drawing"
      Private Shared ReadOnly NO_DRAWING_SCHOOAIRD_MESSAGE As String = "No_drawing_schoolair-d"
      ''' <summary>
      ''' Fixed to True, so the dimensioning edit always runs on lite geometry files.
      ''' </summary>
      Private Shared ReadOnly USE_VDI_DIMENSIONING_FIX As Boolean = True
      ''' <summary>
      ''' Shared across all instances: a failure in one control makes the next successful update in
      ''' any instance call StartViewer, and that update clears the flag for all of them.
      ''' </summary>
      Public Shared msg_send As Boolean = False

      ''' <summary>
      ''' The product last passed to UpdateViewer or CreateVdiGeoAsArray; GetView reads it, and
      ''' UpdateViewer compares its plug-in name with the next product's.
      ''' </summary>
      Private _ProductData As IProductData
      Private _EnvironmentService As IEnvironmentService
      Private _SettingsService As Settings.ISettingsService
      Private _TranslationService As ITranslatingService
      Private _NotificationService As INotificationService

      ''' <summary>
      ''' Created lazily by CreateViewer and kept across Close and Start; it is disposed and
      ''' released only in OnDisposing.
      ''' </summary>
      Private _Viewer As VdiViewerProxy
      Private _ViewerRestartPending As Boolean = False
#End Region


      Public Sub New()

         ' Dieser Aufruf ist für den Designer erforderlich.
         InitializeComponent()

         ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

         If Extensions.EnvironmentHelper.InDevelopmentEnvironment Then Return

         ' Disposer component
         If components Is Nothing Then
            ' The designer leaves components Nothing when the form holds no components, so the
            ' container may have to be created here.
            components = New ComponentModel.Container
         End If
         components.Add(New DisposerComponent(AddressOf OnDisposing))

         _EnvironmentService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
         _SettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
         _TranslationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
         _NotificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)()

         ' OnDisposing removes this subscription with RemoveSubscriber(Me).
         _NotificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)

         ' No viewer exists yet, so only the group caption changes; UpdateViewerLanguage does
         ' nothing.
         Translate()

      End Sub

#Region "eventhandlers"
      ''' <summary>
      ''' Closing does not release _Viewer, so enabling the control again restarts the same proxy.
      ''' </summary>
      Private Sub VdiControl_EnabledChanged(sender As Object, e As EventArgs) Handles MyBase.EnabledChanged
         If Me.Enabled Then
            StartViewer()
         Else
            CloseViewer()
         End If
      End Sub

      Private Sub vdiGroupControl_HandleCreated(sender As Object, e As EventArgs) Handles vdiGroupControl.HandleCreated
      End Sub

      Private Sub vdiGroupControl_Resize(sender As Object, e As EventArgs) Handles vdiGroupControl.Resize
         ' Keeps the embedded viewer sized to the group's display area; before a viewer exists
         ' this does nothing.
         UpdateViewerPosition(vdiGroupControl.DisplayRectangle)
      End Sub

      Private Sub VdiControl_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
         CloseViewer()
      End Sub
#End Region


#Region " Disposing "

      ''' <summary>
      ''' Every step runs inside one Try, so an exception at any step skips the remaining steps,
      ''' including the file deletion, and is only logged.
      ''' </summary>
      Private Sub OnDisposing(ByVal disposing As Boolean)
         Try
            _NotificationService.RemoveSubscriber(Me)
            _NotificationService = Nothing
            _EnvironmentService = Nothing
            _SettingsService = Nothing
            _TranslationService = Nothing
            _ProductData = Nothing
            If _Viewer IsNot Nothing Then
               _Viewer.Close()
               _Viewer.Dispose()
               _Viewer = Nothing
            End If

            ' Uses the same ProductName key that UpdateViewer passes to SaveVdiGeo.
            Dim name As String = Global.VDI.VdiGenerator.GetVdiFileName(Me.ProductName)
            If Not String.IsNullOrWhiteSpace(name) Then
               If File.Exists(name) Then
                  File.Delete(name)
               End If
            End If

         Catch Ex As Exception
            Log.Error(Ex)
         End Try
      End Sub

      Private Sub OnLanguageChanged(ByVal message As LanguageChangedMessage)
         Translate()
      End Sub

#End Region

      ''' <summary>
      ''' Returns a translation key, not text. The check is case-insensitive and matches on prefix:
      ''' "SchoolAir-D-2014" gives the schoolair-d key, while "" or "TR-2014" gives the general key.
      ''' </summary>
      Private Function GetNoImageMessage(ByVal ordercode As String) As String
         If Not ordercode.ToLowerInvariant.StartsWith("schoolair-d") Then Return NO_DRAWING_MESSAGE
         Return NO_DRAWING_SCHOOAIRD_MESSAGE
      End Function

      ''' <summary>
      ''' Runs with a wait cursor. Each failure path shows the label and sets both restart flags
      ''' instead of throwing.
      ''' </summary>
      Public Sub UpdateViewer(ByVal productData As IProductData)
         Cursor = Cursors.WaitCursor
         ' Computed before the Try so that the exception handler can use it; a Nothing product
         ' falls back to the general message.
         Dim noImageMessage As String = _TranslationService.Translate(GetNoImageMessage(If(productData IsNot Nothing, productData.OrderCodePresentation, String.Empty)))

         Try
            ' The viewer is not closed here; it is only flagged to restart on the next valid
            ' product.
            If productData Is Nothing OrElse productData.Code Is Nothing Then
               ShowErrorLabel(noImageMessage)
               msg_send = True
               _ViewerRestartPending = True
            Else
               ' Restarts the viewer when the plug-in changes; on the first call _ProductData is
               ' Nothing and this is skipped.
               If _ProductData IsNot Nothing AndAlso Not _ProductData.PlugInName = productData.PlugInName Then
                  CloseViewer()
                  StartViewer()
               End If

               ' Stored before the update because GetView reads _ProductData while
               ' UpdateViewerData runs.
               _ProductData = productData

               Dim liteVDI As Boolean = CheckIfVdiLight(productData)
               Dim geo As Global.VDI.VDI_Geometrie
               If liteVDI Then
                  geo = Global.VDI.VdiLiteGenerator.CreateVdiLiteGeo(productData, True)
               Else
                  geo = Global.VDI.VdiGenerator.CreateVdiGeo(productData, True)
               End If
               Dim file As FileInfo = Global.VDI.VdiGenerator.SaveVdiGeo(geo, productData, Me.ProductName)
               ' The culture is switched to en-US around EditFile so that numbers are written with
               ' a dot. Finally restores the caller's culture even when EditFile throws, and the
               ' rethrown exception reaches the outer handler. A Nothing file also fails at
               ' file.FullName and takes that path.
               If liteVDI AndAlso USE_VDI_DIMENSIONING_FIX Then
                  ' BUG 6093
                  ' This is temporary solution for VDI lite - for currently inner dimensioning.
                  Dim currentCultureInfo As Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
                  ' change current culture - we want to format number "with dot"
                  System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                  Try
                     ' fo some reason in some cases, GEO file is not created.
                     VDIDimensioningHelper.EditFile(file.FullName)
                  Catch ex As Exception
                     Throw
                  Finally
                     System.Threading.Thread.CurrentThread.CurrentCulture = currentCultureInfo
                  End Try

               End If
               ' Restarts after an earlier failure; StartViewer reuses an existing proxy, which
               ' the exception handler below only closed.
               If msg_send OrElse _ViewerRestartPending Then
                  StartViewer()
                  msg_send = False
                  _ViewerRestartPending = False
               End If


               If file IsNot Nothing AndAlso file.Exists Then
                  UpdateViewerData(file)
               Else
                  ShowErrorLabel(noImageMessage)
                  msg_send = True
                  _ViewerRestartPending = True
               End If

            End If

         Catch ex As Exception
            ' Closing here means the next successful update must start the viewer again, which the
            ' flags set below guarantee.
            CloseViewer()
            ShowErrorLabel(noImageMessage)
            msg_send = True
            _ViewerRestartPending = True
         End Try
         ' Reached on every path because the handler above catches all exceptions.
         Cursor = Cursors.Default
      End Sub

      ''' <summary>
      ''' Reading vdiGroupControl.Handle creates the panel's window handle if it does not exist yet.
      ''' On failure _Viewer stays Nothing and StartViewer skips Start.
      ''' </summary>
      Private Sub CreateViewer()

         Try
            Dim appPath As String = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName

            Dim parentHandle As IntPtr = vdiGroupControl.Handle
            _Viewer = New VdiViewerProxy(appPath, parentHandle)

         Catch Ex As Exception
            Log.Error(Ex)
            ShowErrorMessageBox(Ex.Message)
         End Try

      End Sub

      ''' <summary>
      ''' Only VdiViewerException is caught here; any other exception from creation or Start
      ''' propagates to the caller, such as UpdateViewer's handler.
      ''' </summary>
      Private Sub StartViewer()
         Try
            If _Viewer Is Nothing Then
               CreateViewer()
            End If
            If _Viewer IsNot Nothing Then _Viewer.Start()

         Catch Ex As VdiViewerException
            Log.Error(Ex)
            ShowErrorMessageBox(Ex.Message)
         End Try

      End Sub

      Private Sub UpdateViewerData(ByVal vdiGeoFile As FileInfo)
         Try
            If _Viewer IsNot Nothing Then
               ' GetView and GetLanguage are evaluated on each call, so they reflect the current
               ' _ProductData and settings.
               _Viewer.UpdateData(vdiGeoFile, 32, GetView, GetLanguage)
            End If

         Catch Ex As VdiViewerException
            Log.Error(Ex)
            ShowErrorMessageBox(Ex.Message)
         End Try
      End Sub

      Private Sub UpdateViewerPosition(ByVal displayRectangle As Rectangle)
         Try
            If _Viewer IsNot Nothing Then
               ' Like the other viewer wrappers, this does nothing without a viewer and turns a
               ' VdiViewerException into a logged message box.
               _Viewer.UpdatePosition(displayRectangle)
            End If

         Catch Ex As VdiViewerException
            Log.Error(Ex)
            ShowErrorMessageBox(Ex.Message)
         End Try
      End Sub

      Private Sub UpdateViewerLanguage()
         Try
            If _Viewer IsNot Nothing Then
               _Viewer.UpdateLanguage(GetLanguage)
            End If

         Catch Ex As VdiViewerException
            Log.Error(Ex)
            ShowErrorMessageBox(Ex.Message)
         End Try
      End Sub

      Private Sub CloseViewer()
         Try
            If _Viewer IsNot Nothing Then
               ' _Viewer is kept, so a later StartViewer calls Start on the same proxy without
               ' recreating it.
               _Viewer.Close()
            End If

         Catch Ex As VdiViewerException
            Log.Error(Ex)
            ShowErrorMessageBox(Ex.Message)
         End Try
      End Sub

      ''' <summary>
      ''' Returns True only when IsNewOrderCode is True, a lite rule exists for the order code ID,
      ''' and HasVDIGeo succeeds. Example: IsNewOrderCode = Nothing with a rule present makes
      ''' liteVDI Nothing; HasVDIGeo is still evaluated, but isLight stays False. IsNewOrderCode =
      ''' False gives False without either lookup.
      ''' </summary>
      Private Function CheckIfVdiLight(ByVal productData As IProductData) As Boolean
         Dim isLight As Boolean
         Dim liteVDI As Nullable(Of Boolean)
         Dim isNewCode As Nullable(Of Boolean) = productData.Code.IsNewOrderCode

         If isNewCode.HasValue AndAlso Not isNewCode.Value Then
            liteVDI = False
         Else
            If Global.VDI.VdiLiteGenerator.HasVdiLiteRule(productData.Code.GetOriginalOrderCode(Of IOrderCode).OrdercodeID) Then
               liteVDI = isNewCode
            Else
               liteVDI = False
            End If
         End If
         'VDILite
         If Not liteVDI.HasValue OrElse liteVDI.Value Then
            If Global.VDI.VDILite_Vars.HasVDIGeo(productData.Code.GetOriginalOrderCode(Of IOrderCode)) Then
               If liteVDI.HasValue Then
                  isLight = True
               End If
            End If
         End If

         Return isLight
      End Function

      ''' <summary>
      ''' Builds geometry without saving a file, passing False where UpdateViewer passes True. Any
      ''' exception returns Nothing. It also replaces _ProductData, which changes the view that a
      ''' later UpdateViewerData uses.
      ''' </summary>
      Public Function CreateVdiGeoAsArray(ByVal productData As IProductData) As String()
         Dim geoArray As String() = Nothing

         _ProductData = productData
         Try
            Dim geo As Global.VDI.VDI_Geometrie

            'VDILite
            If CheckIfVdiLight(productData) Then
               geo = Global.VDI.VdiLiteGenerator.CreateVdiLiteGeo(productData, False)
            Else
               geo = Global.VDI.VdiGenerator.CreateVdiGeo(productData, False)
            End If
            geoArray = geo.Geo.ToArray()
         Catch ex As Exception
         End Try
         Return geoArray
      End Function

      ''' <summary>
      ''' Returns Nothing on any failure, including Nothing input, because lines.ToList throws on
      ''' Nothing.
      ''' </summary>
      Public Shared Function FixGeo(ByVal lines As String()) As String()
         Dim geo As String() = Nothing
         Try
            geo = Global.VDI.VdiGenerator.FixGeo(lines.ToList).ToArray
         Catch ex As Exception

         End Try

         Return geo
      End Function

      Private Function GetView() As ViewPoint
         Dim defaultView As ViewPoint = ViewPoint.ISOVIEW_NE_UP
         Try
            ' A Nothing IsNewOrderCode is treated as an old code.
            Dim isNewCodereports As Boolean = _ProductData.Code.IsNewOrderCode.GetValueOrDefault()
            Dim originalCode As Tools.Interchange.OrderCode.IOrdercodeBase
            If isNewCodereports Then
               ' New codes are wrapped so that both kinds expose Serie and ProductType through
               ' IOrdercodeBase.
               originalCode = New Tools.OrderCode.OrdercodeAdapter(_ProductData.Code.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode))
            Else
               originalCode = _ProductData.Code.GetOriginalOrderCode(Of Tools.Interchange.OrderCode.IOrdercodeBase)
            End If
            ' An exact series entry overrides the product type, and the match is case-sensitive.
            ' Example: Serie "TR-2014" gives ISOVIEW_SE whatever the product type is, while
            ' "tr-2014" falls through to the Select.
            Dim configs As New Dictionary(Of String, ViewPoint) _
            From {{"CA-2014_CZ", ViewPoint.ISOVIEW_SW},
              {"CK-2014_CZ", ViewPoint.ISOVIEW_SW},
              {"CF-2014", ViewPoint.ISOVIEW_SW},
              {"FBA-2014", ViewPoint.ISOVIEW_SW},
              {"FBK-2014", ViewPoint.ISOVIEW_SW},
              {"FSL-B-ZAB/SEK-2014", ViewPoint.ISOVIEW_SW},
              {"FSL-U-ZAS-2014", ViewPoint.ISOVIEW_SW},
              {"FSL-V-ZAB/SEK-2014", ViewPoint.ISOVIEW_SW},
              {"FSL-B-ZAB+SEK-2014", ViewPoint.ISOVIEW_SW},
              {"KA-EU-2014", ViewPoint.ISOVIEW_SW},
              {"MK-2014", ViewPoint.ISOVIEW_SW},
              {"QL-WV-2014", ViewPoint.ISOVIEW_SW},
              {"QL-WS-2014", ViewPoint.ISOVIEW_SW},
              {"RK-2014", ViewPoint.ISOVIEW_SW},
              {"SCHOOLAIR-B-2014", ViewPoint.ISOVIEW_SW},
              {"SCHOOLAIR-D-2014", ViewPoint.ISOVIEW_SW_UP},
              {"SCHOOLAIR-S-2014", ViewPoint.ISOVIEW_NE},
              {"SCHOOLAIR-V-2014", ViewPoint.ISOVIEW_SW},
              {"TR-2014", ViewPoint.ISOVIEW_SE},
              {"TRS-2014", ViewPoint.ISOVIEW_SE},
              {"TX-2014", ViewPoint.ISOVIEW_SW},
              {"VMRK-Lab-2014", ViewPoint.ISOVIEW_NE},
              {"WG-2014", ViewPoint.ISOVIEW_SE},
              {"XK-2014", ViewPoint.ISOVIEW_SW}}
            If configs.ContainsKey(originalCode.Serie) Then
               defaultView = configs.Item(originalCode.Serie)
            Else
               Select Case originalCode.ProductType
                  Case Tools.Interchange.OrderCode.eProductGroupType.Box,
                  Tools.Interchange.OrderCode.eProductGroupType.HeatpumpExchanger,
                  Tools.Interchange.OrderCode.eProductGroupType.HotbloodCooler,
                  Tools.Interchange.OrderCode.eProductGroupType.HumidifierUniversal,
                  Tools.Interchange.OrderCode.eProductGroupType.Other
                     defaultView = ViewPoint.ISOVIEW_SW
                  Case Tools.Interchange.OrderCode.eProductGroupType.Radiator
                     defaultView = ViewPoint.ISOVIEW_SE
                  Case Tools.Interchange.OrderCode.eProductGroupType.Outsider
                     defaultView = ViewPoint.ISOVIEW_SW
                  Case Tools.Interchange.OrderCode.eProductGroupType.CoolingDryer
                     defaultView = ViewPoint.ISOVIEW_NE
                  Case Tools.Interchange.OrderCode.eProductGroupType.AirHeater
                     ' Only series "BID" gets ISOVIEW_NW; every other air heater gets
                     ' ISOVIEW_SE_UP.
                     If originalCode.Serie = "BID" Then
                        defaultView = ViewPoint.ISOVIEW_NW
                     Else
                        defaultView = ViewPoint.ISOVIEW_SE_UP
                     End If
                  Case Tools.Interchange.OrderCode.eProductGroupType.HeatPumpser
                     ' Heat pumps with a series other than "WGK" keep the initial ISOVIEW_NE_UP.
                     If originalCode.Serie = "WGK" Then
                        defaultView = ViewPoint.ISOVIEW_SW_UP
                     End If
                  Case Else
                     defaultView = ViewPoint.ISOVIEW_NE_UP
               End Select
            End If
         Catch ex As Exception
            Log.Error(ex)
         End Try
         ' Any failure, for example no product set yet, is logged and the initial ISOVIEW_NE_UP is
         ' returned.
         Return defaultView
      End Function

      Private Function GetLanguage() As Language
         Try
            Dim languageName As String = _SettingsService.GetSettings(Of Settings.Data.SettingsUnitsData)().Language

            ' German is chosen only when the setting equals the enum member name exactly, a
            ' case-sensitive match; every other value gives English. On failure the function
            ' returns Nothing, the type's default.
            If languageName = [Enum].GetName(GetType(CYSADEXGlobalization.eLanguage), CYSADEXGlobalization.eLanguage.de) Then
               Return Language.GER
            Else
               Return Language.ENG
            End If

         Catch Ex As Exception
            Log.Error(Ex)
         End Try
         Return Nothing
      End Function

      Private Sub ShowErrorLabel(ByVal text As String)
         Try
            ' Every child of the panel is removed and disposed, together with any font stored in
            ' its Tag. This lets repeated error calls swap labels without keeping old fonts.
            Dim oldControls As Control() = vdiGroupControl.Controls.Cast(Of Control)().ToArray()
            vdiGroupControl.Controls.Clear()
            For Each oldControl As Control In oldControls
               Dim oldFont As Drawing.Font = TryCast(oldControl.Tag, Drawing.Font)
               oldControl.Dispose()
               If oldFont IsNot Nothing Then oldFont.Dispose()
            Next
            Dim lcError As New LabelControl
            lcError.Parent = vdiGroupControl
            lcError.Font = New Drawing.Font(lcError.Font.Name, 24)
            ' The font created above is kept in Tag so that the next call can dispose it.
            lcError.Tag = lcError.Font
            lcError.Dock = DockStyle.Fill
            lcError.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
            lcError.Appearance.TextOptions.HAlignment = HorzAlignment.Center
            ' Translate is applied again here, so the already translated message from UpdateViewer
            ' goes through translation a second time.
            lcError.Text = _TranslationService.Translate(text)
            lcError.BringToFront()
         Catch Ex As Exception
            Log.Error(Ex)
         End Try
      End Sub

      Private Sub ShowErrorMessageBox(ByVal text As String)
         Try
            Dim caption As String = _TranslationService.Translate("Error")
            ' Marshals to the UI thread when called from another thread. If showing the box fails,
            ' the error is shown as a label instead.
            If Me.InvokeRequired Then
               Me.Invoke(Sub() DevExpress.XtraEditors.XtraMessageBox.Show(Me, text, caption, MessageBoxButtons.OK, MessageBoxIcon.Error))
            Else
               DevExpress.XtraEditors.XtraMessageBox.Show(Me, text, caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
         Catch Ex As Exception
            Log.Error(Ex)
            ShowErrorLabel("Error")
         End Try
      End Sub


      ''' <summary>
      ''' Called from the constructor and on every LanguageChangedMessage; it updates both the
      ''' caption and the running viewer's language.
      ''' </summary>
      Private Sub Translate()
         Try
            vdiGroupControl.Text = _TranslationService.Translate("Product viewer (based on VDI 3805 data)")
            UpdateViewerLanguage()
         Catch Ex As Exception
            Log.Error(Ex)
         End Try
      End Sub


   End Class

End Namespace
