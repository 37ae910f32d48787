' Plots columns of a DataGridView as series of an OWC chart control. The overload taking a
' category column index joins the first rowcount values of that column into a tab-separated
' category string and passes it to the string overload. That overload clears the control, adds one
' chart, and gives it one series per column index in values, each labelled by the column's Name.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports AxMicrosoft.Office.Interop.OWC11
Public Class DrawChart
    Public Shared Sub Draw(ByVal AxChartSpace1 As AxChartSpace, ByVal dgv As DataGridView, ByVal type As Owc11.ChartChartTypeEnum, ByVal category As Integer, ByVal rowcount As Integer, ByVal ParamArray values As Integer())
        Dim strCategory As String = ""
        ' Asking for more rows than the grid has is clamped. Each cell read must hold a
        ' non-Nothing Value, or ToString fails.
        If rowcount > dgv.RowCount Then
            rowcount = dgv.RowCount
        End If
        For i As Integer = 0 To rowcount - 1
            strCategory &= dgv.Rows(i).Cells(category).Value.ToString() & vbTab
        Next i

        If strCategory.Length > 0 Then
            ' Drops the trailing tab, so rows "A" and "B" give "A<tab>B"; with zero rows the
            ' string stays empty.
            strCategory = strCategory.Substring(0, strCategory.Length - 1)
        End If

        Draw(AxChartSpace1, dgv, type, strCategory, rowcount, values)
    End Sub

    Public Shared Sub Draw(ByVal AxChartSpace1 As AxChartSpace, ByVal dgv As DataGridView, ByVal type As Owc11.ChartChartTypeEnum, ByVal strCategory As String, ByVal rowcount As Integer, ByVal ParamArray values As Integer())
        If rowcount > dgv.RowCount Then
            rowcount = dgv.RowCount
        End If
        ' Deleting from the last index down keeps the remaining indices valid while the collection
        ' shrinks.
        For i As Integer = AxChartSpace1.Charts.Count - 1 To 0 Step -1
            AxChartSpace1.Charts.Delete(i)
        Next i


        Dim chChart As Owc11.ChChart = AxChartSpace1.Charts.Add()
        For i As Integer = chChart.SeriesCollection.Count - 1 To 0 Step -1
            chChart.SeriesCollection.Delete(i)
        Next i

        chChart.Type = type

        ' Show the chart legend (key) and hide the chart title
        chChart.HasLegend = True
        chChart.HasTitle = False

        Dim name As String = ""
        Dim strValue As String = ""
        For pos As Integer = 0 To values.Length - 1
            Dim value As Integer = values(pos)

            chChart.SeriesCollection.Add()

            name = dgv.Columns(value).Name

            chChart.SeriesCollection(pos).SetData(Owc11.ChartDimensionsEnum.chDimSeriesNames, -1, name)

            ' Set the category names
            chChart.SeriesCollection(pos).SetData(Owc11.ChartDimensionsEnum.chDimCategories, -1, strCategory)

            ' Set the series values
            strValue = ""
            ' Each series reads the same first rowcount rows as the categories, so its points line
            ' up one-to-one with them.
            For i As Integer = 0 To rowcount - 1
                strValue &= dgv.Rows(i).Cells(value).Value.ToString() & vbTab
            Next i

            If strValue.Length > 0 Then
                strValue = strValue.Substring(0, strValue.Length - 1)
            End If

            chChart.SeriesCollection(pos).SetData(Owc11.ChartDimensionsEnum.chDimValues, -1, strValue)
        Next pos

    End Sub

End Class
