Imports System.IO

''' <summary>
''' Table helpers shared by the tabs' grids, used through the form's default instance. The form
''' itself is the list from which a saved method is picked. A methods file holds many named
''' tables: each is a "[name]" line followed by one line per row, its cells' values separated
''' by tabs (an empty cell is saved, and recalled, as empty text, as Clear Sequence leaves it).
''' </summary>
Public Class DGVSupport

    ''' <summary>The method picked from the list last, or "" when the pick was cancelled.</summary>
    Public LastSelectedMethod As String = ""

    ''' <summary>
    ''' Widens each column to fit its header text, and fits the grid around the visible columns.
    ''' With visibleRows above 0 the grid is sized to show that many rows and scrolls the others.
    ''' </summary>
    Public Sub SizeTable(dgv As DataGridView, widthMargin As Integer, heightMargin As Integer, keepWidth As Boolean,
                         keepHeight As Boolean, keepColumns As Boolean, visibleRows As Integer, minimumColumnWidth As Integer)
        If Not keepColumns Then
            For Each column As DataGridViewColumn In dgv.Columns
                Dim headerWidth As Integer = TextRenderer.MeasureText(column.HeaderText, If(dgv.ColumnHeadersDefaultCellStyle.Font, dgv.Font)).Width + 10
                column.Width = Math.Max(column.Width, Math.Max(headerWidth, minimumColumnWidth))
            Next
        End If
        Dim rows As Integer = If(visibleRows > 0, Math.Min(visibleRows, dgv.Rows.Count), dgv.Rows.Count)
        Dim scrollBar As Integer = If(rows < dgv.Rows.Count, SystemInformation.VerticalScrollBarWidth, 0)
        If Not keepWidth Then
            dgv.Width = If(dgv.RowHeadersVisible, dgv.RowHeadersWidth, 0) + dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Sum(Function(c) c.Width) + scrollBar + widthMargin + 3
        End If
        If Not keepHeight Then
            dgv.Height = If(dgv.ColumnHeadersVisible, dgv.ColumnHeadersHeight, 0) + rows * dgv.RowTemplate.Height + heightMargin + 3
        End If
    End Sub

    ''' <summary>Saves every cell's value under the method name, replacing a method of that name.</summary>
    Public Sub SaveTable(dgv As DataGridView, fileName As String, methodName As String, notes As String)
        Dim methods As Dictionary(Of String, List(Of String)) = ReadMethods(fileName)
        Dim rows As New List(Of String)
        For Each row As DataGridViewRow In dgv.Rows
            If Not row.IsNewRow Then
                rows.Add(String.Join(vbTab, row.Cells.Cast(Of DataGridViewCell).Select(Function(c) If(c.Value Is Nothing, "", c.Value.ToString))))
            End If
        Next
        methods(methodName) = rows
        WriteMethods(fileName, methods)
    End Sub

    ''' <summary>
    ''' Loads a saved method into the grid, row by row and left to right. An empty name first
    ''' shows the list of saved names; a cancelled pick leaves the grid as it is.
    ''' </summary>
    Public Sub PopulateTable(dgv As DataGridView, fileName As String, methodName As String)
        If methodName = "" Then
            DisplayTableNames(fileName)
            methodName = LastSelectedMethod
            If methodName = "" Then Return
        End If
        Dim rows As List(Of String) = ReadMethods(fileName)(methodName)
        For r As Integer = 0 To Math.Min(rows.Count, dgv.Rows.Count) - 1
            Dim values() As String = rows(r).Split(CChar(vbTab))
            For c As Integer = 0 To Math.Min(values.Length, dgv.Columns.Count) - 1
                dgv.Rows(r).Cells(c).Value = values(c)
            Next
        Next
    End Sub

    ''' <summary>Shows the names saved in the file and keeps the pick in LastSelectedMethod.</summary>
    Public Sub DisplayTableNames(fileName As String)
        lsbMethods.Items.Clear()
        lsbMethods.Items.AddRange(ReadMethods(fileName).Keys.ToArray)
        LastSelectedMethod = ""
        If Me.ShowDialog() = DialogResult.OK AndAlso lsbMethods.SelectedItem IsNot Nothing Then
            LastSelectedMethod = lsbMethods.SelectedItem.ToString
        End If
    End Sub

    ''' <summary>Removes the named method from the file; an unknown name changes nothing.</summary>
    Public Sub DeleteTableMethod(fileName As String, methodName As String)
        Dim methods As Dictionary(Of String, List(Of String)) = ReadMethods(fileName)
        If methods.Remove(methodName) Then WriteMethods(fileName, methods)
    End Sub

    Public Sub SetRowBackColor(dgv As DataGridView, rowIndex As Integer, backColor As Color)
        dgv.Rows(rowIndex).DefaultCellStyle.BackColor = backColor
    End Sub

    ''' <summary>True when the cell holds text other than blanks or emptyText.</summary>
    Public Function CellHasContent(cell As DataGridViewCell, emptyText As String) As Boolean
        Return cell.Value IsNot Nothing AndAlso cell.Value.ToString.Trim <> "" AndAlso cell.Value.ToString <> emptyText
    End Function

    Private Function ReadMethods(fileName As String) As Dictionary(Of String, List(Of String))
        Dim methods As New Dictionary(Of String, List(Of String))
        Dim rows As List(Of String) = Nothing
        If Not File.Exists(fileName) Then Return methods
        For Each line As String In File.ReadAllLines(fileName)
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                rows = New List(Of String)
                methods(line.Substring(1, line.Length - 2)) = rows
            ElseIf rows IsNot Nothing Then
                rows.Add(line)
            End If
        Next
        Return methods
    End Function

    Private Sub WriteMethods(fileName As String, methods As Dictionary(Of String, List(Of String)))
        File.WriteAllLines(fileName, methods.SelectMany(Function(m) {"[" & m.Key & "]"}.Concat(m.Value)))
    End Sub

    Private Sub lsbMethods_DoubleClick(sender As Object, e As EventArgs) Handles lsbMethods.DoubleClick
        If lsbMethods.SelectedItem IsNot Nothing Then Me.DialogResult = DialogResult.OK
    End Sub

End Class
