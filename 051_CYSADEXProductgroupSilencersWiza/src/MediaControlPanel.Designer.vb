Imports CommonServiceLocator
Imports CYSADEX.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MediaControlPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then
                If disposing AndAlso (components IsNot Nothing) Then
                    components.Dispose()
                End If

                Dim myNotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
                If myNotificationService IsNot Nothing Then myNotificationService.RemoveSubscriber(Me)
            End If
            myRessourcesDisposed = True

        Catch ex As Exception
            Log.Error(ex)
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpMediaGroup = New DevExpress.XtraEditors.GroupControl()
        CType(Me.grpMediaGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpMediaGroup
        '
        Me.grpMediaGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMediaGroup.Location = New System.Drawing.Point(0, 0)
        Me.grpMediaGroup.Margin = New System.Windows.Forms.Padding(3, 0, 0, 3)
        Me.grpMediaGroup.Name = "grpMediaGroup"
        Me.grpMediaGroup.Size = New System.Drawing.Size(325, 309)
        Me.grpMediaGroup.TabIndex = 5
        Me.grpMediaGroup.Text = "MediaGroup"
        '
        'MediaControlPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpMediaGroup)
        Me.Name = "MediaControlPanel"
        Me.Size = New System.Drawing.Size(325, 309)
        CType(Me.grpMediaGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpMediaGroup As DevExpress.XtraEditors.GroupControl
End Class
