' Base class for report wrappers around a List & Label engine. It holds project data, a
' project-description table and room-balance tables, and leaves the designer and printing to
' derived classes. A caller builds a derived report, then calls Initialize, which stores fresh
' data, clears the cached project table and creates a new ListLabel engine with language, options
' and licensing set. The ProjectTable property lazily runs CreateProjectTable, which renames and
' adds columns on m_ProjectInfos in place and fills tree paths, nesting depths, order codes,
' comments and column widths for each row. Dispose releases the engine, and the shared folder
' helpers locate the local settings and preview folders.
Imports CommonServiceLocator
Imports evrilix.ListLabel23
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData.UI
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.UI.Resources.Localization
Imports System.Data
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

Public MustInherit Class LLReport
#Region "Properties"
    ''' <summary>
    ''' Each Initialize call creates this anew and Dispose releases it; WithEvents lets derived
    ''' classes attach Handles clauses to the engine's events.
    ''' </summary>
    Friend WithEvents LL As ListLabel

    ''' <summary>
    ''' Only Initialize sets this; it decides whether CreateProjectTable copies item remarks into
    ''' the Comment column.
    ''' </summary>
    Private m_bWithComment As Boolean

    ''' <summary>
    ''' Project objects keyed by integer; CreateProjectTable searches its values for the item whose
    ''' Id matches each row's ItemId.
    ''' </summary>
    Protected m_pjProject As Dictionary(Of Integer, IData)

    ''' <summary>
    ''' The first value of the data dictionary in enumeration order, taken by the first constructor
    ''' and by Initialize.
    ''' </summary>
    Protected m_trvProjectTree As IData
    Private m_dtProjectTable As DataTable
    ''' <summary>
    ''' Built on first access and cached until the next Initialize clears it, so a report
    ''' reinitialized with other data or another comment flag gets a rebuilt table. The returned
    ''' object is m_ProjectInfos itself, modified in place.
    ''' </summary>
    Protected ReadOnly Property ProjectTable() As DataTable
        Get
            If m_dtProjectTable Is Nothing Then
                m_dtProjectTable = CreateProjectTable(False)
            End If
            Return m_dtProjectTable
        End Get
    End Property

    ''' <summary>
    ''' DataTable that contents the Projectdescription
    ''' </summary>
    ''' <remarks></remarks>
    Protected m_ProjectInfos As DataTable

    ''' <summary>
    ''' Total path and filename for loading the *.lbl file
    ''' </summary>
    ''' <remarks></remarks>
    Protected m_prjFileName As String

    ''' <summary>
    ''' Settings and Printsetup for the Printing or for the Designer
    ''' </summary>
    ''' <remarks></remarks>
    Protected m_printerSettings As String = Path.GetFullPath(Path.Combine(LocalApplicationDataFolder, "LLDetailReport.lsp"))

    ''' <summary>
    ''' Room-balance tables supplied through the second constructor; Initialize never changes them.
    ''' </summary>
    Protected m_RoomBalanceList As List(Of DataTable)
