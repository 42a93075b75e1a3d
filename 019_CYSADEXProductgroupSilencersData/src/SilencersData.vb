' Holds one silencer position: its order code, the linked selection data and the computed results
' (volume flow, pressure drop, air velocity, sound power, the octave spectra and weight). It
' passes these to grid columns, plain-text product descriptions, the interchange value dictionary,
' ERP export lines and technical-property lists. Setting the order code creates the selection data
' on first use and points it at the code, and IsDirty merges the selection data's own dirty state
' with this object's flag. UpdateData uses the series defaults to re-clamp the volume flow and
' remembers the attenuator category between calls. The outputs read InsertionLoss at indices 0–7
' and Lw at indices 1–8, so both arrays must be that long before any output is produced.
Imports System.Globalization
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Business.Product
Imports CYSADEX.Common
Imports CYSADEX.Productgroup.Silencers.Lib
Imports Tools.Interchange
Imports Tools.OrderCode
Imports CommonServiceLocator

<Serializable()>
<DataContract()>
Public Class SilencersData
    Inherits CYSADEX.Core.ProductData.ProductData


#Region " Serialized properties "

    ''' <summary>
    ''' This object's own change flag; IsDirty also reports True whenever the selection data is
    ''' dirty, even if this flag is False.
    ''' </summary>
    <DataMember()> Private _DirtyFlag As Boolean
    <DataMember()> Private _OrderCode As SilencersOrderCode
    <DataMember()> Private _SelectionData As SilencersSelectionData
    ''' <summary>
    ''' Holds the attenuator category seen by the last UpdateData call. It stays Nothing until that
    ''' first call, which makes the first UpdateData always reset the volume flow value.
    ''' </summary>
    <DataMember()> Private _previousCategory As AttenuatorCategory?
    <DataMember()> Private _AirPressureDrop As Double
    <DataMember()> Private _AirVelocity As Double
    ''' <summary>
    ''' Octave insertion-loss values, read at indices 0 to 7 (63 Hz to 8 kHz) by the octave
    ''' properties, GetProductValues, ProductDataText, ErpTechnicalData and GetTechnicalProperties.
    ''' </summary>
    <DataMember()> Private _InsertionLoss As Double()
    <DataMember()> Private _IsWizardTabSelected As Boolean
    <DataMember()> Private _SoundPowerLevel As Double
    <DataMember()> Private _Weight As Double
    <DataMember([IsRequired]:=False)> Private _NewOrderCode As CYSADEX.Core.Model.IOC.IOrderCode
#End Region

    ''' <summary>
    ''' A new wrapper around the current order code is built on every read, so callers do not share
    ''' one wrapper instance.
    ''' </summary>
    Public Overrides ReadOnly Property Code As CYSADEX.Core.Model.Positions.ICode
        Get
            Return New OrderCodeWrapper(_OrderCode)
        End Get
    End Property

    ''' <summary>
    ''' Reading needs _SelectionData to be set, either by the string constructor or by the OrderCode
    ''' setter. Setting True changes only the local flag, so the scalar setters work without
    ''' touching the selection data. Setting False also clears the selection data's dirty state.
    ''' </summary>
    Public Overrides Property IsDirty() As Boolean
        Get
            If _SelectionData.IsDirty Then Return True
            Return _DirtyFlag
        End Get
        Set(ByVal value As Boolean)
            _DirtyFlag = value
            If value = False Then _SelectionData.ResetDirty()
        End Set
    End Property

    Public Overrides ReadOnly Property PlugInName() As String
        Get
            Return "Silencers"
        End Get
    End Property

    ''' <summary>
    ''' Nothing is ignored. Otherwise the code is parsed and assigned through the OrderCode setter,
    ''' which also links the selection data. The explicit flag then marks the object dirty even when
    ''' the setter found an equal code and changed nothing.
    ''' </summary>
    Public Overrides Sub Update(ByVal orderCodeAsString As String)
        If Not orderCodeAsString Is Nothing Then
            Me.OrderCode = New SilencersOrderCode(orderCodeAsString)
            _DirtyFlag = True
        End If
    End Sub


