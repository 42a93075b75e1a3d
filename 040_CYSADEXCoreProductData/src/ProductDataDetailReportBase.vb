' Turns one product's data into the fields, variables and table rows of a ListLabel print job. A
' caller first runs PreDefineLLVariables to register default content and layout variables. It then
' runs LLDefineDataForPrint, which builds every report table through overridable Create factories,
' stores them in the m_dt fields, binds each table's first row as fields and lets subclasses set
' layout, photos and variables. LLDeclareDiagramTables, LLPrintDiagramTables and LLPrintTables
' then send chart rows and table rows, enabling only the named report objects that belong to the
' data being sent. Dispose clears the stored tables and drops both services, so it has to come
' after all printing calls.
Imports System.Drawing
Imports evrilix.ListLabel23
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports NLog
Imports Tools.Interchange

''' <summary>
''' Subclasses supply DataObject, DefineLayout and DefineVariables and override the Create factories
''' to fill tables. Most members read DataObject without a Nothing check, so it must be set before
''' any report call.
''' </summary>
Public MustInherit Class ProductDataDetailReportBase

#Region "Variables"

    ''' <summary>
    ''' Layout coordinates shared by all report objects and also published as variables by
    ''' DefineConstParameters. The left column starts at UPageBegin 17 and the right column at
    ''' UPageSecondHalf 112. With UPictureWidth 80 a left object ends at 97, leaving a 15-unit gap,
    ''' and a right object ends at 192, just inside UPageEnd 194.
    ''' </summary>
    Protected Const UPageBegin = 17
    Protected Const UPageEnd = 194
    Protected Const UPageSecondHalf = 112
    Protected Const UPictureHeight = 60
    Protected Const UPictureWidth = 80

    ''' <summary>
    ''' Tables built in LLDefineDataForPrint and read again by LLPrintTables, where PrintTable tells
    ''' them apart by reference. Each field must therefore keep the instance created in this run.
    ''' m_dtResultTable, m_dtInputDataTable and m_dtDataTable are used without a Nothing check when
    ''' binding, so their factories must return a table. Dispose also clears most of the others
    ''' without a check.
    ''' </summary>
    Protected m_dtOCOptionsTable As DataTable
    Protected m_dtResultTable As DataTable
    Protected m_dtInputDataTable As DataTable
    Protected m_dtDataTable As DataTable
    Protected m_dtDataTable4 As DataTable
    Protected m_dtAerodynamicsTable As DataTable
    Protected m_dtAcousticsOctaveTable As DataTable

    ''' <summary>
    ''' Each of these tables has its own report object: :DataTableFirst, :DataTableXCube1 to 5 and
    ''' :DataTableGeneric. PrintTable enables that object only while its own table is printing.
    ''' </summary>
    Protected m_dtDataTableFirst As DataTable
    Protected m_dtDataTableXCube1 As DataTable
    Protected m_dtDataTableXCube2 As DataTable
    Protected m_dtDataTableXCube3 As DataTable
    Protected m_dtDataTableXCube4 As DataTable
    Protected m_dtDataTableXCube5 As DataTable
    Protected m_dtdataTableGeneric As DataTable

    ''' <summary>
    ''' Read for the price display settings in CreateOptionsTableInternal. Dispose sets it to
    ''' Nothing, so option tables cannot be rebuilt afterwards.
    ''' </summary>
    Protected _SettingsService As CYSADEX.Core.Settings.ISettingsService

    ''' <summary>
    ''' Used for price captions in CreateOptionsTableInternal and for the diagram axis captions in
    ''' PreDefineLayoutVariables. Both of these must therefore run before Dispose clears it.
    ''' </summary>
    Private _TranslationService As CYSADEX.Core.ITranslatingService

    ''' <summary>
    ''' Shared logger for media lookups. GetMedia and GetMediaPathLegacy write their failures here
    ''' instead of throwing.
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(ProductDataDetailReportBase).FullName)
    Private Shared ReadOnly LogType As String = "ProductDataDetailReportBase"

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Initializes the <see cref="ProductDataDetailReportBase"/>
    ''' </summary>
    Protected Sub New(ByVal settingsService As ISettingsService, ByVal translationService As ITranslatingService)
        ' The services are only stored here. Nothing is resolved, built or bound until the report
        ' calls start.
        Me._SettingsService = settingsService
        Me._TranslationService = translationService
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Holds the specific DataObject for this Product/Plugin
    ''' </summary>
    Public MustOverride ReadOnly Property DataObject() As IProductData

#End Region

#Region "Methods"

    ''' <summary>
    ''' Called by LLDefineDataForPrint after all table fields and DefineConstParameters have run.
    ''' Implementations can therefore rely on the OrderCode and UPage variables already being
    ''' registered.
    ''' </summary>
    Protected MustOverride Sub DefineLayout(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)

    ''' <summary>
    ''' Last step of LLDefineDataForPrint. It runs after DefinePhotos has published the picture and
    ''' logo paths.
    ''' </summary>
    Protected MustOverride Sub DefineVariables(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)

    ''' <summary>
    ''' Pairs with GetSpecificationText. Callers check this first because the base
    ''' GetSpecificationText throws, so a subclass returning True here must override both.
    ''' </summary>
    Public Overridable Function HasSpezificSpecificationText() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Always throws in the base class. It only returns text in a subclass that overrides it and
    ''' returns True from HasSpezificSpecificationText.
    ''' </summary>
    Public Overridable Function GetSpecificationText() As String
        Throw New Exception("Return false on HasSpezificSpecificationText or Override this Function")
    End Function

    Protected Overridable Function IsAdditionalSite() As Boolean
        ' Returns True only when ReportDataControl exists and contains the key
        ' additionalReportPage. A missing dictionary gives False rather than an exception.
        Return If(Me.DataObject.ReportDataControl Is Nothing OrElse Not Me.DataObject.ReportDataControl.ContainsKey("additionalReportPage"), False, True)
    End Function

    ''' <summary>
    ''' Ruft die Methoden zum Datenbindung (Daten definieren) auf. 
    ''' </summary>
    Public Sub LLDefineDataForPrint(ByVal ll As ListLabel, ByVal WizardDataAvailable As Boolean)
        'Ruft eine Methode auf, um die Druckdaten zu ermitteln
        m_dtResultTable = CreateResultDataTable(ll, WizardDataAvailable)
        ' The factories run in this fixed order. A factory may read the m_dt fields assigned above
        ' it, but not those assigned below. The field each result lands in decides which report
        ' object PrintTable later feeds it to.
        m_dtInputDataTable = CreateInputDataTable(ll, WizardDataAvailable)
        m_dtDataTable = CreateDataTable(ll, WizardDataAvailable)
        ' This is Nothing whenever DataObject is not a ProductData, because CreateOptionsTable
        ' then returns Nothing and CreateOptionsTableInternal passes that on. The binding below
        ' checks for it.
        m_dtOCOptionsTable = CreateOptionsTableInternal()
        m_dtAerodynamicsTable = CreateAeroDynamicsTable()
        m_dtAcousticsOctaveTable = CreateAcousticsOctaveTable()
        m_dtDataTableFirst = CreateDataTableFirst(ll, WizardDataAvailable)
        m_dtDataTableXCube1 = CreateDataTableXCube1(ll, WizardDataAvailable)
        m_dtDataTableXCube2 = CreateDataTableXCube2(ll, WizardDataAvailable)
        m_dtDataTableXCube3 = CreateDataTableXCube3(ll, WizardDataAvailable)
        m_dtDataTableXCube4 = CreateDataTableXCube4(ll, WizardDataAvailable)
        m_dtDataTableXCube5 = CreateDataTableXCube5(ll, WizardDataAvailable)
        m_dtDataTable4 = CreateDatatable4(ll, WizardDataAvailable)
        m_dtdataTableGeneric = CreateDataTableGeneric()


        'Ruft eine Methode zur Datenübergabe auf
        If m_dtResultTable.DefaultView.Count > 0 Then
            ' Only the first row is added as fields. This declares the table's column names and
            ' types to the report, while PrintTable sends the remaining rows later. A table with
            ' no rows declares no fields at this point.
            Dim datarowview As DataRowView = m_dtResultTable.DefaultView.Item(0)
            ll.Fields.AddFromDataRow(datarowview.Row)
        End If

        If m_dtInputDataTable.DefaultView.Count > 0 Then
            Dim datarowview As DataRowView = m_dtInputDataTable.DefaultView.Item(0)
            ll.Fields.AddFromDataRow(datarowview.Row)
        End If

        If m_dtDataTable.DefaultView.Count > 0 Then
            Dim datarowview As DataRowView = m_dtDataTable.DefaultView.Item(0)
            ll.Fields.AddFromDataRow(datarowview.Row)
        End If

        ' From here on each table is checked for Nothing before binding, since overrides or
        ' CreateOptionsTable may return no table.
        If m_dtOCOptionsTable IsNot Nothing AndAlso m_dtOCOptionsTable.DefaultView.Count > 0 Then
            Dim datarowview As DataRowView = m_dtOCOptionsTable.DefaultView.Item(0)
            ll.Fields.AddFromDataRow(datarowview.Row)
        End If

        If m_dtAerodynamicsTable IsNot Nothing AndAlso m_dtAerodynamicsTable.DefaultView.Count > 0 Then
            Dim datarowview As DataRowView = m_dtAerodynamicsTable.DefaultView.Item(0)
            ll.Fields.AddFromDataRow(datarowview.Row)
        End If

        If m_dtAcousticsOctaveTable IsNot Nothing AndAlso m_dtAcousticsOctaveTable.DefaultView.Count > 0 Then
            Dim datarowview As DataRowView = m_dtAcousticsOctaveTable.DefaultView.Item(0)
            ll.Fields.AddFromDataRow(datarowview.Row)
        End If

        If m_dtdataTableGeneric IsNot Nothing AndAlso m_dtdataTableGeneric.DefaultView.Count > 0 Then
            Dim datarowview As DataRowView = m_dtdataTableGeneric.DefaultView.Item(0)
            ll.Fields.AddFromDataRow(datarowview.Row)
        End If

        If m_dtDataTableFirst IsNot Nothing AndAlso m_dtDataTableFirst.DefaultView.Count > 0 Then
            Dim datarowview As DataRowView = m_dtDataTableFirst.DefaultView.Item(0)
            ll.Fields.AddFromDataRow(datarowview.Row)
        End If

        If m_dtDataTableXCube1 IsNot Nothing AndAlso m_dtDataTableXCube1.DefaultView.Count > 0 Then
            Dim datarowview As DataRowView = m_dtDataTableXCube1.DefaultView.Item(0)
            ll.Fields.AddFromDataRow(datarowview.Row)
        End If

        If m_dtDataTableXCube2 IsNot Nothing AndAlso m_dtDataTableXCube2.DefaultView.Count > 0 Then
            Dim datarowview As DataRowView = m_dtDataTableXCube2.DefaultView.Item(0)
            ll.Fields.AddFromDataRow(datarowview.Row)
        End If

        If m_dtDataTableXCube3 IsNot Nothing AndAlso m_dtDataTableXCube3.DefaultView.Count > 0 Then
            Dim datarowview As DataRowView = m_dtDataTableXCube3.DefaultView.Item(0)
            ll.Fields.AddFromDataRow(datarowview.Row)
        End If

        If m_dtDataTableXCube4 IsNot Nothing AndAlso m_dtDataTableXCube4.DefaultView.Count > 0 Then
            Dim datarowview As DataRowView = m_dtDataTableXCube4.DefaultView.Item(0)
            ll.Fields.AddFromDataRow(datarowview.Row)
        End If

        If m_dtDataTableXCube5 IsNot Nothing AndAlso m_dtDataTableXCube5.DefaultView.Count > 0 Then
            Dim datarowview As DataRowView = m_dtDataTableXCube5.DefaultView.Item(0)
            ll.Fields.AddFromDataRow(datarowview.Row)
        End If

        If m_dtDataTable4 IsNot Nothing AndAlso m_dtDataTable4.DefaultView.Count > 0 Then
            Dim datarowview As DataRowView = m_dtDataTable4.DefaultView.Item(0)
            ll.Fields.AddFromDataRow(datarowview.Row)
        End If

        If m_dtdataTableGeneric IsNot Nothing AndAlso m_dtdataTableGeneric.DefaultView.Count > 0 Then
            Dim datarowview As DataRowView = m_dtdataTableGeneric.DefaultView.Item(0)
            ll.Fields.AddFromDataRow(datarowview.Row)
        End If

        ' The base diagram factories return no rows, so one blank row is added when needed.
        ' AddFromDataRow then still declares AxisX, AxisY and AxisZ as fields without any chart
        ' data.
        Dim tmpDiagramTable = CreateTableForDiagram1()
        If tmpDiagramTable.Rows.Count = 0 Then
            tmpDiagramTable.Rows.Add(tmpDiagramTable.NewRow())
        End If

        ' The DefaultView index 0 is the row just added, or the factory's own first row.
        Dim datarowview1 As DataRowView = tmpDiagramTable.DefaultView.Item(0)
        ll.Fields.AddFromDataRow(datarowview1.Row)
        ' The factory is called fresh here. LLDeclareDiagramTables and LLPrintDiagramTables each
        ' call it again, so the table bound here is not the one those methods read.
        tmpDiagramTable = CreateTableForDiagram2()
        If tmpDiagramTable.Rows.Count = 0 Then
            tmpDiagramTable.Rows.Add(tmpDiagramTable.NewRow())
        End If

        Dim datarowview2 As DataRowView = tmpDiagramTable.DefaultView.Item(0)
        ll.Fields.AddFromDataRow(datarowview2.Row)

        'Definiert die Positionen für die Tabellen und Bilder
        DefineConstParameters(ll)
        ' DefineConstParameters runs before DefineLayout so the OrderCode and UPage variables
        ' exist for layout code. DefinePhotos follows, and DefineVariables runs last.
        DefineLayout(ll, WizardDataAvailable)
        DefinePhotos(ll, WizardDataAvailable)
        DefineVariables(ll, WizardDataAvailable)
    End Sub

    ''' <summary>
    ''' Declares every row of both diagram tables as a chart row, binding each row first so the
    ''' declaration carries its values. On a title page (IsNotTitleSite False) nothing is declared,
    ''' but both factories are still called.
    ''' </summary>
    Public Sub LLDeclareDiagramTables(ByVal ll As ListLabel, ByVal IsNotTitleSite As Boolean)
        Dim dt = CreateTableForDiagram1()
        If IsNotTitleSite Then
            For i = 0 To dt.Rows.Count - 1
                ll.Fields.AddFromDataRow(dt.Rows.Item(i))
                ' ForObjects declares the row currently bound to the fields. The AddFromDataRow
                ' just above is what sets those values.
                ll.Core.LlPrintDeclareChartRow(LlDeclareChartRow.ForObjects)
            Next
        End If

        dt = CreateTableForDiagram2()
        If IsNotTitleSite Then
            For i = 0 To dt.Rows.Count - 1
                ll.Fields.AddFromDataRow(dt.Rows.Item(i))
                ll.Core.LlPrintDeclareChartRow(LlDeclareChartRow.ForObjects)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sends chart data for both diagrams in one pass. Every table object except :DataTableXCube1
    ''' is disabled first, so these LlPrintFields calls reach the report without the other table
    ''' objects consuming them as lines.
    ''' </summary>
    Public Sub LLPrintDiagramTables(ByVal ll As ListLabel, ByVal IsNotTitleSite As Boolean)
        'hide all  tables and fill for default
        ll.Core.LlPrintEnableObject(":OCTable", False)
        ll.Core.LlPrintEnableObject(":DataTable0", False)
        ll.Core.LlPrintEnableObject(":DataTable1", False)
        ll.Core.LlPrintEnableObject(":DataTable2", False)
        ll.Core.LlPrintEnableObject(":ResultFirstTable", False)
        ll.Core.LlPrintEnableObject(":ResultSecondTable", False)
        ll.Core.LlPrintEnableObject(":DataTable3", False)
        ll.Core.LlPrintEnableObject(":DataTable4", False)
        ll.Core.LlPrintEnableObject(":DataTableGeneric", False)
        ll.Core.LlPrintEnableObject(":DataTableFirst", False)
        ll.Core.LlPrintEnableObject(":DataTableXCube1", True)
        ll.Core.LlPrintEnableObject(":DataTableXCube2", False)
        ll.Core.LlPrintEnableObject(":DataTableXCube3", False)
        ll.Core.LlPrintEnableObject(":DataTableXCube4", False)
        ll.Core.LlPrintEnableObject(":DataTableXCube5", False)

        ' Both diagram tables are rebuilt through their factories, not taken from fields, so
        ' overrides must return the same data on every call.
        Dim dt = CreateTableForDiagram1()
        Dim dt2 = CreateTableForDiagram2()
        If IsNotTitleSite Then
            ' Runs as many passes as the longer table has rows. Example: 3 rows in DiagramTable1
            ' and 5 in DiagramTable2 give 5 passes. In passes 3 and 4 only the DiagramTable2 row
            ' is bound before LlPrintFields.
            For i = 0 To Math.Max(dt.Rows.Count(), dt2.Rows.Count()) - 1
                If Not i >= dt.Rows.Count() Then ll.Fields.AddFromDataRow(dt.Rows.Item(i))
                If Not i >= dt2.Rows.Count() Then ll.Fields.AddFromDataRow(dt2.Rows.Item(i))
                ll.Core.LlPrintFields()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Prints the stored tables one after another through PrintTable, which enables only the
    ''' objects of the table being printed. The loop of Enable calls at the end then switches every
    ''' table object back on for later output.
    ''' </summary>
    Public Sub LLPrintTables(ByVal ll As ListLabel, ByVal IsNotTitleSite As Boolean)
        PrintTable(ll, m_dtOCOptionsTable, IsNotTitleSite)
        PrintTable(ll, m_dtInputDataTable, IsNotTitleSite)
        PrintTable(ll, m_dtDataTable, IsNotTitleSite)
        PrintTable(ll, m_dtResultTable, IsNotTitleSite)
        PrintTable(ll, m_dtAerodynamicsTable, IsNotTitleSite)
        PrintTable(ll, m_dtAcousticsOctaveTable, IsNotTitleSite)
        PrintTable(ll, m_dtdataTableGeneric, IsNotTitleSite)
        PrintTable(ll, m_dtDataTableFirst, IsNotTitleSite)
        PrintTable(ll, m_dtDataTableXCube1, IsNotTitleSite)
        PrintTable(ll, m_dtDataTableXCube2, IsNotTitleSite)
        PrintTable(ll, m_dtDataTableXCube3, IsNotTitleSite)
        PrintTable(ll, m_dtDataTableXCube4, IsNotTitleSite)
        PrintTable(ll, m_dtDataTableXCube5, IsNotTitleSite)

        'show all  tables
        ll.Core.LlPrintEnableObject(":DataTable0", True)
        ' Turning every object back on undoes both the object switching in PrintTable and the
        ' hiding done in LLPrintDiagramTables.
        ll.Core.LlPrintEnableObject(":DataTable1", True)
        ll.Core.LlPrintEnableObject(":DataTable2", True)
        ll.Core.LlPrintEnableObject(":OCTable", True)
        ll.Core.LlPrintEnableObject(":ResultFirstTable", True)
        ll.Core.LlPrintEnableObject(":ResultSecondTable", True)
        ll.Core.LlPrintEnableObject(":DataTable3", True)
        ll.Core.LlPrintEnableObject(":DataTable4", True)
        ll.Core.LlPrintEnableObject(":DataTableGeneric", True)
        ll.Core.LlPrintEnableObject(":DataTableFirst", True)
        ll.Core.LlPrintEnableObject(":DataTableXCube1", True)
        ll.Core.LlPrintEnableObject(":DataTableXCube2", True)
        ll.Core.LlPrintEnableObject(":DataTableXCube3", True)
        ll.Core.LlPrintEnableObject(":DataTableXCube4", True)
        ll.Core.LlPrintEnableObject(":DataTableXCube5", True)
    End Sub

    ''' <summary>
    ''' Enables only the report objects fed by this table, then sends its rows. m_dtDataTable drives
    ''' both :DataTable1 and :DataTable2, and m_dtResultTable drives both result objects, so one
    ''' printed line reaches two objects.
    ''' </summary>
    Private Sub PrintTable(ByVal LL As ListLabel,
                           ByVal table As DataTable,
                           ByVal IsNotTitleSite As Boolean)
        ' Is compares references, so the table passed in must be the very instance stored in the
        ' field. A Nothing table also matches every field that is Nothing.
        LL.Core.LlPrintEnableObject(":OCTable", table Is m_dtOCOptionsTable)
        LL.Core.LlPrintEnableObject(":DataTable0", table Is m_dtInputDataTable)
        LL.Core.LlPrintEnableObject(":DataTable1", table Is m_dtDataTable)
        LL.Core.LlPrintEnableObject(":DataTable2", table Is m_dtDataTable)
        LL.Core.LlPrintEnableObject(":ResultFirstTable", table Is m_dtResultTable)
        LL.Core.LlPrintEnableObject(":ResultSecondTable", table Is m_dtResultTable)
        LL.Core.LlPrintEnableObject(":DataTable3", table Is m_dtAerodynamicsTable)
        LL.Core.LlPrintEnableObject(":DataTable4", table Is m_dtAcousticsOctaveTable)
        LL.Core.LlPrintEnableObject(":DataTableGeneric", table Is m_dtdataTableGeneric)
        LL.Core.LlPrintEnableObject(":DataTableFirst", table Is m_dtDataTableFirst)
        LL.Core.LlPrintEnableObject(":DataTableXCube1", table Is m_dtDataTableXCube1)
        LL.Core.LlPrintEnableObject(":DataTableXCube2", table Is m_dtDataTableXCube2)
        LL.Core.LlPrintEnableObject(":DataTableXCube3", table Is m_dtDataTableXCube3)
        LL.Core.LlPrintEnableObject(":DataTableXCube4", table Is m_dtDataTableXCube4)
        LL.Core.LlPrintEnableObject(":DataTableXCube5", table Is m_dtDataTableXCube5)

        ' A Nothing table or a title page only switches objects and prints no rows.
        If IsNotTitleSite AndAlso table IsNot Nothing Then
            ' i starts at 1 and grows by one with each manual page break below. It divides k, so
            ' the estimated offset is scaled down after every break.
            Dim i = 1
            For k = 0 To table.Rows.Count - 1
                ' A table with exactly one row prints nothing here. That row was already bound as
                ' fields in LLDefineDataForPrint, and the one seeded rows of the aerodynamics,
                ' octave, XCube1 and generic tables only declare fields. Tables with two or more
                ' rows print every row, row 0 included.
                If table.Rows.Count = 1 Then Continue For

                ' Rows are taken from DefaultView at index k. This lines up with Rows only while
                ' the view has no sort or filter set.
                Dim dataRowView = table.DefaultView.Item(k)
                ' Manual page breaks apply only to a table named ResultTable while the IsGeneric
                ' variable is True. PreDefineVariables sets IsGeneric to False by default.
                If CBool(LL.Variables("IsGeneric")) AndAlso table.TableName = "ResultTable" Then
                    Dim top = LL.Variables("ResultFirstTable.Top")
                    ' Estimates the row position as top + k / i * 0.95 * 4.8 and breaks the page
                    ' above 270. With top 210 and i 1 each row adds 4.56, so row 14 reaches about
                    ' 273.8 and calls LlPrint. i then becomes 2, halving the step, and the next
                    ' break falls at row 27 (210 + 27 / 2 * 4.56 ≈ 271.6).
                    If top IsNot Nothing AndAlso top + (k / i * 0.95 * 4.8) > 270 Then
                        LL.Core.LlPrint()
                        i += 1
                    End If
                End If

                ' Binding followed by LlPrintFields sends one line to whichever table objects were
                ' enabled above.
                LL.Fields.AddFromDataRow(dataRowView.Row)
                LL.Core.LlPrintFields()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Publishes the OrderCode text and the five layout constants as variables. The data object is
    ''' tried as ProductData, then AbstractProductData, then EmptyProductData, and the first match
    ''' decides the OrderCode text. If none of them matches, neither OrderCode nor the constants are
    ''' added.
    ''' </summary>
    Private Sub DefineConstParameters(ByVal LL As ListLabel)
        Dim productData As ProductData = TryCast(Me.DataObject, ProductData)
        Dim productDataGeneric As AbstractProductData = TryCast(Me.DataObject, AbstractProductData)
        Dim data As EmptyProductData = TryCast(Me.DataObject, EmptyProductData)
        If productData IsNot Nothing OrElse productDataGeneric IsNot Nothing OrElse data IsNot Nothing Then
            If productData IsNot Nothing Then
                With LL.Variables
                    ' For XCubeAccessories the presentation string is split on both "/ " and "/",
                    ' empty parts are removed, and the parts are joined with "/". For example "A/
                    ' B//C" becomes "A/B/C".
                    If productData.OrderCode.ProductType = OrderCode.eProductGroupType.XCubeAccessories Then
                        .Add(NameOf(productData.OrderCode), String.Join("/", productData.OrderCode.ToString(Tools.Interchange.eFormatOptions.Presentation, True, OrderCode.eProductGroupType.ExcludeRegelungsteile).Split(New String() {"/ ", "/"}, StringSplitOptions.RemoveEmptyEntries)))
                    ElseIf productData.OrderCode.Serie = "F7xxp" Then
                        ' Series F7xxp puts a translated caption before the order code and appends
                        ' one space. It passes False as the second argument, as the default branch
                        ' does, while the accessories branch passes True.
                        .Add(NameOf(productData.OrderCode), Me._TranslationService.Translate("Minipleat filterpanels in special dimensions H13/H14") & " " & productData.OrderCode.ToString(Tools.Interchange.eFormatOptions.Presentation, False, OrderCode.eProductGroupType.ExcludeRegelungsteile) & Space(1))
                    Else
                        .Add(NameOf(productData.OrderCode), productData.OrderCode.ToString(Tools.Interchange.eFormatOptions.Presentation, False, OrderCode.eProductGroupType.ExcludeRegelungsteile))
                    End If

                    .Add(NameOf(UPageBegin), UPageBegin)
                    .Add(NameOf(UPageEnd), UPageEnd)
                    .Add(NameOf(UPageSecondHalf), UPageSecondHalf)
                    .Add(NameOf(UPictureHeight), UPictureHeight)
                    .Add(NameOf(UPictureWidth), UPictureWidth)
                End With

            ElseIf productDataGeneric IsNot Nothing Then
                With LL.Variables
                    ' NameOf is resolved at compile time, so it yields OrderCode even though
                    ' productData is Nothing in this branch. The variable name is therefore the
                    ' same in all three branches.
                    .Add(NameOf(productData.OrderCode), BuildProductHeader(productDataGeneric))
                    .Add(NameOf(UPageBegin), UPageBegin)
                    .Add(NameOf(UPageEnd), UPageEnd)
                    .Add(NameOf(UPageSecondHalf), UPageSecondHalf)
                    .Add(NameOf(UPictureHeight), UPictureHeight)
                    .Add(NameOf(UPictureWidth), UPictureWidth)
                End With

            ElseIf data IsNot Nothing Then
                With LL.Variables
                    ' EmptyProductData provides its presentation text ready-made, without an
                    ' OrderCode object.
                    .Add(NameOf(productData.OrderCode), data.OrderCodePresentation)
                    .Add(NameOf(UPageBegin), UPageBegin)
                    .Add(NameOf(UPageEnd), UPageEnd)
                    .Add(NameOf(UPageSecondHalf), UPageSecondHalf)
                    .Add(NameOf(UPictureHeight), UPictureHeight)
                    .Add(NameOf(UPictureWidth), UPictureWidth)
                End With
            End If
        End If
    End Sub

    Protected Overridable Function BuildProductHeader(ByVal data As AbstractProductData) As Object
        ' Overridable hook used only by the AbstractProductData branch of DefineConstParameters.
        ' The base returns the order code's CurrentPresentation.
        Return data.OrderCode.CurrentPresentation
    End Function

    ''' <summary>
    ''' Returns the media records of a series whose Language matches the language in the unit
    ''' settings, compared case-insensitively, with Nothing entries dropped. A blank series returns
    ''' an empty list without touching the repository. Settings or repository failures are logged
    ''' and the list collected so far is returned, which is empty when the failure happens before
    ''' AddRange.
    ''' </summary>
    Protected Function GetMedia(ByVal serie As String) As IEnumerable(Of CYSADEX.Data.Models.MediumLegacy)
        Dim lstResults As New List(Of CYSADEX.Data.Models.MediumLegacy)

        If String.IsNullOrWhiteSpace(serie) Then Return lstResults

        Try
            ' Both the settings service and the medium repository are resolved through the service
            ' locator on every call.
            Dim language = ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsUnitsData).Language
            Dim results = ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.IMediumRepository).GetBySeries(serie)
            ' This parses as (results Is Nothing) = False, so filtering runs only when the
            ' repository returned a sequence.
            If results Is Nothing = False Then
                lstResults.AddRange(results.Where(Function(m) m IsNot Nothing AndAlso String.Compare(m.Language, language, StringComparison.InvariantCultureIgnoreCase) = 0))
            End If

        Catch ex As Exception
            Log.Error(ex)
        End Try

        Return lstResults
    End Function

    ''' <summary>
    ''' Liest die Bilder des Produktes aus.
    ''' </summary>
    Protected Overridable Sub DefinePhotos(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean)
        ' Collects file names for up to four pictures from media records, fills the gaps, turns
        ' them into full paths and publishes them as Picture_0.Path to Picture_3.Path plus
        ' LogoPath. A data object that is not a ProductData gets only the logo path and empty
        ' picture paths.
        Dim PathLogo As String = ""
        Dim PathPicture1 As String = ""
        Dim PathPicture2 As String = ""
        Dim PathPicture3 As String = ""
        Dim PathPicture4 As String = ""

        Dim productData As ProductData = TryCast(Me.DataObject, ProductData)
        If productData IsNot Nothing Then
            For Each eDBMedium In GetMedia(productData.OrderCode.Serie)
                If eDBMedium Is Nothing Then Continue For

                ' PhotoKey is upper-cased before the check, so PhotoKeyIsValid sees keys in upper
                ' case. Records that fail the check are skipped.
                If productData.PhotoKeyIsValid(eDBMedium.PhotoKey.ToUpperInvariant) Then
                    'Suche in der Tabelle nach dem bzw. den Bild(ern)
                    Select Case eDBMedium.Typ
                        ' Typ values 1 to 4 fill picture slots 1 to 4, and other values are
                        ' ignored. When several valid records share a Typ, the last one with a
                        ' non-blank FileLarge wins, and a blank FileLarge never overwrites an
                        ' earlier name. Names are lower-cased, which the lower-case extension
                        ' checks in GetMediaPathLegacy rely on.
                        Case 1
                            If Not String.IsNullOrWhiteSpace(eDBMedium.FileLarge) Then PathPicture1 = eDBMedium.FileLarge.ToLowerInvariant
                        Case 2
                            If Not String.IsNullOrWhiteSpace(eDBMedium.FileLarge) Then PathPicture2 = eDBMedium.FileLarge.ToLowerInvariant
                        Case 3
                            If Not String.IsNullOrWhiteSpace(eDBMedium.FileLarge) Then PathPicture3 = eDBMedium.FileLarge.ToLowerInvariant
                        Case 4
                            If Not String.IsNullOrWhiteSpace(eDBMedium.FileLarge) Then PathPicture4 = eDBMedium.FileLarge.ToLowerInvariant
                        Case Else
                    End Select
                End If
            Next
        End If

        ' The fallbacks work on bare file names before paths are resolved, and they run in this
        ' order, so an empty slot 4 can inherit slot 2 through slot 3. Example: only Typ 1 and 2
        ' found gives slots 3 and 4 the Typ 2 file. Slot 1 has no fallback.
        If String.IsNullOrEmpty(PathPicture3) Then PathPicture3 = PathPicture2
        If String.IsNullOrEmpty(PathPicture4) Then PathPicture4 = PathPicture3

        ' The logo path is built from the application startup directory and, unlike the picture
        ' paths, is not checked for existence.
        PathLogo = System.IO.Path.Combine(ServiceLocator.Current.GetInstance(Of IEnvironmentService).ApplicationStartupPath.FullName, "Data\LOGO.wmf")
        ' Each name becomes a full path, or an empty string when the name is blank, has an
        ' unhandled extension, or points to a file that does not exist.
        PathPicture1 = GetMediaPathLegacy(PathPicture1)
        PathPicture2 = GetMediaPathLegacy(PathPicture2)
        PathPicture3 = GetMediaPathLegacy(PathPicture3)
        PathPicture4 = GetMediaPathLegacy(PathPicture4)

        ' Slot n is published as Picture_(n-1).Path, so the Typ 1 picture goes to Picture_0.Path.
        With LL.Variables
            .Add("LogoPath", PathLogo)
            .Add("Picture_0.Path", PathPicture1)
            .Add("Picture_1.Path", PathPicture2)
            .Add("Picture_2.Path", PathPicture3)
            .Add("Picture_3.Path", PathPicture4)
        End With
    End Sub

    ''' <summary>
    ''' Nimmt den Namen eines Mediums und liefert den vollen Pfad auf dieses Medium zurück. 
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <returns></returns>
    Protected Function GetMediaPathLegacy(ByVal fileName As String) As String
        ' A VB Static local keeps its value between calls of the same instance. Both media
        ' directories are therefore resolved on this instance's first call and reused afterwards.
        Static sMediaPathSmall As String = ServiceLocator.Current.GetInstance(Of IEnvironmentService).MediaSmallDirectory.FullName
        Static sMediaPathApplication As String = ServiceLocator.Current.GetInstance(Of IEnvironmentService).MediaApplicationDirectory.FullName
        Dim strPath = String.Empty

        Try
            If Not String.IsNullOrWhiteSpace(fileName) Then
                ' EndsWith is case-sensitive here, so only lower-case extensions match, and
                ' DefinePhotos passes lower-cased names. .jpg and .png resolve against the
                ' small-media directory, while .bmp and .wmf resolve against the application-media
                ' directory.
                If fileName.EndsWith(".jpg") OrElse fileName.EndsWith(".png") Then
                    strPath = System.IO.Path.Combine(sMediaPathSmall, fileName)
                ElseIf fileName.EndsWith(".bmp") OrElse fileName.EndsWith(".wmf") Then
                    strPath = System.IO.Path.Combine(sMediaPathApplication, fileName)
                End If

                ' Any other extension leaves strPath empty and also lands here. An unknown
                ' extension and a missing file both log an error and return an empty string, while
                ' a blank fileName returns empty without logging.
                If String.IsNullOrWhiteSpace(strPath) OrElse System.IO.File.Exists(strPath) = False Then
                    Log.Error("Das Medium {0} ist ungültig oder existiert nicht.", strPath)
                    strPath = String.Empty
                End If
            End If

        Catch ex As Exception
            ' On an exception the error is logged and strPath is returned as it stood at that
            ' moment.
            Log.Error(ex)
        End Try

        Return strPath
    End Function

    ''' <summary>
    ''' Definiert den Datakopf der Eingabedaten 
    ''' </summary>
    Protected Overridable Function CreateInputDataTable(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        ' Base schema only: two string columns and no rows. Nothing from this table is bound or
        ' printed unless an override adds rows, and PrintTable needs at least two rows before it
        ' prints any.
        Dim dt = New DataTable("InputDataTable")
        With dt.Columns
            .Add("Parameter", Type.GetType("System.String"))
            .Add("Value", Type.GetType("System.String"))
        End With

        Return dt
    End Function

    ''' <summary>
    ''' Definiert den Datakopf der Eingabedaten 
    ''' </summary>
    Protected Overridable Function CreateDataTable(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        ' Rows of this Parameter, Value1, Value2 table go to both :DataTable1 and :DataTable2
        ' through PrintTable.
        Dim dt = New DataTable("DataTable")

        With dt.Columns
            .Add("Parameter", Type.GetType("System.String"))
            .Add("Value1", Type.GetType("System.String"))
            .Add("Value2", Type.GetType("System.String"))
        End With

        Return dt
    End Function

    ''' <summary>
    ''' Definiert den Datakopf der Eingabedaten 
    ''' </summary>
    Protected Overridable Function CreateDatatable4(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        ' Eight value columns plus LWA, no rows. Its first row is bound as fields in
        ' LLDefineDataForPrint if an override fills it.
        Dim dt = New DataTable("DataTable4")

        With dt.Columns
            .Add("Parameter", Type.GetType("System.String"))
            .Add("Value1", Type.GetType("System.String"))
            .Add("Value2", Type.GetType("System.String"))
            .Add("Value3", Type.GetType("System.String"))
            .Add("Value4", Type.GetType("System.String"))
            .Add("Value5", Type.GetType("System.String"))
            .Add("Value6", Type.GetType("System.String"))
            .Add("Value7", Type.GetType("System.String"))
            .Add("Value8", Type.GetType("System.String"))
            .Add("LWA", Type.GetType("System.String"))
        End With

        Return dt
    End Function

    ''' <summary>
    ''' Definiert den Datakopf der Eingabedaten für die Tabelle 6
    ''' </summary>
    ''' <returns></returns>
    Protected Overridable Function CreateDataTableFirst(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        ' Four string columns and no rows. Its rows print through the :DataTableFirst object.
        Dim dt = New DataTable("DataTableFirst")
        With dt.Columns
            .Add("Parameter", Type.GetType("System.String"))
            .Add("Value1", Type.GetType("System.String"))
            .Add("Value2", Type.GetType("System.String"))
            .Add("Value3", Type.GetType("System.String"))
        End With

        Return dt
    End Function

    ''' <summary>
    ''' The only XCube table seeded with a row: blank strings and Underline False. That row declares
    ''' the fields, including the Boolean Underline, in LLDefineDataForPrint. As a one-row table it
    ''' is not printed by PrintTable.
    ''' </summary>
    Protected Overridable Function CreateDataTableXCube1(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim dt = New DataTable("DataTableXCube1")
        With dt.Columns
            .Add("Parameter", Type.GetType("System.String"))
            .Add("Value1", Type.GetType("System.String"))
            .Add("Value2", Type.GetType("System.String"))
            .Add("Value3", Type.GetType("System.String"))
            .Add("Underline", Type.GetType("System.Boolean"))
        End With

        Dim row = dt.NewRow
        row.Item(0) = " "
        row.Item(1) = " "
        row.Item(2) = " "
        row.Item(3) = " "
        row.Item(4) = False
        dt.Rows.Add(row)

        Return dt
    End Function

    ''' <summary>
    ''' Same columns as DataTableXCube1, including Underline, but no seed row. Its fields are
    ''' declared only if an override adds rows.
    ''' </summary>
    Protected Overridable Function CreateDataTableXCube2(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim dt = New DataTable("DataTableXCube2")
        With dt.Columns
            .Add("Parameter", Type.GetType("System.String"))
            .Add("Value1", Type.GetType("System.String"))
            .Add("Value2", Type.GetType("System.String"))
            .Add("Value3", Type.GetType("System.String"))
            .Add("Underline", Type.GetType("System.Boolean"))
        End With

        Return dt
    End Function

    ''' <summary>
    ''' XCube3 and XCube4 drop the Underline column and start empty.
    ''' </summary>
    Protected Overridable Function CreateDataTableXCube3(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim dt = New DataTable("DataTableXCube3")
        With dt.Columns
            .Add("Parameter", Type.GetType("System.String"))
            .Add("Value1", Type.GetType("System.String"))
            .Add("Value2", Type.GetType("System.String"))
            .Add("Value3", Type.GetType("System.String"))
        End With

        Return dt
    End Function

    Protected Overridable Function CreateDataTableXCube4(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim dt = New DataTable("DataTableXCube4")
        With dt.Columns
            .Add("Parameter", Type.GetType("System.String"))
            .Add("Value1", Type.GetType("System.String"))
            .Add("Value2", Type.GetType("System.String"))
            .Add("Value3", Type.GetType("System.String"))
        End With

        Return dt
    End Function

    ''' <summary>
    ''' XCube5 keeps only Parameter and Value1.
    ''' </summary>
    Protected Overridable Function CreateDataTableXCube5(ByVal LL As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        Dim dt = New DataTable("DataTableXCube5")
        With dt.Columns
            .Add("Parameter", Type.GetType("System.String"))
            .Add("Value1", Type.GetType("System.String"))
        End With

        Return dt
    End Function

    ''' <summary>
    ''' Appends one row to a table that must have Titel, Part, Text and OrderCodePart columns. A
    ''' Nothing orderCodePart is stored as DBNull, and the quantity and price rows in
    ''' CreateOptionsTableInternal pass -1.
    ''' </summary>
    Protected Overridable Sub AddOptionsTableRow(ByVal titel As String, part As String, text As String, ByVal orderCodePart As Object, ByRef optionsTable As DataTable)
        Dim row = optionsTable.NewRow
        row("Titel") = titel
        row("Part") = part
        row("Text") = text
        row("OrderCodePart") = If(orderCodePart, DBNull.Value)
        optionsTable.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Extends the order-code options table with a quantity row and, when prices are shown, price
    ''' rows. If CreateOptionsTable returns Nothing, Nothing is returned and no rows are added, so
    ''' :OCTable gets no fields.
    ''' </summary>
    Protected Overridable Function CreateOptionsTableInternal() As DataTable
        Dim optionsTable As DataTable = Nothing
        optionsTable = CreateOptionsTable(EOptionTableTarget.Print)

        ' The Total amount row casts DataObject to IErpData with DirectCast, so a data object
        ' without that interface raises an InvalidCastException here.
        If optionsTable IsNot Nothing Then
            'total amount
            AddOptionsTableRow(_TranslationService.Translate("Total amount"), DirectCast(Me.DataObject, IErpData).Quantity.ToString(), String.Empty, -1, optionsTable)

            ' Price rows need both the ShowPrices setting and a Price object.
            ' UpdatePriceListAndGroup is called before any price value is read, so every value
            ' below is read after that update.
            If Me._SettingsService.GetSettings(Of SettingsPricesData).ShowPrices AndAlso Me.DataObject.Price IsNot Nothing Then
                Me.DataObject.Price.UpdatePriceListAndGroup()

                ' ApplyRebate only selects the translated label net or gross. The printed amount
                ' always comes from GetPriceDisplayString.
                Dim typeOfPrice = If(Me._SettingsService.GetSettings(Of SettingsPricesData).ApplyRebate, "net", "gross")
                ' A unit price row is added only for a complete price above zero. A zero price
                ' gives no row.
                If Me.DataObject.Price.PriceValueComplete > 0 Then
                    If Me.DataObject.PlugInName = "Free" Then
                        ' For the Free plugin the price group is placed inside the Text column. If
                        ' the cast yields Nothing, ?. gives Nothing, which the interpolation
                        ' prints as an empty group.
                        Dim PriceGroup As String = CType(Me.DataObject, FreeProductData)?.PriceGroup
                        AddOptionsTableRow($"{_TranslationService.Translate("Unit price")} ({_TranslationService.Translate(typeOfPrice)})", Me.DataObject.Price.GetPriceDisplayString(PriceType.Complete), $"{Me.DataObject.Price.Currency} ({PriceGroup} - {Me.DataObject.Price.GetPriceInfoText()})", -1, optionsTable) 'Price group
                    Else
                        AddOptionsTableRow($"{_TranslationService.Translate("Unit price")} ({_TranslationService.Translate(typeOfPrice)})", Me.DataObject.Price.GetPriceDisplayString(PriceType.Complete), $"{Me.DataObject.Price.Currency} ({Me.DataObject.Price.GetPriceInfoText()})", -1, optionsTable)
                    End If
                End If

                ' Component prices are listed only for composite prices outside the Free plugin,
                ' and each row only when its own value is above zero.
                If Me.DataObject.Price.IsCompositePrice AndAlso Me.DataObject.PlugInName <> "Free" Then
                    If Me.DataObject.Price.PriceValueBaseProduct > 0 Then
                        AddOptionsTableRow($"{_TranslationService.Translate("Unit price")}: {_TranslationService.Translate("Base Product")}", Me.DataObject.Price.GetPriceDisplayString(PriceType.Baseproduct), Me.DataObject.Price.Currency, -1, optionsTable)
                    End If

                    ' HasDoubleAttachments chooses between two numbered attachment rows and one
                    ' combined attachment row, so the two forms never appear together.
                    If Me.DataObject.Price.HasDoubleAttachments Then
                        If Me.DataObject.Price.PriceValueAttachements1Only > 0 Then
                            AddOptionsTableRow($"{_TranslationService.Translate("Unit price")}: {_TranslationService.Translate("Accessory")} 1", Me.DataObject.Price.GetPriceDisplayString(PriceType.Attachement1), Me.DataObject.Price.Currency, -1, optionsTable)
                        End If
                        If Me.DataObject.Price.PriceValueAttachements2Only > 0 Then
                            AddOptionsTableRow($"{_TranslationService.Translate("Unit price")}: {_TranslationService.Translate("Accessory")} 2", Me.DataObject.Price.GetPriceDisplayString(PriceType.Attachement2), Me.DataObject.Price.Currency, -1, optionsTable)
                        End If
                    Else
                        If Me.DataObject.Price.PriceValueAttachementsOnly > 0 Then
                            AddOptionsTableRow($"{_TranslationService.Translate("Unit price")}: {_TranslationService.Translate("Accessory")}", Me.DataObject.Price.GetPriceDisplayString(PriceType.Attachement), Me.DataObject.Price.Currency, -1, optionsTable)
                        End If
                    End If
                    ' This row is checked independently of the attachment branch above.
                    If Me.DataObject.Price.PriceValueAccessoriesOnly > 0 Then
                        AddOptionsTableRow($"{_TranslationService.Translate("Unit price")}: {_TranslationService.Translate("Attachment")}", Me.DataObject.Price.GetPriceDisplayString(PriceType.Accessory), Me.DataObject.Price.Currency, -1, optionsTable)
                    End If
                End If
            End If
        End If
        Return optionsTable
    End Function

    Protected Overridable Function CreateOptionsTable(Optional ByVal target As EOptionTableTarget = EOptionTableTarget.LoadCaption) As DataTable
        ' Returns the order code's options table for a ProductData and Nothing for any other data
        ' object.
        Dim productData As ProductData = TryCast(Me.DataObject, ProductData)

        Return If(productData IsNot Nothing,
            productData.OrderCode.CreateOptionsTable(True, True),
            Nothing)
    End Function

    ''' <summary>
    ''' Definiert den Datakopf der Eingabedaten für die Tabelle 6
    ''' </summary>
    ''' <returns></returns>
    Protected Overridable Function CreateResultDataTable(ByVal ll As ListLabel, ByVal WizardDataAvailable As Boolean) As DataTable
        ' Name, par1 to par8 and Dim are strings and isFirstTable is a Boolean. The par columns
        ' line up with the ResultSecondTable.par1 to par8 variables from PreDefineLayoutVariables.
        ' The table name ResultTable is what PrintTable tests before applying manual page breaks.
        Dim dt = New DataTable("ResultTable")
        With dt.Columns
            .Add("Name", Type.GetType("System.String"))
            .Add("par1", Type.GetType("System.String"))
            .Add("par2", Type.GetType("System.String"))
            .Add("par3", Type.GetType("System.String"))
            .Add("par4", Type.GetType("System.String"))
            .Add("par5", Type.GetType("System.String"))
            .Add("par6", Type.GetType("System.String"))
            .Add("par7", Type.GetType("System.String"))
            .Add("par8", Type.GetType("System.String"))
            .Add("Dim", Type.GetType("System.String"))
            .Add("isFirstTable", Type.GetType("System.Boolean"))
        End With

        Return dt
    End Function

    Protected Overridable Function CreateAeroDynamicsTable() As DataTable
        Dim aeroDynamicsTable = New DataTable("AerodynamicsTable")
        With aeroDynamicsTable.Columns
            .Add("Key", Type.GetType("System.String"))
            .Add("Value", Type.GetType("System.String"))
        End With
        ' One empty row is seeded so Key and Value are declared as fields. As a one-row table it
        ' is not printed.
        Dim row = aeroDynamicsTable.NewRow
        row("Key") = ""
        row("Value") = ""
        aeroDynamicsTable.Rows.Add(row)

        Return aeroDynamicsTable
    End Function

    Protected Overridable Function CreateAcousticsOctaveTable() As DataTable
        Dim acousticsOctaveTable = New DataTable("AcousticsOctaveTable")
        With acousticsOctaveTable.Columns
            .Add("Descr", Type.GetType("System.String"))
            .Add("63", Type.GetType("System.String"))
            .Add("125", Type.GetType("System.String"))
            .Add("250", Type.GetType("System.String"))
            .Add("500", Type.GetType("System.String"))
            .Add("1k", Type.GetType("System.String"))
            .Add("2k", Type.GetType("System.String"))
            .Add("4k", Type.GetType("System.String"))
            .Add("8k", Type.GetType("System.String"))
            .Add("LWA", Type.GetType("System.String"))
        End With
        ' The seeded row holds the column captions and declares the fields. As the only row it
        ' prints nothing. If an override adds data rows, PrintTable prints this caption row as the
        ' first line.
        Dim row = acousticsOctaveTable.NewRow
        row("Descr") = " f[Hz]"
        row("63") = "63"
        row("125") = "125"
        row("250") = "250"
        row("500") = "500"
        row("1k") = "1k"
        row("2k") = "2k"
        row("4k") = "4k"
        row("8k") = "8k"
        row("LWA") = "Lw A [db(A)]"
        acousticsOctaveTable.Rows.Add(row)

        Return acousticsOctaveTable
    End Function

    ''' <summary>
    ''' Sixteen string columns, Col0 to ColF, one for each of FirstColumnWidth and Column1Width to
    ''' Column15Width in PreDefineLayoutVariables. One empty row declares them.
    ''' </summary>
    Protected Overridable Function CreateDataTableGeneric() As DataTable
        Dim dataTableGeneric = New DataTable("DataTableGeneric")
        With dataTableGeneric.Columns
            .Add("Col0", Type.GetType("System.String"))
            .Add("Col1", Type.GetType("System.String"))
            .Add("Col2", Type.GetType("System.String"))
            .Add("Col3", Type.GetType("System.String"))
            .Add("Col4", Type.GetType("System.String"))
            .Add("Col5", Type.GetType("System.String"))
            .Add("Col6", Type.GetType("System.String"))
            .Add("Col7", Type.GetType("System.String"))
            .Add("Col8", Type.GetType("System.String"))
            .Add("Col9", Type.GetType("System.String"))
            .Add("ColA", Type.GetType("System.String"))
            .Add("ColB", Type.GetType("System.String"))
            .Add("ColC", Type.GetType("System.String"))
            .Add("ColD", Type.GetType("System.String"))
            .Add("ColE", Type.GetType("System.String"))
            .Add("ColF", Type.GetType("System.String"))
        End With
        Dim row = dataTableGeneric.NewRow
        row("Col0") = ""
        row("Col1") = ""
        row("Col2") = ""
        row("Col3") = ""
        row("Col4") = ""
        row("Col5") = ""
        row("Col6") = ""
        row("Col7") = ""
        row("Col8") = ""
        row("Col9") = ""
        row("ColA") = ""
        row("ColB") = ""
        row("ColC") = ""
        row("ColD") = ""
        row("ColE") = ""
        row("ColF") = ""
        dataTableGeneric.Rows.Add(row)

        Return dataTableGeneric
    End Function

    ''' <summary>
    ''' AxisX is a string, while AxisY and AxisZ are Double. The base returns no rows, and every
    ''' call builds a new table.
    ''' </summary>
    Protected Overridable Function CreateTableForDiagram1() As DataTable
        Dim dt = New DataTable("DiagramTable1")

        With dt.Columns
            .Add("AxisX", Type.GetType("System.String"))
            .Add("AxisY", Type.GetType("System.Double"))
            .Add("AxisZ", Type.GetType("System.Double"))
        End With

        Return dt
    End Function

    ''' <summary>
    ''' Same shape as DiagramTable1 but a separate instance. LLPrintDiagramTables binds both tables'
    ''' rows in the same pass.
    ''' </summary>
    Protected Overridable Function CreateTableForDiagram2() As DataTable
        Dim dt = New DataTable("DiagramTable2")

        With dt.Columns
            .Add("AxisX", Type.GetType("System.String"))
            .Add("AxisY", Type.GetType("System.Double"))
            .Add("AxisZ", Type.GetType("System.Double"))
        End With

        Return dt
    End Function

    ''' <summary>
    ''' Clears the stored tables and sets them and both services to Nothing. Several Clear calls
    ''' have no Nothing check, so Dispose expects LLDefineDataForPrint to have run. Afterwards no
    ''' method that needs the tables or services can run on this instance.
    ''' </summary>
    Public Overridable Sub Dispose()
        m_dtResultTable.Clear()
        m_dtOCOptionsTable?.Clear()
        m_dtDataTable.Clear()
        m_dtAerodynamicsTable.Clear()

        m_dtResultTable = Nothing
        m_dtOCOptionsTable = Nothing
        m_dtDataTable = Nothing
        m_dtAerodynamicsTable = Nothing
        m_dtAcousticsOctaveTable = Nothing
        m_dtdataTableGeneric = Nothing

        m_dtDataTableFirst.Clear()
        m_dtDataTableFirst = Nothing
        m_dtDataTableXCube1.Clear()
        m_dtDataTableXCube1 = Nothing
        m_dtDataTableXCube2.Clear()
        m_dtDataTableXCube2 = Nothing
        m_dtDataTableXCube3.Clear()
        m_dtDataTableXCube3 = Nothing
        m_dtDataTableXCube4.Clear()
        m_dtDataTableXCube4 = Nothing
        m_dtDataTableXCube5.Clear()
        m_dtDataTableXCube5 = Nothing

        Me._TranslationService = Nothing
        Me._SettingsService = Nothing
    End Sub

    Public Sub PreDefineLLVariables(ByVal LL As ListLabel)
        ' Content variables are registered before layout variables. Both only seed defaults that
        ' DefineLayout, DefineVariables, DefinePhotos and SetSupplement may add again later.
        PreDefineVariables(LL)
        PreDefineLayoutVariables(LL)
    End Sub

    ''' <summary>
    ''' The report receives these as their integer values: left 0, center 1, right 2, decimal 3.
    ''' </summary>
    Protected Enum eAlign
        left
        center
        right
        [decimal]
    End Enum

    ''' <summary>
    ''' Registers default positions, sizes, visibility flags and captions for every report object.
    ''' Most objects are hidden unless their Show flag is set True here. The defaults are computed
    ''' as locals from the UPage constants and part tops, then published in one With block, and a
    ''' few values are written as literals in the Add calls.
    ''' </summary>
    Protected Overridable Sub PreDefineLayoutVariables(ByVal LL As ListLabel)
        'Vordefinierung der Größen für die Lage der Bilder
        Dim UEnlargeCeiling As Integer = 5
        ' The UPart tops mark vertical bands. Pictures and diagrams start at 120, picture 3 and
        ' DataTable2 at 180, DataTable1 and DataTable3 at 190. UPart4_Top 210 is only published,
        ' while the result tables use their own literal 210.
        Dim UOCTableHeight = 30
        Dim UPart1_Top = 120
        Dim UPart2_Top = 180
        Dim UPart3_Top = 190
        Dim UPart4_Top = 210
        'headers
        'Diagram in linken Bildbereich
        'Verwendung: Erster Lüftervorschlag und Zeichnungen von TopSoft
        Dim DIAGRAM_LEFT_TITEL_TOP = UPart1_Top

        ' Title strips share the top of the picture areas below them and have a fixed height of 7.
        Dim Picture1Titel_Left = UPageBegin
        Dim Picture1Titel_Top = DIAGRAM_LEFT_TITEL_TOP
        Dim Picture1Titel_Width = UPictureWidth
        Dim Picture1Titel_Hight = 7


        Dim Picture2Titel_Left = UPageSecondHalf
        Dim Picture2Titel_Top = DIAGRAM_LEFT_TITEL_TOP
        Dim Picture2Titel_Width = UPictureWidth
        Dim Picture2Titel_Hight = 7

        Dim Acoustics_Titel_Left = UPageSecondHalf
        Dim Acoustics_Titel_Top = UPart1_Top
        Dim Acoustics_Titel_Width = UPictureWidth
        Dim Acoustics_Titel_Hight = 7


        'pictures
        'Diagram in linken Bildbereich, 
        Dim Diagram1_Left = UPageBegin
        Dim Diagram1_Top = UPart1_Top
        Dim Diagram1_Width = UPictureWidth
        Dim Diagram1_Hight = UPictureHeight
        'Diagram in rechten Bildbereich, Oberhalb der Geräuschdarstellung
        'Verwendung: Verzinkte Ausführung, Rohrmantel profiliert und Zeichnungen von TopSoft
        Dim Diagram2_Left = UPageSecondHalf
        Dim Diagram2_Top = UPart1_Top
        Dim Diagram2_Width = UPictureWidth
        Dim Diagram2_Hight = UPictureHeight

        'Picture 1 Left top
        Dim Picture1_Left = UPageBegin
        Dim Picture1_Top = UPart1_Top
        Dim Picture1_Width = UPictureWidth
        Dim Picture1_Hight = UPictureHeight
        'Picture 2 Right Top
        Dim Picture2_Left = UPageSecondHalf
        Dim Picture2_Top = UPart1_Top
        Dim Picture2_Width = UPictureWidth
        Dim Picture2_Hight = UPictureHeight

        'Picture 3 GitBox Left beside Picture2
        Dim Picture3_Left = UPageBegin
        Dim Picture3_Top = UPart2_Top
        Dim Picture3_Width = UPictureWidth
        Dim Picture3_Hight = UPictureHeight
        'Picture 4 Right
        'not used in forms

        'tables

        'Tabelle 0 Optionen
        Dim DataTable0_Hight = 30

        'Tabelle 1 Input
        Dim DataTable1_Left = UPageSecondHalf
        Dim DataTable1_Top = UPart3_Top
        Dim DataTable1_Hight = 45

        'Tabelle 2 Output und Pole
        Dim DataTable2_Left = UPageSecondHalf
        Dim DataTable2_Top = UPart2_Top
        Dim DataTable2_Width = UPictureWidth
        Dim DataTable2_Hight = 45

        'Tabelle 3 Aerodynamic
        Dim DataTable3_Left = UPageBegin
        Dim DataTable3_Top = UPart3_Top
        Dim DataTable3_Width = UPictureWidth
        Dim DataTable3_Hight = 45


        'table 4
        Dim DataTable4_Left = UPageSecondHalf
        Dim DataTable4_Top = 150
        Dim DataTable4_Width = UPictureWidth
        Dim DataTable4_Hight = 45

        '  tableGeneric
        Dim DataTableGeneric_Left = UPageBegin
        Dim DataTableGeneric_Top = 150
        Dim DataTableGeneric_Width = 160
        Dim DataTableGeneric_Hight = UPictureHeight

        'Result
        'first table
        'der Benenungsteil brauchte zwei Teile da die par1 Breite bei den Zubehörteile in den zweiten Teil reinrutschte und nicht ausgedruckt wurde
        Dim ResultFirstTable_Show = False
        Dim ResultFirstTable_ShowGrid = False
        Dim ResultFirstTable_Left = UPageSecondHalf
        Dim ResultFirstTable_Top = 210
        Dim ResultFirstTable_Width = UPictureWidth
        Dim ResultFirstTable_Hight = UPictureHeight
        Dim ResultFirstTable_NameWidth = 53
        Dim ResultFirstTable_par1Width = 0
        Dim ResultFirstTable_par1Show = False
        Dim ResultFirstTable_par2Width = 0
        Dim ResultFirstTable_par2Show = False
        Dim ResultFirstTable_par3Show = False
        Dim ResultFirstTable_HeaderPar1 = String.Empty
        Dim ResultFirstTable_HeaderPar2 = String.Empty
        Dim ResultFirstTable_HeaderPar3 = String.Empty
        Dim ResultFirstTable_HeaderWidth = 81
        Dim ResultFirstTable_Header1Width = 0
        Dim ResultFirstTable_Header2Width = 0
        Dim ResultFirstTable_Header3Width = 0
        'next tables
        Dim ResultSecondTable_Show = True
        Dim ResultSecondTable_ShowGrid = False
        Dim ResultSecondTable_Left = UPageSecondHalf
        Dim ResultSecondTable_Top = 210
        Dim ResultSecondTable_Width = 0
        Dim ResultSecondTable_NameShow = False
        Dim ResultSecondTable_NameWidth = 0

        'layout
        Dim layoutShow = False
        Dim layoutAlign = eAlign.left
        Dim layoutLeft = UPageBegin
        Dim layoutTop = 180
        Dim layoutWidth = UPictureWidth
        Dim layoutHight = 15


        Dim layoutValuesShow = False
        Dim layoutValuesLeft = UPageBegin
        Dim layoutValuesTop = 240
        Dim layoutValuesWidth = 160


        'Specification
        Dim SpecificationShow = False
        Dim SpecificationLeft = UPageBegin
        Dim SpecificationTop = 260


        'Tabelle 6 DataTableFirst Output und Pole
        Dim DataTableFirstShow = True
        Dim DataTableFirstLeft = UPageSecondHalf
        Dim DataTableFirstTop = 77
        Dim DataTableFirstWidth = UPictureWidth
        Dim DataTableFirstHeigh = UPictureHeight
        Dim DataTableFirstShowGrid = True
        Dim DataTableFirstHeaderShow = False
        Dim DataTableFirstHeaderAlign = eAlign.left
        ' Integer division: UPictureWidth \ 2 is 40. The name and value widths reuse UPageBegin,
        ' 17, as a width.
        Dim DataTableFirstHeaderWidth = UPictureWidth \ 2
        Dim DataTableFirstNameWidth = UPageBegin
        Dim DataTableFirstNameShow = False
        Dim DataTableFirstValueWidth = UPageBegin
        Dim DataTableFirstValueShow = False
        Dim DataTableFirstValueAlign = eAlign.center

        'Tabelle 7 XCube
        Dim DataTableXCube1Show = False
        Dim DataTableXCube1Left = UPageSecondHalf
        Dim DataTableXCube1Top = 104
        Dim DataTableXCube1Width = UPictureWidth
        Dim DataTableXCube1Hight = UPictureHeight
        Dim DataTableXCube1ShowGrid = False
        Dim DataTableXCube1HeaderShow = False
        Dim DataTableXCube1HeaderAlign = eAlign.left
        Dim DataTableXCube1HeaderWidth = UPictureWidth \ 2
        Dim DataTableXCube1NameWidth = UPageBegin
        Dim DataTableXCube1NameShow = False
        Dim DataTableXCube1ValueWidth = UPageBegin
        Dim DataTableXCube1ValueShow = False
        Dim DataTableXCube1ValueAlign = eAlign.center


        ' XCube2 repeats XCube1's position and settings, and both are hidden by default.
        Dim DataTableXCube2Show = False
        Dim DataTableXCube2Left = UPageSecondHalf
        Dim DataTableXCube2Top = 104
        Dim DataTableXCube2Width = UPictureWidth
        Dim DataTableXCube2Hight = UPictureHeight
        Dim DataTableXCube2ShowGrid = False
        Dim DataTableXCube2HeaderShow = False
        Dim DataTableXCube2HeaderAlign = eAlign.left
        Dim DataTableXCube2HeaderWidth = UPictureWidth \ 2
        Dim DataTableXCube2NameWidth = UPageBegin
        Dim DataTableXCube2NameShow = False
        Dim DataTableXCube2ValueWidth = UPageBegin
        Dim DataTableXCube2ValueShow = False
        Dim DataTableXCube2ValueAlign = eAlign.center

        'Special for XCube
        Dim DataTableXCube3Show = True
        Dim DataTableXCube3Left = UPageSecondHalf
        ' XCube3 and XCube4 share top 149 (104 + 45), below XCube1 and XCube2 at 104. Unlike those
        ' two, they are shown by default.
        Dim DataTableXCube3Top = 104 + 45
        Dim DataTableXCube3Width = UPictureWidth
        Dim DataTableXCube3Hight = UPictureHeight
        Dim DataTableXCube3HeaderShow = False
        Dim DataTableXCube3HeaderAlign = eAlign.left
        Dim DataTableXCube3HeaderWidth = UPictureWidth \ 2
        Dim DataTableXCube3NameWidth = UPageBegin
        Dim DataTableXCube3ValueWidth = UPageBegin
        Dim DataTableXCube3ValueAlign = eAlign.center

        'Special for XCube
        Dim DataTableXCube4Show = True
        Dim DataTableXCube4Left = UPageSecondHalf
        Dim DataTableXCube4Top = 104 + 45
        Dim DataTableXCube4Width = UPictureWidth
        Dim DataTableXCube4Hight = UPictureHeight
        Dim DataTableXCube4HeaderShow = False
        Dim DataTableXCube4HeaderAlign = eAlign.left
        Dim DataTableXCube4HeaderWidth = UPictureWidth \ 2
        Dim DataTableXCube4NameWidth = UPageBegin
        Dim DataTableXCube4ValueWidth = UPageBegin
        Dim DataTableXCube4ValueAlign = eAlign.center

        'Special for XCube
        Dim DataTableXCube5Show = True
        ' XCube5 starts at left 110, two units before UPageSecondHalf, and at top 85 (104 - 19),
        ' above the other XCube tables.
        Dim DataTableXCube5Left = 110
        Dim DataTableXCube5Top = 104 - 19
        Dim DataTableXCube5Width = UPictureWidth
        Dim DataTableXCube5Hight = UPictureHeight
        Dim DataTableXCube5HeaderShow = False
        Dim DataTableXCube5HeaderAlign = eAlign.left
        Dim DataTableXCube5HeaderWidth = 20
        Dim DataTableXCube5ValueWidth = 40
        Dim DataTableXCube5ValueAlign = eAlign.center

        'Tabelle 8 XCube
        Dim DataTableXCube6Show = False
        Dim DataTableXCube6Left = UPageSecondHalf
        Dim DataTableXCube6Top = 104
        Dim DataTableXCube6Width = UPictureWidth
        Dim DataTableXCube6Hight = UPictureHeight
        Dim DataTableXCube6ShowGrid = False
        Dim DataTableXCube6HeaderShow = False
        Dim DataTableXCube6HeaderAlign = eAlign.left
        Dim DataTableXCube6HeaderWidth = UPictureWidth \ 2
        Dim DataTableXCube6NameWidth = UPageBegin
        Dim DataTableXCube6NameShow = False
        Dim DataTableXCube6ValueWidth = UPageBegin
        Dim DataTableXCube6ValueShow = False
        Dim DataTableXCube6ValueAlign = eAlign.center

        'Tabelle 9 XCube
        Dim DataTableXCube7Show = False
        Dim DataTableXCube7Left = UPageSecondHalf
        Dim DataTableXCube7Top = 104
        Dim DataTableXCube7Width = UPictureWidth
        Dim DataTableXCube7Hight = UPictureHeight
        Dim DataTableXCube7ShowGrid = False
        Dim DataTableXCube7HeaderShow = False
        Dim DataTableXCube7HeaderAlign = eAlign.left
        Dim DataTableXCube7HeaderWidth = UPictureWidth \ 2
        Dim DataTableXCube7NameWidth = UPageBegin
        Dim DataTableXCube7NameShow = False
        Dim DataTableXCube7ValueWidth = UPageBegin
        Dim DataTableXCube7ValueShow = False
        Dim DataTableXCube7ValueAlign = eAlign.center

        ' The supplement text box is hidden by default. SetSupplement adds SupplementText.Show as
        ' True when a report text exists.
        Dim SupplementTextShow = False
        Dim SupplementTextLeft = UPageBegin
        Dim SupplementTextTop = 75
        Dim SupplementTextWidth = UPictureWidth
        Dim SupplementTextHight = 50

        'Zuweisung der Variablenwerte
        With LL.Variables

            'Bilder
            .Add("UEnlargeCeiling", UEnlargeCeiling)
            ' The band tops are published as variables so layout code in the report can refer to
            ' them.
            .Add("UOCTableHeight", UOCTableHeight)
            .Add("UPart1_Top", UPart1_Top)
            .Add("UPart2_Top", UPart2_Top)
            .Add("UPart3_Top", UPart3_Top)
            .Add("UPart4_Top", UPart4_Top)
            'Headers
            .Add("Picture_1Titel.Left", Picture1Titel_Left)
            .Add("Picture_1Titel.Top", Picture1Titel_Top)
            .Add("Picture_1Titel.Width", Picture1Titel_Width)
            .Add("Picture_1Titel.Height", Picture1Titel_Hight)

            .Add("Picture_2Titel.Left", Picture2Titel_Left)
            .Add("Picture_2Titel.Top", Picture2Titel_Top)
            .Add("Picture_2Titel.Width", Picture2Titel_Width)
            .Add("Picture_2Titel.Height", Picture2Titel_Hight)

            ' Picture_3Titel has no locals of its own. It takes Picture 1's title top and height
            ' and Picture 3's width.
            .Add("Picture_3Titel.Show", False)
            .Add("Picture_3Titel.Left", UPageBegin)
            .Add("Picture_3Titel.Top", Picture1Titel_Top)
            .Add("Picture_3Titel.Width", Picture3_Width)
            .Add("Picture_3Titel.Height", Picture1Titel_Hight)

            'Konstante Breiten für die Headers der Daten
            .Add("Acoustics_Titel.Show", False)
            .Add("Acoustics_Titel.Left", Acoustics_Titel_Left)
            .Add("Acoustics_Titel.Top", Acoustics_Titel_Top)
            .Add("Acoustics_Titel.Width", Acoustics_Titel_Width)
            .Add("Acoustics_Titel.Height", Acoustics_Titel_Hight)

            'Picture Konstanten

            .Add("Picture_0.Show", False) 'Do not change this
            .Add("Picture_0.DrawBitmap", False)

            'new Layout
            'Diagramm
            .Add("Diagram_1.Title", "")
            ' Axis captions are translated once here through the constructor's service. Diagram_1
            ' gets X and Y captions, Diagram_2 only an X caption.
            .Add("Diagram_1.TitleX", _TranslationService.Translate("f[Hz]"))
            .Add("Diagram_1.TitleY", _TranslationService.Translate("Lw[dB]"))
            .Add("Diagram_1.TitleZ", "")
            .Add("Diagram_1.Min", 15)
            .Add("Diagram_1.Max", -1)
            .Add("Diagram_1.Left", Diagram1_Left)
            .Add("Diagram_1.Top", Diagram1_Top)
            .Add("Diagram_1.Width", Diagram1_Width)
            .Add("Diagram_1.Height", Diagram1_Hight)
            .Add("Diagram_1.Show", False)

            .Add("Diagram_2.Title", "")
            .Add("Diagram_2.TitleX", _TranslationService.Translate("f[Hz]"))
            .Add("Diagram_2.TitleY", "")
            .Add("Diagram_2.TitleZ", "")
            .Add("Diagram_2.Min", 0)
            .Add("Diagram_2.Max", -1)
            .Add("Diagram_2.Left", Diagram2_Left)
            .Add("Diagram_2.Top", Diagram2_Top)
            .Add("Diagram_2.Width", Diagram2_Width)
            .Add("Diagram_2.Height", Diagram2_Hight)
            .Add("Diagram_2.Show", False)

            'Top, Left
            '....Bild_1
            .Add("Picture_1.Left", Picture1_Left)
            .Add("Picture_1.Top", Picture1_Top)
            .Add("Picture_1.Width", Picture1_Width)
            .Add("Picture_1.Height", Picture1_Hight)
            .Add("Picture_1.DrawBitmap", False)
            .Add("Picture_1.Show", False)


            '....Bild_2
            .Add("Picture_2.Left", Picture2_Left)
            .Add("Picture_2.Top", Picture2_Top)
            .Add("Picture_2.Width", Picture2_Width)
            .Add("Picture_2.Height", Picture2_Hight)
            .Add("Picture_2.DrawBitmap", False)
            .Add("Picture_2.Show", False)

            .Add("Picture_2Titel.Show", False)

            '....Bild_3
            .Add("Picture_3.Left", Picture3_Left)
            .Add("Picture_3.Top", Picture3_Top)
            .Add("Picture_3.Width", Picture3_Width)
            .Add("Picture_3.Height", Picture3_Hight)
            .Add("Picture_3.DrawBitmap", False)
            .Add("Picture_3.Show", False)


            'Tabellen
            Dim HeaderWidth = 50        'Platz für die Überschrift
            ' Shared table widths: name columns get 50 and value columns 30, which is twice the
            ' small width of 15.
            Dim ValueSmallWidth = 15    'Platz für Output
            Dim ValueBigWidth = ValueSmallWidth * 2
            '...Input

            .Add("DataTable0.Show", False)
            ' DataTable0 takes DataTable1's left and top, so both sit at 112 and 190. Which one
            ' appears depends on their Show flags.
            .Add("DataTable0.Left", DataTable1_Left)
            .Add("DataTable0.Top", DataTable1_Top)
            .Add("DataTable0.Width", UPictureWidth)
            .Add("DataTable0.Height", DataTable0_Hight)
            .Add("DataTable0.ShowGrid", False)
            .Add("DataTable0.HeaderShow", False)
            .Add("DataTable0.HeaderAlign", eAlign.left)
            .Add("DataTable0.HeaderWidth", UPictureWidth)
            .Add("DataTable0.NameWidth", HeaderWidth)
            .Add("DataTable0.NameShow", False)
            .Add("DataTable0.ValueWidth", ValueBigWidth)
            .Add("DataTable0.ValueShow", False)
            '...Input
            .Add("DataTable1.Show", False)
            .Add("DataTable1.Left", DataTable1_Left)
            .Add("DataTable1.Top", DataTable1_Top)
            .Add("DataTable1.Width", UPictureWidth)
            .Add("DataTable1.Height", DataTable1_Hight)
            .Add("DataTable1.ShowGrid", False)
            .Add("DataTable1.HeaderShow", False)
            .Add("DataTable1.HeaderAlign", eAlign.left)
            .Add("DataTable1.HeaderWidth", HeaderWidth)
            .Add("DataTable1.NameWidth", HeaderWidth)
            .Add("DataTable1.NameShow", False)
            .Add("DataTable1.ValueWidth", ValueBigWidth)
            .Add("DataTable1.ValueShow", False)
            '...Pole Output
            .Add("DataTable2.Show", False)
            .Add("DataTable2.Left", DataTable2_Left)
            .Add("DataTable2.Top", DataTable2_Top)
            .Add("DataTable2.Width", DataTable2_Width)
            .Add("DataTable2.Height", DataTable2_Hight)
            .Add("DataTable2.ShowGrid", False)
            .Add("DataTable2.HeaderShow", False)
            .Add("DataTable2.HeaderAlign", eAlign.left)
            .Add("DataTable2.HeaderWidth", HeaderWidth)
            .Add("DataTable2.NameWidth", HeaderWidth)
            .Add("DataTable2.NameShow", False)
            .Add("DataTable2.ValueWidth", ValueBigWidth)
            .Add("DataTable2.ValueShow", False)
            '...Aerodynospecs
            .Add("DataTable3.Show", False)
            .Add("DataTable3.Left", DataTable3_Left)
            .Add("DataTable3.Top", DataTable3_Top)
            .Add("DataTable3.Width", DataTable3_Width)
            .Add("DataTable3.Height", DataTable3_Hight)
            .Add("DataTable3.ShowGrid", False)
            .Add("DataTable3.HeaderShow", False)
            .Add("DataTable3.HeaderAlign", eAlign.left)
            ' The three Aerodynamics widths are fixed at 5, not derived from the shared widths
            ' above.
            .Add("DataTable3.HeaderWidth", 5)
            .Add("DataTable3.NameWidth", 5)
            .Add("DataTable3.NameShow", False)
            .Add("DataTable3.ValueWidth", 5)
            .Add("DataTable3.ValueShow", False)
            '...Aerodynospecs
            .Add("DataTable4.Show", False)
            .Add("DataTable4.Left", DataTable4_Left)
            .Add("DataTable4.Top", DataTable4_Top)
            .Add("DataTable4.Width", DataTable4_Width)
            .Add("DataTable4.Height", DataTable4_Hight)
            .Add("DataTable4.ShowGrid", False)
            .Add("DataTable4.HeaderShow", False)
            .Add("DataTable4.HeaderAlign", eAlign.left)
            .Add("DataTable4.HeaderWidth", 10)
            .Add("DataTable4.NameWidth", 9)
            .Add("DataTable4.NameShow", False)
            .Add("DataTable4.ValueWidth", 9)
            .Add("DataTable4.ValueShow", False)
            .Add("DataTable4.ShowLwa", False)
            .Add("DataTable4.LwaColumnWidth", 20)

            .Add("DataTableGeneric.Show", False)
            .Add("DataTableGeneric.Left", DataTableGeneric_Left)
            .Add("DataTableGeneric.Top", DataTableGeneric_Top)
            .Add("DataTableGeneric.Width", DataTableGeneric_Width)
            .Add("DataTableGeneric.Height", DataTableGeneric_Hight)
            .Add("DataTableGeneric.ShowGrid", False)
            .Add("DataTableGeneric.HeaderShow", False)
            .Add("DataTableGeneric.HeaderAlign", eAlign.left)
            .Add("DataTableGeneric.HeaderWidth", 10)
            .Add("DataTableGeneric.NameWidth", 9)
            .Add("DataTableGeneric.NameShow", False)
            .Add("DataTableGeneric.ValueWidth", 9)
            .Add("DataTableGeneric.ValueShow", False)
            .Add("DataTableGeneric.FirstColumnWidth", 0)
            ' FirstColumnWidth plus Column1Width to Column15Width gives sixteen width variables,
            ' all 0, one for each column of DataTableGeneric.
            For i = 1 To 15
                Dim columnWidth = $"DataTableGeneric.Column{i}Width"
                .Add(columnWidth, 0)
            Next

            '...Result
            .Add("ResultFirstTable.Show", ResultFirstTable_Show)
            .Add("ResultFirstTable.ShowGrid", ResultFirstTable_ShowGrid)
            .Add("ResultFirstTable.Left", ResultFirstTable_Left)
            .Add("ResultFirstTable.Top", ResultFirstTable_Top)
            .Add("ResultFirstTable.Width", ResultFirstTable_Width)
            .Add("ResultFirstTable.Height", ResultFirstTable_Hight)
            .Add("ResultFirstTable.NameWidth", ResultFirstTable_NameWidth)
            .Add("ResultFirstTable.par1Width", ResultFirstTable_par1Width)
            .Add("ResultFirstTable.par1Show", ResultFirstTable_par1Show)
            .Add("ResultFirstTable.par2Width", ResultFirstTable_par2Width)
            .Add("ResultFirstTable.par2Show", ResultFirstTable_par2Show)
            .Add("ResultFirstTable.par3Show", ResultFirstTable_par3Show)
            .Add("ResultFirstTable.HeaderPar1", ResultFirstTable_HeaderPar1)
            .Add("ResultFirstTable.HeaderPar2", ResultFirstTable_HeaderPar2)
            .Add("ResultFirstTable.HeaderPar3", ResultFirstTable_HeaderPar3)
            .Add("ResultFirstTable.HeaderWidth", ResultFirstTable_HeaderWidth)
            .Add("ResultFirstTable.Header1Width", ResultFirstTable_Header1Width)
            .Add("ResultFirstTable.Header2Width", ResultFirstTable_Header2Width)
            .Add("ResultFirstTable.Header3Width", ResultFirstTable_Header3Width)
            'next tables
            .Add("ResultSecondTable.Show", ResultSecondTable_Show)
            .Add("ResultSecondTable.ShowGrid", ResultSecondTable_ShowGrid)
            .Add("ResultSecondTable.Left", ResultSecondTable_Left)
            .Add("ResultSecondTable.Top", ResultSecondTable_Top)
            .Add("ResultSecondTable.Width", ResultSecondTable_Width)
            .Add("ResultSecondTable.NameShow", ResultSecondTable_NameShow)
            .Add("ResultSecondTable.NameWidth", ResultSecondTable_NameWidth)

            ' Each pass adds a header text, width and Show flag, giving nine headers. Width, Show
            ' and Bold for par are added only for i below 9, giving par1 to par8 to match the
            ' ResultTable columns.
            For i = 1 To 9
                .Add("ResultSecondTable.Header" & i & "", "")
                .Add("ResultSecondTable.Header" & i & "Width", 0)
                .Add("ResultSecondTable.Header" & i & "Show", False)
                If i < 9 Then
                    .Add("ResultSecondTable.par" & i & "Width", 0)
                    .Add("ResultSecondTable.par" & i & "Show", False)
                    .Add("ResultSecondTable.par" & i & "Bold", False)
                End If
            Next

            'Layout Balken
            .Add("layout.Show", layoutShow)
            ' layout.Align is published as the enum value left, which is 0.
            .Add("layout.Align", layoutAlign)
            .Add("layout.Left", layoutLeft)
            .Add("layout.Top", layoutTop)
            .Add("layout.Width", layoutWidth)
            .Add("layout.Height", layoutHight)

            'Layout Werte
            .Add("layoutValues.Show", layoutValuesShow)
            .Add("layoutValues.Left", layoutValuesLeft)
            .Add("layoutValues.Top", layoutValuesTop)
            .Add("layoutValues.Width", layoutValuesWidth)
            'Specification
            .Add("Specification.Show", SpecificationShow)
            .Add("Specification.Left", SpecificationLeft)
            .Add("Specification.Top", SpecificationTop)
            'datatablefirst
            .Add("DataTableFirst.Show", DataTableFirstShow)
            .Add("DataTableFirst.Left", DataTableFirstLeft)
            .Add("DataTableFirst.Top", DataTableFirstTop)
            .Add("DataTableFirst.Width", DataTableFirstWidth)
            .Add("DataTableFirst.Height", DataTableFirstHeigh)
            .Add("DataTableFirst.ShowGrid", DataTableFirstShowGrid)
            .Add("DataTableFirst.HeaderShow", DataTableFirstHeaderShow)
            .Add("DataTableFirst.HeaderAlign", DataTableFirstHeaderAlign)
            .Add("DataTableFirst.HeaderWidth", DataTableFirstHeaderWidth)
            .Add("DataTableFirst.NameWidth", DataTableFirstNameWidth)
            .Add("DataTableFirst.NameShow", DataTableFirstNameShow)
            .Add("DataTableFirst.ValueWidth", DataTableFirstValueWidth)
            .Add("DataTableFirst.ValueShow", DataTableFirstValueShow)
            .Add("DataTableFirst.ValueAlign", DataTableFirstValueAlign)

            'XCube

            .Add("DataTableXCube1.Show", DataTableXCube1Show)
            .Add("DataTableXCube1.Left", DataTableXCube1Left)
            .Add("DataTableXCube1.Top", DataTableXCube1Top)
            .Add("DataTableXCube1.Width", DataTableXCube1Width)
            .Add("DataTableXCube1.Height", DataTableXCube1Hight)
            .Add("DataTableXCube1.ShowGrid", DataTableXCube1ShowGrid)
            .Add("DataTableXCube1.HeaderShow", DataTableXCube1HeaderShow)
            .Add("DataTableXCube1.HeaderAlign", DataTableXCube1HeaderAlign)
            .Add("DataTableXCube1.HeaderWidth", DataTableXCube1HeaderWidth)
            .Add("DataTableXCube1.NameWidth", DataTableXCube1NameWidth)
            .Add("DataTableXCube1.NameShow", DataTableXCube1NameShow)
            .Add("DataTableXCube1.ValueWidth", DataTableXCube1ValueWidth)
            .Add("DataTableXCube1.ValueShow", DataTableXCube1ValueShow)
            .Add("DataTableXCube1.ValueAlign", DataTableXCube1ValueAlign)

            .Add("DataTableXCube2.Show", DataTableXCube2Show)
            .Add("DataTableXCube2.Left", DataTableXCube2Left)
            .Add("DataTableXCube2.Top", DataTableXCube2Top)
            .Add("DataTableXCube2.Width", DataTableXCube2Width)
            .Add("DataTableXCube2.Height", DataTableXCube2Hight)
            .Add("DataTableXCube2.ShowGrid", DataTableXCube2ShowGrid)
            .Add("DataTableXCube2.HeaderShow", DataTableXCube2HeaderShow)
            .Add("DataTableXCube2.HeaderAlign", DataTableXCube2HeaderAlign)
            .Add("DataTableXCube2.HeaderWidth", DataTableXCube2HeaderWidth)
            .Add("DataTableXCube2.NameWidth", DataTableXCube2NameWidth)
            .Add("DataTableXCube2.NameShow", DataTableXCube2NameShow)
            .Add("DataTableXCube2.ValueWidth", DataTableXCube2ValueWidth)
            .Add("DataTableXCube2.ValueShow", DataTableXCube2ValueShow)
            .Add("DataTableXCube2.ValueAlign", DataTableXCube2ValueAlign)

            .Add("DataTableXCube3.Show", DataTableXCube3Show)
            .Add("DataTableXCube3.Left", DataTableXCube3Left)
            .Add("DataTableXCube3.Top", DataTableXCube3Top)
            .Add("DataTableXCube3.Width", DataTableXCube3Width)
            .Add("DataTableXCube3.Height", DataTableXCube3Hight)
            .Add("DataTableXCube3.HeaderShow", DataTableXCube3HeaderShow)
            .Add("DataTableXCube3.HeaderAlign", DataTableXCube3HeaderAlign)
            .Add("DataTableXCube3.HeaderWidth", DataTableXCube3HeaderWidth)
            .Add("DataTableXCube3.NameWidth", DataTableXCube3NameWidth)
            .Add("DataTableXCube3.ValueWidth", DataTableXCube3ValueWidth)
            .Add("DataTableXCube3.ValueAlign", DataTableXCube3ValueAlign)

            .Add("DataTableXCube4.Show", DataTableXCube4Show)
            .Add("DataTableXCube4.Left", DataTableXCube4Left)
            .Add("DataTableXCube4.Top", DataTableXCube4Top)
            .Add("DataTableXCube4.Width", DataTableXCube4Width)
            .Add("DataTableXCube4.Height", DataTableXCube4Hight)
            .Add("DataTableXCube4.HeaderShow", DataTableXCube4HeaderShow)
            .Add("DataTableXCube4.HeaderAlign", DataTableXCube4HeaderAlign)
            .Add("DataTableXCube4.HeaderWidth", DataTableXCube4HeaderWidth)
            .Add("DataTableXCube4.NameWidth", DataTableXCube4NameWidth)
            .Add("DataTableXCube4.ValueWidth", DataTableXCube4ValueWidth)
            .Add("DataTableXCube4.ValueAlign", DataTableXCube4ValueAlign)

            .Add("DataTableXCube5.Show", DataTableXCube5Show)
            .Add("DataTableXCube5.Left", DataTableXCube5Left)
            .Add("DataTableXCube5.Top", DataTableXCube5Top)
            .Add("DataTableXCube5.Width", DataTableXCube5Width)
            .Add("DataTableXCube5.Height", DataTableXCube5Hight)
            .Add("DataTableXCube5.HeaderShow", DataTableXCube5HeaderShow)
            .Add("DataTableXCube5.HeaderAlign", DataTableXCube5HeaderAlign)
            .Add("DataTableXCube5.HeaderWidth", DataTableXCube5HeaderWidth)
            .Add("DataTableXCube5.ValueWidth", DataTableXCube5ValueWidth)
            .Add("DataTableXCube5.ValueAlign", DataTableXCube5ValueAlign)

            .Add("DataTableXCube6.Show", DataTableXCube6Show)
            .Add("DataTableXCube6.Left", DataTableXCube6Left)
            .Add("DataTableXCube6.Top", DataTableXCube6Top)
            .Add("DataTableXCube6.Width", DataTableXCube6Width)
            .Add("DataTableXCube6.Height", DataTableXCube6Hight)
            .Add("DataTableXCube6.ShowGrid", DataTableXCube6ShowGrid)
            .Add("DataTableXCube6.HeaderShow", DataTableXCube6HeaderShow)
            .Add("DataTableXCube6.HeaderAlign", DataTableXCube6HeaderAlign)
            .Add("DataTableXCube6.HeaderWidth", DataTableXCube6HeaderWidth)
            .Add("DataTableXCube6.NameWidth", DataTableXCube6NameWidth)
            .Add("DataTableXCube6.NameShow", DataTableXCube6NameShow)
            .Add("DataTableXCube6.ValueWidth", DataTableXCube6ValueWidth)
            .Add("DataTableXCube6.ValueShow", DataTableXCube6ValueShow)
            .Add("DataTableXCube6.ValueAlign", DataTableXCube6ValueAlign)

            .Add("DataTableXCube7.Show", DataTableXCube7Show)
            .Add("DataTableXCube7.Left", DataTableXCube7Left)
            .Add("DataTableXCube7.Top", DataTableXCube7Top)
            .Add("DataTableXCube7.Width", DataTableXCube7Width)
            .Add("DataTableXCube7.Height", DataTableXCube7Hight)
            .Add("DataTableXCube7.ShowGrid", DataTableXCube7ShowGrid)
            .Add("DataTableXCube7.HeaderShow", DataTableXCube7HeaderShow)
            .Add("DataTableXCube7.HeaderAlign", DataTableXCube7HeaderAlign)
            .Add("DataTableXCube7.HeaderWidth", DataTableXCube7HeaderWidth)
            .Add("DataTableXCube7.NameWidth", DataTableXCube7NameWidth)
            .Add("DataTableXCube7.NameShow", DataTableXCube7NameShow)
            .Add("DataTableXCube7.ValueWidth", DataTableXCube7ValueWidth)
            .Add("DataTableXCube7.ValueShow", DataTableXCube7ValueShow)
            .Add("DataTableXCube7.ValueAlign", DataTableXCube7ValueAlign)

            .Add("SupplementText.Show", SupplementTextShow)
            .Add("SupplementText.Left", SupplementTextLeft)
            .Add("SupplementText.Top", SupplementTextTop)
            .Add("SupplementText.Width", SupplementTextWidth)
            .Add("SupplementText.Height", SupplementTextHight)
        End With
        ' Defined through the core API with an explicit Boolean field type and a string value, not
        ' through the Variables collection.
        LL.Core.LlDefineVariableExt("xlsExport", "False", LlFieldType.Boolean)
        ' Also defined through the core API, with an explicit Text field type.
        LL.Core.LlDefineVariableExt("rtfumbruch", "{\rtf1{\page}}", LlFieldType.Text)
    End Sub

    ''' <summary>
    ''' Definiert die Variablen
    ''' </summary>
    Protected Overridable Sub PreDefineVariables(ByVal LL As ListLabel)
        ' This method resolves the translating service through the service locator instead of
        ' using the one passed to the constructor.
        Dim _ts = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)
        With LL.Variables
            ' Each picture bitmap variable starts as a 1x1 Bitmap, so these variables exist with
            ' an image value before any picture is loaded. DefinePhotos sets only the matching
            ' path variables.
            .Add("Picture_0.Bitmap", New Bitmap(1, 1))
            .Add("Picture_1.Bitmap", New Bitmap(1, 1))
            .Add("Picture_2.Bitmap", New Bitmap(1, 1))
            .Add("Picture_3.Bitmap", New Bitmap(1, 1))

            'FDiffusorType
            .Add("DiffuserType", 0)

            .Add("Picture_1Titel.Text", "")
            .Add("Picture_2Titel.Text", "")
            .Add("Picture_3Titel.Text", "")

            .Add("Acoustics_Titel.Text", "")

            'DataTable0
            .Add("DataTable0.Header", "")
            .Add("DataTable1.Header", "")
            .Add("DataTable1.HeaderValue", "")
            'DataTable2
            .Add("DataTable2.Header", "")
            .Add("DataTable2.HeaderValue", "")
            .Add("DataTable3.Header", "")
            .Add("DataTable3.HeaderValue", "")
            ' DataTable4 and DataTableGeneric get a translated Acoustic data caption by default,
            ' while the other headers start empty.
            .Add("DataTable4.Header", _ts.Translate("Acoustic data"))
            .Add("DataTable4.HeaderValue", "")

            .Add("DataTableGeneric.Header", _ts.Translate("Acoustic data"))
            .Add("DataTableGeneric.HeaderValue", "")
            .Add("ResultFirstTable.Header", "")

            .Add("layoutValues.Text", "")

            .Add("DataObject.Cancel", False) 'TopSoft-Zeichnung
            .Add("DataObject.IsCooling", False) 'TopSoft-Zeichnung
            .Add("DataObject.IsHeating", False) 'TopSoft-Zeichnung


            .Add("DataTableFirst.Header", "")
            .Add("DataTableFirst.HeaderValue1", "")
            .Add("DataTableFirst.HeaderValue2", "")
            .Add("DataTableFirst.HeaderValue3", "")

            'XCube
            .Add("DataTableXCube1.Header", "")
            .Add("DataTableXCube1.HeaderValue1", "")
            .Add("DataTableXCube1.HeaderValue2", "")
            .Add("DataTableXCube1.HeaderValue3", "")
            .Add("DataTableXCube1.Underline", False)

            .Add("DataTableXCube2.Header", "")
            .Add("DataTableXCube2.HeaderValue1", "")
            .Add("DataTableXCube2.HeaderValue2", "")
            .Add("DataTableXCube2.HeaderValue3", "")
            .Add("DataTableXCube2.Underline", False)

            .Add("DataTableXCube3.Header", "")
            .Add("DataTableXCube3.HeaderValue1", "")
            .Add("DataTableXCube3.HeaderValue2", "")
            .Add("DataTableXCube3.HeaderValue3", "")

            .Add("DataTableXCube4.Header", "")
            .Add("DataTableXCube4.HeaderValue1", "")
            .Add("DataTableXCube4.HeaderValue2", "")
            .Add("DataTableXCube4.HeaderValue3", "")

            .Add("DataTableXCube5.Header", "")
            .Add("DataTableXCube5.HeaderValue1", "")

            'XCube
            .Add("IsXCube", False)

            .Add("XCubeCofiguratorRemark", "")
            ' IsGeneric False keeps PrintTable's manual page breaks for ResultTable switched off
            ' unless a subclass sets it True.
            .Add("IsGeneric", False)
        End With
    End Sub

    ''' <summary>
    ''' Sets the Supplement Text if Product Needs
    ''' </summary>
    ''' <param name="LL"></param>
    Protected Overridable Sub SetSupplement(ByVal LL As ListLabel)
        ' Publishes the product's ReportText as Supplement and shows the supplement box only when
        ' HasAdditionalSite is True and the text is non-empty. Otherwise nothing is added, and
        ' SupplementText.Show stays at the False set in PreDefineLayoutVariables.
        Dim supplement As IProductData = Me.DataObject
        Dim supplementText As String = String.Empty
        If supplement.HasAdditionalSite Then
            supplementText = supplement.ReportText
        End If

        If Not String.IsNullOrEmpty(supplementText) Then
            LL.Variables.Add("SupplementText.Show", True)
            LL.Variables.Add("Supplement", supplementText)
        End If
    End Sub

#End Region

End Class
