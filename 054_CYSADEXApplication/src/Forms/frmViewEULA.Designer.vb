Imports System.ComponentModel
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Namespace Forms
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Public Class frmViewEULA
        Inherits System.Windows.Forms.Form

        'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        'Wird vom Windows Form-Designer benötigt.
        Private components As System.ComponentModel.IContainer

        'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
        'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
        'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
            Me.pbtPrint = New DevExpress.XtraEditors.SimpleButton()
            Me.pbtOK = New DevExpress.XtraEditors.SimpleButton()
            Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
            Me.rtfEULA = New DevExpress.XtraRichEdit.RichEditControl()
            CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.PanelControl1.SuspendLayout()
            CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.PanelControl2.SuspendLayout()
            Me.SuspendLayout()
            '
            'PanelControl1
            '
            Me.PanelControl1.Controls.Add(Me.pbtPrint)
            Me.PanelControl1.Controls.Add(Me.pbtOK)
            Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.PanelControl1.Location = New System.Drawing.Point(0, 232)
            Me.PanelControl1.Name = "PanelControl1"
            Me.PanelControl1.Size = New System.Drawing.Size(284, 30)
            Me.PanelControl1.TabIndex = 0
            '
            'pbtPrint
            '
            Me.pbtPrint.Dock = System.Windows.Forms.DockStyle.Right
            Me.pbtPrint.Location = New System.Drawing.Point(132, 2)
            Me.pbtPrint.Name = "pbtPrint"
            Me.pbtPrint.Size = New System.Drawing.Size(75, 26)
            Me.pbtPrint.TabIndex = 3
            Me.pbtPrint.Text = "Print"
            '
            'pbtOK
            '
            Me.pbtOK.Dock = System.Windows.Forms.DockStyle.Right
            Me.pbtOK.Location = New System.Drawing.Point(207, 2)
            Me.pbtOK.Name = "pbtOK"
            Me.pbtOK.Size = New System.Drawing.Size(75, 26)
            Me.pbtOK.TabIndex = 2
            Me.pbtOK.Text = "OK"
            '
            'PanelControl2
            '
            Me.PanelControl2.Controls.Add(Me.rtfEULA)
            Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Fill
            Me.PanelControl2.Location = New System.Drawing.Point(0, 0)
            Me.PanelControl2.Name = "PanelControl2"
            Me.PanelControl2.Size = New System.Drawing.Size(284, 232)
            Me.PanelControl2.TabIndex = 1
            '
            'rtfEULA
            '
            Me.rtfEULA.Dock = System.Windows.Forms.DockStyle.Fill
            Me.rtfEULA.Location = New System.Drawing.Point(2, 2)
            Me.rtfEULA.Name = "rtfEULA"
            Me.rtfEULA.Options.HorizontalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
            Me.rtfEULA.Options.VerticalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
            Me.rtfEULA.ReadOnly = True
            Me.rtfEULA.Size = New System.Drawing.Size(280, 228)
            Me.rtfEULA.TabIndex = 0
            Me.rtfEULA.Text = "rtfEULA"
            '
            'frmViewEULA
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(284, 262)
            Me.Controls.Add(Me.PanelControl2)
            Me.Controls.Add(Me.PanelControl1)
            Me.Name = "frmViewEULA"
            Me.Text = "ViewEULA"
            CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.PanelControl1.ResumeLayout(False)
            CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
            Me.PanelControl2.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub
        Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
        Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
        Friend WithEvents rtfEULA As DevExpress.XtraRichEdit.RichEditControl
        Friend WithEvents pbtPrint As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents pbtOK As DevExpress.XtraEditors.SimpleButton
    End Class
End Namespace
