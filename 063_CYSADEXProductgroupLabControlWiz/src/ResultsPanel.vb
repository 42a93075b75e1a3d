' Shows the validation warnings collected in the shared wizard data, hint texts that depend on the
' configured devices and on room pressure control, and a button that prints a room balance report.
' The host passes the data through SetRoomAssistentData before the panel is shown. Activate, the
' Load event and language change messages all run OnLanguageChanged, which refills the warning
' table and then calls ResetHeader, which in turn calls SetHints. The warning area's height is
' computed from the grid's current height plus the heights of rows that are not fully visible,
' minus the blank area under the last row, using the grid view's non-public ViewInfo read by
' reflection.
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports System.Reflection
Imports CYSADEX.Productgroup.LabControl.Common

''' <summary>
''' Presents the Results of the Calculation
''' </summary>
''' <remarks></remarks>
Public Class ResultsPanel
    Implements IAssistentPanel(Of Object)


    ''' <summary>
    ''' Keys given to the translating service; the label and memo controls show the translated
    ''' values, not these keys.
    ''' </summary>
    Private Const _cLCRAHintInput As String = "LCRAHintInput"
    Private Const _cLCRAHintTCU As String = "LCRAHintTCU"
    Private Const _cLCRAHintEASY As String = "LCRAHintEASY"
    Private Const _cLCRAHintPressureControl As String = "LCRAHintPressureControl"
    Private Const _cLCRAHintPCText As String = "LCRAHintPCText"

    ''' <summary>
    ''' OnLanguageChanged and SetHints use this without a null check, so it must be assigned before
    ''' Activate or Load runs outside the development environment.
    ''' </summary>
    Private _assistentData As LabControlWizardData
    Private _warningTable As DataTable
    ''' <summary>
    ''' True only while OnLanguageChanged is running.
    ''' </summary>
    Private _LanguageChangedExecute As Boolean = False

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        If Not Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment Then
            ' The service lookup and subscription are skipped in the development environment, so
            ' the designer can build the panel without a service locator.
            Dim l_NotificationService As Core.INotificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.INotificationService)()
            If l_NotificationService IsNot Nothing Then
                l_NotificationService.AddSubscriber(Of Core.LanguageChangedMessage)(AddressOf OnLanguageChanged)
            End If
        End If

        ' Column names must match those written in OnLanguageChanged; the grid is bound once here,
        ' and later updates clear and refill the rows instead of rebinding.
        _warningTable = New DataTable()
        _warningTable.Columns.Add("Icon", GetType(Image))
        _warningTable.Columns.Add("Info")
        _warningTable.Columns.Add("Type")
        gridWarnings.DataSource = _warningTable
    End Sub

#Region "IAssistentPanel Implementation"
    ''' <summary>
    ''' called first time before Bind
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetRoomAssistentData(assistentData As LabControlWizardData) Implements IAssistentPanel(Of Object).SetRoomAssistentData
        ' Only stores the reference; the tables are built later by Activate or Load.
        _assistentData = assistentData
    End Sub

    ''' <summary>
    ''' Nothing to do
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RefreshBindings(dataBinding As Object) Implements IAssistentPanel(Of Object).RefreshBindings
        'do nothing
    End Sub

    ''' <summary>
    ''' activate the Panel
    ''' </summary>
    ''' <remarks>Tabel Resultst is filled with data</remarks>
    Public Sub Activate() Implements IAssistentPanel(Of Object).Activate
        ' Rebuilds everything from the current data each time the panel is shown, so warnings
        ' reflect changes made in earlier panels; the message argument is not read, so Nothing is
        ' passed.
        OnLanguageChanged(Nothing)
    End Sub

    ''' <summary>
    ''' Deactivate the Panel
    ''' </summary>
    ''' <remarks>Nothing to do</remarks>
    Public Sub Deactivate() Implements IAssistentPanel(Of Object).Deactivate
        'Do nothing
    End Sub
#End Region

    Private Sub ResultsPanel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment Then
            OnLanguageChanged(Nothing)
        End If
    End Sub

    Private Sub ResultsPanel_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' The null check covers Resize events raised before the constructor has created the table;
        ' the height is only recalculated while the warning area is shown.
        If _warningTable IsNot Nothing Then
            If lciWarnings.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                lciWarnings.Height = GetGridMinHeight(gridWarnings) + 50
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hook for Printservice
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub cmdRoomBalance_Click(sender As Object, e As EventArgs) Handles cmdRoomBalance.Click
        Dim l_printing As Core.IPrintingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.IPrintingService)()

        ' The wait cursor is set and DoEvents is called so the cursor change appears before the
        ' report data is built.
        Me.FindForm().UseWaitCursor = True
        Application.DoEvents()

        Dim l_data As LLRoomBalanceData = Nothing
        Try

            ' Any failure while building or printing is shown in a message box titled with the
            ' button caption and is not passed on; the Finally block still disposes the data and
            ' resets the cursor.
            l_data = New LLRoomBalanceData(Me._assistentData)
            Dim l_printOptions As Core.PrintOptions = Core.PrintOptions.ShowPrintPreview Or Core.PrintOptions.HighResolution
            l_printing.PrintReport(l_data.LLRoomDataHeaderTable, l_data.ListDetailsTables, l_printOptions, Me.FindForm().Handle)

        Catch ex As Exception
            MessageBox.Show(Me.FindForm(), ex.Message, cmdRoomBalance.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If l_data IsNot Nothing Then
                l_data.Dispose()
            End If
            Me.FindForm().UseWaitCursor = False
        End Try
    End Sub

    ''' <summary>
    ''' Set translations and updates the grid
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnLanguageChanged(message As Core.LanguageChangedMessage)
        _LanguageChangedExecute = True


        Dim l_Translate As Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        lcgResults.Text = l_Translate.Translate("Results")
        colType.Caption = l_Translate.Translate("WizardPanelCaption")

        ' Clear removes only the rows, so the columns and the grid binding stay in place.
        _warningTable.Clear()
        ' Each DataType name is parsed back into its enum value to index the wizard data's
        ' validation list, and the same name forms the translation key for the Type column, e.g.
        ' "WizardPanel_" & name.
        Dim l_values As String() = [Enum].GetNames(GetType(LabControlWizardData.DataType))
        If l_values IsNot Nothing Then
            For Each l_value As String In l_values
                Dim l_dataType As LabControlWizardData.DataType = [Enum].Parse(GetType(LabControlWizardData.DataType), l_value)
                For Each l_warning As Core.Validation.Validation In _assistentData(l_dataType)
                    Dim l_type As String = l_value

                    Dim l_row As DataRow = _warningTable.NewRow()

                    Dim tooltipMessage As String = Core.Forms.Validation.ValidationTextBuilder.GetInstance().GetTooltipMessage(l_warning)

                    ' A validation with no tooltip message adds no row, so the row count equals
                    ' the number of messages found.
                    If tooltipMessage IsNot Nothing Then
                        l_row("Icon") = My.Resources.Warning
                        l_row("Info") = tooltipMessage
                        l_row("Type") = l_Translate.Translate("WizardPanel_" & l_type)

                        _warningTable.Rows.Add(l_row)
                    End If

                Next l_warning
            Next l_value
        End If

        ResetHeader()
        _LanguageChangedExecute = False
    End Sub

    ''' <summary>
    ''' Set the Text for Header and Fills the infotext
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResetHeader()
        If _warningTable IsNot Nothing Then
            Dim l_Translate As Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
            ' For example, 0 rows hides the warning area and shows the OK texts, 1 row uses the
            ' singular "WarningFound", and 3 rows passes 3 to the "WarningsFound" format.
            Dim lWarningCount As Integer = _warningTable.Rows.Count
            If lWarningCount > 0 Then
                lciWarnings.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                If lWarningCount = 1 Then
                    lblWarningText.Text = l_Translate.Translate("WarningFound")
                Else
                    lblWarningText.Text = l_Translate.TranslateFormat("WarningsFound", False, lWarningCount)
                End If
                mmeInfoText.Text = l_Translate.Translate("WarningsFoundInfo")
                picWarningIcon.Image = My.Resources.Warning24
                ' The height is set after the area is made visible, matching the condition checked
                ' in the Resize handler.
                lciWarnings.Height = GetGridMinHeight(gridWarnings) + 50
            Else
                lblWarningText.Text = l_Translate.Translate("NoWarningsFound")
                mmeInfoText.Text = l_Translate.Translate("NoWarningsFoundInfo")
                picWarningIcon.Image = My.Resources.Ok24
                lciWarnings.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If
            cmdRoomBalance.Text = l_Translate.Translate("Room balance")
            SetHints()
        End If
    End Sub

    Private Sub SetHints()
        Dim isUVRoom As Boolean = False

        ' True when at least one variable device uses STANDARDCONTROLLER; a null list counts as
        ' false.
        Dim isTCULon As Boolean = If((_assistentData.VariableSupplyExtractAirDevices IsNot Nothing AndAlso _assistentData.VariableSupplyExtractAirDevices.Where(Function(device) device.ControllerType.Equals(ControllerTypeData.STANDARDCONTROLLER)).Count() > 0), True, False)
        If isTCULon Then
            isUVRoom = True
        End If

        Dim isFUMALon As Boolean = False

        If _assistentData.AdditionalSupplyExtractAirDevices IsNot Nothing AndAlso _assistentData.AdditionalSupplyExtractAirDevices.Count > 0 Then
            isFUMALon = True
        End If

        Dim isEasy As Boolean = False

        ' The input hint appears when either device condition holds; AddAdditionalHintsInput uses
        ' the TCU text when a standard controller is present, otherwise the EASY text, e.g. for
        ' additional devices alone.
        If isUVRoom OrElse isFUMALon Then
            lblHint.Visible = True
            mmHintText.Visible = True
            AddAdditionalHintsInput(isTCULon)
        Else
            lblHint.Visible = False
            mmHintText.Visible = False
        End If

        ' The pressure control hint is decided on its own, independently of the device hints
        ' above.
        If _assistentData.Room IsNot Nothing AndAlso _assistentData.Room.RoomPressureControl Then
            lblHintPressureControl.Visible = True
            mmHintPCText.Visible = True
            AddAdditionalHintsPressureControl()
        Else
            lblHintPressureControl.Visible = False
            mmHintPCText.Visible = False
        End If
    End Sub

    Private Sub AddAdditionalHintsInput(isTCULon As Boolean)
        Dim l_Translate As Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        lblHint.Text = l_Translate.Translate(_cLCRAHintInput)

        Dim rtf As String = If(isTCULon, _cLCRAHintTCU, _cLCRAHintEASY)
        mmHintText.Text = l_Translate.Translate(rtf)
    End Sub

    Private Sub AddAdditionalHintsPressureControl()
        Dim l_Translate As Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        lblHintPressureControl.Text = l_Translate.Translate(_cLCRAHintPressureControl)
        mmHintPCText.Text = l_Translate.Translate(_cLCRAHintPCText)
    End Sub

    Private Function GetViewInfo(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView) As GridViewInfo
        ' DeclaredOnly means the property must be declared on the view's runtime type itself;
        ' TryCast yields Nothing if the value is not a GridViewInfo.
        Dim info As PropertyInfo = view.GetType().GetProperty("ViewInfo", BindingFlags.DeclaredOnly Or BindingFlags.NonPublic Or BindingFlags.Instance)
        Return TryCast(info.GetValue(view, Nothing), GridViewInfo)
    End Function
    Private Function GetRowHeight(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal rowHandle As Integer) As Integer
        Dim viewInfo As GridViewInfo = GetViewInfo(view)
        ' A Graphics is created from this panel only to measure the row and is disposed right
        ' after.
        Using g As Graphics = CreateGraphics()
            Return viewInfo.CalcRowHeight(g, rowHandle, 0, 0)
        End Using
    End Function
    Private Function GetInvisibleRowsHeight(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView) As Integer
        Dim res As Integer = 0
        ' Walks visible row indexes 0 to RowCount - 1, converts each to a row handle, and adds the
        ' height of every row that is not fully visible.
        For i As Integer = 0 To view.RowCount - 1
            Dim rowHandle As Integer = view.GetVisibleRowHandle(i)
            If view.IsRowVisible(rowHandle) <> DevExpress.XtraGrid.Views.Grid.RowVisibleState.Visible Then
                res += GetRowHeight(view, rowHandle)
            End If
        Next i
        Return res
    End Function

    ''' <summary>
    ''' Height of the blank area below the last row, which is subtracted when sizing the grid.
    ''' </summary>
    Private Function GetEmptyHeight(view As DevExpress.XtraGrid.Views.Grid.GridView) As Integer
        Dim viewInfo As GridViewInfo = GetViewInfo(view)
        Return viewInfo.ViewRects.EmptyRows.Height
    End Function
    ''' <summary>
    ''' Example: a grid 200 high with 60 pixels of rows out of view and no blank area gives 260;
    ''' with one short row and 150 blank it gives 50. Callers add 50 on top of this value.
    ''' </summary>
    Private Function GetGridMinHeight(ByVal grid As DevExpress.XtraGrid.GridControl) As Integer
        Dim h As Integer = grid.Height
        h = h + GetInvisibleRowsHeight(TryCast(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView))
        h = h - GetEmptyHeight(TryCast(grid.MainView, DevExpress.XtraGrid.Views.Grid.GridView))
        Return h
    End Function

End Class
