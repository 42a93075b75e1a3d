Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SilencerLayout
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then components.Dispose()
                If _BindingSource IsNot Nothing Then
                    _BindingSource.Dispose()
                    _BindingSource = Nothing
                End If
                If _BindingData IsNot Nothing Then
                    RemoveHandler DirectCast(_BindingData, INotifyPropertyChanged).PropertyChanged, OnPropertyChangedDelegate
                    _BindingData = Nothing
                End If
                If ctlSilencer IsNot Nothing Then
                    RemoveHandler ctlSilencer.SilencerValidating, AddressOf ctlSilencer_SilencerValidating
                    RemoveHandler ctlSilencer.SilencerValidated, AddressOf ctlSilencer_SilencerValidated
                    ctlSilencer.Dispose()
                    ctlSilencer = Nothing
                End If
                If _NotificationService IsNot Nothing Then
                    _NotificationService.RemoveSubscriber(Me)
                    _NotificationService = Nothing
                End If
                _TranslationService = Nothing
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    'Designer-Unterstützung - nicht mit dem Code-Editor ändern.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblSilencer = New System.Windows.Forms.Label()
        Me.ctlSilencer = New CYSADEX.Productgroup.LabControl.ctlSilencer()
        Me.SuspendLayout()
        '
        'lblSilencer
        '
        Me.lblSilencer.AutoSize = True
        Me.lblSilencer.Location = New System.Drawing.Point(7, 5)
        Me.lblSilencer.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSilencer.Name = "lblSilencer"
        Me.lblSilencer.Size = New System.Drawing.Size(44, 13)
        Me.lblSilencer.TabIndex = 0
        Me.lblSilencer.Text = "Silencer"
        Me.lblSilencer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ctlSilencer
        '
        Me.ctlSilencer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlSilencer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ctlSilencer.Location = New System.Drawing.Point(120, 3)
        Me.ctlSilencer.Margin = New System.Windows.Forms.Padding(0)
        Me.ctlSilencer.Name = "ctlSilencer"
        Me.ctlSilencer.Size = New System.Drawing.Size(172, 20)
        Me.ctlSilencer.TabIndex = 53
        '
        'SilencerLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblSilencer)
        Me.Controls.Add(Me.ctlSilencer)
        Me.MinimumSize = New System.Drawing.Size(0, 26)
        Me.Name = "SilencerLayout"
        Me.Size = New System.Drawing.Size(300, 26)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSilencer As System.Windows.Forms.Label
    Friend WithEvents ctlSilencer As ctlSilencer

End Class
