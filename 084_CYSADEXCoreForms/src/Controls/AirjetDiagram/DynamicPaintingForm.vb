Imports CYSADEX.Core.Model.Calculation
Imports System.Drawing.Imaging

Namespace Controls.AirjetDiagram
    ''' <summary>
    ''' Stellt das Form zur Verfügung, welches enthält, um doas Diagramm zu generieren
    ''' </summary>
    ''' <remarks></remarks>
    Public Class DynamicPaintingForm

        ''' <summary>
        ''' Square image edge lengths in pixels. The large one is used when LagreImage is set.
        ''' </summary>
        Private Const smallImageSize As Integer = 275
        Private Const lagreImageSize As Integer = 850

        ''' <summary>
        ''' Diagramm zur eigentlichen Zeichnung
        ''' </summary>
        ''' <value>The diagram control</value>
        Public Property DiagramControl As AirjetDiagramControl

        ''' <summary>
        ''' Input für dieses From
        ''' </summary>
        ''' <value>The input</value>
        Public Property Input As ProConDifAirjetInput

        ''' <summary>
        ''' Das erzeugte Bild
        ''' </summary>
        ''' <value>The image</value>
        Public Property Image As Image

        ''' <summary>
        ''' Flag, ob ein grosses Bild erzeugt werden soll
        ''' </summary>
        ''' <value>
        '''   <c>true</c> if [lagre image]; otherwise, <c>false</c>.
        ''' </value>
        Public Property LagreImage As Boolean

        ''' <summary>
        ''' Adding the control to this form's Controls takes it away from any previous parent.
        ''' </summary>
        Public Sub New(ByRef control As AirjetDiagramControl)
            Me.DiagramControl = control
            Me.saveButton = New Button()
            AddHandler Me.saveButton.Click, AddressOf OnSaveImage
            Me.Controls.Add(control)
            Me.Controls.Add(saveButton)
        End Sub

        ''' <summary>
        ''' Wird aufgerufen beim Laden der Form
        ''' </summary>
        ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        Protected Overrides Sub OnLoad(e As EventArgs)
            ' Einstellungen kopieren, so dass in DiagramControl nur Chart auf Bildgrösse skaliert wird.
            DiagramControl.ShowInLegend = LagreImage
            ' Input and LagreImage must be set before the form loads. Changes made after OnLoad do
            ' not reach the chart or the size.
            DiagramControl.Initialize(Input)
            DiagramControl.Dock = DockStyle.Fill
            Me.Size = CType(IIf(LagreImage, New Size(lagreImageSize, lagreImageSize), New Size(smallImageSize, smallImageSize)), Size)
            ' The form stays hidden and far off screen, so the diagram is rendered without ever
            ' appearing to the user.
            Me.Visible = False
            Me.Location = New System.Drawing.Point(Int32.MaxValue, Int32.MaxValue)
        End Sub

        ''' <summary>
        ''' Bild aus Diagramm lesen
        ''' </summary>
        Public Sub Save()
            ' Image is set only by the click handler, so it stays Nothing until Save has run.
            OnSaveImage(Me.saveButton, EventArgs.Empty)
        End Sub

        Protected Sub OnSaveImage(sender As Object, e As EventArgs)
            Me.Image = DiagramControl.GetChartImage(ImageFormat.Bmp)
        End Sub
    End Class
End Namespace
