' Shows octave-band sound power levels in two views, a chart and a one-row grid, plus a table of
' formatted result values. Setting FrequencyLWValues fills the chart table, with negative levels
' clamped to zero, then builds the grid row from that table and binds both to their controls.
' Setting OutputFields rebuilds the ResultFields table, and setting OutputValues rebuilds it again
' before writing each value into the label at the same index, so the fields must be set before the
' values. Grid label text is turned into RTF by Convert2RTF and parse from a small inline markup.
' Nearly all of this work is skipped while running in the development environment.
Option Strict On

Imports NLog
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Forms.Extensions.Communication
Imports CYSADEX.Core.Services.UI
Imports CommonServiceLocator
Imports Tools
Imports Tools.Interchange
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors.Repository

Public Class AcousticDataCtrl
    Inherits UserControl

    ''' <summary>
    ''' Has two columns: Frequency, a 1-based band index rather than a value in Hz, and Lw. The
    ''' schema is built in the constructor before any values arrive.
    ''' </summary>
    Protected m_dtOctaveChart    As DataTable
    ''' <summary>
    ''' Has nine string columns, S0 to S8, and holds a single row: an RTF label followed by one
    ''' display text per octave band.
    ''' </summary>
    Protected m_dtOctaveGrid     As DataTable
    Protected m_FrequencyLWValues  As Double()
    ''' <summary>
    ''' This is the result table currently shown in tlpResults. InitOutputFields removes it and
    ''' replaces it with a new one.
    ''' </summary>
    Protected m_OutPut As CYSADEX.Core.Forms.Controls.ResultFields
    Protected m_OutputFields As List(Of AcousticDataControlOutput)
    ''' <summary>
    ''' Entries are matched by index with m_OutputFields, so entry i is shown with the title and
    ''' unit of field i.
    ''' </summary>
    Protected m_OutputValues  As String()


#Region " Properties"

    Public ReadOnly Property DTOctaveChart As System.Data.DataTable
        Get
            Return m_dtOctaveChart
        End Get
    End Property


    Public Property OutputValues() As String()
        Get
            Return m_OutputValues
        End Get
        Set(ByVal value As String())
            m_OutputValues = value
            ' Rebuilding the table first means assigning values also resets every label to its
            ' field's default text before the new values are written.
            InitOutputFields()
            FillOutputFields()
        End Set
    End Property


    Public Property OutputFields As List(Of AcousticDataControlOutput)
        Get
            Return m_OutputFields
        End Get
        Set(value As List(Of AcousticDataControlOutput))
            m_OutputFields = value
            InitOutputFields()
        End Set
    End Property

    ''' <summary>
    ''' Frequency related LW-lin-Values in dB
    ''' </summary>
    ''' <remarks></remarks>
    Public Property FrequencyLWValues As Double()
        Get
            Return m_FrequencyLWValues
        End Get
        Set(value As Double())
            ' The value is stored before the fills run, because FillOctaveChartDatatable reads it
            ' back through the property.
            m_FrequencyLWValues = value
            FillOctaveChartDatatable()
            FillOctaveGridDatatable()
            BindDatatables2Controls(m_dtOctaveChart, m_dtOctaveGrid)
            m_FrequencyLWValues = value
        End Set
    End Property


#End Region

#Region " Constructor"

    Sub New()
        MyBase.New()
        InitializeComponent()

        ' This editor is later set on grid column 0, so the RTF written into S0 is rendered
        ' instead of shown as raw text.
        Me.RepositoryItemRichTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit()
        Me.RepositoryItemRichTextEdit1.ExportMode = DevExpress.XtraEditors.Repository.ExportMode.Value
        Me.RepositoryItemRichTextEdit1.Name = "RepositoryItemRichTextEdit1"


        ' Both schemas must exist before FrequencyLWValues is first set, because the fill methods
        ' only clear and add rows.
        m_dtOctaveChart = New DataTable("OctaveChart")
        BuildOctaveChartDatatableSchema()

        m_dtOctaveGrid = New DataTable("OctaveGrid")
        BuildOctaveGridDatatableSchema()

        ChartControl1.BorderOptions.Visibility = DevExpress.Utils.DefaultBoolean.False

        'Übersetzung
        If (Not EnvironmentHelper.InDevelopmentEnvironment) Then
            Dim TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

            tpData.Text = TranslationService.Translate("Acoustic Data")
            tpGraphics.Text = TranslationService.Translate("Graphics")
        End If
    End Sub

