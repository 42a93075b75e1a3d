' Shows octave-band sound power levels in three ways: a chart on one tab, a one-row grid on the
' other, and a stack of labelled result fields. Setting FrequencyLWValues fills the chart table,
' derives the grid table from the chart rows, and then binds both tables, so the chart table must
' be filled first. Setting OutputFields rebuilds the result-field layout. Setting OutputValues
' rebuilds that layout and then writes the values into it by index. Units come from the settings
' service, and most routines do nothing inside the development environment.
Imports DevExpress.Data
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraRichEdit
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports Tools.Interchange
Imports System.Data
Imports CYSADEX.Core.UI
Imports CommonServiceLocator

Namespace Controls
<System.ComponentModel.ToolboxItem(False)>
Partial Public Class AcousticDataControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The chart table holds Frequency (band position) and Lw. The grid table is rebuilt from its
    ''' rows, not from FrequencyLWValues.
    ''' </summary>
    Protected m_dtOctaveChart As DataTable 'datatble for displaying data in the OctaveBandChart
    Protected m_dtOctaveGrid As DataTable 'datatble for displaying data in the OctaveBandGrid

    ''' <summary>
    ''' Holds one level per octave band. The grid has eight band columns after its label column, so
    ''' more than eight values would index past the grid row.
    ''' </summary>
    Protected m_FrequencyLWValues As Double()

    Protected m_OutPut As ResultFields '"label" which displays acoustic data (for example "Noise data")
    Protected m_OutputFields As List(Of AcousticDataControlOutput) 'saves the settings for the resultfields
    ''' <summary>
    ''' Matched to m_OutputFields by index; entry i goes into label i.
    ''' </summary>
    Protected m_OutputValues As String()

    Public ReadOnly Property DTOctaveChart() As DataTable
        Get
            Return m_dtOctaveChart
        End Get
    End Property
    Public Property OutputValues() As String()
        Get
            Return m_OutputValues
        End Get
        Set(value As String())
            ' InitOutputFields recreates the labels and fills them with the fields' default texts,
            ' and only then does FillOutputFields overwrite them. Running them in the other order
            ' would lose the values.
            m_OutputValues = value
            InitOutputFields()
            FillOutputFields()
        End Set
    End Property

    Public Property OutputFields() As List(Of AcousticDataControlOutput)
        Get
            Return m_OutputFields
        End Get
        Set(value As List(Of AcousticDataControlOutput))
            ' Rebuilds the panel from the new settings only; the current OutputValues are not
            ' reapplied.
            m_OutputFields = value
            InitOutputFields()
        End Set
    End Property
#Region "Properties"
    Public Property FrequencyLWValues() As Double()
        Get
            Return m_FrequencyLWValues
        End Get
        Set(value As Double())
            ' The order matters: FillOctaveGridDatatable reads the chart rows that
            ' FillOctaveChartDatatable has just written.
            m_FrequencyLWValues = value
            FillOctaveChartDatatable()
            FillOctaveGridDatatable()
            BindDatatables2Controls(m_dtOctaveChart, m_dtOctaveGrid)
            m_FrequencyLWValues = value
        End Set
    End Property

#End Region

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The rich text editor is created here so that BindDatatables2Controls can attach it to
        ' the grid's first column, which holds the RTF label from Convert2RTF.
        RepositoryItemRichTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit

        RepositoryItemRichTextEdit1.ExportMode = DevExpress.XtraEditors.Repository.ExportMode.Value

        RepositoryItemRichTextEdit1.Name = "RepositoryItemRichTextEdit1"

        m_dtOctaveChart = New DataTable("OctaveChart")
        BuildOctaveChartDatatableSchema()

        m_dtOctaveGrid = New DataTable("OctaveGrid")
        BuildOctaveGridDatatableSchema()

        ChartControl1.BorderOptions.Visibility = DevExpress.Utils.DefaultBoolean.False

        ' Tab captions are translated only at run time, because the service locator is not used in
        ' the development environment.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            tpData.Text = translatingService.Translate("Acoustic Data")
            tpGraphics.Text = translatingService.Translate("Graphics")
            translatingService = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Discards any previous result control and builds a new ResultFields sized by the field count.
    ''' Both loops stop at RowCount - 2, so the last table row keeps its own style and gets no
    ''' field.
    ''' </summary>
    Public Sub InitOutputFields()
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If
        Dim labelHeight As Integer = 23

        pnlResults.Controls.Clear()
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        If (m_OutputFields IsNot Nothing) Then

            m_OutPut = New ResultFields(m_OutputFields.Count)
            With m_OutPut
                .Parent = pnlResults
                .Dock = DockStyle.Top
                .AutoSize = True
                ' Takes the background colour from four parents up, so pnlResults must be nested
                ' at least that deep.
                .BackColor = .Parent.Parent.Parent.Parent.BackColor
                .BringToFront()
                .Parent.BackColor = .BackColor
                .Name = "Result"

                For i As Integer = 0 To .RowCount - 2
                    .RowStyles(i).SizeType = SizeType.Absolute
                    .RowStyles(i).Height = labelHeight
                Next

                For i As Integer = 0 To .RowCount - 2
                    ' ValueLabelText must convert with CDbl, or this line throws. The value is
                    ' shown in the system of units set in the settings.
                    .ValueLabel(i).Text = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut).DisplayValue(CDbl(m_OutputFields(i).ValueLabelText), m_OutputFields(i).Unit)
                    .Title(i) = m_OutputFields(i).TitleText
                    .Unit(i) = m_OutputFields(i).Unit

                    If Not m_OutputFields(i).Columns Is Nothing Then
                        ' When Columns is set, it must have at least four entries. The column
                        ' styles are shared, so a later field's widths override an earlier
                        ' field's.
                        For j As Integer = 0 To 3
                            If m_OutputFields(i).Columns(j).HasValue Then
                                .ColumnStyles(j).Width = m_OutputFields(i).Columns(j).Value
                            End If
                        Next
                    End If
                Next

            End With
        End If
    End Sub

    ''' <summary>
    ''' The chart is bound while tab index 1 is selected. If another tab was showing, tab 0 is
    ''' selected again afterwards, whichever tab it was.
    ''' </summary>
    Protected Overridable Sub BindDatatables2Controls(myDTChart As DataTable, myDTGrid As DataTable)
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If
        Dim myIsChartVisible = False

        If Not tbcAcousticData.SelectedTabPageIndex = 1 Then
            myIsChartVisible = True
            tbcAcousticData.SelectedTabPageIndex = 1
        End If

        ChartControl1.DataSource = myDTChart.DefaultView
        Dim series As Series = ChartControl1.Series("Octave")
        series.ArgumentDataMember = "Frequency"
        series.ValueDataMembers.AddRange(New String() {"Lw"})

        If myIsChartVisible Then
            tbcAcousticData.SelectedTabPageIndex = 0
        End If

        ' The grid shows the single row built by FillOctaveGridDatatable. Column 0 is drawn as
        ' rich text and gets a fixed 60 width after best-fit.
        OctaveBandData.DataSource = myDTGrid.DefaultView

        RepositoryItemRichTextEdit1.VerticalIndent = 0

        OctaveBandDataView.Columns(0).ColumnEdit = RepositoryItemRichTextEdit1

        OctaveBandDataView.BestFitColumns()
        OctaveBandDataView.Columns(0).Width = 60

    End Sub

    ''' <summary>
    ''' Wraps text in an RTF document with a font table (font 0 for text, font 1 Symbol) and a
    ''' colour table. It then adds one paragraph whose placeholder is replaced with the output of
    ''' parse. It also sets the grid row height to 23 as a side effect.
    ''' </summary>
    Public Function Convert2RTF(ByVal myText As String) As String
        Dim myReturnValue As String = String.Empty

        myReturnValue = "{\rtf1\" &
                        "ansi\" &
                        "ansicpg1252\" &
                        "deff0\" &
                        "deflang1031\" &
                        "deflangfe1031\" &
                        "deftab708"

        myReturnValue = myReturnValue & "{\fonttbl" _
                        & "{\f0\froman\fprq2\fcharset0 Microsoft Sans Serif;}" _
                        & "{\f1\froman\fprq2\fcharset2 Symbol;}" _
                        & "}"

        myReturnValue = myReturnValue & "{\colortbl;\red0\green0\blue0;\red0\green0\blue255;" _
                        & "\red0\green255\blue255;\red0\green255\blue0;\red255\green0\blue255;" _
                        & "\red255\green0\blue0;\red255\green255\blue0;\red255\green255\blue255;" _
                        & "\red0\green0\blue128;\red0\green128\blue128;\red0\green128\blue0;" _
                        & "\red128\green0\blue128;\red128\green0\blue0;\red128\green128\blue0;" _
                        & "\red128\green128\blue128;\red192\green192\blue192;}" _
                        & "\margt0"

        Dim n As Integer
        Dim myAlignmentCode = ""
        Dim myStartCorrectionFactor As Integer = 0
        Dim myMultiplicationFactor As Integer = 0

        Dim myDPI As Single
        Using g As Graphics = Me.CreateGraphics()
            myDPI = g.DpiX
        End Using

        OctaveBandDataView.RowHeight = 23

        Select Case myDPI
            Case 96 ' = 100%
                myMultiplicationFactor = 11
                myStartCorrectionFactor = 9
            Case 120 ' = 125%
                myMultiplicationFactor = 5
                myStartCorrectionFactor = 10

            Case Else
                myMultiplicationFactor = 0
                myStartCorrectionFactor = 0
        End Select

        myAlignmentCode = "\ql"

        n = CInt((OctaveBandDataView.RowHeight * 0.75 - myStartCorrectionFactor) * myMultiplicationFactor)

        ' The paragraph's \sb spacing is the row height, so it is written as \sb23.
        n = OctaveBandDataView.RowHeight

        myReturnValue = myReturnValue & "\viewkind4\uc1\pard\lang1024\f0\fs17\sbauto0\sb" _
                        & n.ToString & myAlignmentCode _
                        & "\'abTEXT\'bb" _
                        & "\lang1031\par" _
                        & "}"
        ' The placeholder is needed because parse output contains backslashes and is inserted
        ' after the RTF frame is fully built.
        myReturnValue = myReturnValue.Replace("\'abTEXT\'bb", parse(myText))
        Return myReturnValue
    End Function

    Private Function parse(ByVal s As String) As String
        s = s.Replace("\s", "\f1\fs17 ")

        s = s.Replace("\d", "\'f8")

        s = s.Replace("\D", "\'d8")

        s = s.Replace("°", "\'b0")

        ' The prefix is added after the backslash replacements because it contains \dn0, which the
        ' \d replacement would otherwise rewrite.
        s = "\f0\fs17\dn0\up0 " & s

        s = s.Replace("^", "\fs17\up3\super ")

        s = s.Replace("_", "\fs20\sub ")

        s = s.Replace("~", "\nosupersub\dn0\up0\f0\fs17 ")

        Return s
    End Function

    ''' <summary>
    ''' Frequency is the band position (1, 2, …), not a frequency in hertz. Negative levels are
    ''' stored as 0. Example: {-3, 72.4} gives rows (1, 0) and (2, 72.4).
    ''' </summary>
    Protected Overridable Sub FillOctaveChartDatatable()
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If
        m_dtOctaveChart.Clear()
        If FrequencyLWValues Is Nothing Then
            Return
        End If
        Dim dtrowOctave As DataRow
        '1k, 2k, 4k, 8k just values not real frequency
        For i = 0 To FrequencyLWValues.GetUpperBound(0)
            dtrowOctave = m_dtOctaveChart.NewRow
            dtrowOctave("Frequency") = i + 1
            If FrequencyLWValues(i) < 0 Then
                dtrowOctave("Lw") = 0.0R
            Else
                dtrowOctave("Lw") = FrequencyLWValues(i)
            End If

            m_dtOctaveChart.Rows.Add(dtrowOctave)
            dtrowOctave = Nothing
        Next
    End Sub


    ''' <summary>
    ''' Builds one row: the RTF label, then one cell per chart row. Levels below 15, including
    ''' negatives already clamped to 0, show "&lt;15".
    ''' </summary>
    Protected Overridable Sub FillOctaveGridDatatable()
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If
        m_dtOctaveGrid.Clear()
        Dim dtrowOctave As DataRow
        dtrowOctave = m_dtOctaveGrid.NewRow
        dtrowOctave(0) = Convert2RTF("L_W~ [dB]")

        Dim i As Integer = 1

        For Each row As DataRow In m_dtOctaveChart.Rows
            ' NaN compares false with 15, so it passes this test and reaches the NaN branch.
            If CDbl(row.Item("LW")) < 15 Then
                dtrowOctave(i) = "<15"
            ElseIf Double.IsNaN(CDbl(row.Item("LW"))) Then
                dtrowOctave(i) = "NV"
            Else
                ' CInt rounds half to even: 72.4 gives 72, and 72.5 also gives 72.
                dtrowOctave(i) = CInt(row.Item("LW"))
            End If
            i += 1
        Next
        m_dtOctaveGrid.Rows.Add(dtrowOctave)
        dtrowOctave = Nothing
    End Sub


    ''' <summary>
    ''' This needs m_OutPut from InitOutputFields, and at least as many output fields as values.
    ''' </summary>
    Private Sub FillOutputFields()
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        If m_OutputValues Is Nothing Then Exit Sub
        For i As Integer = 0 To m_OutputValues.Count - 1
            Dim value = m_OutputValues(i)
            If VBLang.IsNumeric(value) = True Then
                ' For the LWNC field, the numeric value 999 is shown as ">70" instead of a number.
                If ((m_OutputFields(i).TitleText = "LWNC") AndAlso (CDbl(value) = 999)) Then
                    m_OutPut.ValueLabel(i).Text = ">70"
                Else
                    ' Unlike the default text in InitOutputFields, eLimit.None is passed here.
                    m_OutPut.ValueLabel(i).Text = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData).SystemOfUnitsShortCut).DisplayValue(CDbl(value), m_OutputFields(i).Unit, clsUnits.eLimit.None)
                End If
            Else
                m_OutPut.ValueLabel(i).Text = value
            End If
        Next
    End Sub

    Private Sub BuildOctaveChartDatatableSchema()
        Dim myDC As DataColumn

        ' These column names are the ones used by the fill routine and the chart series binding.
        myDC = New DataColumn("Frequency", GetType(Integer))
        m_dtOctaveChart.Columns.Add(myDC)
        myDC.Dispose()

        myDC = New DataColumn("Lw", GetType(Double))
        m_dtOctaveChart.Columns.Add(myDC)
        myDC.Dispose()
    End Sub

    Protected Overridable Sub BuildOctaveGridDatatableSchema()
        Dim myDC As DataColumn

        Dim myArrHeader() As String

        ' S0 is the label column, and S1 to S8 carry the eight octave bands from 63 Hz to 8 kHz,
        ' matching the position order in the chart table.
        myArrHeader = New String() {" f [Hz]", "63", "125", "250", "500", "1k", "2k", "4k", "8k"}
        For i = 0 To myArrHeader.GetUpperBound(0)
            myDC = New DataColumn("S" & i.ToString, GetType(String))
            myDC.Caption = myArrHeader(i)
            m_dtOctaveGrid.Columns.Add(myDC)
            myDC.Dispose()
        Next

    End Sub

    ''' <summary>
    ''' Empty hook for subclasses, called whenever the grid's row count changes.
    ''' </summary>
    Protected Overridable Sub HandleOctaveBandDataView_RowCountChanged()
    End Sub

    ''' <summary>
    ''' On each cell draw, the grid font shrinks with screen DPI: 96 keeps it, 120 uses 6 pt, and
    ''' any other DPI uses 5 pt. The label column is left-aligned, and the band columns are centred
    ''' and best-fitted.
    ''' </summary>
    Private Sub GridView1_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles OctaveBandDataView.CustomDrawCell
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If
        Dim dpi_value As Single
        Using g As Graphics = OctaveBandData.CreateGraphics()
            dpi_value = g.DpiX
        End Using
        Select Case dpi_value
            Case 96 ' = 100%
                'Do nothing
            Case 120 ' = 125%
                OctaveBandData.Font = New Font(OctaveBandData.Font.Name, 6, FontStyle.Regular, GraphicsUnit.Point)
            Case Else
                OctaveBandData.Font = New Font(OctaveBandData.Font.Name, 5, FontStyle.Regular, GraphicsUnit.Point)
        End Select

        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        If Not e.Column.AbsoluteIndex = 0 Then
            e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        End If

        e.Appearance.BackColor = Color.White
        e.Appearance.ForeColor = Color.Black

        If Not e.Column.AbsoluteIndex = 0 Then
            e.Column.BestFit()
        End If
    End Sub

    Private Sub GridView1_CustomDrawColumnHeader(sender As Object, e As ColumnHeaderCustomDrawEventArgs) Handles OctaveBandDataView.CustomDrawColumnHeader
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If
        Dim dpi_value As Single
        Using g As Graphics = OctaveBandData.CreateGraphics()
            dpi_value = g.DpiX
        End Using
        Select Case dpi_value
            Case 96 ' = 100%
                'Do nothing
            Case 120 ' = 125%
                OctaveBandData.Font = New Font(OctaveBandData.Font.Name, 6, FontStyle.Regular, GraphicsUnit.Point)
            Case Else
                OctaveBandData.Font = New Font(OctaveBandData.Font.Name, 5, FontStyle.Regular, GraphicsUnit.Point)
        End Select

        ' e.Column can be Nothing for a header area with no column, hence the check before reading
        ' its index.
        If (e.Column IsNot Nothing) AndAlso (Not e.Column.AbsoluteIndex = 0) Then
            e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        End If
    End Sub

    ''' <summary>
    ''' Forwards the event to the overridable hook so subclasses can react without handling the
    ''' event themselves.
    ''' </summary>
    Private Sub OctaveBandDataView_RowCountChanged(sender As Object, e As EventArgs) Handles OctaveBandDataView.RowCountChanged
        HandleOctaveBandDataView_RowCountChanged()
    End Sub
End Class
End Namespace
