' Stand-in for the Office Web Components 11 chart control (ActiveX, Windows only): a plain
' control that keeps what the program hands it (chart type, series name, tab-separated categories
' and values), paints it simply as bars, lines or pie slices, and writes it to a picture file.
Namespace Microsoft.Office.Interop.Owc11
    Public Enum ChartChartTypeEnum
        chChartTypeColumnClustered = 0
        chChartTypeLineMarkers = 7
        chChartTypePie = 18
        chChartTypeColumnClustered3D = 46
        chChartTypeLine3D = 54
        chChartTypePie3D = 58
    End Enum

    Public Enum ChartDimensionsEnum
        chDimSeriesNames = 0
        chDimCategories = 1
        chDimValues = 2
    End Enum

    Public Class ChSeries
        Public Name As String = ""
        Public Categories As String() = {}
        Public Values As Double() = {}
        Friend Owner As ChChart

        Public Sub SetData(ByVal dimension As ChartDimensionsEnum, ByVal dataSourceIndex As Integer, ByVal data As Object)
            Dim parts As String() = If(CStr(data) = "", New String() {}, CStr(data).Split(ControlChars.Tab))
            Select Case dimension
                Case ChartDimensionsEnum.chDimSeriesNames
                    Name = CStr(data)
                Case ChartDimensionsEnum.chDimCategories
                    Categories = parts
                Case ChartDimensionsEnum.chDimValues
                    Values = parts.Select(Function(p) If(IsNumeric(p), CDbl(p), 0.0)).ToArray()
            End Select
            Owner.Changed()
        End Sub
    End Class

    Public Class ChSeriesCollection
        Private ReadOnly _list As New List(Of ChSeries)
        Friend Owner As ChChart

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As ChSeries
            Get
                Return _list(index)
            End Get
        End Property

        Public Function Add() As ChSeries
            Dim s As New ChSeries With {.Owner = Owner}
            _list.Add(s)
            Return s
        End Function

        Public Sub Delete(ByVal index As Integer)
            _list.RemoveAt(index)
        End Sub
    End Class

    Public Class ChChart
        Public ReadOnly SeriesCollection As New ChSeriesCollection
        Public HasLegend As Boolean
        Public HasTitle As Boolean
        Private _type As ChartChartTypeEnum
        Friend Owner As Control

        Public Sub New()
            SeriesCollection.Owner = Me
        End Sub

        Public Property Type As ChartChartTypeEnum
            Get
                Return _type
            End Get
            Set(ByVal value As ChartChartTypeEnum)
                _type = value
                Changed()
            End Set
        End Property

        Friend Sub Changed()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
    End Class

    Public Class ChCharts
        Private ReadOnly _list As New List(Of ChChart)
        Friend Owner As Control

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As ChChart
            Get
                Return _list(index)
            End Get
        End Property

        Public Function Add() As ChChart
            Dim c As New ChChart With {.Owner = Owner}
            _list.Add(c)
            Return c
        End Function

        Public Sub Delete(ByVal index As Integer)
            _list.RemoveAt(index)
            Owner.Invalidate()
        End Sub
    End Class
End Namespace

