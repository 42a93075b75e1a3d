' Holds a tree view helper that reports an action in a message box, naming the items behind the
' nodes the action was applied to.
Imports CYSADEX.Presentation
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms.ExplorerTree
Imports CYSADEX.Core.Model.Projects
Imports CommonServiceLocator
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Model
Imports System.Linq
Imports CYSADEX.Core.Extensions
Imports DevExpress.XtraTreeList.Nodes
Imports CYSADEX.Presentation.Forms
Imports CYSADEX.Core.Settings
Imports CYSADEX.Data
Imports CYSADEX.Forms
Imports CYSADEX.Core.Forms.Windows
Imports CYSADEX.Core.Services.Commands
Imports CYSADEX.Presentation.Extensions

Namespace Controls


Friend Module TreeViewShared

    Public Sub ActionNotImplementedMessage(ByVal e As ActionExecutedEventArgs)
        ' Nodes whose GetItem returns Nothing are dropped, so a selection with no bound items
        ' falls through to the translated placeholder.
        Dim titles = e.Nodes _
                .Select(Function(n) n.GetItem()) _
                .Where(Function(i) i IsNot Nothing) _
                .Select(Function(i) i.Title) _
                .ToList()

        Dim namesText As String
        If titles.Any() Then
            namesText = String.Join(",", titles)
        Else
            namesText = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)().Translate("notAvailableShort")
        End If

        ' Argument {0} is vbLf, so the message has three lines: for an action X on items titled A
        ' and B it shows the header, then X, then "A,B".
        MessageBox.Show(String.Format("{1}{0}{2}{0}{3}", vbLf, "Not implemented yet:", e.Action.ToString(), namesText))
    End Sub

End Module

End Namespace