#End Region


#Region " Output"
    Public Sub InitOutputFields()

        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

        ' Height in pixels given to each styled result row.
        Dim RowHeight = 23
        Dim systemOfUnitsService = ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)

        If m_OutputFields Is Nothing Then
            Exit Sub
        End If

        ' The table of the previous fields gives way to the new one; the designer's rows stay.
        tlpResults.Controls.Remove(m_OutPut)
        ' The loops below run from 0 to RowCount - 2, so the last row of the new table is neither
        ' sized nor filled here.
        m_OutPut = New Core.Forms.Controls.ResultFields(m_OutputFields.Count)

        With m_OutPut

            ' Through tlpResults the table's fourth parent is this control, whose colour it takes.
            .Parent = tlpResults
            .Dock = DockStyle.Top
            .AutoSize = True
            .BackColor = .Parent.Parent.Parent.Parent.BackColor
            .BringToFront()
            .Parent.BackColor = .BackColor 'Debug: Hier nicht die default Farbe verwenden
            .Name = "Result"

            For i = 0 To .RowCount - 2
                .RowStyles(i).SizeType = SizeType.Absolute
                .RowStyles(i).Height = RowHeight
            Next i

            For i = 0 To .RowCount - 2
                ' ValueLabelText goes through CDbl, so a field whose default text is not numeric
                ' throws. The number is formatted for the system-of-units shortcut taken from the
                ' settings service.
                .ValueLabel(i).Text = New clsUnits(systemOfUnitsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut).DisplayValue(
                                CDbl(m_OutputFields.Item(i).ValueLabelText), m_OutputFields.Item(i).Unit)


                .Title(i) = m_OutputFields.Item(i).TitleText
                .Unit(i) = m_OutputFields.Item(i).Unit

                ' Only non-empty widths override a column style, and indices 0 to 3 are read, so
                ' Columns needs at least four entries. Every field writes to the same
                ' ColumnStyles, so the last field that gives a width for a column wins.
                If m_OutputFields.Item(i).Columns IsNot Nothing Then
                    For j = 0 To 3
                        If m_OutputFields.Item(i).Columns(j).HasValue Then
                            .ColumnStyles(j).Width = m_OutputFields.Item(i).Columns(j).Value
                        End If
                    Next
                End If

            Next
        End With

    End Sub

    ''' <summary>
    ''' Bindet myDT an das Chart resp. Grid
    ''' </summary>
    ''' <param name="myDTChart"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub BindDatatables2Controls(ByVal myDTChart As DataTable, ByVal myDTGrid As DataTable)

        ' ****************************************************
        ' Make Chart to appear in Context Menu of Visual Designer
        ' ****************************************************
        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

        Dim m_GraphicActive As Boolean = False

        ' The graphics page (index 1) is selected for the chart binding and, if that needed a
        ' switch, page 0 is selected afterwards. Page 0 is chosen even if another page was open
        ' before.
        If tbcAcousticData.SelectedTabPageIndex <> 1 Then
            ' To prevent rendering of the chart control
            m_GraphicActive = True
            tbcAcousticData.SelectedTabPageIndex = 1
        End If

        Me.ChartControl1.DataSource = myDTChart.DefaultView
        Dim s As DevExpress.XtraCharts.Series = Me.ChartControl1.Series("Octave")
        s.ArgumentDataMember = "Frequency"
        s.ValueDataMembers.AddRange(New String() {"Lw"})

        If m_GraphicActive = True Then
            tbcAcousticData.SelectedTabPageIndex = 0
        End If

        Me.OctaveBandData.DataSource = myDTGrid.DefaultView

        Me.RepositoryItemRichTextEdit1.VerticalIndent = 0
        ' Column 0 holds the Convert2RTF label, so it gets the rich-text editor. Column 0 is then
        ' fixed at 60 pixels after BestFitColumns sizes the rest.
        Me.OctaveBandDataView.Columns(0).ColumnEdit = Me.RepositoryItemRichTextEdit1

        OctaveBandDataView.BestFitColumns()

        OctaveBandDataView.Columns(0).Width = 60


    End Sub

    Public Function Convert2RTF(ByVal myText As String) As String
        Dim strRTF As String = String.Empty

        'Diagrammtitle
        strRTF = "{\rtf1\ansi\ansicpg1252\deff0\deflang1031\deflangfe1031\deftab708"
        strRTF &= "{\fonttbl"
        strRTF &= "{\f0\froman\fprq2\fcharset0 Microsoft Sans Serif;}"
        strRTF &= "{\f1\froman\fprq2\fcharset2 Symbol;}}"
        strRTF &= "{\colortbl;\red0\green0\blue0;\red0\green0\blue255;\red0\green255\blue255;"
        strRTF &= "\red0\green255\blue0;\red255\green0\blue255;\red255\green0\blue0;"
        strRTF &= "\red255\green255\blue0;\red255\green255\blue255;\red0\green0\blue128;"
        strRTF &= "\red0\green128\blue128;\red0\green128\blue0;\red128\green0\blue128;"
        strRTF &= "\red128\green0\blue0;\red128\green128\blue0;\red128\green128\blue128;"
        strRTF &= "\red192\green192\blue192;}\margt0"


        '\margt-10...Vertikaler Randabstand

        Dim ctr As String = ""              ' TextAlignment
        Dim vspace As Integer = 0           ' VAlignment für Text im Grid
        Dim vert_rDPI As Integer = 0		' vert_rDPI
        Dim vAlign As Integer				' Vertical alignment
        Dim rDPI As Single = 0

        ' Only the horizontal DPI is read; 96 and 120 get their own spacing values, and every
        ' other DPI gets zero.
        Using g = Me.CreateGraphics()
            rDPI = g.DpiX
        End Using
        OctaveBandDataView.RowHeight = 23
        Select Case rDPI
            Case 96
                ' Default, Small fonts
                vert_rDPI = 11
                vspace = 9

            Case 120
                ' Large Fonts
                vert_rDPI = 5
                vspace = 10

            Case Else
                vert_rDPI = 0
                vspace = 0
        End Select
		
        ctr = "\ql"
        vAlign = CInt((OctaveBandDataView.RowHeight * 0.75 - vspace) * vert_rDPI)
        ' This overwrites the DPI-based value, so the paragraph spacing emitted is the grid row
        ' height. With a row height of 23 the output contains "\sb23".
        vAlign = OctaveBandDataView.RowHeight

        ' fs17 is in half-points, giving 8.5 pt text in font 0. The placeholder written next is
        ' swapped for the parsed text right after.
        strRTF &= "\viewkind4\uc1\pard\lang1024\f0\fs17\sbauto0\sb" & vAlign.ToString() & ctr
        strRTF &= "\'abTEXT\'bb\lang1031\par}"
        strRTF = strRTF.Replace("\'abTEXT\'bb", parse(myText))



        Return strRTF
    End Function

    Private Function parse(ByVal s As String) As String
        s = s.Replace("\s", "\f1\fs17 ")
        s = s.Replace("\d", "\'f8")
        s = s.Replace("\D", "\'d8")
        s = s.Replace("°", "\'b0")
        ' The reset prefix is added only after the \s, \d and \D replacements. Its own "\dn0"
        ' would otherwise be caught by the \d rule.
        s = "\f0\fs17\dn0\up0 " & s
        s = s.Replace("^", "\fs17\up3\super ")
        s = s.Replace("_", "\fs20\sub ")
        s = s.Replace("~", "\nosupersub\dn0\up0\f0\fs17 ")
        Return s
    End Function

    ''' <summary>
    ''' Füllt das Chart-Datatable mit Werten aus
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub FillOctaveChartDatatable()

        ' ****************************************************
        ' Make Chart to appear in Context Menu of Visual Designer
        ' ****************************************************
        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

        Dim myRow As DataRow

        ' The table is cleared first, so setting the values again replaces the rows instead of
        ' adding to them.
        m_dtOctaveChart.Clear()
        If FrequencyLWValues IsNot Nothing Then
            For i As Integer = 0 To FrequencyLWValues.GetUpperBound(0)

                myRow = m_dtOctaveChart.NewRow()
                ' Band i is stored as i + 1, so the first value, shown under 63 Hz in the grid, is
                ' charted at argument 1.
                myRow("Frequency") = i + 1
                ' Negative levels are plotted as 0. NaN fails this comparison and is stored
                ' unchanged.
                If FrequencyLWValues(i) < 0 Then
                    myRow("Lw") = 0.0
                Else
                    myRow("Lw") = FrequencyLWValues(i)
                End If

                m_dtOctaveChart.Rows.Add(myRow)
                myRow = Nothing

            Next i
        End If
    End Sub

    ''' <summary>
    ''' Füllt das Grid-Datatable mit Werten aus dem Chart-Datatabel aus
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub FillOctaveGridDatatable()
        Dim myRow As DataRow = Nothing
        ' ****************************************************
        ' Make Chart to appear in Context Menu of Visual Designer
        ' ****************************************************
        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

        m_dtOctaveGrid.Clear()
        myRow = m_dtOctaveGrid.NewRow()

        ' The row label is built from markup: an L with a subscript W, followed by the unit.
        myRow(0) = Convert2RTF("L_W~ [dB]")


        Dim i As Int32 = 1
        ' Cells are filled in row order from S1 on, so at most eight bands fit. A ninth would
        ' index past S8, and fewer bands leave the trailing cells empty.
        For Each row As DataRow In m_dtOctaveChart.Rows
            ' The "LW" lookup finds the "Lw" column because DataTable column names match
            ' case-insensitively when unique. Clamped negatives end up here as "<15". NaN fails
            ' this test and reaches the "NV" branch.
            If CDbl(row("LW")) < 15 Then
                myRow(i) = "<15"
            ElseIf Double.IsNaN(CDbl(row("LW"))) Then
                myRow(i) = "NV"
            Else
                ' CInt rounds half to even, so 42.5 shows as 42 and 43.5 as 44.
                myRow(i) = CInt(row("LW"))
            End If
            i += 1
        Next
        m_dtOctaveGrid.Rows.Add(myRow)
        myRow = Nothing
    End Sub

    Private Sub FillOutputFields()
        ' ****************************************************
        ' Make Chart to appear in Context Menu of Visual Designer
        ' ****************************************************
        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

        Dim systemOfUnitsService = ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)

        If m_OutputValues Is Nothing Then
            Exit Sub
        End If

        With Me

            ' Each value is paired with the field and label at the same index, so the values array
            ' must not be longer than the fields list.
            For i As Integer = 0 To m_OutputValues.Count - 1
                Dim OutputValue = m_OutputValues(i)
                ' Numeric strings are unit-formatted, and any other text is shown exactly as
                ' given.
                If VBLang.IsNumeric(OutputValue) Then
                    ' For the field titled LWNC, the value 999 is shown as ">70" instead of being
                    ' formatted.
                    If m_OutputFields.Item(i).TitleText = "LWNC" AndAlso CDbl(OutputValue) = 999 Then
                        m_OutPut.ValueLabel(i).Text = ">70"
                    Else
                        m_OutPut.ValueLabel(i).Text =
                        New clsUnits(systemOfUnitsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut).DisplayValue(
                            CDbl(OutputValue), m_OutputFields.Item(i).Unit)
                    End If
                Else
                    m_OutPut.ValueLabel(i).Text = OutputValue
                End If

            Next

        End With

    End Sub

