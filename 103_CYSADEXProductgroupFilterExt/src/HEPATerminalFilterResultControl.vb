''' <summary>
''' Shows the calculated result for the page's HEPA terminal filter data in a single result control.
''' On each call, UpdateData(True) creates a new HEPATerminalFilterCalculator, writes the result's
''' CalculatedValue into the control and then raises DuctInstallationResultDataChanged. When data is
''' present, Initialize calculates the value twice: once through InitializeControls and once
''' directly. The page calls UpdateData again whenever the input data or the order code changes.
''' </summary>
Public Class HEPATerminalFilterResultControl


#Region "Properties"

    Public Property HEPATerminalFilterData As Data.HEPATerminalFilterData

    Public Event DuctInstallationResultDataChanged As EventHandler

#End Region

#Region "Methods"

    ''' <summary>
    ''' initialize all controls 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initialize()
        InitializeControls()
        AddEventHandler()
        UpdateData(True)
    End Sub

    ''' <summary>
    ''' Assign Results and show them in the GUI
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeControls()
        
        If Me.HEPATerminalFilterData Is Nothing Then
            'disable control
            Me.Enabled = False
            Exit Sub
        End If
        
        UpdateData(True)

    End Sub

    Private Sub AddEventHandler()

    End Sub

    Private Sub RemoveEventHandler()

    End Sub

    ''' <summary>
    ''' Update language
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateLanguage()
        Me.resultInputControl.LabelID = "Result"

    End Sub

    Public Sub UpdateSystemOfUnits()
    End Sub

    Public Sub UpdatePriceSettings()
    End Sub

    Public Sub UpdateMarketArea()
    End Sub

    Public Sub UpdateData(ByVal writeToControl As Boolean)
        If writeToControl Then
            Me.RemoveEventHandler()

            Me.resultInputControl.InternalValue = Me.Calculate.CalculatedValue

            RaiseEvent DuctInstallationResultDataChanged(Me, EventArgs.Empty)
            Me.AddEventHandler()

        End If
    End Sub

    Private Function Calculate() As Data.HEPATerminalFilterResultData

        Dim calculator As Data.HEPATerminalFilterCalculator = New Data.HEPATerminalFilterCalculator()
        Return calculator.Calculate(Me.HEPATerminalFilterData)

    End Function

#End Region

End Class
