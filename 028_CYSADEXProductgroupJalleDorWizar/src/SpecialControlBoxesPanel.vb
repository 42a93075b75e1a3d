' Declares the fields and lifetime code of a designer-generated partial panel that derives from
' AbstractSubPanel: grid and selection state, tab page and result-panel references, a tooltip, and
' flags for prices, rebate and surcharge. The constructor runs InitializeComponent, and Dispose
' releases the designer container before the base class.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Productgroup.XAirControl.Wizards
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CYSADEX.Productgroup.JalleDor.Common
Imports CYSADEX.GroupFunctions
Imports CYSADEX.Productgroup.JalleDor.Data
Imports CYSADEX.CommonFunctions
Imports System.Linq
Imports DevExpress.XtraGrid.Views.Grid
Imports CommonServiceLocator
Imports CYSADEX.Translatables
Imports CYSADEX.Data


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class SpecialControlBoxesPanel
    Inherits CYSADEX.Productgroup.JalleDor.Wizards.AbstractSubPanel

    Private components As Global.System.ComponentModel.IContainer

#Region " Declarations + Properties "

    ' LookUp - Null - Text
    Private _sNullText As String = Translate("ELNOLORLueNullText")

    Private _ShowPrices As Boolean

    Private _ApplyRebate As Boolean
    Private _ApplySurcharge As Boolean

    Private _gv As GridView
    Private _exdg As DevExpress.XtraGrid.GridControl
    Private _SelectedSpecialControlBoxItem As SpecialControlBoxItem = Nothing
    ''' <summary>
    ''' Starts at -1 so that no grid row counts as recorded until one is stored.
    ''' </summary>
    Private _iSelectedGrdiViewRowIndex As Integer = -1
    Private _page As DevExpress.XtraTab.XtraTabPage = Nothing
    Private _point As Drawing.Point = Drawing.Point.Empty
    Private _iTabPageIndex As Int32 = 0


    ' For Result Page control
    Private _tpResultPanel As ResultsPanel = Nothing
    Private _tpResultPanelTabPage As DevExpress.XtraTab.XtraTabPage = Nothing
    Private _splitindex As Int32 = 0

    Private _cToolTipp As New ToolTip


    ''' <summary>
    ''' This prefix is joined to translation keys. The null-text key above writes the same "ELNOLOR"
    ''' prefix out by hand, so changing this value does not change that key.
    ''' </summary>
    Private _sPrefixForTranslation As String = "ELNOLOR"

    ''' <summary>
    ''' Custom .NET format with grouped thousands, exactly two decimals and a literal euro sign;
    ''' under an English culture, 1234.5 gives 1,234.50 €.
    ''' </summary>
    Private Const FMT_PRICE As String = "#,##0.00 €"

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Runs only on explicit disposal, not from a finalizer, and skips a container that was
        ' never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Called on both paths so the base panel still releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
