' Displays one matrix grid of technical values, addressed by width and height headers, across five
' tabs. When a tab is chosen, the grid is moved onto that tab. It is then rebound to that tab's
' value and warning properties, and the same width/height cell stays selected. A selection change
' is reported through JalousieMatrixSelectionChanged only when the chosen cell's size differs from
' the size in JalousieData. Initialize must run once after construction: it sets the grid's
' appearance, translates the captions and attaches the tab and grid handlers. Both handlers detach
' and reattach those handlers around their work, so their own grid changes do not trigger them
' again.
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.UI
Imports DevExpress.XtraGrid.Views.Grid
Imports CYSADEX.Productgroup.Jalousie.Data
Imports DevExpress.XtraTab
Imports CYSADEX.Core
Imports DevExpress.XtraGrid.Views.Base

Public Class JalousieMatrixControl

    ''' <summary>
    ''' Raised from SelectedValueChanged with this control as sender, only when the picked cell's
    ''' width or height differs from JalousieData.
    ''' </summary>
    Public Event JalousieMatrixSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)

    Public Property JalousieData() As BaseProductData

    ''' <summary>
    ''' Reads and writes the grid control's own data source; this control keeps no copy of the rows.
    ''' </summary>
    Public Property DataSource() As IList(Of System.Collections.IList)
        Get
            Return Me.matrixGridControl.DataSource
        End Get
        Set(value As IList(Of System.Collections.IList))
            Me.matrixGridControl.DataSource = value
        End Set
    End Property
    
    ''' <summary>
    ''' Must stay balanced with RemoveEventHandler, because attaching twice would make each handler
    ''' run twice per event.
    ''' </summary>
    Private Sub AddEventHandler()
         AddHandler tabControl.SelectedPageChanged,AddressOf SelectedPageChanged
        AddHandler matrixGridControl.SelectedValueChanged, AddressOf SelectedValueChanged
    End Sub

    Private Sub RemoveEventHandler()
         RemoveHandler tabControl.SelectedPageChanged,AddressOf SelectedPageChanged
        RemoveHandler matrixGridControl.SelectedValueChanged, AddressOf SelectedValueChanged
    End Sub
	
	 Private Sub SelectedPageChanged(ByVal sender As System.Object , ByVal e As TabPageChangedEventArgs)
        ' Detached first so that reparenting, reselecting and rebinding below cannot re-enter this
        ' handler or SelectedValueChanged.
        RemoveEventHandler()

        Dim width As Integer = GetWidth()
        Dim heigth As Integer = GetHeight()
        ' GetWidth and GetHeight both return -1 when no cell is selected, so this block runs only
        ' while a cell is selected; otherwise the grid stays on its previous tab.
        If width >= 0 OrElse heigth >= 0 Then           
            'update grid view
            Dim selectedPage = DirectCast(sender,XtraTabControl).SelectedTabPage
            ' All tabs share one grid, so it is moved onto the page now shown.
            matrixGridControl.Parent = selectedPage

            ' Reselects the cell with the same header values, e.g. width 400 and height 300, so
            ' the selection carries over between tabs.
            SelectCell(width,heigth)

                        
            ' Select Case True takes the first tab that matches by reference and switches the
            ' value and warning bindings to it; any other tab keeps the previous bindings.
            Select Case True
                Case DirectCast(sender,XtraTabControl).SelectedTabPage Is volumeFlowTab
                    SetVolumeFlowDisplayPage()
               
                Case DirectCast(sender,XtraTabControl).SelectedTabPage Is ductVelocityTab
                    SetDuctVelocityDisplayPage()
                
                Case DirectCast(sender,XtraTabControl).SelectedTabPage Is pressureDropTab
                    SetPressureDropDisplayPage()
                
                Case DirectCast(sender,XtraTabControl).SelectedTabPage Is soundPowerLevelTab
                     SetSoundPowerLevelDisplayPage()

                Case DirectCast(sender,XtraTabControl).SelectedTabPage Is weightTab
                    SetWeigthDisplayPage()
            End Select
        End If

        AddEventHandler()
	End Sub
 ''' <summary>
 ''' Volume flow and duct velocity are shown as alternatives, so exactly one of them is visible
 ''' afterwards. If the tab being hidden is the selected one, selection moves to the other tab. For
 ''' example, with duct velocity selected and isVisible True, volume flow is shown and selected.
 ''' </summary>
 Public Sub SetAirVolumnflowPageVisible(isVisible As Boolean)

    Dim selectedPage = tabControl.SelectedTabPage

    If selectedPage.Equals(volumeFlowTab) Then
        If isVisible Then
            volumeFlowTab.PageVisible = True
            ductVelocityTab.PageVisible = False
            Return
        End If
    End If
	
    If selectedPage.Equals(Me.volumeFlowTab) AndAlso Not isVisible Then
        Me.volumeFlowTab.PageVisible = False
        Me.ductVelocityTab.PageVisible = True
        Me.tabControl.SelectedTabPage = Me.ductVelocityTab 
        Return
    End If
	
    If selectedPage.Equals(Me.ductVelocityTab) Then
        If isVisible Then
            Me.volumeFlowTab.PageVisible = True
            Me.ductVelocityTab.PageVisible = False
            Me.tabControl.SelectedTabPage = Me.volumeFlowTab
            Return
        End If
    End If
	
    If selectedPage.Equals(Me.ductVelocityTab) AndAlso Not isVisible Then
        Me.volumeFlowTab.PageVisible = False
        Me.ductVelocityTab.PageVisible = True
        Return
    End If

    ' Reached when some other tab is selected, so only visibility changes and the current
    ' selection stays.
    volumeFlowTab.PageVisible = isVisible
    ductVelocityTab.PageVisible = Not isVisible
    
        End Sub

 Private Sub RowCellStyle(ByVal sender As Object, e As RowCellStyleEventArgs) Handles gridView.RowCellStyle
        
    
    End Sub
	
	Private Sub SelectedValueChanged(ByVal sender As System.Object ,ByVal e As SelectedValueChangedEventArgs)
        ' GetWidth/GetHeight give -1 when nothing is selected; reselecting the stored size raises
        ' nothing.
        If JalousieData.GetHeight <> GetHeight OrElse JalousieData.GetWidth <> GetWidth Then
            ' Listeners may change data or selection, and detaching stops that from re-entering
            ' this handler.
            RemoveEventHandler()
            RaiseEvent JalousieMatrixSelectionChanged(Me, EventArgs.Empty)
            AddEventHandler()
        End If
    End Sub
	
	'<summary> Must be called after = New Form()
    Public Sub Initialize()
        ' Handlers are attached only here, so tab and selection changes go unhandled until
        ' Initialize has run.
        matrixGridControl.SilentMode = False
        matrixGridControl.AppearanceCell.BackColor = SystemColors.Window
        ' The focused cell gets a fixed highlight colour with white text; focused-row highlighting
        ' is turned off below so only the cell stands out.
        gridView.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        gridView.Appearance.FocusedCell.ForeColor = System.Drawing.Color.White

        gridView.OptionsView.ShowGroupPanel = False
        gridView.OptionsSelection.EnableAppearanceFocusedRow = False
        gridView.OptionsView.ShowFilterPanelMode = ShowFilterPanelMode.Never
        
        Translate()
        AddEventHandler()
    End Sub
	
	 Private Sub SetVolumeFlowDisplayPage()
        ' Each tab's setter pairs the displayed value property with its warning-messages property;
        ' the other four setters follow this same pattern.
        matrixGridControl.CellValueBinding = "Volumeflow"
        matrixGridControl.CellErrorBinding = "VolumeflowWarningMessages"
    End Sub

    Private Sub SetDuctVelocityDisplayPage()
       matrixGridControl.CellValueBinding = "DuctVelocity"
        matrixGridControl.CellErrorBinding = "DuctVelocityWarningMessages"
      
    End Sub

    Private Sub SetPressureDropDisplayPage()
       matrixGridControl.CellValueBinding = "PressureDrop"
        matrixGridControl.CellErrorBinding = "PressureDropWarningMessages"
     
    End Sub

    Private Sub SetSoundPowerLevelDisplayPage()
     matrixGridControl.CellValueBinding = "SoundPowerLevel"
        matrixGridControl.CellErrorBinding = "SoundPowerLevelWarningMessages"
      
    End Sub

    Private Sub SetWeigthDisplayPage()
        matrixGridControl.CellValueBinding = "Weight"
        matrixGridControl.CellErrorBinding = "WeightWarningMessages"
       
    End Sub
    
    ''' <summary>
    ''' Makes the grid re-read its current data source, e.g. after cell values have changed.
    ''' </summary>
    Public Sub UpdateData()
        matrixGridControl.RefreshDataSource
    End Sub
	
	''' <summary>
	''' Selects by header values (width, height), not by row and column index.
	''' </summary>
	Public Sub SelectCell(width As Int32 ,heigth As Int32)
        matrixGridControl.SelectCellByHeaders(width, heigth)
    End Sub
    
    ''' <summary>
    ''' Returns Nothing when no cell is selected; a selected value that is not a T makes CType throw
    ''' InvalidCastException.
    ''' </summary>
    Public Function GetSelectedCell(Of T As {IBaseTechnicalDataGridPresentationNG})() As T
        If matrixGridControl.SelectedValue Is Nothing Then
            Return Nothing
        End If
        Return CType(matrixGridControl.SelectedValue, T)
    End Function

    ''' <summary>
    ''' Returns -1 as a no-selection marker, which both event handlers depend on.
    ''' </summary>
    Public Function GetWidth() As Int32
        Dim selectedCell = Me.GetSelectedCell(Of IBaseTechnicalDataGridPresentationNG)()
        If selectedCell Is Nothing Then
            Return -1
        End If

        Return selectedCell.Width
    End Function
    
     Public Function GetHeight() As Int32
        Dim selectedCell = Me.GetSelectedCell(Of IBaseTechnicalDataGridPresentationNG)()
        If selectedCell Is Nothing Then
            Return -1
        End If

        Return selectedCell.Height
    End Function
    
    Private Sub Translate()
        ' Fetched from the service locator on each call; the captions are set only from
        ' Initialize.
        Dim translator = CType(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService), ITranslatingService)

        volumeFlowTab.Text = translator.Translate("Volume flow")
        ductVelocityTab.Text = translator.Translate("Duct air velocity")
        pressureDropTab.Text = translator.Translate("Differential pressure")
        soundPowerLevelTab.Text = translator.Translate("Sound power level")
        weightTab.Text = translator.Translate("Weight")
        matrixGridControl.CrossHeader =  translator.Translate("H\W")      

        translator = Nothing
    End Sub
    
End Class
