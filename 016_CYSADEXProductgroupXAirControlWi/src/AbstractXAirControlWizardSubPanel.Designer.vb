<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AbstractXAirControlWizardSubPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    ''' <summary>
    ''' Überschreibt die vom Formular geerbte Methode, um Resourcen freizugeben.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try

            If Not myRessourcesDisposed Then
                If disposing Then
                    myRessourcesDisposed = True
                    MyBase.Dispose(disposing)
                    'Freigeben der beim Initialisieren angelegten Resourcen
                    _BindingData = Nothing

                    DataBindingSource = Nothing


                End If
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    End Sub
End Class
