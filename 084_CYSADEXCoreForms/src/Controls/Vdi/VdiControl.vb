' A WinForms user control that embeds an external VDI viewer in a group panel and feeds it
' geometry built from the selected product. UpdateViewer picks the lite or standard generator via
' CheckIfVdiLight, saves the geometry to a file, may post-process it under en-US culture, and then
' sends the file to the viewer proxy with a view point from GetView and a language from
' GetLanguage. The proxy is created on first start and attached to the group's window handle. It
' is started or closed as the control is enabled, disabled or loses its handle, and it is
' repositioned on resize. On disposal the proxy is released and the generated file is deleted.
' Failures show a centred translated label or a message box, and two restart flags make the next
' successful update start the viewer again.
Imports CommonServiceLocator

Imports DevExpress.Utils
Imports DevExpress.XtraEditors

Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Extensions.DevExpress
Imports CYSADEX.Core.Forms.Controls.Vdi
Imports CYSADEX.Core.Forms.VdiControl
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.OrderCode
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data

Imports NLog

Imports Tools.Interchange.OrderCode

Namespace Controls.Vdi
Public Class VdiControl
    Private Shared ReadOnly Log As ILogger = NLog.LogManager.GetLogger(GetType(VdiControl).FullName)
    Private Shared ReadOnly LogType As String = "VdiControl"
    ''' <summary>
    ''' These are translation keys for the no-drawing label. The second key is chosen for order
    ''' codes that start with schoolair-d.
    ''' </summary>
    Private Shared ReadOnly NO_DRAWING_MESSAGE As String = "No_drawing"
    Private Shared ReadOnly NO_DRAWING_SCHOOAIRD_MESSAGE As String = "No_drawing_schoolair-d"
    ''' <summary>
    ''' When True, lite geometry files are passed to VDIDimensioningHelper.EditFile after they are
    ''' saved.
    ''' </summary>
    Private Shared ReadOnly USE_VDI_DIMENSIONING_FIX As Boolean = True

#Region "- Member -"

    ''' <summary>
    ''' Holds the last product given to UpdateViewer or CreateVdiGeoAsArray. Its plug-in name is
    ''' used to detect a product switch, and GetView reads its order code.
    ''' </summary>
    Private _ProductData As IProductData

    Private _EnvironmentService As IEnvironmentService

    Private _SettingsService As ISettingsService

    Private _TranslationService As ITranslatingService

    Private _NotificationService As INotificationService

    ''' <summary>
    ''' Stays Nothing until the first StartViewer creates it. It is bound to vdiGroupControl's
    ''' handle and is kept across close and start cycles.
    ''' </summary>
    Private _Viewer As VdiViewerProxy

    ''' <summary>
    ''' Shared by every instance of the control. It is set whenever the error label is shown, so the
    ''' next valid update in any instance calls StartViewer before sending data.
    ''' </summary>
    Public Shared msg_send As Boolean = False

    ''' <summary>
    ''' Per-instance twin of msg_send. The two flags are set and cleared together.
    ''' </summary>
    Private _ViewerRestartPending As Boolean = False

#End Region

#Region "- Constructor -"

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If EnvironmentHelper.InDevelopmentEnvironment = True Then
            Return
        End If

        ' The designer may leave components as Nothing, so the container is created before the
        ' DisposerComponent that carries OnDisposing is added to it.
        If components Is Nothing Then
            components = New System.ComponentModel.Container()
        End If
        components.Add(New DisposerComponent(AddressOf OnDisposing))

        _EnvironmentService = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
        _SettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        _TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        _NotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        ' Language changes re-run Translate. The subscription is removed in OnDisposing.
        _NotificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)

        Translate()
    End Sub

#End Region

#Region "- Event Handler -"

    ''' <summary>
    ''' Disabling only closes the viewer and keeps the proxy, so enabling again reuses it through
    ''' StartViewer.
    ''' </summary>
    Private Sub VdiControl_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        If Enabled = True Then
            StartViewer()
        Else
            CloseViewer()
        End If
    End Sub

    Private Sub vdiGroupControl_HandleCreated(sender As Object, e As EventArgs) Handles vdiGroupControl.HandleCreated
    End Sub

    ''' <summary>
    ''' Keeps the embedded viewer sized to the group's client area. Before the proxy exists,
    ''' UpdateViewerPosition does nothing.
    ''' </summary>
    Private Sub vdiGroupControl_Resize(sender As Object, e As EventArgs) Handles vdiGroupControl.Resize
        UpdateViewerPosition(vdiGroupControl.DisplayRectangle)
    End Sub

    ''' <summary>
    ''' The viewer is attached to a child handle of this control, so it is closed when the handle
    ''' goes away.
    ''' </summary>
    Private Sub VdiControl_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        CloseViewer()
    End Sub

    ''' <summary>
    ''' Steps run in order: unsubscribe, drop the service references, close and dispose the proxy,
    ''' then delete the generated file. Any exception is logged and swallowed, so a failure in an
    ''' early step skips the later steps, including the file deletion.
    ''' </summary>
    Private Sub OnDisposing(disposing As Boolean)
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

            ' Control.ProductName is the same name UpdateViewer passes to SaveVdiGeo, so this
            ' finds the file written by the last update.
            Dim vdiFileName As String = Global.VDI.VdiGenerator.GetVdiFileName(ProductName)
            If String.IsNullOrWhiteSpace(vdiFileName) = False Then
                If IO.File.Exists(vdiFileName) = True Then
                    IO.File.Delete(vdiFileName)
                End If
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