#Region " Public properties "

    ''' <summary>
    ''' Formats the base volume flow with no decimals in the unit system from the saved settings.
    ''' The settings service is resolved on every read.
    ''' </summary>
    <GridBrowsable("Volumeflow", Simple:=True, DisplayName:="Volumeflow", DisplayUnit:=eUnit.VolumeFlow, Precision:=0, Type:=GetType([String])), NumericData(True, 0, False)>
    Public ReadOnly Property DisplayVolumeflow() As String
        Get
            Dim _SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Return New clsUnits(_SettingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut).DisplayValue(MyBase.Volumeflow.Value, clsUnits.eUnit.VolumeFlow, 0)
        End Get
    End Property

    <GridEditable(False), NumericData(0)>
    Public Property AirPressureDrop As Double
        Get
            Return _AirPressureDrop
        End Get
        Set(value As Double)
            ' Double.Equals treats NaN as equal to NaN, so assigning NaN over NaN, or any
            ' unchanged value, leaves the dirty state alone.
            If Not _AirPressureDrop.Equals(value) Then
                _AirPressureDrop = value
                Me.IsDirty = True
            End If
        End Set
    End Property

    <GridBrowsable("AirPressureDrop", DisplayName:="Pressure drop", DisplayUnit:=eUnit.PressureDrop, Precision:=0, Type:=GetType([String]))>
    Public ReadOnly Property AirPressureDropDisplay() As String
        Get
            Dim _SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Return New clsUnits(_SettingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut).DisplayValue(Me.AirPressureDrop, clsUnits.eUnit.PressureDrop, 0)
        End Get
    End Property

    ''' <summary>
    ''' Returns the base LWA element at index 0 as text, using the current culture's formatting.
    ''' </summary>
    Public ReadOnly Property LWA As String
        Get
            Return MyBase.LWA(0).ToString()
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the air velocity.
    ''' </summary>
    ''' <value>
    ''' The air velocity.
    ''' </value>
    Public Property AirVelocity As Double
        Get
            Return _AirVelocity
        End Get
        Set(ByVal value As Double)
            If Not _AirVelocity.Equals(value) Then
                _AirVelocity = value
                Me.IsDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The eight GeneratedOctave properties map InsertionLoss indices 0..7 to the grid columns De63
    ''' to De8k.
    ''' </summary>
    <GridBrowsable("De63", DisplayName:="De63", DisplayUnit:=eUnit.DecibelB, Precision:=0)>
    <GridEditable(False), NumericData(0)>
    Public ReadOnly Property GeneratedOctave0() As Double
        Get
            Return InsertionLoss(0)
        End Get
    End Property


    <GridBrowsable("De125", DisplayName:="De125", DisplayUnit:=eUnit.DecibelB, Precision:=0)>
    <GridEditable(False), NumericData(0)>
    Public ReadOnly Property GeneratedOctave1() As Double
        Get
            Return InsertionLoss(1)
        End Get
    End Property

    <GridBrowsable("De250", DisplayName:="De250", DisplayUnit:=eUnit.DecibelB, Precision:=0)>
    <GridEditable(False), NumericData(0)>
    Public ReadOnly Property GeneratedOctave2() As Double
        Get
            Return InsertionLoss(2)
        End Get
    End Property

    <GridBrowsable("De500", DisplayName:="De500", DisplayUnit:=eUnit.DecibelB, Precision:=0)>
    <GridEditable(False), NumericData(0)>
    Public ReadOnly Property GeneratedOctave3() As Double
        Get
            Return InsertionLoss(3)
        End Get
    End Property

    <GridBrowsable("De1k", DisplayName:="De1k", DisplayUnit:=eUnit.DecibelB, Precision:=0)>
    <GridEditable(False), NumericData(0)>
    Public ReadOnly Property GeneratedOctave4() As Double
        Get
            Return InsertionLoss(4)
        End Get
    End Property

    <GridBrowsable("De2k", DisplayName:="De2k", DisplayUnit:=eUnit.DecibelB, Precision:=0)>
    <GridEditable(False), NumericData(0)>
    Public ReadOnly Property GeneratedOctave5() As Double
        Get
            Return InsertionLoss(5)
        End Get
    End Property

    <GridBrowsable("De4k", DisplayName:="De4k", DisplayUnit:=eUnit.DecibelB, Precision:=0)>
    <GridEditable(False), NumericData(0)>
    Public ReadOnly Property GeneratedOctave6() As Double
        Get
            Return InsertionLoss(6)
        End Get
    End Property

    <GridBrowsable("De8k", DisplayName:="De8k", DisplayUnit:=eUnit.DecibelB, Precision:=0)>
    <GridEditable(False), NumericData(0)>
    Public ReadOnly Property GeneratedOctave7() As Double
        Get
            Return InsertionLoss(7)
        End Get
    End Property

    <GridEditable(False), NumericData(1)>
    Public Property Weight As Double
        Get
            Return _Weight
        End Get
        Set(ByVal value As Double)
            If Not _Weight.Equals(value) Then
                _Weight = value
                Me.IsDirty = True
            End If
        End Set
    End Property

    <GridBrowsable("Weight", DisplayName:="Weight", DisplayUnit:=eUnit.Weight, Precision:=1, Type:=GetType([String]))>
    Public ReadOnly Property WeightDisplay() As String
        Get
            Dim _SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Return New clsUnits(_SettingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)().SystemOfUnitsShortCut).DisplayValue(Me.Weight, clsUnits.eUnit.DoubleNumber, 1)
        End Get
    End Property

    ''' <summary>
    ''' The index n is ignored; every index reads and writes the single AirPressureDrop value.
    ''' </summary>
    <System.Runtime.CompilerServices.IndexerName("Dp")>
    Public Overrides Property Dp(ByVal n As Integer) As Double
        Get
            Return Me.AirPressureDrop
        End Get
        Set(ByVal Value As Double)
            Me.AirPressureDrop = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the insertion loss coefficient indexed by octave.
    ''' </summary>
    ''' <value>
    ''' The insertion loss coefficient.
    ''' </value>
    Public Property InsertionLoss As Double()
        Get
            Return Me._InsertionLoss
        End Get
        Set(ByVal Value As Double())
            ' Array Equals compares references. A different array with identical values therefore
            ' still marks the object dirty, while the same array instance changed in place does
            ' not.
            If _InsertionLoss Is Nothing OrElse Not _InsertionLoss.Equals(Value) Then
                _InsertionLoss = Value
                Me.IsDirty = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets the selection data.
    ''' </summary>
    ''' <value>
    ''' The selection data.
    ''' </value>
    Public Property SelectionData As SilencersSelectionData
        Get
            Return _SelectionData
        End Get
        Set(ByVal value As SilencersSelectionData)
            ' A Nothing current value is always replaced. Otherwise the new object is stored only
            ' when Equals reports a difference.
            If _SelectionData Is Nothing OrElse Not _SelectionData.Equals(value) Then
                _SelectionData = value
                Me.IsDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Has Attenuator been selected via the wizard?
    ''' </summary>
    Public Property IsByWizardSelected() As Boolean
    ''' <summary>
    ''' Gets if this is not a splitterOnly order
    ''' </summary>
    Public ReadOnly Property IsNotSplitterOnly As Boolean
        Get
            ' Needs _OrderCode to be set; the value is True for every order code that is not
            ' splitter-only.
            Return Me.SilencersOrdercode.IsSplitterOnly = False
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the sound power level spectrum Lw.
    ''' </summary>
    ''' <value>
    ''' Sound power level spectrum in dB
    ''' </value>
    Public Property Lw As Double()
        Get
            ' Shares the base _LWA array. Index 0 is not read by the spectrum outputs, and indices
            ' 1 to 8 hold the bands 63 Hz to 8 kHz. Every assignment marks the object dirty, with
            ' no equality check.
            Return _LWA
        End Get
        Set(ByVal Value As Double())
            _LWA = Value
            Me.IsDirty = True
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the ordercode of the product.
    ''' </summary>
    ''' <value>
    ''' The order code.
    ''' </value>
    Public Overrides Property OrderCode() As Tools.Interchange.OrderCode.IOrdercodeBase
        Get
            Return _OrderCode
        End Get
        Set(ByVal value As Tools.Interchange.OrderCode.IOrdercodeBase)
            ' The value is cast to SilencersOrderCode, so any other IOrdercodeBase type throws
            ' InvalidCastException. Selection data is created only once, from the series of the
            ' first code; later codes reuse it and only replace its OrderCode reference.
            If _OrderCode Is Nothing OrElse Not _OrderCode.Equals(value) Then
                _OrderCode = CType(value, SilencersOrderCode)
                If _SelectionData Is Nothing Then
                    _SelectionData = New SilencersSelectionData(New String() {_OrderCode.Serie})
                End If
                _SelectionData.OrderCode = _OrderCode
                Me.IsDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets the order code of the product.
    ''' </summary>
    ''' <value>
    ''' The order code.
    ''' </value>
    Public ReadOnly Property SilencersOrdercode() As SilencersOrderCode
        Get
            Return _OrderCode
        End Get
    End Property


    ''' <summary>
    ''' Gets or sets the sound power level Lw.
    ''' </summary>
    ''' <value>
    ''' Sound power level in dB.
    ''' </value>
    Public Property SoundPowerLevel() As Double
        Get
            Return _SoundPowerLevel
        End Get
        Set(ByVal Value As Double)
            If Not _SoundPowerLevel.Equals(Value) Then
                _SoundPowerLevel = Value
                Me.IsDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the volume flow.
    ''' </summary>
    ''' <value>
    ''' The volume flow.
    ''' </value>
    Public Overrides Property Volumeflow As MinMaxValue
        Get
            ' For a splitter-only code, each read writes 0 into the stored base value before
            ' returning it. Every consumer, including GetProductValues, therefore sees zero flow
            ' for such codes.
            If (_OrderCode.IsSplitterOnly) Then
                MyBase.Volumeflow.Value = 0
            End If
            Return MyBase.Volumeflow
        End Get
        Set(ByVal value As MinMaxValue)
            ' A Nothing base value is always replaced; otherwise the value is replaced only when
            ' MinMaxValue.Equals reports a difference.
            If MyBase.Volumeflow Is Nothing OrElse Not MyBase.Volumeflow.Equals(value) Then
                MyBase.Volumeflow = value
                Me.IsDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets the volume flow units.
    ''' </summary>
    ''' <value>
    ''' The volume flow units.
    ''' </value>
    Public Overrides ReadOnly Property VolumeFlowUnit As clsUnits.eUnit
        Get
            Return clsUnits.eUnit.AirVolumeFlow
        End Get
    End Property

