' Stand-in for the chart control that Mono lacks (Mono's System.Windows.Forms.DataVisualization
' throws NotImplementedException): a small working replacement, not Microsoft's. It has only
' the parts of a chart that ObdeVan uses. These are the elements; Chart.vb draws them.
Imports System.Collections.ObjectModel

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Line
    End Enum

    Public Enum ChartValueType
        [Double]
    End Enum

    Public Enum IntervalAutoMode
        FixedCount
    End Enum

    ''' <summary>Something with a name that a Chart keeps in one of its collections.</summary>
    Public MustInherit Class ChartElement
        Public Property Name As String = ""
        Friend Owner As Chart
    End Class

    ''' <summary>ChartAreas, Legends and Series: a list that can also be indexed by name.</summary>
    Public Class ChartNamedCollection(Of T As ChartElement)
        Inherits Collection(Of T)
        Private ReadOnly Owner As Chart

        Friend Sub New(owner As Chart)
            Me.Owner = owner
        End Sub

        Default Public Overloads ReadOnly Property Item(name As String) As T
            Get
                For Each e As T In Me
                    If e.Name = name Then Return e
                Next
                Throw New ArgumentException("No chart element named '" & name & "'.")
            End Get
        End Property

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            item.Owner = Owner
            MyBase.InsertItem(index, item)
            Owner.Changed()
        End Sub
    End Class

    ''' <summary>Percent (0-100) position of a plot inside its chart area (the designer code turns
    ''' Auto off and gives it).</summary>
    Public Class ElementPosition
        Public Property Auto As Boolean
        Public Property X As Single
        Public Property Y As Single
        Public Property Width As Single
        Public Property Height As Single
    End Class

    Public Class LabelStyle
        ''' <summary>A .NET number format such as "F1"; empty means a short general format.</summary>
        Public Property Format As String = ""
    End Class

    Public Class Axis
        Public Property Title As String = ""
        ''' <summary>NaN (the default) means fit the data.</summary>
        Public Property Maximum As Double = Double.NaN
        Public Property Minimum As Double = Double.NaN
        ''' <summary>Distance between labels; 0 (the default) means choose one.</summary>
        Public Property Interval As Double
        Public Property IntervalAutoMode As IntervalAutoMode
        Public Property LabelStyle As New LabelStyle
    End Class

    Public Class ChartArea
        Inherits ChartElement
        Public Property AxisX As New Axis
        Public Property AxisY As New Axis
        Public Property InnerPlotPosition As New ElementPosition
    End Class

    Public Class Legend
        Inherits ChartElement
    End Class

    Public Class Series
        Inherits ChartElement
        Public Property ChartArea As String = ""
        Public Property ChartType As SeriesChartType = SeriesChartType.Line
        Public Property Color As Color
        Public Property BorderWidth As Integer = 1
        Public Property Legend As String = ""
        Public Property XValueType As ChartValueType
        Public ReadOnly Property Points As DataPointCollection

        Public Sub New()
            Points = New DataPointCollection(Me)
        End Sub
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double()

        Public Sub New(x As Double, y As Double)
            XValue = x
            YValues = New Double() {y}
        End Sub
    End Class

    ''' <summary>A series' points; adding or clearing repaints the chart.</summary>
    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)
        Private ReadOnly Series As Series

        Friend Sub New(series As Series)
            Me.Series = series
        End Sub

        Public Function AddXY(x As Double, y As Double) As Integer
            Add(New DataPoint(x, y))
            Return Count - 1
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As DataPoint)
            MyBase.InsertItem(index, item)
            If Series.Owner IsNot Nothing Then Series.Owner.Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If Series.Owner IsNot Nothing Then Series.Owner.Changed()
        End Sub
    End Class

End Namespace
