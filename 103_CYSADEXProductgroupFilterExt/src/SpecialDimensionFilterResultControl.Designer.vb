<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SpecialDimensionFilterResultControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If

        RemoveEventHandler()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SpecialDimensionFilterTabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.detailsTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.detailsResultGrid = New ucFilterResultGridResult()
        Me.pressureDropTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.degreeTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.pressuredropDiagramm = New CYSADEX.Productgroup.FilterExt.SpecialDimensionFilterDiagramm()
        Me.degreeDiagramm = New CYSADEX.Productgroup.FilterExt.SpecialDimensionFilterDiagramm()
        CType(Me.SpecialDimensionFilterTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SpecialDimensionFilterTabControl.SuspendLayout()
        Me.detailsTabPage.SuspendLayout()
        Me.pressureDropTabPage.SuspendLayout()
        Me.degreeTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpecialDimensionFilterTabControl
        '
        Me.SpecialDimensionFilterTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpecialDimensionFilterTabControl.Location = New System.Drawing.Point(0, 0)
        Me.SpecialDimensionFilterTabControl.Name = "SpecialDimensionFilterTabControl"
        Me.SpecialDimensionFilterTabControl.SelectedTabPage = Me.detailsTabPage
        Me.SpecialDimensionFilterTabControl.Size = New System.Drawing.Size(612, 303)
        Me.SpecialDimensionFilterTabControl.TabIndex = 0
        Me.SpecialDimensionFilterTabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.detailsTabPage, Me.pressureDropTabPage, Me.degreeTabPage})
        '
        'detailsTabPage
        '
        Me.detailsTabPage.Controls.Add(Me.detailsResultGrid)
        Me.detailsTabPage.Name = "detailsTabPage"
        Me.detailsTabPage.Size = New System.Drawing.Size(606, 275)
        Me.detailsTabPage.Text = "Details"
        '
        'detailsResultGrid
        '
        Me.detailsResultGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.detailsResultGrid.Location = New System.Drawing.Point(0, 0)
        Me.detailsResultGrid.Name = "detailsResultGrid"
        Me.detailsResultGrid.Size = New System.Drawing.Size(606, 275)
        Me.detailsResultGrid.TabIndex = 0
        '
        'pressureDropTabPage
        '
        Me.pressureDropTabPage.Controls.Add(Me.pressuredropDiagramm)
        Me.pressureDropTabPage.Name = "pressureDropTabPage"
        Me.pressureDropTabPage.Size = New System.Drawing.Size(606, 275)
        Me.pressureDropTabPage.Text = "Diagram Differential pressure"
        '
        'degreeTabPage
        '
        Me.degreeTabPage.Controls.Add(Me.degreeDiagramm)
        Me.degreeTabPage.Name = "degreeTabPage"
        Me.degreeTabPage.Size = New System.Drawing.Size(606, 275)
        Me.degreeTabPage.Text = "Diagram Degree of permeability"
        '
        'pressuredropDiagramm
        '
        Me.pressuredropDiagramm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pressuredropDiagramm.Location = New System.Drawing.Point(0, 0)
        Me.pressuredropDiagramm.Name = "pressuredropDiagramm"
        Me.pressuredropDiagramm.Size = New System.Drawing.Size(606, 275)
        Me.pressuredropDiagramm.TabIndex = 0
        '
        'degreeDiagramm
        '
        Me.degreeDiagramm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.degreeDiagramm.Location = New System.Drawing.Point(0, 0)
        Me.degreeDiagramm.Name = "degreeDiagramm"
        Me.degreeDiagramm.Size = New System.Drawing.Size(606, 275)
        Me.degreeDiagramm.TabIndex = 0
        '
        'SpecialDimensionFilterResultControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SpecialDimensionFilterTabControl)
        Me.Name = "SpecialDimensionFilterResultControl"
        Me.Size = New System.Drawing.Size(612, 303)
        CType(Me.SpecialDimensionFilterTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SpecialDimensionFilterTabControl.ResumeLayout(False)
        Me.detailsTabPage.ResumeLayout(False)
        Me.pressureDropTabPage.ResumeLayout(False)
        Me.degreeTabPage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SpecialDimensionFilterTabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents detailsTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pressureDropTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents degreeTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents detailsResultGrid As ucFilterResultGridResult
    Friend WithEvents pressuredropDiagramm As SpecialDimensionFilterDiagramm
    Friend WithEvents degreeDiagramm As SpecialDimensionFilterDiagramm

End Class