Namespace AxMicrosoft.Office.Interop.Owc11
    Public Class AxChartSpace
        Inherits Control
        Implements ComponentModel.ISupportInitialize

        Public ReadOnly Property Charts As New Global.Microsoft.Office.Interop.Owc11.ChCharts
        ''' <summary>
        ''' Kept but never read: the chart draws only the data given through SetData, not a bound
        ''' data source as in OWC.
        ''' </summary>
        Public Property DataSource As Object
        ''' <summary>
        ''' OcxState is kept but never read, and BeginInit and EndInit do nothing, whereas an
        ''' ActiveX host restores the designer's saved chart settings from OcxState.
        ''' </summary>
        Public Property OcxState As AxHost.State

        Public Sub New()
            Charts.Owner = Me
            BackColor = Color.White
            DoubleBuffered = True
        End Sub

        Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        End Sub

        ''' <summary>Writes the chart as drawn on screen to a picture file ("gif", "png", "jpg").</summary>
        Public Sub ExportPicture(ByVal fileName As String, ByVal filterName As String, ByVal width As Integer, ByVal height As Integer)
            Using bmp As New Bitmap(Math.Max(width, 1), Math.Max(height, 1))
                Using g = Graphics.FromImage(bmp)
                    Paint(g, New Rectangle(0, 0, bmp.Width, bmp.Height))
                End Using
                Dim fmt = Imaging.ImageFormat.Gif
                If filterName.ToLower() = "png" Then fmt = Imaging.ImageFormat.Png
                If filterName.ToLower() = "jpg" Then fmt = Imaging.ImageFormat.Jpeg
                bmp.Save(fileName, fmt)
            End Using
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Paint(e.Graphics, ClientRectangle)
        End Sub

        Private Overloads Sub Paint(ByVal g As Graphics, ByVal area As Rectangle)
            g.Clear(Color.White)
            ' Only the first chart and its first series are drawn, while OWC draws every series
            ' and chart. HasLegend and HasTitle are never read, and the 3D types are drawn flat
            ' like their 2D forms.
            If Charts.Count = 0 OrElse Charts(0).SeriesCollection.Count = 0 Then Return
            Dim chart = Charts(0)
            Dim s = chart.SeriesCollection(0)
            Dim n = Math.Min(s.Categories.Length, s.Values.Length)
            If n = 0 Then Return
            Dim colors() As Color = {Color.SteelBlue, Color.IndianRed, Color.SeaGreen, Color.Goldenrod, Color.MediumPurple, Color.DarkCyan, Color.Chocolate, Color.SlateGray}
            Using f As New Font(Font.FontFamily, 8), pen As New Pen(Color.SteelBlue, 2)
                g.DrawString(s.Name, f, Brushes.Black, area.Right - 120, area.Top + 5)
                Dim plot As New Rectangle(area.Left + 40, area.Top + 25, area.Width - 180, area.Height - 60)
                If plot.Width < 10 OrElse plot.Height < 10 Then Return
                Select Case chart.Type
                    Case Global.Microsoft.Office.Interop.Owc11.ChartChartTypeEnum.chChartTypePie, Global.Microsoft.Office.Interop.Owc11.ChartChartTypeEnum.chChartTypePie3D
                        Dim total = s.Values.Take(n).Sum()
                        Dim size = Math.Min(plot.Width, plot.Height)
                        Dim start As Single = 0
                        For i = 0 To n - 1
                            Dim sweep = If(total > 0, CSng(360 * s.Values(i) / total), 0)
                            Using b As New SolidBrush(colors(i Mod colors.Length))
                                g.FillPie(b, plot.Left, plot.Top, size, size, start, sweep)
                                g.FillRectangle(b, plot.Left + size + 10, plot.Top + i * 14, 10, 10)
                            End Using
                            g.DrawString(s.Categories(i), f, Brushes.Black, plot.Left + size + 24, plot.Top + i * 14 - 2)
                            start += sweep
                        Next
                    Case Else
                        Dim max = Math.Max(s.Values.Take(n).Max(), 1)
                        Dim stepX = plot.Width / n
                        g.DrawLine(Pens.Black, plot.Left, plot.Bottom, plot.Right, plot.Bottom)
                        g.DrawLine(Pens.Black, plot.Left, plot.Top, plot.Left, plot.Bottom)
                        g.DrawString(max.ToString(), f, Brushes.Black, area.Left + 2, plot.Top)
                        Dim last As PointF
                        For i = 0 To n - 1
                            Dim h = CSng(plot.Height * s.Values(i) / max)
                            Dim x = CSng(plot.Left + stepX * i)
                            Dim p As New PointF(x + CSng(stepX / 2), plot.Bottom - h)
                            If chart.Type = Global.Microsoft.Office.Interop.Owc11.ChartChartTypeEnum.chChartTypeLineMarkers OrElse chart.Type = Global.Microsoft.Office.Interop.Owc11.ChartChartTypeEnum.chChartTypeLine3D Then
                                If i > 0 Then g.DrawLine(pen, last, p)
                                g.FillEllipse(Brushes.SteelBlue, p.X - 3, p.Y - 3, 6, 6)
                            Else
                                g.FillRectangle(Brushes.SteelBlue, x + CSng(stepX * 0.15), p.Y, CSng(stepX * 0.7), h)
                            End If
                            last = p
                            g.DrawString(s.Categories(i), f, Brushes.Black, x, plot.Bottom + 2 + (i Mod 2) * 12)
                        Next
                End Select
            End Using
        End Sub
    End Class
End Namespace
