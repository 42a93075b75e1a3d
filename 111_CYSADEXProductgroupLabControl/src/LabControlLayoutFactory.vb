' Builds the set of layout components shown for a lab control item, choosing each one by the
' item's product series and the flags on its binding data. Callers first turn a
' Data.LabControlData into an ILabControlBindingData through GetLabControlBindingData, then pass
' that binding data with the same data object to GetLayoutComponents, which adds one component per
' relevant section, keyed by LabControlLayouts. The control-component section needs a second,
' series-specific binding object, picked by one of two private lookups depending on whether the
' binding data reports a Lab or a Vari control. Services for every component are resolved from the
' shared ServiceLocator, and the factory is a single shared instance that can dispose the
' components held in its own dictionary.
Imports CommonServiceLocator
Imports CYSADEX.Core

Friend Class LabControlLayoutFactory
  Implements IDisposable

#Region "Private/Protected"

  ''' <summary>
  ''' Created once when the class is first used, and the constructor is private, so GetInstance is
  ''' the only way to reach the factory and every caller shares this object and its dictionary.
  ''' </summary>
  Private Shared _Instance As New LabControlLayoutFactory

#End Region

  ''' <summary>
  ''' Holds the components that Dispose walks and releases. GetLayoutComponents builds and returns
  ''' its own dictionary instead of storing into this one.
  ''' </summary>
  Private _LayoutComponents As New Dictionary(Of LabControlLayouts, ILayoutComponent)

#Region "Constructor"

  ''' <summary>
  ''' Private, so no second factory can be made outside the class, and the shared field above is the
  ''' only instance.
  ''' </summary>
  Private Sub New()

  End Sub

#End Region