#End Region

#Region " Public methods "

    ''' <summary>
    ''' Initializes a new instance of the <see cref="SilencersData"/> class.
    ''' </summary>
    Public Sub New()
        ' Leaves the order code, selection data and Lw array unset. OrderCode must be assigned
        ' before IsDirty, Volumeflow or the output methods are used.
        _previousCategory = Nothing
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="SilencersData"/> class.
    ''' </summary>
    ''' <param name="sOrdercode">The ordercode identifying the product.</param>
    Public Sub New(sOrdercode As String)
        _previousCategory = Nothing

        ' The wizard-tab flag is set only by this constructor.
        Me._IsWizardTabSelected = True
        _OrderCode = New SilencersOrderCode(sOrdercode)
        _SelectionData = New SilencersSelectionData(New String() {_OrderCode.Serie})
        _SelectionData.OrderCode = _OrderCode
        ' Starts the volume flow from the series defaults that UpdateData also uses for its range.
        _Volumeflow = SilencersDataProvider.DefaultAirVolumeFlowMinMaxValue(_OrderCode.Serie)
        ' An upper bound of 8 gives nine elements (indices 0..8), which matches the Lw(1)..Lw(8)
        ' reads in the output methods.
        _LWA = New Double(8) {}
    End Sub

    ''' <summary>
    ''' Writes the field directly rather than going through OrderCode. The selection data keeps its
    ''' earlier order code reference, and the dirty flag is not changed.
    ''' </summary>
    Public Overrides Sub CreateNewOrderCode(value As String, previousOrdercode As String, VolumeFlow As Double)
        _OrderCode = New SilencersOrderCode(value, previousOrdercode)
    End Sub

    ''' <summary>
    ''' This product group produces no options table; callers receive Nothing for every target.
    ''' </summary>
    Public Overrides Function CreateOptionsTable(Optional target As EOptionTableTarget = 1) As DataTable

        Return Nothing

    End Function

    ''' <summary>
    ''' Builds a detail report over this instance; GetLLPrintObject_inner hands the same report to
    ''' callers that work with Object.
    ''' </summary>
    Public Function GetLLPrintObject() As ProductDataDetailReportBase
        Return New SilencersDetailReport(Me)
    End Function

    Public Overrides Function GetLLPrintObject_inner() As Object
        Return GetLLPrintObject()
    End Function

