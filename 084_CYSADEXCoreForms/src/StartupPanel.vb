' Panel built wholly by InitializeComponent and kept out of the designer toolbox.
Imports System.ComponentModel

<ToolboxItem(False)> _
Public Class StartupPanel

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
