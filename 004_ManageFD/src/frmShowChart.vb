''' <summary>
''' Shows a DataTable as a chart. The caller sets the write-only properties before the form loads.
''' Load binds the first series to the table, using column 0 as Y and column 1 as X. If SeriesName1
''' is non-empty, Load adds two more series that plot columns 2 and 3 against the same X column.
''' After that, the combo box switches the chart type of every series, and the check box toggles
''' value labels on every series. ChartData must be assigned before Load, because Load and both
''' handlers read its Rows.
''' </summary>
Public Class frmShowChart
    Dim moChartData As DataTable
    Dim miNoofSeries As Integer = 0
    Dim msSeriesName As String
    ''' <summary>
    ''' A non-empty value switches the whole form into three-series mode. Every handler tests this
    ''' field before it touches Series(1) or Series(2).
    ''' </summary>
    Dim msSeriesName1 As String
    Dim msSeriesName2 As String


    Public WriteOnly Property ChartData() As DataTable
        Set(ByVal value As DataTable)
            moChartData = value
        End Set
    End Property

    Public WriteOnly Property NoOfSeries() As Integer
        Set(ByVal value As Integer)
            miNoofSeries = value
        End Set
    End Property

    Public WriteOnly Property SeriesName() As String
        Set(ByVal value As String)
            msSeriesName = value
        End Set
    End Property

    Public WriteOnly Property SeriesName1() As String
        Set(ByVal value As String)
            msSeriesName1 = value
        End Set
    End Property


    Public WriteOnly Property SeriesName2() As String
        Set(ByVal value As String)
            msSeriesName2 = value
        End Set
    End Property


    Private Sub frmShowChart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' If the table has no rows, the chart stays unbound, but the chart-type list below is
        ' still filled.
        If moChartData.Rows.Count > 0 Then


            Chart1.DataSource = moChartData
            ' Column layout: column 0 holds the Y values of the first series, and column 1 holds
            ' the X values that all series share.
            Chart1.Series(0).YValueMembers = moChartData.Columns(0).ColumnName
            Chart1.Series(0).XValueMember = moChartData.Columns(1).ColumnName
            Chart1.Series(0).Name = msSeriesName
            ' Three-series mode needs a table with at least four columns. For columns A, B, C and
            ' D, series 0 plots A against B, the series named by SeriesName1 plots C against B,
            ' and the series named by SeriesName2 plots D against B.
            If msSeriesName1 <> "" Then
                Chart1.Series.Add(msSeriesName1)
                ' Index 1 refers to the series just added only because Series.Add appends and the
                ' chart starts with one series.
                Chart1.Series(1).YValueMembers = moChartData.Columns(2).ColumnName
                Chart1.Series(1).XValueMember = moChartData.Columns(1).ColumnName
                Chart1.Series.Add(msSeriesName2)
                Chart1.Series(2).YValueMembers = moChartData.Columns(3).ColumnName
                Chart1.Series(2).XValueMember = moChartData.Columns(1).ColumnName
            End If
            ' DataBind reads rows through the member names set above, so it has to run after every
            ' series is configured.
            Chart1.DataBind()
        End If
        ' These strings must match, character for character, the comparisons in
        ' cboChartType_SelectedIndexChanged.
        cboChartType.Items.Add("Pie")
        cboChartType.Items.Add("Line")
        cboChartType.Items.Add("Bar")
        cboChartType.Items.Add("StepLine")
        cboChartType.Items.Add("Pyramid")
        cboChartType.Items.Add("Column")
        cboChartType.Items.Add("Area")


    End Sub

    Private Sub cboChartType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboChartType.SelectedIndexChanged
        ' With no rows nothing was bound, so a selection is ignored.
        If cboChartType.SelectedIndex >= 0 And moChartData.Rows.Count > 0 Then

            Chart1.Series(0).Name = msSeriesName

            Dim sSeries As String = cboChartType.SelectedItem.ToString
            ' Each branch gives all series the same chart type. A string that matches no branch
            ' leaves the chart unchanged.
            If sSeries = "Pie" Then
                Chart1.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Pie
                ' Series(1) and Series(2) exist only after Load added them in three-series mode.
                If msSeriesName1 <> "" Then
                    Chart1.Series(1).ChartType = DataVisualization.Charting.SeriesChartType.Pie
                    Chart1.Series(2).ChartType = DataVisualization.Charting.SeriesChartType.Pie
                End If
            ElseIf sSeries = "Line" Then
                Chart1.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Line

                If msSeriesName1 <> "" Then
                    Chart1.Series(1).ChartType = DataVisualization.Charting.SeriesChartType.Line
                    Chart1.Series(2).ChartType = DataVisualization.Charting.SeriesChartType.Line
                End If
            ElseIf sSeries = "Bar" Then
                Chart1.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Bar
                If msSeriesName1 <> "" Then
                    Chart1.Series(1).ChartType = DataVisualization.Charting.SeriesChartType.Bar
                    Chart1.Series(2).ChartType = DataVisualization.Charting.SeriesChartType.Bar
                End If
            ElseIf sSeries = "StepLine" Then
                Chart1.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.StepLine
                If msSeriesName1 <> "" Then
                    Chart1.Series(1).ChartType = DataVisualization.Charting.SeriesChartType.StepLine
                    Chart1.Series(2).ChartType = DataVisualization.Charting.SeriesChartType.StepLine
                End If
            ElseIf sSeries = "Pyramid" Then
                Chart1.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Pyramid
                If msSeriesName1 <> "" Then
                    Chart1.Series(1).ChartType = DataVisualization.Charting.SeriesChartType.Pyramid
                    Chart1.Series(2).ChartType = DataVisualization.Charting.SeriesChartType.Pyramid
                End If

            ElseIf sSeries = "Column" Then
                Chart1.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Column
                If msSeriesName1 <> "" Then
                    Chart1.Series(1).ChartType = DataVisualization.Charting.SeriesChartType.Column
                    Chart1.Series(2).ChartType = DataVisualization.Charting.SeriesChartType.Column
                End If
            ElseIf sSeries = "Area" Then
                Chart1.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Area
                If msSeriesName1 <> "" Then
                    Chart1.Series(1).ChartType = DataVisualization.Charting.SeriesChartType.Area
                    Chart1.Series(2).ChartType = DataVisualization.Charting.SeriesChartType.Area
                End If
            End If
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Series 0 is updated even when the table is empty, because it exists before Load adds
        ' anything. The extra series are updated only when they were created.
        Chart1.Series(0).IsValueShownAsLabel = CheckBox1.Checked
        If msSeriesName1 <> "" And moChartData.Rows.Count > 0 Then
            Chart1.Series(1).IsValueShownAsLabel = CheckBox1.Checked
            Chart1.Series(2).IsValueShownAsLabel = CheckBox1.Checked
        End If
    End Sub

End Class