#End Region

#Region "IProductData.GetProductValues"
    ''' <summary>
    ''' Gets the current product properties for exchange with other CYSADEX instances.
    ''' The properties are returned in a dictionary which links the property name to its value.
    ''' </summary>
    ''' <returns>Dictionary of product properties.</returns>
    Public Overrides Function GetProductValues() As System.Collections.Generic.Dictionary(Of String, System.Collections.Generic.KeyValuePair(Of Tools.Interchange.clsUnits.eUnit, Double))

        ' Keys are short interchange symbols, and each value pairs a unit with a raw number.
        Dim values As New Dictionary(Of String, System.Collections.Generic.KeyValuePair(Of Tools.Interchange.clsUnits.eUnit, Double))

        MyBase.AddValues(values, "V", clsUnits.eUnit.VolumeFlow, Me.Volumeflow.Value)
        ' "Not > 0" catches zero, negative and NaN flow. For example, a splitter-only code reads
        ' as 0 flow, so velocity, pressure drop and LWA are sent as NaN instead of leftover
        ' results.
        If Not Me.Volumeflow.Value > 0 Then
            MyBase.AddValues(values, "v(s)", clsUnits.eUnit.AirVelocity, Double.NaN)
            MyBase.AddValues(values, "DP", clsUnits.eUnit.PressureDrop, Double.NaN)
            MyBase.AddValues(values, "LWA", clsUnits.eUnit.DecibelA, Double.NaN)
        Else
            MyBase.AddValues(values, "v(s)", clsUnits.eUnit.AirVelocity, Me.AirVelocity)
            MyBase.AddValues(values, "DP", clsUnits.eUnit.PressureDrop, Me.AirPressureDrop)
            MyBase.AddValues(values, "LWA", clsUnits.eUnit.DecibelA, Me.SoundPowerLevel)
        End If

        ' Insertion loss is exported whatever the flow, always from indices 0..7.
        MyBase.AddValues(values, "De63", clsUnits.eUnit.DecibelBOctave, Me.InsertionLoss(0))
        MyBase.AddValues(values, "De125", clsUnits.eUnit.DecibelBOctave, Me.InsertionLoss(1))
        MyBase.AddValues(values, "De250", clsUnits.eUnit.DecibelBOctave, Me.InsertionLoss(2))
        MyBase.AddValues(values, "De500", clsUnits.eUnit.DecibelBOctave, Me.InsertionLoss(3))
        MyBase.AddValues(values, "De1k", clsUnits.eUnit.DecibelBOctave, Me.InsertionLoss(4))
        MyBase.AddValues(values, "De2k", clsUnits.eUnit.DecibelBOctave, Me.InsertionLoss(5))
        MyBase.AddValues(values, "De4k", clsUnits.eUnit.DecibelBOctave, Me.InsertionLoss(6))
        MyBase.AddValues(values, "De8k", clsUnits.eUnit.DecibelBOctave, Me.InsertionLoss(7))
        MyBase.AddValues(values, "Weight", clsUnits.eUnit.DoubleNumber, Me.Weight)

        ' The Lw spectrum is shifted by one: Lw63 comes from index 1 and Lw8k from index 8.
        MyBase.AddValues(values, "Lw63", clsUnits.eUnit.DecibelBOctave, Me.Lw(1))
        MyBase.AddValues(values, "Lw125", clsUnits.eUnit.DecibelBOctave, Me.Lw(2))
        MyBase.AddValues(values, "Lw250", clsUnits.eUnit.DecibelBOctave, Me.Lw(3))
        MyBase.AddValues(values, "Lw500", clsUnits.eUnit.DecibelBOctave, Me.Lw(4))
        MyBase.AddValues(values, "Lw1k", clsUnits.eUnit.DecibelBOctave, Me.Lw(5))
        MyBase.AddValues(values, "Lw2k", clsUnits.eUnit.DecibelBOctave, Me.Lw(6))
        MyBase.AddValues(values, "Lw4k", clsUnits.eUnit.DecibelBOctave, Me.Lw(7))
        MyBase.AddValues(values, "Lw8k", clsUnits.eUnit.DecibelBOctave, Me.Lw(8))


        Return values
    End Function

#End Region


    ''' <summary>
    ''' Builds a column-formatted text block; columnFormat pads the row labels and leadingSpace
    ''' indents every row.
    ''' </summary>
    Protected Overrides Function ProductDataText(ByVal columnFormat As String, ByVal leadingSpace As String) As String

        Dim s As String = String.Empty
        Dim Translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()


        'V-dot
        Dim unitService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        ' Uses the unsaved unit settings, so this text follows a unit choice the user has not yet
        ' saved. The grid display properties read the saved settings instead.
        Dim unitSystem As String = unitService.GetUnsavedSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData).SystemOfUnitsShortCut
        Dim u As clsUnits = New clsUnits(unitSystem)

        ' The flow, pressure, sound and spectrum rows appear only when the order code has a
        ' positive width. Otherwise at most the parts list is returned, and the result can be an
        ' empty string.
        If OrderCode.Width > 0 Then

            Dim calcUnits As clsUnits = u
            s &= leadingSpace
            s &= String.Format(columnFormat, $"{String.Format("{0,-3}", Translator.Translate("V"))} [{calcUnits.Unit(clsUnits.eUnit.AirVolumeFlow)}]")
            s &= calcUnits.DisplayValue(Me.Volumeflow.Value, clsUnits.eUnit.AirVolumeFlow) & vbNewLine
            s &= leadingSpace
            s &= String.Format(columnFormat, $"{String.Format("{0,-3}", Translator.Translate("Δpt"))} [{calcUnits.Unit(clsUnits.eUnit.PressureDrop)}]")
            ' When Cancel is set, pressure drop and LWA are formatted from NaN, while the volume
            ' flow row still shows the stored value.
            If (Me.Cancel) Then
                s &= calcUnits.DisplayValue(Double.NaN, clsUnits.eUnit.PressureDrop) & vbNewLine
            Else
                s &= calcUnits.DisplayValue(Me.AirPressureDrop, clsUnits.eUnit.PressureDrop) & vbNewLine
            End If
            s &= leadingSpace
            s &= String.Format(columnFormat, $"{String.Format("{0,-3}", Translator.Translate("LWA"))} [{calcUnits.Unit(clsUnits.eUnit.DecibelA)}]")
            If (Me.Cancel) Then
                s &= calcUnits.DisplayValue(Double.NaN, clsUnits.eUnit.DecibelA) & vbNewLine
            Else
                s &= calcUnits.DisplayValue(Me.SoundPowerLevel, clsUnits.eUnit.DecibelA) & vbNewLine
            End If
            s &= vbNewLine

            s &= leadingSpace
            ' The label column is 20 characters wide and each band 4 characters wide. The
            ' frequency, Lw and De rows use the same widths so their columns line up. Padding
            ' never shortens a longer value, so such a value pushes later columns right.
            s &= String.Format("{0,-20}", $"{String.Format("{0,-2}", Translator.Translate("f"))} [Hz]")
            s &= String.Format("{0,-4}{1,-4}{2,-4}{3,-4}{4,-4}{5,-4}{6,-4}{7,-4}",
                "63", "125", "250", "500", "1k", "2k", "4k", "8k")
            s &= vbNewLine

            s &= leadingSpace
            s &= String.Format("{0,-20}", $"{String.Format("{0,-2}", Translator.Translate("Lw"))} [{calcUnits.Unit(clsUnits.eUnit.DecibelBOctave)}]")
            ' Runs 1 to 8 to follow the shifted Lw layout; when Cancel is set, each band prints
            ' the translated "n.n" placeholder instead.
            For i = 1 To 8
                If (Me.Cancel) Then
                    s &= String.Format("{0,-4}", Translator.Translate("n.n"))
                Else
                    s &= String.Format("{0,-4}", calcUnits.DisplayValue(Me.Lw(i), clsUnits.eUnit.DecibelBOctave))
                End If
            Next
            s &= vbNewLine

            s &= leadingSpace
            s &= String.Format("{0,-20}", $"{String.Format("{0,-2}", Translator.Translate("De"))} [{calcUnits.Unit(clsUnits.eUnit.DecibelBOctave)}]")
            ' The insertion-loss row ignores Cancel and always prints indices 0..7.
            For y As Integer = 0 To 7
                s &= String.Format("{0,-4}", calcUnits.DisplayValue(Me.InsertionLoss(y), clsUnits.eUnit.DecibelBOctave))
            Next
            s &= vbNewLine

            s &= vbNewLine
        End If

        ' The parts list is added only for split codes of type SplitMountingCaseual, separated
        ' from the rest by two line breaks.
        If SilencersOrdercode.IsSplit AndAlso SilencersOrdercode.AttenuatorType = AttenuatorType.SplitMountingCaseual Then
            s &= String.Join(vbNewLine, SplittingText())
            s &= vbNewLine & vbNewLine
        End If

        Return s

    End Function

    ''' <summary>
    ''' Returns "count x description" lines for the parts of a split product, plus the mounting
    ''' material for SplitMountingCaseual. An empty array comes back when there is only one split
    ''' code and the type is not SplitMountingCaseual.
    ''' </summary>
    Friend Function SplittingText() As String()
        Dim textLines As List(Of String) = New List(Of String)()
        Dim Translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim s() As Ordercode = SilencersOrdercode.OrderCodesOfSplitProducts()
        If s.Length > 1 OrElse SilencersOrdercode.AttenuatorType = AttenuatorType.SplitMountingCaseual Then
            Dim OrderCodeDictionary As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
            For Each splitOrderCode As Ordercode In s
                ' For SplitMountingCaseual, the key is the code text before the first "/". The
                ' "-SlotWidth" and "-SplitterAmount" texts are removed, and " / height x length"
                ' is appended, with CInt rounding to the nearest integer. Each part's count grows
                ' by its SplitterAmount. Example: two parts giving the same key with amounts 3 and
                ' 2 produce "5 x key".
                If SilencersOrdercode.AttenuatorType = AttenuatorType.SplitMountingCaseual Then
                    Dim SilencerSplitOrderCode As SilencersOrderCode = CType(splitOrderCode, SilencersOrderCode)
                    Dim key As String = splitOrderCode.ToString
                    ' Every split code's text must contain "/": IndexOf then returns -1 and
                    ' Substring(0, -1) throws ArgumentOutOfRangeException.
                    key = key.Substring(0, key.IndexOf("/"c))
                    key = key.Replace($"-{SilencerSplitOrderCode.SlotWidth}", "")
                    key = key.Replace($"-{SilencerSplitOrderCode.SplitterAmount}", "")
                    key = key & String.Format(" / {0} x {1}", CInt(SilencerSplitOrderCode.Height), CInt(SilencerSplitOrderCode.Length))
                    If OrderCodeDictionary.ContainsKey(key) Then
                        OrderCodeDictionary(key) = OrderCodeDictionary(key) + Convert.ToInt32(SilencerSplitOrderCode.SplitterAmount)
                    Else
                        OrderCodeDictionary.Add(key, Convert.ToInt32(SilencerSplitOrderCode.SplitterAmount))
                    End If
                Else
                    ' Other types count identical order code strings: three equal codes become "3
                    ' x code".
                    If OrderCodeDictionary.ContainsKey(splitOrderCode.ToString) Then
                        OrderCodeDictionary(splitOrderCode.ToString) = OrderCodeDictionary(splitOrderCode.ToString) + 1
                    Else
                        OrderCodeDictionary.Add(splitOrderCode.ToString, 1)
                    End If
                End If
            Next
            textLines.Add($"{Translator.Translate("Parts").ToUpper(CultureInfo.CurrentCulture)}:")
            ' Keys and Values of one unchanged Dictionary enumerate in matching order, so element
            ' k of each belongs to the same entry.
            For k = 0 To OrderCodeDictionary.Count - 1
                textLines.Add(String.Format(CultureInfo.InvariantCulture, "{0} x {1}", OrderCodeDictionary.Values.ElementAtOrDefault(k), OrderCodeDictionary.Keys.ElementAtOrDefault(k)))
            Next
            Select Case SilencersOrdercode.AttenuatorType
                Case AttenuatorType.SplitMountingCaseual
                    ' The header appears whenever any accessory exists. Only the key E316DE2 and
                    ' keys starting with E320GX produce lines; all other accessories are left out.
                    If SilencersOrdercode.Accessories.Count > 0 Then
                        textLines.Add(String.Empty)
                        textLines.Add($"{Translator.Translate("mounting material").ToUpper(CultureInfo.CurrentCulture)}:")
                        For Each mounts As KeyValuePair(Of String, Integer) In SilencersOrdercode.Accessories
                            If mounts.Key = "E316DE2" Then
                                textLines.Add(mounts.Value & "x " & Translator.Translate("clamping sheets") & "(E316DE2)")
                            ElseIf mounts.Key.StartsWith("E320GX") Then
                                textLines.Add(mounts.Value & "x " & Translator.Translate("U caps") & "(" & mounts.Key & ")")
                            End If
                        Next
                    End If
            End Select

        End If
        Return textLines.ToArray()
    End Function

    ''' <summary>
    ''' Updates the product with the data provided by the Wizard.
    ''' </summary>
    Public Overrides Sub UpdateData()
        ' The min/max range and the default value come from the series of the current order code,
        ' which must be set.
        Dim MinMaxValue As MinMaxValue = SilencersDataProvider.DefaultAirVolumeFlowMinMaxValue(OrderCode.Serie)
        Dim air As CYSADEX.Productgroup.Silencers.Lib.AttenuatorCategory = Me.SilencersOrdercode.AttenuatorCategory

        ' The bounds are always replaced with the series range, even when the value is kept.
        Me.Volumeflow.MinValue = MinMaxValue.MinValue
        Me.Volumeflow.MaxValue = MinMaxValue.MaxValue

        ' The value is reset to the series default when it falls outside the new range, on the
        ' first call, or after a category change. Example: with a range of 100 to 1000, a value of
        ' 1500 is reset to the default, while 500 in an unchanged category is kept.
        If Me.Volumeflow.Value < MinMaxValue.MinValue OrElse MinMaxValue.MaxValue < Me.Volumeflow.Value OrElse Not _previousCategory.HasValue OrElse _previousCategory <> air Then
            Me.Volumeflow.Value = MinMaxValue.Value
        End If

        ' Recorded after the check so the next call compares against this call's category.
        _previousCategory = air

    End Sub

#Region "IErpExportable"

    Public Overrides ReadOnly Property IsExportableToErp As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The cost position name depends on the first two characters of the series, so a series
    ''' shorter than two characters throws. The MS/XS, MK/XK and SR branches also need at least
    ''' three characters.
    ''' </summary>
    Public Overrides ReadOnly Property ErpKostenpositionsName As String
        Get

            Dim searchValue As String = OrderCode.Serie.Substring(0, 2)

            Select Case searchValue
                Case "MS", "XS"
                    Return "KO" & OrderCode.Serie.Substring(0, 3) & "200"
                Case "MK", "XK"
                    Return "KO" & OrderCode.Serie.Substring(0, 3) & "200"
                Case "SM", "SX"
                    ' Example: for a series "SMX1", Substring(1, 2) gives "MX" and the result is
                    ' "KOMXA200".
                    Return "KO" & OrderCode.Serie.Substring(1, 2) & "A200"
                Case "RS", "RK"
                    Return "KOM" & OrderCode.Serie.Substring(1, 1) & "A200"
                Case "SR"
                    Return "KOM" & OrderCode.Serie.Substring(2, 1) & "A200"
                Case "CA", "CB", "SC"
                    Return "KOCA"
                Case "CS", "CF"
                    Return "KOCF"
                Case Else
                    Return "KONETTO"
            End Select


        End Get
    End Property

    Public Overrides Function ErpTechnicalData(positionName As String) As List(Of String)
        Dim result As New List(Of String)
        Dim txt As String

        ' A fixed unit system is used instead of the user's, so ERP lines always have the units
        ' given in ErpTechnicalHeader (m³/h, Pa, kg).
        Dim u As New Tools.Interchange.clsUnits("DE_m3ph")
        Dim v As String
        Dim vs As String
        Dim DP As String
        Dim lwa As String
        ' With no positive flow, the flow, velocity, pressure-drop and LWA fields are left blank,
        ' while weight and insertion loss are still written.
        If Me.Volumeflow.Value <= 0 Then
            v = String.Empty
            vs = String.Empty
            DP = String.Empty
            lwa = String.Empty
        Else
            v = u.DisplayValue(Me.Volumeflow.Value, clsUnits.eUnit.VolumeFlow)
            ' Air velocity is rounded to a whole number with the current culture rather than
            ' formatted through clsUnits.
            vs = Me.AirVelocity.ToString("0")
            DP = u.DisplayValue(Me.AirPressureDrop, clsUnits.eUnit.PressureDrop)
            lwa = u.DisplayValue(Me.SoundPowerLevel, clsUnits.eUnit.DecibelA)
        End If
        Dim de1 As String = u.DisplayValue(Me.InsertionLoss(0), clsUnits.eUnit.DecibelBOctave)
        Dim de2 As String = u.DisplayValue(Me.InsertionLoss(1), clsUnits.eUnit.DecibelBOctave)
        Dim de3 As String = u.DisplayValue(Me.InsertionLoss(2), clsUnits.eUnit.DecibelBOctave)
        Dim de4 As String = u.DisplayValue(Me.InsertionLoss(3), clsUnits.eUnit.DecibelBOctave)
        Dim de5 As String = u.DisplayValue(Me.InsertionLoss(4), clsUnits.eUnit.DecibelBOctave)
        Dim de6 As String = u.DisplayValue(Me.InsertionLoss(5), clsUnits.eUnit.DecibelBOctave)
        Dim de7 As String = u.DisplayValue(Me.InsertionLoss(6), clsUnits.eUnit.DecibelBOctave)
        Dim de8 As String = u.DisplayValue(Me.InsertionLoss(7), clsUnits.eUnit.DecibelBOctave)
        Dim gewicht As String = u.DisplayValue(Me.Weight, clsUnits.eUnit.Mass)


        ' Each field is fitted to a fixed width: 16 for the position, then 5, 7, 5, 4, 4 and a
        ' 2-character gap. Eight 3-wide insertion-loss fields follow, with numbers right-aligned.
        ' Together they form one line that sits under the German header.
        txt = positionName.Fit(16)
        txt &= gewicht.Fit(5, Drawing.StringAlignment.Far)
        txt &= v.Fit(7, Drawing.StringAlignment.Far)
        txt &= vs.Fit(5, Drawing.StringAlignment.Far)
        txt &= DP.Fit(4, Drawing.StringAlignment.Far)
        txt &= lwa.Fit(4, Drawing.StringAlignment.Far)
        txt &= "".Fit(2, Drawing.StringAlignment.Far)
        txt &= de1.Fit(3, Drawing.StringAlignment.Far)
        txt &= de2.Fit(3, Drawing.StringAlignment.Far)
        txt &= de3.Fit(3, Drawing.StringAlignment.Far)
        txt &= de4.Fit(3, Drawing.StringAlignment.Far)
        txt &= de5.Fit(3, Drawing.StringAlignment.Far)
        txt &= de6.Fit(3, Drawing.StringAlignment.Far)
        txt &= de7.Fit(3, Drawing.StringAlignment.Far)
        txt &= de8.Fit(3, Drawing.StringAlignment.Far)

        result.Add(txt)
        Return result
    End Function

    ''' <summary>
    ''' Three fixed German lines: the title, the column captions and a dashed rule, matching the
    ''' layout built by ErpTechnicalData.
    ''' </summary>
    Public Overrides ReadOnly Property ErpTechnicalHeader As List(Of String)
        Get
            Return New List(Of String) From {
                "Schalldämpfer:         technische Daten           Dämpfung(De)",
                "    Position       kg   m³/h  m/s  Pa  Lwa   63   250      2k    8kHz",
                "---------------------------------------------------------------------"
            }
        End Get
    End Property
