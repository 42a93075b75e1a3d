<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class VolumeflowLayout
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then components.Dispose()

                If _InputVolumeFlow1 IsNot Nothing Then
                    ResetInvalidInputData(_BindingData.VolumeFlowMin, _InputVolumeFlow1)
                    _InputVolumeFlow1.Dispose()
                    _InputVolumeFlow1 = Nothing
                End If
                If _InputVolumeFlow2 IsNot Nothing Then
                    ResetInvalidInputData(_BindingData.VolumeFlow2, _InputVolumeFlow2)
                    _InputVolumeFlow2.Dispose()
                    _InputVolumeFlow2 = Nothing
                End If
                If _InputVolumeFlow3 IsNot Nothing Then
                    ResetInvalidInputData(_BindingData.VolumeFlowMax, _InputVolumeFlow3)
                    _InputVolumeFlow3.Dispose()
                    _InputVolumeFlow3 = Nothing
                End If
                If _InputVolumeFlow4 IsNot Nothing Then
                    ResetInvalidInputData(_BindingData.VolumeFlowMinCold, _InputVolumeFlow4)
                    _InputVolumeFlow4.Dispose()
                    _InputVolumeFlow4 = Nothing
                End If
                If _InputVolumeFlow5 IsNot Nothing Then
                    ResetInvalidInputData(_BindingData.VolumeFlowMaxCold, _InputVolumeFlow5)
                    _InputVolumeFlow5.Dispose()
                    _InputVolumeFlow5 = Nothing
                End If
                If _InputVolumeFlowConstant IsNot Nothing Then
                    ResetInvalidInputData(_BindingData.VolumeFlowConstant, _InputVolumeFlowConstant)
                    _InputVolumeFlowConstant.Dispose()
                    _InputVolumeFlowConstant = Nothing
                End If

                If _VolumeFlowTabControl IsNot Nothing Then
                    _VolumeFlowTabControl.Dispose()
                    _VolumeFlowTabControl = Nothing
                End If
                If _VariableVolumeflowTabPage IsNot Nothing Then
                    _VariableVolumeflowTabPage.Dispose()
                    _VariableVolumeflowTabPage = Nothing
                End If
                If _ConstantVolumeflowTabPage IsNot Nothing Then
                    _ConstantVolumeflowTabPage.Dispose()
                    _ConstantVolumeflowTabPage = Nothing
                End If

                If _BindingSource IsNot Nothing Then
                    _BindingSource.Dispose()
                    _BindingSource = Nothing
                End If

                _BindingData = Nothing

                If _NotificationService IsNot Nothing Then
                    _NotificationService.RemoveSubscriber(Me)
                    _NotificationService = Nothing
                End If
            End If
        Finally
            _TranslationService = Nothing
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'Volumeflow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "Volumeflow"
        Me.Size = New System.Drawing.Size(383, 227)
        Me.ResumeLayout(False)

    End Sub

End Class
