Namespace Controls.ContentPanels

    ''' <summary>
    ''' Basisklasse für benutzerdefinierte Panels in einer Komponente. Beim BringToFront werden die übrigen CysadexPanelBase-
    ''' Panels desselben Parents unsichtbar gesetzt (es ist nur jeweils ein Panel pro Komponente sichtbar).
    ''' </summary>
    Public Partial Class CysadexPanelBase
        Inherits UserControl

        Public Sub New()

            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        End Sub

        ''' <summary>
        ''' Bringt das Control in die Vordergrund und macht es sichtbar.
        ''' </summary>
        Public Shadows Sub BringToFront()
            'Deaktivieren der sichtbaren CysadexPanelBases unter einem gemeinsamen Parent
            For Each UserControl As Control In Parent.Controls
                ' Parent must be set. Each child is read as a Control, so siblings of any
                ' control type are skipped. Only CysadexPanelBase siblings are hidden.
                If TypeOf UserControl Is CysadexPanelBase AndAlso Not (UserControl.Equals(Me)) Then
                    UserControl.Visible = False
                End If
            Next

            ' This panel is made visible after the others are hidden, so exactly one
            ' CysadexPanelBase under the parent stays visible.
            Visible = True
            MyBase.BringToFront()
        End Sub

    End Class
End Namespace
