' Stand-in for Excel (Office interop), a host program that is not to be had here: there is no
' Excel and no COM on this machine. It holds only the types and members that excelComm.vb uses.
' It keeps what an export puts in it (cell values by address, sheet and chart names, chart titles,
' series names with their X and Y ranges) and, when the Application is made visible, writes the
' workbook to standard output. Formatting calls are accepted and change nothing else.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlHAlign
        xlHAlignCenter
        xlHAlignLeft
    End Enum

    Public Enum XlVAlign
        xlVAlignTop
    End Enum

    Public Enum XlChartType
        xlXYScatterLines
    End Enum

    Public Enum XlSheetVisibility
        xlSheetHidden
        xlSheetVisible
    End Enum

    Public Enum XlRowCol
        xlColumns
    End Enum

    Public Enum XlAxisGroup
        xlPrimary
    End Enum

    Public Enum XlAxisType
        xlCategory
        xlValue
    End Enum

    Public Class Application
        Public Property DisplayAlerts As Boolean = True
        Public ReadOnly Property Workbooks As New Workbooks
        Private _visible As Boolean

        ''' <summary>The active workbook's worksheets: the one added last.</summary>
        Public ReadOnly Property Worksheets As Worksheets
            Get
                Return Workbooks.Last.Worksheets
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                ' Making the stub visible writes every workbook's cells and charts to standard
                ' output, where Excel only shows its window.
                _visible = value
                If value Then
                    For Each book In Workbooks
                        book.Write(Console.Out)
                    Next
                End If
            End Set
        End Property

        ''' <summary>Closes the workbooks unsaved, as Excel does when it quits.</summary>
        Public Sub Quit()
            Workbooks.Clear()
        End Sub
    End Class

    Public Class Workbooks
        Inherits List(Of Workbook)

        Public Overloads Function Add() As Workbook
            Dim book As New Workbook
            MyBase.Add(book)
            Return book
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Worksheets As New Worksheets
        Public ReadOnly Property Charts As New Charts

        Public Sub New()
            Worksheets.Add()
        End Sub

        Public Sub Activate()
        End Sub

        Friend Sub Write(ByVal output As IO.TextWriter)
            For Each sheet In Worksheets
                output.WriteLine("Worksheet " & sheet.Name)
                For Each cell In sheet.Cells
                    output.WriteLine(sheet.Name & "!" & Address(cell.Key.Item1, cell.Key.Item2) & " = " & Convert.ToString(cell.Value, CultureInfo.InvariantCulture))
                Next
            Next
            For Each chart In Charts
                output.WriteLine("Chart " & chart.Name & ": " & chart.ChartTitle.Text)
                For Each series As Series In chart.SeriesCollection
                    output.WriteLine("  Series " & series.Name & ": X " & RangeName(series.XValues) & ", Y " & RangeName(series.Values))
                Next
            Next
        End Sub

        Private Shared Function RangeName(ByVal source As Object) As String
            Dim block = TryCast(source, Range)
            If block Is Nothing Then Return Convert.ToString(source, CultureInfo.InvariantCulture)
            Return block.Sheet.Name & "!" & Address(block.Top, block.Left) & ":" & Address(block.Bottom, block.Right)
        End Function

        Friend Shared Function Address(ByVal row As Integer, ByVal column As Integer) As String
            Dim letters = ""
            While column > 0
                letters = Chr(Asc("A") + (column - 1) Mod 26) & letters
                column = (column - 1) \ 26
            End While
            Return letters & row
        End Function
    End Class

    Public Class Worksheets
        Inherits List(Of Worksheet)

        ''' <summary>
        ''' The new sheet goes at the end and nothing becomes active here, whereas Excel's Add with
        ''' no position inserts it before the active sheet and activates it.
        ''' </summary>
        Public Overloads Function Add() As Worksheet
            Dim sheet As New Worksheet With {.Name = "Sheet" & (Count + 1)}
            MyBase.Add(sheet)
            Return sheet
        End Function
    End Class

    Public Class Charts
        Inherits List(Of Chart)

        Public Overloads Function Add() As Chart
            Dim chart As New Chart With {.Name = "Chart" & (Count + 1)}
            MyBase.Add(chart)
            Return chart
        End Function
    End Class

    Public Class Worksheet
        Public Property Name As String
        Public Property Visible As XlSheetVisibility = XlSheetVisibility.xlSheetVisible
        ''' <summary>Filled cells by (row, column), kept in row-by-row order.</summary>
        Friend ReadOnly Cells As New SortedDictionary(Of Tuple(Of Integer, Integer), Object)

        Public Function Range(ByVal cell1 As String, Optional ByVal cell2 As String = Nothing) As Range
            Dim block = New Range(Me, cell1)
            If cell2 Is Nothing Then Return block
            Dim other = New Range(Me, cell2)
            Return New Range(Me, Math.Min(block.Top, other.Top), Math.Min(block.Left, other.Left),
                             Math.Max(block.Bottom, other.Bottom), Math.Max(block.Right, other.Right))
        End Function

        Public Sub [Select]()
        End Sub
    End Class

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Top, Left, Bottom, Right As Integer
        Private Shared ReadOnly CellAddress As New Regex("^\$?([A-Z]+)\$?([0-9]+)$")

        Public ReadOnly Property Font As New Font
        Public ReadOnly Property Interior As New Interior
        Public ReadOnly Property Borders As New Borders
        Public Property HorizontalAlignment As Object
        Public Property VerticalAlignment As Object
        Public Property WrapText As Object
        Public Property ColumnWidth As Object = 8.43
        Public Property RowHeight As Object = 15.0
        ''' <summary>
        ''' Height stays 15 for any block here, while in Excel it is the block's total height in
        ''' points.
        ''' </summary>
        Public ReadOnly Property Height As Object = 15.0

        Friend Sub New(ByVal sheet As Worksheet, ByVal address As String)
            Dim corners = address.ToUpperInvariant.Split(":"c)
            Dim first = CellAddress.Match(corners(0))
            Dim last = CellAddress.Match(corners(corners.Length - 1))
            ' A malformed address throws ArgumentException here, where Excel raises a COM error;
            ' names and whole rows or columns, which Excel accepts, fail this pattern.
            If Not first.Success OrElse Not last.Success Then Throw New ArgumentException("Not a cell address: " & address)
            Me.Sheet = sheet
            Top = CInt(first.Groups(2).Value) : Left = ColumnNumber(first.Groups(1).Value)
            Bottom = CInt(last.Groups(2).Value) : Right = ColumnNumber(last.Groups(1).Value)
        End Sub

        Friend Sub New(ByVal sheet As Worksheet, ByVal top As Integer, ByVal left As Integer, ByVal bottom As Integer, ByVal right As Integer)
            Me.Sheet = sheet
            Me.Top = top : Me.Left = left : Me.Bottom = bottom : Me.Right = right
        End Sub

        Private Shared Function ColumnNumber(ByVal letters As String) As Integer
            Dim number As Integer = 0
            For Each letter In letters
                number = number * 26 + Asc(letter) - Asc("A") + 1
            Next
            Return number
        End Function

        ''' <summary>
        ''' One cell answers its value, a block a 1-based 2-D array. A 2-D array fills the block
        ''' cell by cell; any other value fills every cell, a leading apostrophe marking text.
        ''' </summary>
        Public Property Value As Object
            Get
                If Top = Bottom AndAlso Left = Right Then Return CellValue(Top, Left)
                Dim values = Array.CreateInstance(GetType(Object), {Bottom - Top + 1, Right - Left + 1}, {1, 1})
                For row = Top To Bottom
                    For column = Left To Right
                        values.SetValue(CellValue(row, column), row - Top + 1, column - Left + 1)
                    Next
                Next
                Return values
            End Get
            Set(value As Object)
                ' Strings are stored as given, where Excel turns numeric text into numbers, and
                ' cells past the end of a smaller 2-D array are left alone, where Excel fills them
                ' with #N/A.
                Dim block = TryCast(value, Array)
                For row = Top To Bottom
                    For column = Left To Right
                        If block Is Nothing OrElse block.Rank <> 2 Then
                            SetCell(row, column, value)
                        ElseIf row - Top < block.GetLength(0) AndAlso column - Left < block.GetLength(1) Then
                            SetCell(row, column, block.GetValue(block.GetLowerBound(0) + row - Top, block.GetLowerBound(1) + column - Left))
                        End If
                    Next
                Next
            End Set
        End Property

        Private Function CellValue(ByVal row As Integer, ByVal column As Integer) As Object
            Dim found As Object = Nothing
            Sheet.Cells.TryGetValue(Tuple.Create(row, column), found)
            Return found
        End Function

        Private Sub SetCell(ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
            Dim text = TryCast(value, String)
            If text IsNot Nothing AndAlso text.StartsWith("'") Then value = text.Substring(1)
            Sheet.Cells(Tuple.Create(row, column)) = value
        End Sub

        Public ReadOnly Property Cells As Range
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' EntireColumn and EntireRow give back this same block, not the whole columns or rows that
        ''' Excel returns.
        ''' </summary>
        Public ReadOnly Property EntireColumn As Range
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return Me
            End Get
        End Property

        Public Sub Merge()
        End Sub

        Public Sub AutoFit()
        End Sub
    End Class

    Public Class Font
        Public Property Bold As Object
        Public Property Color As Object
        Public Property Size As Object
    End Class

    Public Class Interior
        Public Property Color As Object
    End Class

    Public Class Borders
        Public Property Weight As Object
    End Class

    Public Class Chart
        Public Property Name As String
        Public Property ChartType As XlChartType
        Public Property Visible As XlSheetVisibility = XlSheetVisibility.xlSheetVisible
        Public ReadOnly Property ChartTitle As New ChartTitle
        Public ReadOnly Property Legend As New Legend
        Private ReadOnly _series As New SeriesCollection
        Private ReadOnly _axes As New Axes

        ''' <summary>
        ''' Makes a series for each column of the source after the first, which holds the X values;
        ''' the first row holds the series names.
        ''' </summary>
        Public Sub SetSourceData(ByVal source As Range, ByVal plotBy As XlRowCol)
            ' The plotBy argument is ignored, so series always run down columns with the first
            ' column as X values.
            For column = source.Left + 1 To source.Right
                With _series.NewSeries
                    .Name = Convert.ToString(New Range(source.Sheet, source.Top, column, source.Top, column).Value, CultureInfo.InvariantCulture)
                    .XValues = New Range(source.Sheet, source.Top + 1, source.Left, source.Bottom, source.Left)
                    .Values = New Range(source.Sheet, source.Top + 1, column, source.Bottom, column)
                End With
            Next
        End Sub

        Public Function SeriesCollection() As SeriesCollection
            Return _series
        End Function

        ''' <summary>
        ''' Both arguments are ignored and the whole collection comes back, whereas Excel's Axes
        ''' with a Type returns that single Axis.
        ''' </summary>
        Public Function Axes(Optional ByVal Type As Object = Nothing, Optional ByVal AxisGroup As XlAxisGroup = XlAxisGroup.xlPrimary) As Axes
            Return _axes
        End Function
    End Class

    Public Class ChartTitle
        Public Property Text As String
    End Class

    Public Class Legend
        ''' <summary>
        ''' Deleting the legend does nothing here, while in Excel it removes the legend from the
        ''' chart.
        ''' </summary>
        Public Sub Delete()
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits List(Of Series)

        Public Function NewSeries() As Series
            Dim series As New Series(Me)
            Add(series)
            Return series
        End Function

        ''' <summary>Enumerates a copy, so that a series may delete itself on the way.</summary>
        Public Shadows Function GetEnumerator() As IEnumerator(Of Series)
            Return New List(Of Series)(Me).GetEnumerator()
        End Function
    End Class

    Public Class Series
        Private ReadOnly _owner As SeriesCollection
        Public Property Name As String
        Public Property XValues As Object
        Public Property Values As Object
        Public Property MarkerSize As Object

        Friend Sub New(ByVal owner As SeriesCollection)
            _owner = owner
        End Sub

        Public Sub Delete()
            _owner.Remove(Me)
        End Sub
    End Class

    Public Class Axes
        Private ReadOnly _axes As New Dictionary(Of XlAxisType, Axis)

        Public Function Item(ByVal Type As XlAxisType, Optional ByVal AxisGroup As XlAxisGroup = XlAxisGroup.xlPrimary) As Axis
            If Not _axes.ContainsKey(Type) Then _axes(Type) = New Axis
            Return _axes(Type)
        End Function
    End Class

    Public Class Axis
        Public Property HasTitle As Boolean
        Public Property HasMajorGridlines As Boolean
        Public Property HasMinorGridlines As Boolean
        Public ReadOnly Property AxisTitle As New AxisTitle
    End Class

    Public Class AxisTitle
        Public ReadOnly Property Characters As New Characters
    End Class

    Public Class Characters
        Public Property Text As String
    End Class
End Namespace