#End Region

    Private Sub BuildOctaveChartDatatableSchema()
        Dim myDC As DataColumn = Nothing

        myDC = New DataColumn("Frequency", GetType(Integer))
        m_dtOctaveChart.Columns.Add(myDC)
        myDC.Dispose()

        myDC = New DataColumn("Lw", GetType(Double))
        m_dtOctaveChart.Columns.Add(myDC)
        myDC.Dispose()


    End Sub

    Protected Overridable Sub BuildOctaveGridDatatableSchema()
        Dim myDC As DataColumn = Nothing
        ' Entry 0 is the header of the label column. The other eight are the octave-band captions,
        ' matching S1 to S8.
        Dim columncaption() As String = {" f [Hz]", "63", "125", "250", "500", "1k", "2k", "4k", "8k"}

        For i As Int32 = 0 To columncaption.GetUpperBound(0)
            myDC = New DataColumn("S" & i.ToString(), GetType(String))
            myDC.Caption = columncaption(i)
            m_dtOctaveGrid.Columns.Add(myDC)
            myDC.Dispose()

        Next i
    End Sub

    ''' <summary>
    ''' An empty hook that is called whenever the grid's row count changes, for derived controls to
    ''' override.
    ''' </summary>
    Protected Overridable Sub HandleOctaveBandDataView_RowCountChanged()
    End Sub

