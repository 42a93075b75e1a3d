Imports SkiaSharp
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Extensions.VBLang
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media

Namespace Services

    ''' <summary>
    ''' Base for product data built around one order code. Only _orderCode is a data member, so
    ''' serialization carries nothing else from this level.
    ''' </summary>
    <Serializable>
    <DataContract>
    Public Class AbstractProductData
        Inherits EmptyProductData
        Implements CYSADEX.Core.Model.Media.IMediaSearch

        Const sizePartKey As String = "02"
        Const sizeOptionKey As String = "01"
        ''' <summary>
        ''' Shared by all instances and holds the media of one series only, keyed by the series
        ''' string. A request for another series replaces it.
        ''' </summary>
        Private Shared _Media As Tuple(Of String, MediaCollection) = New Tuple(Of String, MediaCollection)(String.Empty, New MediaCollection())

        ''' <summary>
        ''' _orderCode speciefied for serialization
        ''' other <see cref="CYSADEX.Core.Model.IOC.IOrderCode">IOrderCodes</see> are inheriting this type and cause serialization errors
        ''' </summary>
        ''' <remarks></remarks>
        <DataMember>
        Private WithEvents _orderCode As CYSADEX.Core.Model.IOC.IOrderCode

        Sub New(plugInName As String)
            MyBase.new(plugInName)
            ' InitData is overridable and runs inside the constructor, so an override runs before
            ' the subclass constructor body has set its fields.
            InitData()
        End Sub

        ''' <summary>
        ''' A Nothing code leaves OrderCode unset. GetMedia, CreateOptionsTable and GetProductHeader
        ''' then throw, while OrderCodePresentation returns "".
        ''' </summary>
        Sub New(orderCode As CYSADEX.Core.Model.Positions.ICode, plugInName As String)
            MyBase.new(plugInName)
            InitData()
            If orderCode IsNot Nothing Then
                Me.OrderCode = orderCode.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()
            End If
        End Sub

        ''' <summary>
        ''' Default property, so an instance can be indexed with a pressure drop to get display
        ''' text. NaN gives the translated "not available" text.
        ''' </summary>
        Default Public Overridable ReadOnly Property AirPressureDropDisplay(dp As Double) As String
            Get
                Dim trans = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
                If Double.IsNaN(dp) Then
                    Return trans.Translate("notAvailableShort")
                End If
                Dim val As Double = Math.Round(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ISystemOfUnitsConversionService)().ConvertFromSItoUI(dp, Tools.Interchange.clsUnits.eUnit.mmAQ), 0)
                ' Math.Round rounds halves to even, so 4.5 becomes 4 and shows "<5", while 4.6
                ' becomes 5 and shows "5". Only positive infinity is greater than Double.MaxValue,
                ' so ">100" appears only for that. IIf evaluates both branches.
                Return IIf(val >= 5, CStr(IIf(val > Double.MaxValue, ">100", val)), "<5")
            End Get
        End Property

        Public Overridable ReadOnly Property SoundPowerLevelDisplay(LWA As Double) As String
            Get
                Dim trans = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
                If Double.IsNaN(LWA) Then
                    Return trans.Translate("notAvailableShort")
                End If
                Dim val As Double = Math.Round(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ISystemOfUnitsConversionService)().ConvertFromSItoUI(LWA, Tools.Interchange.clsUnits.eUnit.NoiseForSPL), 0)
                ' Same rounding as above, so 14.5 shows "<15" and 15.4 shows "15".
                Return IIf(val >= 15, val, "<15")
            End Get
        End Property

        Public Property OrderCode As IOrderCode
            Get
                Return Me._orderCode
            End Get
            Set(value As IOrderCode)
                Me._orderCode = value
            End Set
        End Property

        Public Overrides ReadOnly Property Code As CYSADEX.Core.Model.Positions.ICode
            Get
                ' A new wrapper is created on each get, even when _orderCode is Nothing.
                Return New OrderCodeWrapper(_orderCode)
            End Get
        End Property

        Public Overrides ReadOnly Property OrderCodePresentation() As String
            Get
                If _orderCode Is Nothing Then Return ""
                Return _orderCode.CurrentPresentation
            End Get
        End Property

        Protected Overridable Sub InitData()
            Me.IsDirty = False
            Me.Quantity = 1
        End Sub

        Public Overridable Function GetMedia() As MediaCollection Implements IMediaSearch.GetMedia

            ' Reloads only when the series differs from the cached key, so alternating between two
            ' series reads the repository on every call. OrderCode must be set here, or this line
            ' throws.
            If Not AbstractProductData._Media.Item1.Equals(Me.OrderCode.Serie) Then
                Dim reposo = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.IMediumRepository)()
                AbstractProductData._Media = New Tuple(Of String, MediaCollection)(Me.OrderCode.Serie,
                            CYSADEX.Core.Model.Media.MediaCollection.Parse(reposo.GetBySeries(Me.OrderCode.Serie)))
            End If

            ' The flags are written onto the shared cached objects, so the last caller's
            ' IsPhotoKeyValid decides what every holder of this collection sees.
            For Each m In AbstractProductData._Media.Item2
                m.IsValid = Me.IsPhotoKeyValid(m.PhotoKey, m.Type)
            Next

            Return AbstractProductData._Media.Item2
        End Function

        Public Overridable Function IsPhotoKeyValid(ByVal photoKey As String, ByVal phototype As Model.Media.MediaType) As Boolean
            ' In this base every medium is flagged invalid unless a subclass overrides this.
            Return False
        End Function

        Public Overrides Function CreateOptionsTable() As DataTable
            Return Me.CreateOptionsTable(sizePartKey, sizeOptionKey)
        End Function

        Public Overridable Overloads Function CreateOptionsTable(ByVal sizePartKey As String, ByVal sizeOptionKey As String) As DataTable
            Dim trans = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
            Dim result As DataTable = CreateEmptyOptionsTable()

            For Each part As IOrderCodePart In Me.OrderCode.GetParts()
                ' A hidden part drops all of its options.
                If part.AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Hidden Then Continue For

                For Each option1 As IOrderCodeOption In part.GetOptions()
                    ' Options without a signature, with a hidden signature or with an empty
                    ' presentation are left out.
                    If option1.CurrentSignature Is Nothing OrElse option1.CurrentSignature.State = CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden OrElse
                        String.IsNullOrEmpty(option1.CurrentSignature.Presentation) Then Continue For

                    Dim title As String = trans.Translate(option1.Title)
                    Dim value As String = trans.Translate(option1.CurrentSignature.Presentation)
                    Dim detail As String = trans.Translate(option1.CurrentSignature.Title)

                    ' The parameters hide the class constants. The parameterless overload passes
                    ' "02" and "01".
                    If part.Key = sizePartKey AndAlso option1.Key = sizeOptionKey Then
                        Me.SplitSizeOption(trans, result, part, title, value)
                    Else
                        ' A detail equal to the value is blanked so the same text is not shown
                        ' twice.
                        If detail = value Then detail = String.Empty ' remove duplicated values detail could be same value 
                        ' Argument order must match the columns from CreateEmptyOptionsTable:
                        ' Titel, Part, Text, OrderCodePart.
                        result.Rows.Add(title, value, detail, 0)
                    End If

                Next
            Next

            Return result
        End Function

        Protected Overridable Sub SplitSizeOption(ByVal service As CYSADEX.Core.ITranslatingService, ByVal optionsTable As DataTable, ByVal part As IOrderCodePart, ByVal title As String, ByVal value As String)
            Dim dims As String() = {service.Translate("Width"), service.Translate("Height"), service.Translate("Depth")}
            ' For example, "600x400x300" gives three rows: width, height and depth. More than
            ' three parts would index past dims and throw. Only a lowercase x splits, so "600X400"
            ' stays one row labelled Width.
            Dim values As String() = value.Split("x"c)

            For i As Integer = 0 To values.Count - 1
                optionsTable.Rows.Add(title, values(i), dims(i), 0)
            Next
        End Sub

        Protected Overridable Shadows Function CreateEmptyOptionsTable() As DataTable
            Dim result As New DataTable("OCOptionsTable")

            With result.Columns
                ' Column order matters, because rows are added positionally in CreateOptionsTable
                ' and SplitSizeOption.
                .Add("Titel", Type.GetType("System.String"))
                .Add("Part", Type.GetType("System.String"))
                .Add("Text", Type.GetType("System.String"))
                .Add("OrderCodePart", Type.GetType("System.Int32"))
            End With

            Return result
        End Function

        Public Overridable Sub FillDataTable(result As DataTable)

        End Sub

        Public Overridable Sub FillResultTable(result As DataTable)

        End Sub

        ''' <summary>
        ''' Adds  a standard Data Row to the Data Table
        ''' </summary>
        ''' <param name="result">The Data Table to be filled</param>
        ''' <param name="title">The title for this row</param>
        ''' <param name="value1">The first value</param>
        ''' <param name="value2">OPTIONAL The second value</param>
        ''' <remarks>Use this function to fill a DataTable</remarks>

        Protected Overridable Sub AddDataTableRow(ByVal result As DataTable, ByVal title As String, ByVal value1 As String, Optional ByVal value2 As String = "", Optional ByVal delimiter As String = ":")
            Dim row As DataRow

            row = result.NewRow()
            ' The table must already have Parameter, Value1 and Value2 columns. The delimiter is
            ' appended after translation, so it is never translated.
            row.Item("Parameter") = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)().Translate(title) + delimiter
            row.Item("Value1") = value1
            row.Item("Value2") = value2

            result.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Adds  a standard Data Row to the Data Table
        ''' </summary>
        ''' <param name="result">The Data Table to be filled</param>
        ''' <param name="title">The title for this row</param>
        ''' <param name="value1">The first value</param>
        ''' <param name="value2">The second value</param>
        ''' <param name="value3">The third value</param>
        ''' <remarks>Use this function to fill a DataTable</remarks>

        Protected Overridable Sub AddDataTableRow3Values(ByVal result As DataTable, ByVal title As String, ByVal value1 As String, ByVal value2 As String, ByVal value3 As String, Optional ByVal delimiter As String = ":")
            Dim row As DataRow

            row = result.NewRow()
            ' Needs a Value3 column in addition to those of AddDataTableRow.
            row.Item("Parameter") = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)().Translate(title) + delimiter
            row.Item("Value1") = value1
            row.Item("Value2") = value2
            row.Item("Value3") = value3

            result.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Adds  a standard Data Row to the Data Table
        ''' </summary>
        ''' <param name="result">The Data Table to be filled</param>
        ''' <param name="title">The title for this row</param>
        ''' <param name="value1">The first value</param>
        ''' <param name="value2">The second value</param>
        ''' <param name="value3">The third value</param>
        ''' <param name="value4">The forth value</param>
        ''' <param name="value5">The fifth value</param>
        ''' <param name="value6">The sixth value</param>
        ''' <param name="value7">The seventh value</param>
        ''' <param name="value8">The eight value</param>
        ''' <remarks>Use this function to fill a DataTable</remarks>

        Protected Overridable Sub AddDataTableRow9Values(ByVal result As DataTable, ByVal title As String, ByVal value1 As String, ByVal value2 As String, ByVal value3 As String, ByVal value4 As String, ByVal value5 As String, ByVal value6 As String, ByVal value7 As String, ByVal value8 As String, ByVal LWA As String, Optional ByVal delimiter As String = ":")
            Dim row As DataRow

            row = result.NewRow()
            ' Needs one column per octave band plus Descr and LWA. The values are written as
            ' passed, without formatting.
            row.Item("Descr") = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)().Translate(title) + delimiter
            row.Item("63") = value1
            row.Item("125") = value2
            row.Item("250") = value3
            row.Item("500") = value4
            row.Item("1k") = value5
            row.Item("2k") = value6
            row.Item("4k") = value7
            row.Item("8k") = value8
            row.Item("LWA") = LWA

            result.Rows.Add(row)
        End Sub


        ''' <summary>
        ''' Adds  a standard Data Row to the Data Table
        ''' </summary>
        ''' <param name="result">The Data Table to be filled</param>
        ''' <param name="title">The title for this row</param>
        ''' <param name="value1">The first value</param>
        ''' <remarks>Use this function to fill a DataTable</remarks>

        Protected Overridable Sub AddDataTableRow1Values(ByVal result As DataTable, ByVal title As String, ByVal value1 As String)
            Dim row As DataRow

            row = result.NewRow()
            ' No delimiter is appended here, unlike AddDataTableRow.
            row.Item("Parameter") = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)().Translate(title)
            row.Item("Value1") = value1

            result.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Adds  a standard Data Row to the Data Table
        ''' </summary>
        ''' <param name="result">The Data Table to be filled</param>
        ''' <param name="title">The title for this row</param>
        ''' <param name="value1">The first value</param>
        ''' <param name="value2">The second value</param>
        ''' <remarks>Use this function to fill a DataTable</remarks>

        Protected Overridable Sub AddDataTableRowwithUnderline(ByVal result As DataTable, ByVal title As String, ByVal value1 As String, ByVal value2 As String, ByVal value3 As String, Optional ByVal underline As Boolean = False)
            Dim row As DataRow

            row = result.NewRow()
            row.Item("Parameter") = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)().Translate(title)
            row.Item("Value1") = value1
            row.Item("Value2") = value2
            row.Item("Value3") = value3
            ' The Underline column must accept a Boolean.
            row.Item("Underline") = underline

            result.Rows.Add(row)
        End Sub


        ''' <summary>
        ''' Adds a empty data row to the <see cref="DataTable">DataTable</see>
        ''' </summary>
        ''' <param name="result">The <see cref="DataTable">DataTable</see> to fill</param>
        ''' <remarks>Use this function to fill a <see cref="DataTable">DataTable</see></remarks>
        ''' 
        Protected Overridable Sub AddEmptyDataTableRow(ByVal result As DataTable)
            Dim row As DataRow

            row = result.NewRow()

            ' Single spaces rather than empty strings fill the row.
            row.Item("Parameter") = " "
            row.Item("Value1") = " "
            row.Item("Value2") = " "

            result.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Adds a row to the result table of the <see cref="DataTable">DataTable</see>
        ''' </summary>
        ''' <param name="result">The <see cref="DataTable">DataTable</see> to fill</param>
        ''' <param name="title">The title of this row</param>
        ''' <param name="values">The singular values of this row</param>
        ''' <remarks>Use this function to fill a <see cref="DataTable">DataTable</see></remarks>
        ''' 
        Protected Overridable Sub AddResultTableRow(ByVal result As DataTable, ByVal title As String, ByVal values As String())
            Dim row As DataRow

            row = result.NewRow()

            row.Item("Name") = title
            ' values needs at least eight entries. Fewer throws, and any beyond the eighth are
            ' ignored.
            row.Item("par1") = values(0)
            row.Item("par2") = values(1)
            row.Item("par3") = values(2)
            row.Item("par4") = values(3)
            row.Item("par5") = values(4)
            row.Item("par6") = values(5)
            row.Item("par7") = values(6)
            row.Item("par8") = values(7)

            result.Rows.Add(row)
        End Sub


#Region " PressureDrop "

        Public Overridable Function GetPressureDropImage() As SKImage
            Return Nothing
        End Function

        Public Overridable Function GetPressureDropImageTitle() As String
            Return Nothing
        End Function

#End Region

#Region " DegreeOfPermeability "

        Public Overridable Function GetDegreeOfPermeabilityImage() As SKImage
            Return Nothing
        End Function

        Public Overridable Function GetDegreeOfPermeabilityImageTitle() As String
            Return Nothing
        End Function
#End Region

        Public Overridable Function HasSpecificationText() As Boolean
            Return True
        End Function

        Public Overridable Function GetProductHeader() As String
            ' Throws when OrderCode is Nothing, unlike OrderCodePresentation.
            Return Me.OrderCode.CurrentPresentation
        End Function

        Public Overridable Function HasResultTable() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Returns the Header of every column in the result
        ''' </summary>
        Public Overridable Function GetResultHeaders() As String()
            Return Nothing
        End Function


        ''' <summary>
        ''' Sets the State of one column in the result to highlighted
        ''' </summary>
        Public Overridable Function IsResultColumnBold(index As Integer) As Boolean
            Return False
        End Function

    End Class

End Namespace