#Region "Get"

  ''' <summary>
  ''' Returns the same shared object on every call, even after it has been disposed.
  ''' </summary>
  Friend Shared Function GetInstance() As LabControlLayoutFactory

    Return _Instance

  End Function

#End Region

#Region "Public Methods"

  ''' <summary>
  ''' Returns a new dictionary on each call, with at most one component per LabControlLayouts key,
  ''' so Dictionary.Add never meets a duplicate here. bindingData is expected to come from
  ''' GetLabControlBindingData for the same dataObject, because the flags are read from bindingData
  ''' while the control-component lookups switch on dataObject's series. Every constructor gets
  ''' services resolved from ServiceLocator.Current, so a locator provider must be set before this
  ''' runs.
  ''' </summary>
  Friend Function GetLayoutComponents(bindingData As ILabControlBindingData, dataObject As Data.LabControlData) As Dictionary(Of LabControlLayouts, ILayoutComponent)

    Dim layoutComponents = New Dictionary(Of LabControlLayouts, ILayoutComponent)

    ' The Lab check comes first, so if bindingData reports both IsLabControl and IsVariControl,
    ' only the Lab component is added. If it reports neither, no control component is added even
    ' though the section is relevant.
    If bindingData.IsControlComponentRelevant Then
      Dim controlComponentLayout As IControlComponentControl
      If bindingData.IsLabControl Then
        ' The series must be listed in GetLabControlComponentBindingData, or an ArgumentException
        ' escapes from here and no dictionary is returned.
        controlComponentLayout = New LabControlControlComponentLayout(GetLabControlComponentBindingData(dataObject),
                                                                    ServiceLocator.Current.GetInstance(Of ITranslatingService),
                                                                    ServiceLocator.Current.GetInstance(Of INotificationService))
        layoutComponents.Add(LabControlLayouts.LabControlControlComponent, controlComponentLayout)
      ElseIf bindingData.IsVariControl Then
        controlComponentLayout = New VariControlControlComponentLayout(GetVariControlComponentBindingData(dataObject),
                                                                     ServiceLocator.Current.GetInstance(Of ITranslatingService),
                                                                     ServiceLocator.Current.GetInstance(Of INotificationService))
        layoutComponents.Add(LabControlLayouts.VariControlControlComponent, controlComponentLayout)
      End If
    End If

    ' Added for every item whatever the flags, so the returned dictionary always has at least this
    ' entry. It uses its own binding object wrapping dataObject rather than bindingData.
    Dim labControlModuleExpansionLayout = New LabControlModuleExpansionLayout(New LabControlModuleExpansionBindingData(dataObject),
                                                                                ServiceLocator.Current.GetInstance(Of ITranslatingService),
                                                                                ServiceLocator.Current.GetInstance(Of INotificationService))
    layoutComponents.Add(LabControlLayouts.LabControlModuleExpansion, labControlModuleExpansionLayout)


    ' Each of these optional sections takes the shared bindingData directly and is added only when
    ' its own flag is true, so any combination, from none to all five, can appear alongside the
    ' module expansion.
    If bindingData.IsVolumeFlowRelevant Then
      layoutComponents.Add(LabControlLayouts.Volumeflow, New VolumeflowLayout(bindingData,
                                                                                ServiceLocator.Current.GetInstance(Of ITranslatingService),
                                                                                ServiceLocator.Current.GetInstance(Of INotificationService)))
    End If

    If bindingData.IsAcousticInputRelevant Then
      layoutComponents.Add(LabControlLayouts.AcousticInput, New AcousticInputLayout(bindingData,
                                                                                      ServiceLocator.Current.GetInstance(Of ITranslatingService),
                                                                                      ServiceLocator.Current.GetInstance(Of INotificationService)))
    End If

    If bindingData.IsCladdingFilterRelevant Then
      layoutComponents.Add(LabControlLayouts.Cladding, New CladdingLayout(bindingData,
                                                                            ServiceLocator.Current.GetInstance(Of ITranslatingService),
                                                                            ServiceLocator.Current.GetInstance(Of INotificationService)))
    End If

    If bindingData.CanHaveSilencer Then
      layoutComponents.Add(LabControlLayouts.Silencer, New SilencerLayout(bindingData,
                                                                            ServiceLocator.Current.GetInstance(Of ITranslatingService),
                                                                            ServiceLocator.Current.GetInstance(Of INotificationService)))
    End If

    If bindingData.IsAcousticDataRelevant Then
      ' This is the only component that also receives the settings service from the locator.
      layoutComponents.Add(LabControlLayouts.AcousticData, New AcousticDataLayout(bindingData,
                                                                                    ServiceLocator.Current.GetInstance(Of ITranslatingService),
                                                                                    ServiceLocator.Current.GetInstance(Of INotificationService),
                                                                                    ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)))
    End If

    Return layoutComponents

  End Function

  ''' <summary>
  ''' Maps the exact series string of dataObject.OrderCode to its binding data class. Some series
  ''' share a class, such as TA-Silenzio and TA-Silenzio-Lab, which both give TASilenzioBindingData.
  ''' An unlisted series throws ArgumentException naming it, so a new series needs a case here and,
  ''' if it has a control component, one in the matching private lookup below.
  ''' </summary>
  Friend Function GetLabControlBindingData(dataObject As Data.LabControlData) As ILabControlBindingData

    Select Case dataObject.OrderCode.Serie

      Case "TVR-Lab"
        Return New TvrLabBindingData(dataObject)

      Case "TVLK-Lab"
        Return New TvlkLabBindingData(dataObject)

      Case "TVJ-Lab"
        Return New TvjLabBindingData(dataObject)

      Case "TVT-Lab"
        Return New TvtLabBindingData(dataObject)

      Case "TVR-Vari"
        Return New TvrVariBindingData(dataObject)

      Case "TVRK-Lab"
        Return New TvrkLabBindingData(dataObject)

      Case "TVJ-Vari"
        Return New TvjVariBindingData(dataObject)

      Case "TVT-Vari"
        Return New TvtVariBindingData(dataObject)

      Case "TVA-Lab"
        Return New TvaLabBindingData(dataObject)

      Case "TVZ-Lab"
        Return New TvzLabBindingData(dataObject)

      Case "TA-Silenzio", "TA-Silenzio-Lab"
        Return New TASilenzioBindingData(dataObject)

      Case "TZ-Silenzio", "TZ-Silenzio-Lab"
        Return New TZSilenzioBindingData(dataObject)

      Case "TAM-Lab"
        Return New TamLabBindingData(dataObject)

      Case "FMS-Lab"
        Return New FmsLabBindingData(dataObject)

      Case "VMLK-Lab"
        Return New VmlkLabBindingData(dataObject)

      Case "VMRK-Lab"
        Return New VmrkLabBindingData(dataObject)

      Case "RN"
        Return New RnRnsConstBindingData(dataObject)

      Case "TVA-Vari"
        Return New TvaVariBindingData(dataObject)

      Case "TVZ-Vari"
        Return New TvzVariBindingData(dataObject)

      Case "TVRK-Vari"
        Return New TvrkVariBindingData(dataObject)

      Case "TVR-Ex-Vari"
        Return New TvrExVariBindingData(dataObject)

      Case "LVC-Vari"
        Return New LvcVariBindingData(dataObject)

      Case "TVR-Easy"
        Return New TvrEasyVariBindingData(dataObject)

      Case "TVJ-Easy"
        Return New TvjEasyVariBindingData(dataObject)

      Case "TVT-Easy"
        Return New TvtEasyVariBindingData(dataObject)

      Case "TVA-Easy"
        Return New TvaEasyVariBindingData(dataObject)

      Case "TVZ-Easy"
        Return New TvzEasyVariBindingData(dataObject)

      Case "RN-Ex"
        Return New RnExConstBindingData(dataObject)

      Case "VFL"
        Return New VflConstBindingData(dataObject)

      Case "VFC"
        Return New VfcConstBindingData(dataObject)

      Case "EN"
        Return New EnConstBindingData(dataObject)

      Case "EN-Ex"
        Return New EnExConstBindingData(dataObject)

      Case "VME-Vari"
        Return New VmeVariBindingData(dataObject)
      Case "VME-Lab"
        Return New VmeLabBindingData(dataObject)

      Case "VMR-Vari"
        Return New VmrVariBindingData(dataObject)

      Case "VMR-Lab"
        Return New VmrLabBindingData(dataObject)

      Case "VFR-Vari"
        Return New VfrVariBindingData(dataObject)

      Case "AK-Vari"
        Return New AkVariBindingData(dataObject)

      Case "AK-Ex-Vari"
        Return New AkExVariBindingData(dataObject)

      Case "AKK-Vari"
        Return New AkkVariBindingData(dataObject)

      Case "TVLK-Vari"
        Return New TvlkVariBindingData(dataObject)

      Case "TVM-Vari"
        Return New TvmVariBindingData(dataObject)

      ' This series has no entry in either control-component lookup below.
      Case "DummySerieLab"
        Return New DummyItemBindingData(dataObject)

      Case Else
        Throw New ArgumentException($"Unsupported series: {dataObject.OrderCode.Serie}")
    End Select

  End Function

  ''' <summary>
  ''' Used only when bindingData reports IsVariControl. For example, series "TA-Silenzio-Lab" gives
  ''' TASilenzioVariControlComponentBindingData here but TA_SilenzioLabControlComponentBindingData
  ''' in the Lab lookup. Which of the two is built depends only on the binding data's flags, not on
  ''' the series string.
  ''' </summary>
  Private Function GetVariControlComponentBindingData(dataObject As Data.LabControlData) As IVariControlControlComponentBindingData

    Select Case dataObject.OrderCode.Serie
      Case "TVR-Vari"
        Return New TvrVariControlComponentBindingData(dataObject)
      Case "TVJ-Vari"
        Return New TvjVariControlComponentBindingData(dataObject)
      Case "TVT-Vari"
        Return New TvtVariControlComponentBindingData(dataObject)
      Case "RN"
        Return New RnRnsConstControlComponentBindingData(dataObject)
      Case "TVA-Vari"
        Return New TvaVariControlComponentBindingData(dataObject)
      Case "TVZ-Vari"
        Return New TvzVariControlComponentBindingData(dataObject)
      Case "TVRK-Vari"
        Return New TvrkVariControlComponentBindingData(dataObject)
      Case "TVR-Ex-Vari"
        Return New TvrExVariControlComponentBindingData(dataObject)
      Case "LVC-Vari"
        Return New LvcVariControlComponentBindingData(dataObject)
      Case "TA-Silenzio", "TA-Silenzio-Lab"
        Return New TASilenzioVariControlComponentBindingData(dataObject)
      Case "TZ-Silenzio", "TZ-Silenzio-Lab"
        Return New TZSilenzioVariControlComponentBindingData(dataObject)
      Case "TVR-Easy"
        Return New TvrEasyVariControlComponentBindingData(dataObject)
      Case "TVJ-Easy"
        Return New TvjEasyVariControlComponentBindingData(dataObject)
      Case "TVT-Easy"
        Return New TvtEasyVariControlComponentBindingData(dataObject)
      Case "TVA-Easy"
        Return New TvaEasyVariControlComponentBindingData(dataObject)
      Case "TVZ-Easy"
        Return New TvzEasyVariControlComponentBindingData(dataObject)
      Case "RN-Ex"
        Return New RnExConstControlComponentBindingData(dataObject)
      Case "VFL"
        Return New VflConstControlComponentBindingData(dataObject)
      Case "VFC"
        Return New VfcConstControlComponentBindingData(dataObject)
      Case "EN"
        Return New EnConstControlComponentBindingData(dataObject)
      Case "EN-Ex"
        Return New EnExConstControlComponentBindingData(dataObject)
      Case "VME-Vari"
        Return New VmeVariControlComponentBindingData(dataObject)
      Case "VMR-Vari"
        Return New VmrVariControlComponentBindingData(dataObject)
      Case "VFR-Vari"
        Return New VfrVariControlComponentBindingData(dataObject)
      Case "AK-Vari"
        Return New AkVariControlComponentBindingData(dataObject)
      Case "AK-Ex-Vari"
        Return New AkExVariControlComponentBindingData(dataObject)
      Case "AKK-Vari"
        Return New AkkVariControlComponentBindingData(dataObject)
      Case "TVLK-Vari"
        Return New TvlkVariControlComponentBindingData(dataObject)
      Case "TVM-Vari"
        Return New TvmVariControlComponentBindingData(dataObject)
      Case Else
        Throw New ArgumentException($"Unsupported series: {dataObject.OrderCode.Serie}")

    End Select

  End Function

  ''' <summary>
  ''' Used only when bindingData reports IsLabControl. Only the -Lab spelling of the Silenzio series
  ''' is accepted here, so plain "TA-Silenzio" reaching this lookup throws ArgumentException.
  ''' </summary>
  Private Function GetLabControlComponentBindingData(dataObject As Data.LabControlData) As ILabControlControlComponentBindingData

    Select Case dataObject.OrderCode.Serie
      Case "TVR-Lab"
        Return New TvrLabControlComponentBindingData(dataObject)
      Case "VMR-Lab"
        Return New VmrLabControlComponentBindingData(dataObject)
      Case "VME-Lab"
        Return New VmeLabControlComponentBindingData(dataObject)
      Case "TVLK-Lab"
        Return New TvlkLabControlComponentBindingData(dataObject)
      Case "TVJ-Lab"
        Return New TvjLabControlComponentBindingData(dataObject)
      Case "TVT-Lab"
        Return New TvtLabControlComponentBindingData(dataObject)
      Case "TVRK-Lab"
        Return New TvrkLabControlComponentBindingData(dataObject)
      Case "TVA-Lab"
        Return New TvaLabControlComponentBindingData(dataObject)
      Case "TVZ-Lab"
        Return New TvzLabControlComponentBindingData(dataObject)
      Case "TAM-Lab"
        Return New TamLabControlComponentBindingData(dataObject)
      Case "FMS-Lab"
        Return New FmsLabControlComponentBindingData(dataObject)
      Case "VMLK-Lab"
        Return New VmlkLabControlComponentBindingData(dataObject)
      Case "VMRK-Lab"
        Return New VmrkLabControlComponentBindingData(dataObject)
      Case "TA-Silenzio-Lab"
        Return New TA_SilenzioLabControlComponentBindingData(dataObject)
      Case "TZ-Silenzio-Lab"
        Return New TZ_SilenzioLabControlComponentBindingData(dataObject)
      Case Else
        Throw New ArgumentException($"Unsupported series: {dataObject.OrderCode.Serie}")
    End Select

  End Function
#End Region

#Region "IDisposable"

  ''' <summary>
  ''' Follows the usual dispose pattern, where disposedValue turns repeat calls into no-ops. With
  ''' disposing True, each stored component that also implements IDisposable is disposed.
  ''' ILayoutComponent is not assumed to be disposable, hence the TryCast.
  ''' </summary>
  Protected Overridable Sub Dispose(disposing As Boolean)

    If Not disposedValue Then

      If disposing Then
        Try
          For Each layoutComponent In _LayoutComponents.Values
            Dim disposable = TryCast(layoutComponent, IDisposable)
            If disposable IsNot Nothing Then
              disposable.Dispose()
              disposable = Nothing
            End If
          Next

        Finally
          ' Runs even if a component's Dispose throws, so the dictionary is still emptied and
          ' released. The exception then propagates and disposedValue stays False.
          _LayoutComponents.Clear()
          _LayoutComponents = Nothing
        End Try

      End If

    End If

    ' Set even when disposing is False, so a later Dispose(True) will not release the components.
    disposedValue = True
  End Sub

  Private disposedValue As Boolean

  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    ' Tells the garbage collector that no finalizer needs to run for this object. The class
    ' declares none, but a derived class could, since Dispose(Boolean) is Overridable.
    GC.SuppressFinalize(Me)
  End Sub

#End Region

End Class