#End Region

#Region "IProduct"
    Public Overrides Property Price As IPrice
        Get
            Return MyBase.Price
        End Get
        Set(value As IPrice)
            ' A price change is stored only when it differs from the current one, and unlike the
            ' technical setters it never marks the object dirty.
            If MyBase.Price Is Nothing OrElse Not MyBase.Price.Equals(value) Then
                MyBase.Price = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The action bar is shown only when the project service reports this Id as not being a sub
    ''' item. Assigned values are discarded.
    ''' </summary>
    Public Overrides Property CanShowActionBar As Boolean
        Get
            Return ServiceLocator.Current.GetInstance(Of IProjectService).IsSubItem(Id) = False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
#End Region

#Region "ITechnicalPropertyContainer"
    ''' <summary>
    ''' Builds the technical property list in a fixed order: volume flow first, then, for codes that
    ''' are not splitter-only, pressure drop, sound power level and the eight insertion-loss bands.
    ''' </summary>
    Public Overrides Function GetTechnicalProperties() As IList(Of ITechnicalProperty)

        Dim result As New List(Of ITechnicalProperty)

        ' The check uses the base field, but the value comes through the Volumeflow getter. For
        ' splitter-only codes that getter zeroes the value, so a 0 flow property is still added.
        If _Volumeflow IsNot Nothing AndAlso Not Double.IsNaN(_Volumeflow.Value) Then
            result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.Volumeflow, TechnicalPropertyTypeDiscriminator.None, "Volumeflow", Me.Volumeflow.Value, clsUnits.eUnit.VolumeFlow))
        End If


        If Me.IsNotSplitterOnly Then

            If Not Double.IsNaN(Me.AirPressureDrop) Then
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.PressureDrop, TechnicalPropertyTypeDiscriminator.None, "Pressure drop", Me.AirPressureDrop, clsUnits.eUnit.PressureDrop))
            End If

            If Not Double.IsNaN(Me.SoundPowerLevel) Then
                result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.SoundPowerLevel, TechnicalPropertyTypeDiscriminator.None, "Sound power level", Me.SoundPowerLevel, clsUnits.eUnit.DecibelA))
            End If

            If Not Me.InsertionLoss Is Nothing Then
                ' Insertion loss is all or nothing: one NaN band leaves out all eight properties.
                ' Each band's index 0..7 maps to 63 Hz through 8000 Hz.
                If Not Me.InsertionLoss.Any(Function(i) Double.IsNaN(i)) Then
                    result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.InsertionLoss_Octave63Hz, TechnicalPropertyTypeDiscriminator.InsertionLoss, "Insertion loss Octave 63 Hz", Me.InsertionLoss(0), clsUnits.eUnit.DecibelBOctave))
                    result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.InsertionLoss_Octave125Hz, TechnicalPropertyTypeDiscriminator.InsertionLoss, "Insertion loss Octave 125 Hz", Me.InsertionLoss(1), clsUnits.eUnit.DecibelBOctave))
                    result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.InsertionLoss_Octave250Hz, TechnicalPropertyTypeDiscriminator.InsertionLoss, "Insertion loss Octave 250 Hz", Me.InsertionLoss(2), clsUnits.eUnit.DecibelBOctave))
                    result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.InsertionLoss_Octave500Hz, TechnicalPropertyTypeDiscriminator.InsertionLoss, "Insertion loss Octave 500 Hz", Me.InsertionLoss(3), clsUnits.eUnit.DecibelBOctave))
                    result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.InsertionLoss_Octave1000Hz, TechnicalPropertyTypeDiscriminator.InsertionLoss, "Insertion loss Octave 1000 Hz", Me.InsertionLoss(4), clsUnits.eUnit.DecibelBOctave))
                    result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.InsertionLoss_Octave2000Hz, TechnicalPropertyTypeDiscriminator.InsertionLoss, "Insertion loss Octave 2000 Hz", Me.InsertionLoss(5), clsUnits.eUnit.DecibelBOctave))
                    result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.InsertionLoss_Octave4000Hz, TechnicalPropertyTypeDiscriminator.InsertionLoss, "Insertion loss Octave 4000 Hz", Me.InsertionLoss(6), clsUnits.eUnit.DecibelBOctave))
                    result.Add(MyBase.CreateTechnicalProperty(TechnicalPropertyType.InsertionLoss_Octave8000Hz, TechnicalPropertyTypeDiscriminator.InsertionLoss, "Insertion loss Octave 8000 Hz", Me.InsertionLoss(7), clsUnits.eUnit.DecibelBOctave))
                End If
            End If
        End If

        Return result
    End Function
#End Region

End Class
