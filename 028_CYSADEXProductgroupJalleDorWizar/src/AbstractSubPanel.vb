#Region " Imports "

Imports DevExpress
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils

#End Region 'Imports

''' <summary> Default panel, that can overloaded
''' </summary>
Public Class AbstractSubPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region " Ressources "


    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(AbstractSubPanel).FullName)
    Private Shared ReadOnly LogTypeName As String = "AbstractSubPanel"
    Private myRessourcesDisposed As Boolean = False


#End Region ' Dispose Ressources

#Region " Properties "


    Protected _BindingData As WizardDataBinding
    Protected _BindingSource As BindingSource


    Public Overridable Property BindingData() As WizardDataBinding
        Get
            Return _BindingData
        End Get
        Set(ByVal value As WizardDataBinding)
            ' Nothing and the already bound instance are ignored, so the binding can't be
            ' cleared here and setting the same data never rebinds.
            If value IsNot Nothing AndAlso Not value.Equals(_BindingData) Then
                _BindingData = value
                InitializeDatabinding()
            End If
        End Set
    End Property


#End Region ' Properties

#Region " Functions & Events "


    Public Overridable Sub UpdatePanel()

    End Sub

    ''' <summary>
    ''' The results panel's parent must be an XtraTabPage and BindingData must be set, otherwise
    ''' this throws. The icon is reset first so a tab whose warnings were cleared loses its
    ''' warning image.
    ''' </summary>
    Public Overridable Sub UpdateResultsPanel(_ResultsPanel As ResultsPanel)

        '----- _ResultsPanel.Parent ist die zugehörige TabPage
        DirectCast(_ResultsPanel.Parent, DevExpress.XtraTab.XtraTabPage).Image = My.Resources.empty

        '----- Panel Ergebnis refresh'en
        '----- Alle Warnings sind in der Liste, nur wird diese durch genutzt
        If Me._BindingData.WarningList.Count <> 0 Then
            DirectCast(_ResultsPanel.Parent, DevExpress.XtraTab.XtraTabPage).Image = My.Resources.Warning18
        End If

        _ResultsPanel.RefreshTabPage()

    End Sub

    ''' <summary>
    ''' Clears only this panel's own DataBindings before rebinding, so repeated calls don't
    ''' stack bindings; the source is filled before AddDataBindings so overrides bind to current
    ''' data.
    ''' </summary>
    Public Overridable Sub InitializeDatabinding()
        DataBindings.Clear()
        _BindingSource = New BindingSource()

        _BindingSource.DataSource = _BindingData
        AddDataBindings()
    End Sub

    Protected Overridable Sub AddDataBindings()
    End Sub

#End Region ' Properties

#Region " Dispose "


    ''' <summary>
    ''' Dispose, release all allocated ressources of this class here (including unmanaged resources)
    '''    e.g. components or your own components
    ''' 
    ''' ATTENTION: Be sure not setting to NOTHING which are used in an also disposed sub class.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The flag is set before the base dispose so re-entrant calls skip; errors are logged,
        ' not rethrown. With disposing False nothing is released.
        Try
            If Not (myRessourcesDisposed) Then
                If (disposing) Then

                    '--- save to set disposed to True to prevent recursive calls during clean up
                    myRessourcesDisposed = True

                    '--- dispose unmanaged ressources
                    MyBase.Dispose(True)


                    '--- release other referenced resources
                    _BindingData = Nothing
                    _BindingSource = Nothing

                End If
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try

    End Sub

#End Region ' Dispose

#Region " Protected Functions "

    ''' <summary>
    ''' Converts a value (Srting) to a number (Integer)
    ''' </summary>
    ''' <param name="value">value to convertd</param>
    ''' <returns></returns>
    Protected Function ToInt(ByVal value As Object) As Integer
        ' Any failed conversion, including non-numeric text and overflow, gives 0; CInt rounds
        ' halves to even, e.g. "2.5" gives 2 and "3.5" gives 4.
        Dim result As Integer
        Try
            result = CInt(value)
        Catch ex As Exception
            result = 0
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Find all sub controls of a control
    ''' </summary>
    ''' <param name="control">The parent control.</param>
    ''' <returns>list of all sub controls (recursive)</returns>
    Protected Function AllSubControls(ByVal control As Control) As List(Of Control)
        ' Returns direct children first, then all deeper descendants; the given control itself
        ' is not included.
        Dim result As List(Of Control) = control.Controls.OfType(Of Control).ToList

        Dim childResult As List(Of Control) = result _
            .Where(Function(o) o.Controls.Count > 0) _
            .SelectMany(AddressOf AllSubControls) _
            .ToList()

        result.AddRange(childResult)

        Return result
    End Function

    ''' <summary>
    ''' Line spacing corrections to within LayoutControlItem and borders
    ''' </summary>
    ''' <param name="items">List that contain the layout control items</param>
    Protected Sub AdjustMultilineSpacing(ParamArray items() As DevExpress.XtraLayout.LayoutControlItem)
        For Each item As LayoutControlItem In items
            ' Multi-line captions (containing a line feed) get 2 px bottom spacing,
            ' single-line ones 8 px.
            If item.Text.Contains(Chr(10)) = True Then
                item.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 2)
            Else
                item.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 8)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Change the visibility of LayoutControlItem
    ''' </summary>
    ''' <param name="items">List that contain the layout control items</param>
    Protected Sub ChangeLayoutControlItemVisibility(ByVal _LayoutVisibility As DevExpress.XtraLayout.Utils.LayoutVisibility, ParamArray items() As DevExpress.XtraLayout.LayoutControlItem)
        For Each item As LayoutControlItem In items
            item.Visibility = _LayoutVisibility
        Next
    End Sub

#End Region ' Private Functions & Events

End Class
