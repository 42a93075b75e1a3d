' Wraps a core order code model so it can be used wherever the interchange order code interface is
' expected, reading most values straight from the wrapped order code and dimension, material and
' VDI sheet values from an optional VDI data object. When no VDI data is supplied, those
' properties fall back to NaN, an empty string or an empty dictionary instead of failing. Most
' setters and the legacy query and evaluate members throw OrderCodeAdapterNotSupportedException,
' whose message names the member and, for setters, points callers to SetValue on the order code
' option. The two exception classes at the end build those messages.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.PM
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange.OrderCode
Imports Tools.Interchange
Imports CommonServiceLocator
Imports CYSADEX.Data.Models
Imports CYSADEX.Data
Imports CYSADEX.Core

Namespace OrderCode

    ''' <summary>
    ''' Only the wrapped order code is a data member; the VDI data is excluded, so an instance
    ''' rebuilt from serialized data has no VDI data and its VDI-backed properties return their
    ''' fallback values.
    ''' </summary>
    <DataContract>
    Public Class OrdercodeAdapter
        Implements Tools.Interchange.OrderCode.IOrdercodeBase

        'Datamember podpora pre replikaciu
        <DataMember>
        Private _ordercode As CYSADEX.Core.Model.IOC.IOrderCode

        ''' <summary>
        ''' Optional and may stay Nothing for the whole life of the adapter; every property that
        ''' reads it checks for Nothing first.
        ''' </summary>
        <IgnoreDataMember>
        Private _vdiData As CYSADEX.Core.IVDIData

        ''' <summary>
        ''' Adapter without VDI data: the dimension, material, accessory and VDI sheet properties
        ''' return their fallback values.
        ''' </summary>
        Sub New(ordercode As CYSADEX.Core.Model.IOC.IOrderCode)
            _ordercode = ordercode
        End Sub

        Sub New(ordercode As CYSADEX.Core.Model.IOC.IOrderCode, vdiData As CYSADEX.Core.IVDIData)
            Me.New(ordercode)
            _vdiData = vdiData
        End Sub

        ''' <summary>
        ''' Gives the same wrapped instance that GetOrdercode returns.
        ''' </summary>
        Public ReadOnly Property NewOrdercode As CYSADEX.Core.Model.IOC.IOrderCode
            Get
                Return _ordercode
            End Get
        End Property

        Public Property Accessories As System.Collections.Generic.Dictionary(Of String, Integer) Implements IOrdercodeBase.Accessories
            Get
                ' A fresh empty dictionary on each call when there is no VDI data, so changes the
                ' caller makes to it are not kept anywhere.
                If _vdiData Is Nothing Then Return New Dictionary(Of String, Integer)
                Return _vdiData.Accessories
            End Get
            Set(value As Dictionary(Of String, Integer))
                Throw New OrderCodeAdapterNotSupportedException("set_Accessories")
            End Set
        End Property

        Public Function CalculateRangeAndQuerySubItems(Range As String, Optional Digits As Integer = 0) As String Implements IOrdercodeBase.CalculateRangeAndQuerySubItems
            Throw New OrderCodeAdapterNotSupportedException("CalculateRangeAndQuerySubItems")
        End Function

        Public Function CreateNewOrderCode(PreviousOrdercode As String, VolumeFlow As Double) As IOrdercodeBase Implements IOrdercodeBase.CreateNewOrderCode
            ' The result wraps whatever Clone returns and is built without VDI data, so its
            ' dimension and VDI sheet properties return fallback values.
            Return New OrdercodeAdapter(DirectCast(_ordercode.Clone, CYSADEX.Core.Model.IOC.IOrderCode))
        End Function


        ''' <summary>
        ''' Builds a four-column table with one row per visible or preset option across all parts,
        ''' followed by one row per additional info; the OrderCodePart column is always 0.
        ''' </summary>
        Public Function CreateOptionsTable(Optional isShortVersion As Boolean = False, Optional isForReport As Boolean = False) As DataTable Implements IOrdercodeBase.CreateOptionsTable
            Dim formatter As New FormulaToPlainTextFormatter()

            Dim oTable As New DataTable("OCOptionsTable")
            With oTable.Columns
                .Add("Titel", System.Type.GetType("System.String"))
                .Add("Part", System.Type.GetType("System.String"))
                .Add("Text", System.Type.GetType("System.String"))
                .Add("OrderCodePart", System.Type.GetType("System.Int32"))

            End With

            ' Resolved once per call through the service locator; every option title and signature
            ' text in the table goes through it.
            Dim _translatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()

            For Each _part In _ordercode.GetParts
                For Each _option In _part.GetOptions
                    ' Options in any other access state are left out of the table.
                    If _option.AccessState = AccessState.Visible Or _option.AccessState = AccessState.Preset Then
                        If _option.CurrentSignature IsNot Nothing Then
                            ' With a current signature the row holds the translated option title
                            ' passed through the plain-text formatter, then the translated
                            ' signature presentation and title.
                            oTable.Rows.Add(formatter.format(_translatingService.Translate(_option.Title)), _translatingService.Translate(_option.CurrentSignature.Presentation), _translatingService.Translate(_option.CurrentSignature.Title), 0)
                        Else
                            ' Without a signature the title is translated but not formatted, and
                            ' the Part and Text columns hold empty strings.
                            oTable.Rows.Add(_translatingService.Translate(_option.Title), "", "", 0)
                        End If
                    End If
                Next
            Next

            'add addition infos
            For Each _additionalInfo In _ordercode.GetAdditionalInfos
                ' Additional infos go in untranslated: title under Titel, value under Part, unit
                ' under Text.
                oTable.Rows.Add(_additionalInfo.Title, _additionalInfo.Value, _additionalInfo.Unit, 0)
            Next

            Return oTable
        End Function

        Public Overridable ReadOnly Property Depth As Double Implements IOrdercodeBase.Depth
            Get
                ' NaN, not 0, marks a missing depth; Height, Length and Diameter use the same
                ' convention.
                If _vdiData Is Nothing Then Return Double.NaN
                Return _vdiData.Depth
            End Get
        End Property

        Public ReadOnly Property DisplaySerie As String Implements IOrdercodeBase.DisplaySerie
            Get
                Return _ordercode.SerieAlias
            End Get
        End Property

        Public ReadOnly Property EvaluateOrdercode(sRestrictions As String, sParts As String) As Boolean Implements IOrdercodeBase.EvaluateOrdercode
            Get
                ' All three EvaluateOrdercode overloads throw, each naming its variant in the
                ' message.
                Throw New OrderCodeAdapterNotSupportedException("EvaluateOrdercode Variant 1")
            End Get
        End Property

        Public ReadOnly Property EvaluateOrdercode(Expression As String, oPart As eOrderCodePart, Optional oPart2 As eOrderCodePart = eOrderCodePart.UnKnown) As Boolean Implements IOrdercodeBase.EvaluateOrdercode
            Get
                Throw New OrderCodeAdapterNotSupportedException("EvaluateOrdercode Variant 2")
            End Get
        End Property

        Public ReadOnly Property EvaluateOrdercode(oRestrictions() As String, oParts() As eOrderCodePart) As Boolean Implements IOrdercodeBase.EvaluateOrdercode
            Get
                Throw New OrderCodeAdapterNotSupportedException("EvaluateOrdercode Variant 3")
            End Get
        End Property

        Public ReadOnly Property ExtendedInfos As Dictionary(Of String, String) Implements IOrdercodeBase.ExtendedInfos
            Get
                Return Nothing
            End Get
        End Property

        Public Function GetOptionsText(ocOptions() As OrdercodeOptionsLegacy, nOptions As Integer, nOrderCodePart As eOrderCodePart) As String() Implements IOrdercodeBase.GetOptionsText
            Return Nothing
        End Function

        Public Property Height As Double Implements IOrdercodeBase.Height
            Get
                If _vdiData Is Nothing Then Return Double.NaN
                Return _vdiData.Height
            End Get
            Set(value As Double)
                ' Dimension changes go through SetValue on the order code option, so this setter
                ' only throws.
                Throw New OrderCodeAdapterNotSupportedException("The height can not be set explicitly. Use SetValue on IOrderCodeOption instead.")
            End Set
        End Property

        Public ReadOnly Property Length As Double Implements IOrdercodeBase.Length
            Get
                If _vdiData Is Nothing Then Return Double.NaN
                Return _vdiData.Length
            End Get
        End Property

        Public ReadOnly Property Material As String Implements IOrdercodeBase.Material
            Get
                If _vdiData Is Nothing Then Return String.Empty
                Return _vdiData.Material
            End Get
        End Property

        Public ReadOnly Property Pockets As Integer Implements IOrdercodeBase.Pockets
            Get
                ' Fixed at 1 whatever the wrapped order code holds.
                Return 1
            End Get
        End Property

        Public Property Diameter As Double Implements IOrdercodeBase.Diameter
            Get
                If _vdiData Is Nothing Then Return Double.NaN
                Return _vdiData.Diameter
            End Get
            Set(value As Double)
                Throw New OrderCodeAdapterNotSupportedException("set_Diameter", "Use SetValue on IOrderCodeOption instead.")
            End Set
        End Property

        Public Property Part(n As eOrderCodePart) As String Implements IOrdercodeBase.Part
            Get
                Dim presentation = String.Empty
                ' Indexes the list returned by GetParts with the enum's numeric value; with three
                ' parts, a value of 2 returns the third part's presentation and a value of 3 or
                ' more throws.
                If _ordercode.GetParts.Count > n Then
                    presentation = _ordercode.GetParts()(n).CurrentPresentation
                Else
                    Throw New OrderCodeAdapterNotSupportedException("get_Part", "Not Supported for this ordercode.")
                End If
                Return presentation
            End Get
            Set(value As String)
                Throw New OrderCodeAdapterNotSupportedException("set_Part", "Use SetValue on IOrderCodeOption instead.")
            End Set
        End Property

        Public ReadOnly Property PlugInName As String Implements IOrdercodeBase.PlugInName
            Get
                Return _ordercode.PlugInName
            End Get
        End Property

        Public ReadOnly Property PrettyString As String Implements IOrdercodeBase.PrettyString
            Get
                Return _ordercode.CurrentPresentation
            End Get
        End Property

        Public ReadOnly Property PreviousOrdercode As String Implements IOrdercodeBase.PreviousOrdercode
            Get
                Return Nothing
            End Get
        End Property

        Public Function ProductGroupChanged(ProductID As Integer) As Boolean Implements IOrdercodeBase.ProductGroupChanged
            ' True for any product id.
            Return True
        End Function

        Public ReadOnly Property ProductGroupName As String Implements IOrdercodeBase.ProductGroupName
            Get
                Return _ordercode.ProductType
            End Get
        End Property

        Public ReadOnly Property ProductType As eProductGroupType Implements IOrdercodeBase.ProductType
            Get
                Dim typeEnum As eProductGroupType
                ' When the ProductType string names no member of eProductGroupType, typeEnum stays
                ' at that enum's zero value and is returned as is.
                System.Enum.TryParse(_ordercode.ProductType, typeEnum)
                Return typeEnum
            End Get
        End Property

        Public ReadOnly Property Query(sOption As String, Optional oPart As eOrderCodePart = eOrderCodePart.Options) As Boolean Implements IOrdercodeBase.Query
            Get
                ' do not support this method
                Throw New OrderCodeAdapterNotSupportedException("Query", "Use GetValue instead")
            End Get
        End Property

        Public ReadOnly Property Serie As String Implements IOrdercodeBase.Serie
            Get
                Return _ordercode.Serie
            End Get
        End Property

        ''' <summary>
        ''' Returns the current presentation with runs of slashes collapsed and trailing slashes
        ''' removed; the formatted overload below returns it unchanged.
        ''' </summary>
        Public Overloads Overrides Function ToString() As String Implements IOrdercodeBase.ToString
            Dim outputstring = _ordercode.CurrentPresentation
            ' Repeated until no double slash is left, since one Replace pass turns three slashes
            ' into two; for example A//B/// becomes A/B// and then A/B/.
            While outputstring.Contains("//")
                outputstring = outputstring.Replace("//", "/") 'clean up OrdercodeDefintionfault
            End While
            ' Strips every trailing slash, so A/B/ ends as A/B.
            Return outputstring.TrimEnd("/"c)
        End Function

        Public Overloads Function ToString(FormatOption As eFormatOptions, Optional bWithOutStandardOptions As Boolean = False, Optional ProductType As eProductGroupType = eProductGroupType.Undefined) As String Implements IOrdercodeBase.ToString
            ' Returns the raw current presentation whatever format options are given, so unlike
            ' ToString() it keeps double and trailing slashes.
            Return _ordercode.CurrentPresentation
        End Function

        Public Function ToStringUnmodified() As String Implements IOrdercodeBase.ToStringUnmodified
            Return _ordercode.CurrentPresentationUnmodified
        End Function

        ''' <summary>
        ''' Returns False and leaves both dictionaries untouched when the wrapped order code has no
        ''' split info or it reports no infos; otherwise refills both and returns True.
        ''' </summary>
        Public Function TryGetSplitOrdercodes(ByRef DistinctOrderCodes As Dictionary(Of IOrdercodeBase, Integer), Optional ByRef Accessories As Dictionary(Of String, Integer) = Nothing) As Boolean Implements IOrdercodeBase.TryGetSplitOrdercodes
            If _ordercode.SplitInfo Is Nothing OrElse _ordercode.SplitInfo.HasInfos = False Then
                Return False
            End If

            ' DistinctOrderCodes must already be a dictionary; it is cleared rather than replaced,
            ' so the caller's own instance receives the results.
            DistinctOrderCodes.Clear()
            ' Accessories is optional and ByRef: Nothing gets a new dictionary handed back to the
            ' caller, while an existing one is cleared and reused.
            If Accessories Is Nothing Then
                Accessories = New Dictionary(Of String, Integer)
            Else
                Accessories.Clear()
            End If

            For Each ordercodes In _ordercode.SplitInfo.Ordercodes
                ' Each split entry gets its own new adapter without VDI data.
                Dim oc As New OrdercodeAdapter(ordercodes.Ordercode)
                ' Quantities are summed when the dictionary already holds a key equal to the new
                ' adapter under its comparer.
                If DistinctOrderCodes.ContainsKey(oc) Then
                    DistinctOrderCodes(oc) += ordercodes.Quantity
                Else
                    DistinctOrderCodes.Add(oc, ordercodes.Quantity)
                End If
            Next

            For Each accessory In _ordercode.SplitInfo.Accessories
                ' Accessories with the same name are merged: entries X with 2 and X with 3 give X
                ' mapped to 5.
                If Accessories.ContainsKey(accessory.Accessory) Then
                    Accessories(accessory.Accessory) += accessory.Quantity
                Else
                    Accessories.Add(accessory.Accessory, accessory.Quantity)
                End If
            Next
            Return True
        End Function

        Public ReadOnly Property VDI110_Farbe2 As String Implements IOrdercodeBase.VDI110_Farbe2
            Get
                If _vdiData Is Nothing Then Return String.Empty
                Return _vdiData.Blatt110_Farbe2
            End Get
        End Property

        Public ReadOnly Property VDI110_Farbe3 As String Implements IOrdercodeBase.VDI110_Farbe3
            Get
                If _vdiData Is Nothing Then Return String.Empty
                Return _vdiData.Blatt110_Farbe3
            End Get
        End Property

        Public ReadOnly Property VDI110_FullFilename As String Implements IOrdercodeBase.VDI110_FullFilename
            Get
                ' Uses the VDI data's file name, placed under Data\VDI below the startup path; all
                ' backslashes are then swapped for the platform separator, so on a platform using
                ' / it reads like startup/Data/VDI/name. Without VDI data the result is an empty
                ' string.
                Return (If(_vdiData IsNot Nothing, CommonServiceLocator.ServiceLocator.Current.GetInstance(Of IEnvironmentService).ApplicationStartupPath.FullName & "\Data\VDI\" & _vdiData.VDI110Filename, String.Empty)).Replace("\", System.IO.Path.DirectorySeparatorChar)
            End Get
        End Property

        Public Overridable ReadOnly Property VDI110_Filename As String Implements IOrdercodeBase.VDI110_Filename
            Get
                ' Comes from the wrapped order code, so it stays available without VDI data,
                ' unlike VDI110_FullFilename.
                Return _ordercode.VDI110Filename
            End Get
        End Property

        Public ReadOnly Property VDI800 As String Implements IOrdercodeBase.VDI800
            Get
                If _vdiData Is Nothing Then Return String.Empty
                Return _vdiData.Blatt800
            End Get
        End Property

        Public Sub VDI970_01(sFields970() As String) Implements IOrdercodeBase.VDI970_01
            Throw New NotImplementedException("OrdercodeAdapter.VDI970_01 must be configured in any way.")
        End Sub

        Public Sub SaveState() Implements Interchange.OrderCode.IOrdercodeBase.SaveState

        End Sub

        Public Sub RestoreState() Implements Interchange.OrderCode.IOrdercodeBase.RestoreState

        End Sub

        Public Property Width As Double Implements IOrdercodeBase.Width
            Get
                ' Read from the wrapped order code's Width value rather than the VDI data, so it
                ' needs no VDI data.
                Return _ordercode.GetValue("Width")
            End Get
            Set(value As Double)
                'no need for this functionality in this form
                Throw New OrderCodeAdapterNotSupportedException("The width can not be set explicitly. Use SetValue on IOrderCodeOption instead.")
            End Set
        End Property

        Public ReadOnly Property IsNewOrderCode As Boolean Implements IOrdercodeBase.IsNewOrderCode
            Get
                Return True
            End Get
        End Property

        Public Function GetPriceMappingData() As Dictionary(Of String, String) Implements IOrdercodeBase.GetPriceMappingData
            Dim mapping As Dictionary(Of String, String) = Nothing
            Try
                ' Any exception from the locator or the service is caught, and Nothing is returned
                ' in that case.
                mapping = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Service.IOCService).GetPriceMapping(_ordercode)
            Catch ex As Exception
            End Try

            Return mapping
        End Function

        Public Function GetOrdercode() As IOrderCode
            Return _ordercode
        End Function

        Public Property Size As String Implements IOrdercodeBase.Size
            Get
                ' Size is the presentation of option 01 in part 02 of the wrapped order code.
                Return _ordercode.GetPart("02").GetOption("01").CurrentPresentation
            End Get
            Set(value As String)
                Throw New OrderCodeAdapterNotSupportedException("set_Size", "Use SetValue on IOrderCodeOption instead.")
                'no need for this functionality in this form
            End Set
        End Property

        ''' <summary>
        ''' Unlike most setters here, ParentOrdercode and ParentSeries write through to the wrapped
        ''' order code.
        ''' </summary>
        Public Property ParentOrdercode As String Implements IOrdercodeBase.ParentOrdercode
            Get
                Return _ordercode.ParentOrdercode
            End Get
            Set(value As String)
                _ordercode.ParentOrdercode = value
            End Set
        End Property

        Public Property ParentSeries As String Implements IOrdercodeBase.ParentSeries
            Get
                Return _ordercode.ParentSeries
            End Get
            Set(value As String)
                _ordercode.ParentSeries = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Base for adapter errors; it carries only a message.
    ''' </summary>
    Public Class OrderCodeAdapterException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class OrderCodeAdapterNotSupportedException
        Inherits OrderCodeAdapterException

        Public Sub New(ByVal functionName As String)
            ' The message names the member that was called.
            MyBase.New(String.Format("OrderCodeAdapterException : '{0}' is not supported by the OrderCodeAdapter.", functionName))
        End Sub

        Public Sub New(ByVal functionName As String, ByVal hint As String)
            ' The hint follows the standard text after a blank line made of two line feeds.
            MyBase.New(String.Format("OrderCodeAdapterException : '{0}' is not supported by the OrderCodeAdapter." & vbLf & vbLf & "{1}", functionName, hint))
        End Sub
    End Class
End Namespace
