' Prepares a project-structure DataTable for a report layout by rewriting it in place.
' CreateProjectContent first renames and adds columns the first time a table is seen. It then
' fills each row's Title, Text and Comment from the project service according to the item kind. A
' second pass adds a numbering prefix taken from the parent row and computes a display width for
' each row.
Imports System.Text
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services

Public Class ProjectContentReport
    ''' <summary>
    ''' When True, each row after the first whose parent can be resolved gets the first word of the
    ''' parent's title as a dotted prefix in the second pass.
    ''' </summary>
    Public Property WithNumeration As Boolean
    ''' <summary>
    ''' Controls whether the Comment column receives remarks or customer text; when False, every
    ''' Comment stays empty.
    ''' </summary>
    Public Property WithComment As Boolean

#Region "Public Methods"

    ''' <summary>
    ''' The table passed in is the one that gets modified; CreateProjectContent returns that same
    ''' reference, so callers see the changes through their own variable.
    ''' </summary>
    Public Sub Print(printer As Printer, projectInfos As DataTable)
        CreateProjectContent(projectInfos)
    End Sub

    Private Function CreateProjectContent(projectInfos As DataTable) As DataTable
        Dim rowcoll() As DataRow
        Dim CurrentParentID As Integer

        Dim _TempDT As DataTable = Nothing

        Dim nestings = 0

        _TempDT = projectInfos

        Dim translatorService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim projectService = ServiceLocator.Current.GetInstance(Of IProjectService)

        ' Setting TableName to "Project" marks the table as converted, so a second call on the
        ' same table skips the renames and additions, which would otherwise fail because ImageID
        ' no longer exists and Text already does. The input must carry ImageID, Text, ItemID,
        ' ParentFieldID and KeyFieldID columns.
        If Not projectInfos.TableName.Equals("Project") Then
            projectInfos.TableName = "Project"
            projectInfos.Columns("ImageID").ColumnName = "Nestings"
            projectInfos.Columns("Text").ColumnName = "Title"
            projectInfos.Columns.Add("Text", Type.GetType("System.String"))
            projectInfos.Columns.Add("Comment", Type.GetType("System.String"))
            projectInfos.Columns.Add("Width", Type.GetType("System.Int32"))
            projectInfos.Columns.Add("Positionspath", Type.GetType("System.String"))
        End If


        For i As Integer = 0 To projectInfos.Rows.Count - 1

            Dim itemId As Guid = projectInfos.Rows(i)("ItemID")

            Dim data As IData = projectService.GetDataById(Of IData)(itemId)
            Dim item = projectService.GetItemById(itemId)

            ' Every row starts from these defaults. The type checks below may overwrite Text and
            ' Comment, and because they run after the product branch, their values win.
            projectInfos.Rows(i)("Title") = "TODO"
            projectInfos.Rows(i)("Nestings") = "0"
            projectInfos.Rows(i)("Text") = ""
            projectInfos.Rows(i)("Comment") = ""

            ' Product rows show the order code string as Text, or an empty string when the product
            ' has no code.
            Dim productData = TryCast(data, IProductData)
            If (productData IsNot Nothing) Then
                If productData.Code Is Nothing Then
                    projectInfos.Rows(i)("Text") = ""
                Else
                    projectInfos.Rows(i)("Text") = productData.Code.OrderCodeAsString
                End If

                If WithComment Then
                    projectInfos.Rows(i)("Comment") = item.Remarks
                Else
                    projectInfos.Rows(i)("Comment") = ""
                End If

                nestings += 1
            End If

            ' Classification rows show no text and take the remarks of their parent item.
            If TypeOf item Is ClassificationItem Then
                projectInfos.Rows(i)("Text") = ""
                If WithComment Then
                    projectInfos.Rows(i)("Comment") = item.Parent.Remarks
                Else
                    projectInfos.Rows(i)("Comment") = ""
                End If
            End If

            ' For project rows, the comment is built from the parent cast to ProjectItem: the
            ' translated "Client :" label, the customer name and a pilcrow separator, then the
            ' translated "Comment" label and the remarks. Without WithComment the builder stays
            ' empty, so Comment becomes an empty string.
            If TypeOf item Is ProjectItem Then
                Dim sb As New StringBuilder()
                projectInfos.Rows(i)("Text") = ""
                If WithComment Then
                    Dim pitem As ProjectItem = item.Parent
                    sb.AppendFormat("{0} {1} {2}", translatorService.Translate("Client :"), (pitem).CustomerName, "¶")
                    sb.AppendFormat("{0} {1}", translatorService.Translate("Comment"), pitem.Remarks)
                    pitem = Nothing
                End If
                projectInfos.Rows(i)("Comment") = sb.ToString()
            End If
        Next


        'Berechnung der Breite der Wiruhierarchie für die Darstellung im Listlabel sparen
        Dim projectInfosFont As New Drawing.Font("Arial", 10, Drawing.FontStyle.Bold)
        ' Indent width per level is the measured width of two spaces minus 4 pixels; it is
        ' multiplied by the row's Nestings value below.
        Dim offsetWidth As Integer = TextRenderer.MeasureText("  ", projectInfosFont).Width - 4
        ' The loop starts at row 1, so the first row gets neither a numbering prefix nor a Width
        ' value.
        For x As Integer = 1 To projectInfos.Rows.Count - 1
            CurrentParentID = CInt(projectInfos.Rows(x)("ParentFieldID"))
            Dim strmapping As String = ""
            ' Parent IDs 0 and 1 get no prefix. Otherwise exactly one row must match the parent's
            ' KeyFieldID. Its first space-separated title word plus a dot becomes the prefix, so a
            ' parent titled "3 Pumps" turns "Valve" into "3.Valve". Only one parent level is
            ' looked up.
            If CurrentParentID <> 0 And CurrentParentID <> 1 Then
                rowcoll = projectInfos.[Select]("KeyFieldID =" + CurrentParentID.ToString)
                If rowcoll.Length = 1 Then
                    strmapping = rowcoll(0)("Title").ToString.Split(" "c)(0) + "." + strmapping
                    CurrentParentID = CInt(rowcoll(0)("ParentFieldID"))
                End If
            End If
            If Not String.IsNullOrEmpty(strmapping) And WithNumeration Then
                projectInfos.Rows(x)("Title") = strmapping + projectInfos.Rows(x)("Title").ToString
            End If
            ' Width is (measured title width + indent × Nestings) / 5 + 5, stored in an Int32
            ' column. For example, a 120-pixel title with Nestings 0 gives 120 / 5 + 5 = 29.
            projectInfos.Rows(x)("Width") = (TextRenderer.MeasureText(projectInfos.Rows(x)("Title").ToString(), projectInfosFont).Width + offsetWidth * CInt(projectInfos.Rows(x)("Nestings"))) / 5 + 5
        Next

        projectInfosFont.Dispose()

        Return _TempDT
    End Function

#End Region
End Class