#End Region

#Region "- Notification Message Handling -"

    Private Sub OnLanguageChanged(message As LanguageChangedMessage)
        Translate()
    End Sub

#End Region

#Region "- VDI Public API -"

    ''' <summary>
    ''' The order code is lowercased before the prefix test. For example, "SCHOOLAIR-D-..." selects
    ''' the schoolair-d key, while an empty string selects the generic key.
    ''' </summary>
    Private Function GetNoImageMessage(ordercode As String) As String
        If ordercode.ToLowerInvariant().StartsWith("schoolair-d") = False Then
            Return NO_DRAWING_MESSAGE
        Else
            Return NO_DRAWING_SCHOOAIRD_MESSAGE
        End If
    End Function

    Public Sub UpdateViewer(productData As IProductData)
        Me.Cursor = Cursors.WaitCursor
        ' The message is computed before the Try so every failure path below can show it. A
        ' Nothing product is mapped to an empty order code, which selects the generic key.
        Dim noPictureErrorText As String = _TranslationService.Translate(GetNoImageMessage(If(productData Is Nothing, String.Empty, productData.OrderCodePresentation)))

        Try
            ' With no product or no code, the label is shown and a restart is flagged.
            ' _ProductData keeps the previous product.
            If productData Is Nothing OrElse productData.Code Is Nothing Then
                ShowErrorLabel(noPictureErrorText)
                msg_send = True
                _ViewerRestartPending = True
                ' The early Return skips the cursor reset at the end of the method, so the cursor
                ' is reset here.
                Me.Cursor = Cursors.Default
                Return
            End If

            ' check if new product selected.
            If Not _ProductData Is Nothing Then

                ' A different plug-in name means a product switch, so the viewer is closed and
                ' restarted before the new data is sent.
                If _ProductData.PlugInName <> productData.PlugInName Then
                    ' User selected a new product. 
                    ' Close and reopen the viewer
                    ' because of first view after open.
                    CloseViewer()
                    StartViewer()
                End If
            End If

            ' The product is stored before generation so that GetView, called from
            ' UpdateViewerData, sees the new order code.
            _ProductData = productData
            Dim isVDILiteProduct = CheckIfVdiLight(productData)
            Dim geo As Global.VDI.VDI_Geometrie

            If isVDILiteProduct Then
                ' The second argument is True here and False in CreateVdiGeoAsArray.
                geo = Global.VDI.VdiLiteGenerator.CreateVdiLiteGeo(productData, True)
            Else
                geo = Global.VDI.VdiGenerator.CreateVdiGeo(productData, True)
            End If

            ' The file name comes from ProductName, the same name OnDisposing deletes.
            Dim file = Global.VDI.VdiGenerator.SaveVdiGeo(geo, productData, ProductName)

            If isVDILiteProduct AndAlso USE_VDI_DIMENSIONING_FIX Then
                Dim currentCulture = Threading.Thread.CurrentThread.CurrentCulture
                ' The thread culture is switched to en-US around EditFile so culture-sensitive
                ' parsing and formatting use '.' as the decimal separator. Finally restores the
                ' caller's culture even when EditFile throws, and the rethrow reaches the outer
                ' Catch.
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
                Try
                    VDIDimensioningHelper.EditFile(file.FullName)
                Catch ex As Exception
                    Throw
                Finally
                    Threading.Thread.CurrentThread.CurrentCulture = currentCulture
                End Try
            End If
            ' After an earlier failure the viewer is started again before data is sent. Both flags
            ' are cleared even if StartViewer fails inside.
            If msg_send = True OrElse _ViewerRestartPending Then
                StartViewer()
                msg_send = False
                _ViewerRestartPending = False
            End If
            ' A missing or Nothing file is handled like a failure: the label is shown and a
            ' restart is flagged.
            If file IsNot Nothing AndAlso file.Exists Then
                UpdateViewerData(file)
            Else
                ShowErrorLabel(noPictureErrorText)
                msg_send = True
                _ViewerRestartPending = True
            End If
        Catch ex As Exception
            ' Any exception, including one rethrown from EditFile, closes the viewer and flags a
            ' restart for the next update.
            CloseViewer()
            ShowErrorLabel(noPictureErrorText)
            msg_send = True
            _ViewerRestartPending = True
        End Try
        ' Reached after success and after a caught exception, but not after the early Return
        ' above.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reading vdiGroupControl.Handle creates the group's window if it has none yet. If
    ''' construction fails, the error is logged and shown and _Viewer stays Nothing.
    ''' </summary>
    Private Sub CreateViewer()
        Try
            Dim directoryName As String = ServiceLocator.Current.GetInstance(Of IEnvironmentService)().ApplicationStartupPath.FullName
            Dim handle As IntPtr = vdiGroupControl.Handle

            _Viewer = New VdiViewerProxy(directoryName, handle)
        Catch ex As Exception
            Log.Error(ex)
            ShowErrorMessageBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only VdiViewerException is caught here. Other exceptions go to the caller, such as
    ''' UpdateViewer's Catch.
    ''' </summary>
    Private Sub StartViewer()
        Try
            If _Viewer Is Nothing Then
                CreateViewer()
            End If

            ' CreateViewer may have failed and left _Viewer as Nothing.
            If _Viewer IsNot Nothing Then _Viewer.Start()
        Catch ex As VdiViewerException
            Log.Error(ex)
            ShowErrorMessageBox(ex.Message)
        End Try
    End Sub

    Private Sub UpdateViewerData(vdiGeoFile As IO.FileInfo)
        Try
            If _Viewer IsNot Nothing Then
                ' View and language are looked up again on each call, so they follow the current
                ' product and settings.
                _Viewer.UpdateData(vdiGeoFile, 32, GetView(), GetLanguage())
            End If
        Catch ex As VdiViewerException
            Log.Error(ex)
            ShowErrorMessageBox(ex.Message)
        End Try
    End Sub

    Private Sub UpdateViewerPosition(displayRectangle As Rectangle)
        Try
            If _Viewer IsNot Nothing Then
                _Viewer.UpdatePosition(displayRectangle)
            End If
        Catch ex As VdiViewerException
            Log.Error(ex)
            ShowErrorMessageBox(ex.Message)
        End Try
    End Sub

    Private Sub UpdateViewerLanguage()
        Try
            If _Viewer IsNot Nothing Then
                _Viewer.UpdateLanguage(GetLanguage())
            End If
        Catch ex As VdiViewerException
            Log.Error(ex)
            ShowErrorMessageBox(ex.Message)
        End Try
    End Sub

    Private Sub CloseViewer()
        Try
            If _Viewer IsNot Nothing Then
                _Viewer.Close()
            End If
        Catch ex As VdiViewerException
            Log.Error(ex)
            ShowErrorMessageBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when IsNewOrderCode is True, a lite rule exists for the order code ID, and
    ''' HasVDIGeo succeeds. If IsNewOrderCode is False, the result is False. If it is Nothing and a
    ''' rule exists, isVDILiteProduct is Nothing, so the outer If passes but the inner HasValue test
    ''' fails and the result is False.
    ''' </summary>
    Private Function CheckIfVdiLight(productData As IProductData) As Boolean
        Dim isNewOrdercode? = productData.Code.IsNewOrderCode
        ' The inner If yields isNewOrdercode itself when a rule exists, so its True or Nothing
        ' value carries through. Otherwise it yields False.
        Dim isVDILiteProduct? = If(isNewOrdercode.HasValue AndAlso Not isNewOrdercode.Value, False, (If(Global.VDI.VdiLiteGenerator.HasVdiLiteRule(productData.Code.GetOriginalOrderCode(Of IOrderCode)().OrdercodeID), isNewOrdercode, False)))

        If Not isVDILiteProduct.HasValue OrElse isVDILiteProduct.Value Then

            ' ab hier wegen heizer
            If Global.VDI.VDILite_Vars.HasVDIGeo(productData.Code.GetOriginalOrderCode(Of IOrderCode)()) AndAlso isVDILiteProduct.HasValue Then
                Return True
            End If
            ' bis hier
        End If
        Return False
    End Function

    ''' <summary>
    ''' Generates geometry lines without saving a file or touching the viewer, and still replaces
    ''' _ProductData. Any exception is swallowed and Nothing is returned.
    ''' </summary>
    Public Function CreateVdiGeoAsArray(productData As IProductData) As String()
        Dim result() As String = Nothing
        _ProductData = productData
        Try
            Dim isVDILiteProduct = CheckIfVdiLight(productData)
            Dim geo As Global.VDI.VDI_Geometrie

            If isVDILiteProduct Then
                geo = Global.VDI.VdiLiteGenerator.CreateVdiLiteGeo(productData, False)
            Else
                geo = Global.VDI.VdiGenerator.CreateVdiGeo(productData, False)
            End If
            result = geo.Geo.ToArray
        Catch ex As Exception

        End Try

        Return result
    End Function

    ''' <summary>
    ''' Shared wrapper around the generator's FixGeo. It returns Nothing when lines is Nothing or
    ''' the generator throws.
    ''' </summary>
    Public Shared Function FixGeo(lines As String()) As String()
        Dim result() As String = Nothing
        Try
            result = Global.VDI.VdiGenerator.FixGeo(lines.ToList).ToArray()

        Catch ex As Exception

        End Try
        Return result
    End Function

    ''' <summary>
    ''' The default is ISOVIEW_NE_UP, and it is also returned when anything throws, for example when
    ''' _ProductData is Nothing. Lookup tries the series table first and then the product type.
    ''' </summary>
    Private Function GetView() As VdiViewerProtocol.ViewPoint
        Dim result As VdiViewerProtocol.ViewPoint = VdiViewerProtocol.ViewPoint.ISOVIEW_NE_UP

        Try

            ' get ordercode
            Dim code As IOrdercodeBase
            ' A Nothing IsNewOrderCode counts as an old order code. New codes are wrapped in an
            ' adapter so both kinds expose Serie and ProductType.
            If _ProductData.Code.IsNewOrderCode.GetValueOrDefault() = True Then
                code = New Tools.OrderCode.OrdercodeAdapter(_ProductData.Code.GetOriginalOrderCode(Of IOrderCode)())
            Else
                code = _ProductData.Code.GetOriginalOrderCode(Of IOrdercodeBase)()
            End If

            ' The table is rebuilt on every call. Keys use the default ordinal, case-sensitive
            ' comparer, so a series must match exactly.
            Dim specialcases = New Dictionary(Of String, VdiViewerProtocol.ViewPoint) From {
                {"AGW-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"AK-Ex-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"AWT-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"CA-2014_CZ", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"CK-2014_CZ", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"CF-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"CFE-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"CFS-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"CHM-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"CHS-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"CM-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"CP-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"DG2-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"DG2X-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"DGW-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"DID312-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW_UP},
                {"EL-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"FBA-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"FBK-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"FK2-EU-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"FKA2-EU-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"FKRS-EU-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"FSL-B-ZAB/SEK-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"FSL-U-ZAS-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"FSL-V-ZAB/SEK-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"FSL-B-ZAB+SEK-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"FV-EU-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"FVZ-K30-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"JZ-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"JZ-AL-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"JZ-HL-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"JZ-HL-AL-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"JZ-LL-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"JZ-LL-AL-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"JZ-RS-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"KA-EU-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"KSF-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"MD-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"MK-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"MP-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"NAK-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"QL-WV-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"QL-WS-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"RFD-V-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"RK-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"SC-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"SCHOOLAIR-B-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"SCHOOLAIR-D-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW_UP},
                {"SCHOOLAIR-S-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"SCHOOLAIR-V-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"SPL-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"TFC-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"TFP-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW_UP},
                {"TFW-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"TR-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"TR2-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"TR2MOVE-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"TR2X-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"TRS-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"TVR-Ex-Vari-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"TX-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW},
                {"VMRK-Lab-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"WG-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"WG-KUL-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"WGF-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_NE},
                {"WG-JZ-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SE},
                {"XK-2014", VdiViewerProtocol.ViewPoint.ISOVIEW_SW}
            }

            ' A listed series wins over its product type. For example, "TR2-2014" gives ISOVIEW_NE
            ' whatever ProductType is.
            If specialcases.ContainsKey(code.Serie) Then
                result = specialcases(code.Serie)
            Else
                ' The heating product groups are compared by name: this version's product-group enum
                ' does not have them.
                Select Case code.ProductType.ToString()
                    Case "Radiator",
                         "ConvectorCover",
                         "Heater",
                         "AirHandlingUnit",
                         "FloorStandingHeater"
                        result = VdiViewerProtocol.ViewPoint.ISOVIEW_SW
                    Case "ConvectorCase"
                        result = VdiViewerProtocol.ViewPoint.ISOVIEW_SE
                    Case "HeatingCeilingWall"
                        result = VdiViewerProtocol.ViewPoint.ISOVIEW_SW
                    Case "TrenchHeater"
                        result = VdiViewerProtocol.ViewPoint.ISOVIEW_NE
                    Case "HotWaterLounge"
                        ' Inside HotWaterLounge, only series "BID" gets ISOVIEW_SW.
                        result = If(code.Serie = "BID", VdiViewerProtocol.ViewPoint.ISOVIEW_SW, VdiViewerProtocol.ViewPoint.ISOVIEW_NE_UP)
                    Case "KitchenSink"
                        ' A KitchenSink outside series "WGK" keeps the default ISOVIEW_NE_UP set
                        ' at the start.
                        result = If(code.Serie = "WGK", VdiViewerProtocol.ViewPoint.ISOVIEW_SW_UP, result)
                    Case Else
                        result = VdiViewerProtocol.ViewPoint.ISOVIEW_NE_UP
                End Select
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' German is chosen only when the stored language name equals the enum name for German, and
    ''' every other value gives ENG. If reading the settings throws, the Language type's zero value
    ''' is returned.
    ''' </summary>
    Private Function GetLanguage() As VdiViewerProtocol.Language
        Dim result As VdiViewerProtocol.Language

        Try
            Dim settingsData = _SettingsService.GetSettings(Of SettingsUnitsData)(Nothing)

            If settingsData.Language = System.Enum.GetName(GetType(eLanguage), eLanguage.German) Then
                result = VdiViewerProtocol.Language.GER
            Else
                result = VdiViewerProtocol.Language.ENG
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try

        Return result
    End Function

    Private Sub ShowErrorLabel(text As String)
        Try
            ' The children are copied to an array before Clear so they can still be disposed
            ' afterwards.
            Dim oldControls As Control() = vdiGroupControl.Controls.Cast(Of Control)().ToArray()
            vdiGroupControl.Controls.Clear()
            For Each oldControl As Control In oldControls
                ' Each label stores its own font in Tag, so the next call can dispose that font
                ' along with the label.
                Dim oldFont As System.Drawing.Font = TryCast(oldControl.Tag, System.Drawing.Font)
                oldControl.Dispose()
                If oldFont IsNot Nothing Then oldFont.Dispose()
            Next
            Dim label = New LabelControl() With {.Parent = vdiGroupControl}
            ' Keeps the default font family at size 24. The new font is owned by this label and
            ' freed by the next ShowErrorLabel call.
            label.Font = New System.Drawing.Font(label.Font.Name, 24)
            label.Tag = label.Font
            label.Dock = DockStyle.Fill
            label.AutoSizeMode = LabelAutoSizeMode.None
            label.Appearance.TextOptions.HAlignment = HorzAlignment.Center
            label.Text = _TranslationService.Translate(text)
            label.BringToFront()
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

    Private Sub ShowErrorMessageBox(text As String)
        Try
            Dim caption As String = _TranslationService.Translate("Error")
            ' Viewer errors may come from another thread, so the box is shown through Invoke on
            ' the UI thread.
            If Me.InvokeRequired Then
                Me.Invoke(Sub() DevExpress.XtraEditors.XtraMessageBox.Show(Me, text, caption, MessageBoxButtons.OK, MessageBoxIcon.Error))
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show(Me, text, caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            Log.Error(ex)
            ' If the box cannot be shown, the error falls back to the label.
            ShowErrorLabel("Error")
        End Try
    End Sub

#End Region

#Region "- IViewerSubControl -"

    ''' <summary>
    ''' Runs at construction and on each LanguageChangedMessage. It updates both the group caption
    ''' and the language of a running viewer.
    ''' </summary>
    Private Sub Translate()
        Try
            vdiGroupControl.Text = _TranslationService.Translate("Product viewer (based on VDI 3805 data)")
            UpdateViewerLanguage()
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
