' Stand-in for the FilterRow sample class that comes with ComponentOne's grid: a row of text boxes
' under the column headers of a C1FlexGrid; what is typed in them filters the bound rows.
Imports C1.Win.C1FlexGrid

Public Class FilterRow
    Private ReadOnly m_Grid As C1FlexGrid
    Private ReadOnly m_Boxes As New Dictionary(Of DataGridViewColumn, TextBox)
    Private m_Visible As Boolean
    Private m_HeaderHeight As Integer

    Public Sub New(ByVal grid As C1FlexGrid)
        m_Grid = grid
        AddHandler m_Grid.ColumnWidthChanged, AddressOf Place
        AddHandler m_Grid.Scroll, AddressOf Place
        AddHandler m_Grid.DataBindingComplete, AddressOf Rebuild
        AddHandler m_Grid.CellPainting, AddressOf PaintCaption
    End Sub

    ''' <summary>
    ''' Shows the filter row in the lower part of a heightened column header, or takes it away.
    ''' </summary>
    Public Property Visible As Boolean
        Get
            Return m_Visible
        End Get
        Set(value As Boolean)
            If value = m_Visible Then Return
            m_Visible = value
            If value Then
                m_HeaderHeight = m_Grid.ColumnHeadersHeight
                m_Grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                m_Grid.ColumnHeadersHeight = m_HeaderHeight * 2
                Rebuild(Nothing, Nothing)
            Else
                RemoveBoxes()
                m_Grid.ColumnHeadersHeight = m_HeaderHeight
            End If
        End Set
    End Property

    ''' <summary>
    ''' Empties every filter box and shows all the rows again.
    ''' </summary>
    Public Sub Clear()
        For Each box As TextBox In m_Boxes.Values
            box.Text = ""
        Next
        ApplyFilter()
    End Sub

    Private Sub RemoveBoxes()
        For Each box As TextBox In m_Boxes.Values
            m_Grid.Controls.Remove(box)
            box.Dispose()
        Next
        m_Boxes.Clear()
    End Sub

    Private Sub Rebuild(ByVal sender As Object, ByVal e As EventArgs)
        If Not m_Visible Then Return
        RemoveBoxes()
        For Each c As DataGridViewColumn In m_Grid.Columns
            Dim box As New TextBox With {.BorderStyle = BorderStyle.FixedSingle}
            AddHandler box.TextChanged, Sub() ApplyFilter()
            m_Boxes.Add(c, box)
            m_Grid.Controls.Add(box)
        Next
        If m_Boxes.Count > 0 Then m_Grid.ColumnHeadersHeight = m_HeaderHeight + m_Boxes.Values.First().Height
        Place(Nothing, Nothing)
        ApplyFilter()
    End Sub

    Private Sub Place(ByVal sender As Object, ByVal e As EventArgs)
        For Each pair As KeyValuePair(Of DataGridViewColumn, TextBox) In m_Boxes
            Dim r As Rectangle = m_Grid.GetColumnDisplayRectangle(pair.Key.Index, False)
            pair.Value.Visible = r.Width > 0 AndAlso pair.Key.Visible
            pair.Value.SetBounds(r.X, m_HeaderHeight, r.Width, m_HeaderHeight)
        Next
    End Sub

    ''' <summary>
    ''' Draws a caption in the upper part of its header, above the boxes (Mono centres it in the whole
    ''' header, whatever its alignment).
    ''' </summary>
    Private Sub PaintCaption(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs)
        If Not m_Visible OrElse e.RowIndex <> -1 OrElse e.ColumnIndex < 0 Then Return
        e.PaintBackground(e.ClipBounds, False)
        TextRenderer.DrawText(e.Graphics, CStr(e.FormattedValue), e.CellStyle.Font, New Rectangle(e.CellBounds.X, e.CellBounds.Y, e.CellBounds.Width, m_HeaderHeight),
                              e.CellStyle.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Keeps the rows whose text holds what each filter box holds (a number or date column is
    ''' compared as text).
    ''' </summary>
    Private Sub ApplyFilter()
        Dim dt As DataTable = m_Grid.BoundTable
        If dt Is Nothing Then Return
        Dim terms As New List(Of String)
        For Each pair As KeyValuePair(Of DataGridViewColumn, TextBox) In m_Boxes
            If pair.Value.Text <> "" AndAlso dt.Columns.Contains(pair.Key.DataPropertyName) Then
                Dim value As String = pair.Value.Text.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
                terms.Add(String.Format("CONVERT([{0}], 'System.String') LIKE '%{1}%'", pair.Key.DataPropertyName.Replace("]", "\]"), value))
            End If
        Next
        dt.DefaultView.RowFilter = String.Join(" AND ", terms)
    End Sub
End Class
