' Shows a caption label next to a DevExpress progress bar as a display of a percentage value. Its
' properties forward to these child controls: Text to the label and Value to the bar's position.
' The tooltip properties put one text on several child controls, so hovering over any of them
' shows it.
Option Explicit On
Option Infer Off
Option Strict On


''' <summary>
''' Stellt die grafische Anzeige von Prozentwerten dar.
''' </summary>
Public Class Indicator


#Region " Propertys"

    <System.ComponentModel.BrowsableAttribute(True)> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Always)> _
    Public Overrides Property Text() As String
        Get
            Return lblText.Text
        End Get
        Set(ByVal value As String)
            lblText.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Stelt den darzustellenden Prozentwert ein oder fragt diesen ab.
    ''' </summary>
    Public Property Value() As Integer
        Get
            Return Me.pgbValue.Position
        End Get
        Set(ByVal value As Integer)
            Me.pgbValue.Position = value
        End Set
    End Property
    Public Property ToolTip() As String
        Get
            ' The getter reads only the bar's tooltip, while the setter also puts the text on the
            ' label through ttToolTip.
            Return pgbValue.ToolTip
        End Get
        Set(ByVal value As String)
            Me.ttToolTip.SetToolTip(Me.lblText, value)
            Me.pgbValue.ToolTip = value
        End Set
    End Property
    Public Property CaptionToolTip() As String
        Get
            ' The getter reads the tooltip on the control itself. The setter writes the same text
            ' to the control, the label, the table layout and the bar.
            Return Me.ttToolTip.GetToolTip(Me)
        End Get
        Set(ByVal value As String)
            Me.ttToolTip.SetToolTip(Me, value)
            Me.ttToolTip.SetToolTip(Me.lblText, value)
            Me.ttToolTip.SetToolTip(Me.TableLayoutPanel1, value)
            Me.pgbValue.ToolTip = value
        End Set
    End Property

    ''' <summary>
    ''' Ermöglicht ein einfärben der Anzeige
    ''' </summary>
    Public Property Color As System.Drawing.Color
        Set(value As System.Drawing.Color)
            ' Start and end colour get the same value, so the bar fills with a flat colour; the
            ' getter returns the start colour.
            Me.pgbValue.Properties.StartColor = value
            Me.pgbValue.Properties.EndColor = value
        End Set
        Get
            Return Me.pgbValue.Properties.StartColor
        End Get
    End Property

#End Region

#Region " Konstrukors & Destrukors "

    ''' <summary>
    ''' After the designer setup, BackColor is set to Nothing, which for a Color is Color.Empty, so
    ''' the control follows its parent's background. The bar is also taken off the application-wide
    ''' default look and feel, so its own settings apply.
    ''' </summary>
    Public Sub New()

        '' Der Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        '' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.BackColor = Nothing
        Me.pgbValue.Properties.LookAndFeel.UseDefaultLookAndFeel = False

    End Sub
#End Region

End Class