#Region " Event Handlers"

    Private Sub GridView1_CustomDrawCell(ByVal sender As Object, _
                                         ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles OctaveBandDataView.CustomDrawCell

        ' ****************************************************
        ' Make Chart to appear in Context Menu of Visual Designer
        ' ****************************************************
        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

        ' The grid font follows the screen DPI: unchanged at 96, 6 pt regular at 120, and 5 pt
        ' regular at any other DPI. The font is replaced only when size or style differ, so
        ' repeated draws do not keep creating fonts.
        Dim rDPI As Single
        Using g = Me.OctaveBandData.CreateGraphics()
            rDPI = g.DpiX
        End Using
        Select Case rDPI
            Case 96
                ' Default, Small fonts
            Case 120
                ' Large Fonts
                If Me.OctaveBandData.Font.SizeInPoints <> 6 OrElse Me.OctaveBandData.Font.Style <> FontStyle.Regular Then
                    Me.OctaveBandData.Font = New Font(Me.OctaveBandData.Font.Name, 6, FontStyle.Regular, GraphicsUnit.Point)
                End If
            Case Else
                ' Very large fonts
                If Me.OctaveBandData.Font.SizeInPoints <> 5 OrElse Me.OctaveBandData.Font.Style <> FontStyle.Regular Then
                    Me.OctaveBandData.Font = New Font(Me.OctaveBandData.Font.Name, 5, FontStyle.Regular, GraphicsUnit.Point)
                End If
        End Select


        e.Appearance.TextOptions.HAlignment = HorzAlignment.Near


        ' The label column stays left-aligned, and the band columns are centred.
        If e.Column.AbsoluteIndex <> 0 Then
            e.Appearance.TextOptions.HAlignment = HorzAlignment.Center
        End If

        e.Appearance.BackColor = Color.White
        e.Appearance.ForeColor = Color.Black
        ' Each column is best-fitted as its cells draw, so widths follow the drawn content.
        e.Column.BestFit()

    End Sub


    Private Sub GridView1_CustomDrawColumnHeader(ByVal sender As Object, _
                                                 ByVal e As DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventArgs) Handles OctaveBandDataView.CustomDrawColumnHeader

        ' ****************************************************
        ' Make Chart to appear in Context Menu of Visual Designer
        ' ****************************************************
        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

        ' Uses the same DPI-to-font rule as the cell drawing, so headers and cells agree whichever
        ' is drawn first.
        Dim rDPI As Single
        Using g = Me.OctaveBandData.CreateGraphics()
            rDPI = g.DpiX
        End Using
        Select Case rDPI
            Case 96
                ' Default, Small fonts
            Case 120
                ' Large Fonts
                If Me.OctaveBandData.Font.SizeInPoints <> 6 OrElse Me.OctaveBandData.Font.Style <> FontStyle.Regular Then
                    Me.OctaveBandData.Font = New Font(Me.OctaveBandData.Font.Name, 6, FontStyle.Regular, GraphicsUnit.Point)
                End If
            Case Else
                ' Very large fonts
                If Me.OctaveBandData.Font.SizeInPoints <> 5 OrElse Me.OctaveBandData.Font.Style <> FontStyle.Regular Then
                    Me.OctaveBandData.Font = New Font(Me.OctaveBandData.Font.Name, 5, FontStyle.Regular, GraphicsUnit.Point)
                End If
        End Select


        ' e.Column can be Nothing for header areas that belong to no column, so it is checked
        ' before the index is read.
        If e.Column IsNot Nothing AndAlso e.Column.AbsoluteIndex <> 0 Then
            e.Appearance.TextOptions.HAlignment = HorzAlignment.Center
        End If

    End Sub

    Private Sub OctaveBandDataView_RowCountChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OctaveBandDataView.RowCountChanged
        ' Forwards to the overridable hook, so derived controls react without handling the event
        ' themselves.
        HandleOctaveBandDataView_RowCountChanged()
    End Sub


#End Region

End Class