#End Region
#Region "Functions"

    ''' <summary>
    ''' data must hold at least one entry, or ElementAt(0) throws. m_pjProject is set here and
    ''' replaced when Initialize runs with data.
    ''' </summary>
    Public Sub New(ByVal PrjInfos As DataTable, ByVal data As Dictionary(Of Integer, IData))
        m_ProjectInfos = PrjInfos
        m_trvProjectTree = data.ElementAt(0).Value
        m_pjProject = data
    End Sub

    ''' <summary>
    ''' This constructor leaves m_pjProject and m_trvProjectTree unset; they stay Nothing unless
    ''' Initialize later receives data.
    ''' </summary>
    Public Sub New(ByVal PrjInfos As DataTable, ByVal RooBalanceData As List(Of DataTable))
        m_ProjectInfos = PrjInfos
        m_RoomBalanceList = RooBalanceData
    End Sub

    Public Sub New(ByVal PrjInfos As DataTable)
        m_ProjectInfos = PrjInfos
    End Sub

    ''' <summary>
    ''' Starting the designer includes loading the connection to the database an the loading of the labels
    ''' </summary>
    ''' <remarks></remarks>
    Public MustOverride Sub StartDesigner(ByVal wwHandle As IntPtr)

    ''' <summary>
    ''' Starting the designer includes printing the report with the evrilix LL
    ''' </summary>
    ''' <param name="mpOption">Stoering the print options during a repeding delicate print process</param>
    ''' <remarks></remarks>
    Public MustOverride Sub StartPrinting(ByRef mpOption As PrintConfiguration, ByVal wwHandle As IntPtr)

    ''' <summary>
    ''' Starting the designer includes printing the report with the evrilix LL
    ''' </summary>
    ''' <param name="mpOption">Stoering the print options during a repeding print process</param>
    ''' <remarks></remarks>
    Public MustOverride Sub StartPrinting(ByVal mpOption As PrintOptions, ByVal wwHandle As IntPtr)


    ''' <summary>
    ''' Releases the evrilix List &amp; Label instance
    ''' </summary>
    Public Overridable Sub Dispose()
        ' Any exception thrown while disposing the engine is swallowed, so Dispose never throws;
        ' LL itself is not set to Nothing.
        Try
            If Not LL Is Nothing Then
                LL.Dispose()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' initialisation of the evrilix and loading of the nescessary objects into the memory
    ''' </summary>

    Public Sub Initialize(ByVal licensingInfo As String, ByVal data As Dictionary(Of Integer, IData), Optional ByVal withComment As Boolean = False)
        ' Passing Nothing keeps the data from construction. Non-empty data replaces both the
        ' dictionary and the tree root, and empty data makes ElementAt(0) throw.
        If data IsNot Nothing Then
            m_trvProjectTree = data.ElementAt(0).Value
            m_pjProject = data
        End If
        m_bWithComment = withComment
        ' Forces ProjectTable to rebuild with the new data and comment flag on its next access.
        m_dtProjectTable = Nothing

        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        ' Settings are read on every Initialize, so a language change applies to the next report
        ' request.
        Dim settings As SettingsUnitsData = settingsService.GetSettings(Of SettingsUnitsData)(Nothing)
        Dim lang As LlLanguage
        ' The settings language string must match an LlLanguage member name; anything else,
        ' including Nothing, falls back to English.
        If Not System.Enum.TryParse(Of LlLanguage)(settings.Language, lang) Then
            lang = LlLanguage.English
        End If
        ' The factory calls Initialize on every request, so the previous engine is disposed before
        ' a new one replaces it.
        If LL IsNot Nothing Then
            LL.Dispose()
        End If
        LL = New ListLabel(lang)
        LL.VarsCaseSensitive = True
        LL.NoParameterCheck = True
        Dim service = ServiceLocator.Current.GetInstance(Of ICryptoService)

        LL.Core.LlSetOption(CType(99, LlOption), 0)

        ' The ability to export a report at once on a "one go" basis at the beginning of the print process
        LL.Core.LlSetOption(LlOption.SupportsPrnoptstrExport, 0)

        LL.Core.LlSetOption(CType(18, LlOption), 1)
        ' A value of 0 turns off the engine's help support.
        LL.Core.LlSetOption(LlOption.HelpAvailable, 0)
        LL.ExportOptions.Add(CType(3, LlExportOption), "txt")

        ' The licensing argument arrives as Base64 text; it is decoded, run through the crypto
        ' service's Decrypt, and assigned after all options are set.
        LL.LicensingInfo = service.Decrypt(Convert.FromBase64String(licensingInfo))
    End Sub

    ''' <summary>
    ''' Create a table containing information in the same order as displayed in the tree. 
    ''' </summary>
    Private Function CreateProjectTable(Optional ByVal withNumeration As Boolean = False) As DataTable
        Dim ParentID As Integer
        Dim LevelCount As Integer
        Dim rowIndex As Integer
        Dim DataRows() As DataRow
        Dim Nestings As Integer
        Dim font As Font
        Dim oneSpaceTextSize As Integer
        Dim rowCount As Integer = 0
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' The table name guards the schema change, so a second build on the same table does not
        ' rename or add columns again. ImageID values become the starting Nestings, and the
        ' original Text becomes Title.
        If Not m_ProjectInfos.TableName.Equals("Project") Then
            m_ProjectInfos.TableName = "Project"
            m_ProjectInfos.Columns("ImageID").ColumnName = "Nestings"

            m_ProjectInfos.Columns("Text").ColumnName = "Title"
            m_ProjectInfos.Columns.Add("Text", System.Type.GetType("System.String"))
            m_ProjectInfos.Columns.Add("Comment", System.Type.GetType("System.String"))
            m_ProjectInfos.Columns.Add("Width", System.Type.GetType("System.Int32"))
            m_ProjectInfos.Columns.Add("Positionspath", System.Type.GetType("System.String"))
        End If

        ' Rows must be in tree order, parents before children, because a child's path is built
        ' from its parent's already filled Positionspath while the parent is the outer row.
        For rowIndex = 0 To m_ProjectInfos.Rows.Count - 1
            Dim keyFieldID As Integer = CInt(m_ProjectInfos.Rows(rowIndex)("KeyFieldID"))
            Dim hash As Integer = CInt(m_ProjectInfos.Rows(rowIndex)("DataObjectHashCode"))
            Dim data As IData = Nothing
            m_pjProject.TryGetValue(hash, data)
            LevelCount = 0
            ' The inner pass visits every later row. Children of the current row get their path
            ' and optional number, and every later row gets Nestings recomputed from its parent.
            For rowCount = rowIndex + 1 To m_ProjectInfos.Rows.Count - 1
                ParentID = CInt(m_ProjectInfos.Rows(rowCount)("ParentFieldID"))
                If ParentID = keyFieldID Then
                    ' A newly added Positionspath column holds DBNull, which ToString turns into
                    ' an empty string, so a top-level child gets just its Title. Example: parent
                    ' path "Building" and child "Lab 1" give "Building \ Lab 1".
                    If String.IsNullOrEmpty(m_ProjectInfos.Rows(rowIndex)("Positionspath").ToString) Then
                        m_ProjectInfos.Rows(rowCount)("Positionspath") = m_ProjectInfos.Rows(rowCount)("Title")
                    Else
                        m_ProjectInfos.Rows(rowCount)("Positionspath") = m_ProjectInfos.Rows(rowIndex)("Positionspath").ToString & " \ " & m_ProjectInfos.Rows(rowCount)("Title").ToString
                    End If
                    ' Children are numbered in table order: the first becomes "1 Title", the
                    ' second "2 Title".
                    If withNumeration Then
                        LevelCount = LevelCount + 1
                        m_ProjectInfos.Rows(rowCount)("Title") = LevelCount & " " & m_ProjectInfos.Rows(rowCount)("Title").ToString
                    End If
                End If
                ' Exactly one matching parent row gives its Nestings plus one; no match or several
                ' matches give -1 + 1 = 0. Row 0 is never visited here and keeps its ImageID
                ' value.
                DataRows = m_ProjectInfos.Select("KeyFieldID =" & m_ProjectInfos.Rows(rowCount)("ParentFieldID").ToString)
                If DataRows.Length = 1 Then
                    Nestings = CInt(DataRows(0)("Nestings"))
                Else
                    Nestings = -1
                End If
                m_ProjectInfos.Rows(rowCount)("Nestings") = Nestings + 1
            Next
            ' Each row is matched to project data by ItemId. Rows without a matching IProductData
            ' or project item are skipped and keep DBNull in Text and Comment.
            data = m_pjProject.Values.Where(Function(d) (d.Id = CType(m_ProjectInfos.Rows(rowIndex)("ItemId"), Guid))).FirstOrDefault

            Dim product As IProductData = TryCast(data, IProductData)
            If data Is Nothing OrElse product Is Nothing Then Continue For


            ' The project service supplies the item whose Remarks and Parent feed the Comment
            ' column.
            Dim item = ServiceLocator.Current.GetInstance(Of IProjectService).GetItemById(data.Id)
            If item Is Nothing Then Continue For
            Dim typ = CType(m_ProjectInfos.Rows(rowIndex)("Typ"), CYSADEX.Core.Model.Projects.AbstractItem.ItemType)

            Select Case typ
                ' Equipment and accessories show their order code, or an empty string when the
                ' product has no code.
                Case CYSADEX.Core.Model.Projects.AbstractItem.ItemType.Equipment, CYSADEX.Core.Model.Projects.AbstractItem.ItemType.Accessory
                    If data Is Nothing OrElse product.Code Is Nothing Then
                        m_ProjectInfos.Rows(rowIndex)("Text") = ""
                    Else
                        m_ProjectInfos.Rows(rowIndex)("Text") = product.Code.OrderCodeAsString
                    End If
                    If m_bWithComment Then
                        m_ProjectInfos.Rows(rowIndex)("Comment") = item.Remarks
                    Else
                        m_ProjectInfos.Rows(rowIndex)("Comment") = ""
                    End If
                    rowCount += 1
                ' Rooms and systems have no order code; their comment comes from the parent item's
                ' remarks.
                Case CYSADEX.Core.Model.Projects.AbstractItem.ItemType.Room
                    m_ProjectInfos.Rows(rowIndex)("Text") = ""
                    If m_bWithComment Then
                        m_ProjectInfos.Rows(rowIndex)("Comment") = item.Parent.Remarks
                    Else
                        m_ProjectInfos.Rows(rowIndex)("Comment") = ""
                    End If
                Case CYSADEX.Core.Model.Projects.AbstractItem.ItemType.System
                    Dim stringBuilder As New StringBuilder
                    m_ProjectInfos.Rows(rowIndex)("Text") = ""
                    If m_bWithComment Then
                        Dim comment = item.Parent.Remarks
                        ' The client line is added only when the parent is a ProjectItem with a
                        ' non-empty customer name; the pilcrow then separates it from the
                        ' translated "Comment" label and the remarks.
                        Dim customerName = GetCustomerName(item.Parent)
                        If Not String.IsNullOrEmpty(customerName) Then
                            stringBuilder.AppendFormat("{0} {1} {2}", translatingService.Translate("Client :"), customerName, "¶")
                        End If
                        stringBuilder.AppendFormat("{0} {1}", translatingService.Translate("Comment"), comment)
                    End If
                    ' Without comments the builder stays empty, so Comment becomes an empty
                    ' string.
                    m_ProjectInfos.Rows(rowIndex)("Comment") = stringBuilder.ToString
                ' Every other item type gets empty Text and Comment.
                Case Else
                    m_ProjectInfos.Rows(rowIndex)("Text") = ""
                    m_ProjectInfos.Rows(rowIndex)("Comment") = ""
            End Select
        Next

        font = New Font("Arial", 10, FontStyle.Bold)
        ' The width of two spaces in bold 10-point Arial, reduced by 4, serves as the indent for
        ' each nesting level.
        oneSpaceTextSize = TextRenderer.MeasureText("  ", font).Width - 4
        For rowIndex = 0 To m_ProjectInfos.Rows.Count - 1
            ParentID = CInt(m_ProjectInfos.Rows(rowIndex)("ParentFieldID"))
            Dim levelAsString As String = ""
            ' Rows whose parent ID is 0 or 1 get no prefix. For the others, the parent's title up
            ' to its first space becomes the prefix; with numbering, parent "2 Lab" and child "1
            ' Hood" give "2.1 Hood". Only one parent level is looked up.
            If ParentID <> 0 And ParentID <> 1 Then
                DataRows = m_ProjectInfos.Select("KeyFieldID =" & ParentID.ToString)
                If DataRows.Length = 1 Then
                    levelAsString = DataRows(0)("Title").ToString.Split(New Char() {" "c})(0) & "." & levelAsString
                    ParentID = CInt(DataRows(0)("ParentFieldID"))
                End If
            End If
            If Not String.IsNullOrEmpty(levelAsString) And withNumeration Then
                m_ProjectInfos.Rows(rowIndex)("Title") = levelAsString & m_ProjectInfos.Rows(rowIndex)("Title").ToString
            End If
            ' Title pixel width plus one indent per nesting level, divided by 5, plus 5. Example:
            ' a 100-pixel title at Nestings 2 with a 6-pixel indent gives (100 + 12) / 5 + 5 =
            ' 27.4 before it goes into the Int32 Width column.
            m_ProjectInfos.Rows(rowIndex)("Width") = (TextRenderer.MeasureText(m_ProjectInfos.Rows(rowIndex)("Title").ToString, font).Width + (oneSpaceTextSize * CInt(m_ProjectInfos.Rows(rowIndex)("Nestings")))) / 5.0 + 5
        Next
        font.Dispose()

        ' Skipped rows still hold DBNull in Text, so a single space replaces it; Comment is left
        ' as it is.
        For rowIndex = 0 To m_ProjectInfos.Rows.Count - 1
            If TypeOf m_ProjectInfos.Rows(rowIndex)("Text") Is DBNull Then
                m_ProjectInfos.Rows(rowIndex)("Text") = " "
            End If
        Next
        Return m_ProjectInfos
    End Function

    ''' <summary>
    ''' get the local data folder
    ''' </summary>
    Protected Shared Function LocalApplicationDataFolder() As String
        Dim result As String
        ' A Static local is evaluated once, on the first call, and then returned for the rest of
        ' the process, so later changes to the settings path are not seen.
        Static _Data_Directory As String = ServiceLocator.Current.GetInstance(Of IEnvironmentService).CurrentLocalSettingsPath.FullName
        result = _Data_Directory
        Return result
    End Function

    Protected Shared Function PreviewDataFolder() As String
        Dim result As String
        ' This only builds the path; the Preview folder is not created here.
        result = Path.Combine(LocalApplicationDataFolder(), "Preview")
        Return result
    End Function

    ''' <summary>
    ''' Returns an empty string when the parent is not a ProjectItem; a ProjectItem's CustomerName
    ''' is returned as it is, possibly Nothing.
    ''' </summary>
    Private Function GetCustomerName(parentItm As CYSADEX.Core.Model.Projects.AbstractItem) As String
        Dim result As String
        Dim itm As CYSADEX.Core.Model.Projects.ProjectItem

        result = String.Empty
        itm = TryCast(parentItm, CYSADEX.Core.Model.Projects.ProjectItem)
        If itm IsNot Nothing Then
            result = itm.CustomerName
        End If
        Return result
    End Function
#End Region
End Class
