' Stand-in for ComponentOne's C1.Win.C1FlexGrid grid (a commercial library no registry serves):
' a DataGridView over the bound DataTable, seen through the members the program calls. As in the
' real grid, row 0 and column 0 are the fixed header row and column, so Rows.Count - 1 is the
' number of records and Cols(1) is the first data column.
Imports System.Xml

Namespace C1.Win.C1FlexGrid

    <Flags()>
    Public Enum FileFlags
        None = 0
        VisibleOnly = 1
        OpenXml = 2
    End Enum

    Public Enum TextAlignEnum
        LeftCenter
        CenterCenter
        RightCenter
    End Enum

    Public Enum FileFormatEnum
        TextComma
    End Enum

    Public Enum AllowResizingEnum
        None
        Columns
        Rows
        Both
    End Enum

    Public Class C1FlexGrid
        Inherits DataGridView
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly m_Cols As ColumnCollection
        Private ReadOnly m_Rows As RowCollection
        ''' <summary>
        ''' The row captions by row index: the grid makes its rows anew when it is bound or shown.
        ''' </summary>
        Friend ReadOnly RowCaptions As New Dictionary(Of Integer, String)

        Public Sub New()
            m_Cols = New ColumnCollection(Me)
            m_Rows = New RowCollection(Me)
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            SelectionMode = DataGridViewSelectionMode.CellSelect
        End Sub

        Public Property ColumnInfo As String
        Public Property StyleInfo As String
        ''' <summary>
        ''' Whether the grid filters its rows; the filter values come from a FilterRow.
        ''' </summary>
        Public Property AllowFiltering As Boolean

        Public Property AllowEditing As Boolean
            Get
                Return Not [ReadOnly]
            End Get
            Set(value As Boolean)
                [ReadOnly] = Not value
            End Set
        End Property

        Public WriteOnly Property AllowResizing As AllowResizingEnum
            Set(value As AllowResizingEnum)
                AllowUserToResizeColumns = (value And AllowResizingEnum.Columns) <> 0
                AllowUserToResizeRows = (value And AllowResizingEnum.Rows) <> 0
            End Set
        End Property

        Public ReadOnly Property Cols As ColumnCollection
            Get
                Return m_Cols
            End Get
        End Property

        Public Shadows ReadOnly Property Rows As RowCollection
            Get
                Return m_Rows
            End Get
        End Property

        Friend ReadOnly Property GridRows As DataGridViewRowCollection
            Get
                Return MyBase.Rows
            End Get
        End Property

        ''' <summary>
        ''' The row of the current cell, counted with the fixed row (-1 when there is none).
        ''' </summary>
        Public ReadOnly Property Row As Integer
            Get
                Return If(CurrentCell Is Nothing, -1, CurrentCell.RowIndex + 1)
            End Get
        End Property

        ''' <summary>
        ''' The column of the current cell, counted with the fixed column (-1 when there is none).
        ''' </summary>
        Public ReadOnly Property Col As Integer
            Get
                Return If(CurrentCell Is Nothing, -1, CurrentCell.ColumnIndex + 1)
            End Get
        End Property

        ''' <summary>
        ''' The header takes the bound column's caption, as the real grid shows it.
        ''' </summary>
        Protected Overrides Sub OnDataBindingComplete(e As DataGridViewBindingCompleteEventArgs)
            For Each pair As KeyValuePair(Of Integer, String) In RowCaptions
                If pair.Key < MyBase.Rows.Count Then MyBase.Rows(pair.Key).HeaderCell.Value = pair.Value
            Next
            Dim dt As DataTable = BoundTable
            If dt IsNot Nothing Then
                For Each c As DataGridViewColumn In Columns
                    If dt.Columns.Contains(c.DataPropertyName) Then c.HeaderText = dt.Columns(c.DataPropertyName).Caption
                Next
            End If
            MyBase.OnDataBindingComplete(e)
        End Sub

        ''' <summary>
        ''' The cells are drawn in the grid's font, and the rows are sized to it as the real grid sizes
        ''' them: the font's height and DataGridView's own margin (22 px rows at its 13 px default font).
        ''' Mono draws no text in a cell whose text is taller than its row.
        ''' </summary>
        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            DefaultCellStyle.Font = Font
            RowTemplate.Height = Font.Height + 9
            For Each r As DataGridViewRow In MyBase.Rows
                r.Height = RowTemplate.Height
            Next
        End Sub

        Friend ReadOnly Property BoundTable As DataTable
            Get
                If TypeOf DataSource Is DataView Then Return DirectCast(DataSource, DataView).Table
                Return TryCast(DataSource, DataTable)
            End Get
        End Property

        ''' <summary>
        ''' What lies under the mouse pointer.
        ''' </summary>
        Public Overloads Function HitTest() As Global.C1.Win.C1FlexGrid.HitTestInfo
            Dim p As Point = PointToClient(Cursor.Position)
            Return New Global.C1.Win.C1FlexGrid.HitTestInfo(MyBase.HitTest(p.X, p.Y))
        End Function

        Public Sub AutoSizeCols()
            AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        End Sub

        Public Sub SaveExcel(ByVal fileName As String, ByVal flags As FileFlags)
            SaveExcel(fileName, "Sheet1", flags)
        End Sub

        ''' <summary>
        ''' Writes the rows (not the captions) as a SpreadsheetML 2003 workbook of one sheet, a plain
        ''' XML file that Excel opens.
        ''' </summary>
        Public Sub SaveExcel(ByVal fileName As String, ByVal sheetName As String, ByVal flags As FileFlags)
            Const ss As String = "urn:schemas-microsoft-com:office:spreadsheet"
            Dim settings As New XmlWriterSettings With {.Indent = True}
            Using w As XmlWriter = XmlWriter.Create(fileName, settings)
                w.WriteStartDocument()
                w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                w.WriteStartElement("Workbook", ss)
                w.WriteAttributeString("xmlns", "ss", Nothing, ss)
                w.WriteStartElement("Worksheet", ss)
                w.WriteAttributeString("Name", ss, sheetName)
                w.WriteStartElement("Table", ss)
                For Each values As Object() In Lines(flags)
                    w.WriteStartElement("Row", ss)
                    For Each v As Object In values
                        w.WriteStartElement("Cell", ss)
                        If Not IsDBNull(v) AndAlso v IsNot Nothing Then
                            w.WriteStartElement("Data", ss)
                            Dim isNumber As Boolean = TypeOf v Is Decimal OrElse TypeOf v Is Double OrElse TypeOf v Is Single _
                                OrElse TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Short OrElse TypeOf v Is Byte
                            w.WriteAttributeString("Type", ss, If(isNumber, "Number", "String"))
                            w.WriteString(If(isNumber, Convert.ToString(v, Globalization.CultureInfo.InvariantCulture), v.ToString()))
                            w.WriteEndElement()
                        End If
                        w.WriteEndElement()
                    Next
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndElement()
            End Using
        End Sub

        ''' <summary>
        ''' Writes the rows (not the captions) as comma-separated text in the given encoding; a value
        ''' holding a comma, a quote or a line break is quoted.
        ''' </summary>
        Public Sub SaveGrid(ByVal fileName As String, ByVal format As FileFormatEnum, ByVal flags As FileFlags, ByVal encoding As System.Text.Encoding)
            Using w As New IO.StreamWriter(fileName, False, encoding)
                For Each values As Object() In Lines(flags)
                    w.WriteLine(String.Join(",", values.Select(Function(v) CsvField(If(IsDBNull(v) OrElse v Is Nothing, "", v.ToString())))))
                Next
            End Using
        End Sub

        Private Shared Function CsvField(ByVal s As String) As String
            If s.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return s
            Return """" & s.Replace("""", """""") & """"
        End Function

        ''' <summary>
        ''' The values of the grid's rows in the order shown, the hidden rows and columns left out
        ''' with VisibleOnly.
        ''' </summary>
        Private Iterator Function Lines(ByVal flags As FileFlags) As IEnumerable(Of Object())
            Dim cs As DataGridViewColumn() = Columns.Cast(Of DataGridViewColumn).
                Where(Function(c) c.Visible OrElse (flags And FileFlags.VisibleOnly) = 0).OrderBy(Function(c) c.DisplayIndex).ToArray()
            For Each r As DataGridViewRow In MyBase.Rows
                If r.Visible OrElse (flags And FileFlags.VisibleOnly) = 0 Then
                    Yield cs.Select(Function(c) r.Cells(c.Index).Value).ToArray()
                End If
            Next
        End Function

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' The grid's columns; Item(0) is the fixed column of row headers.
    ''' </summary>
    Public Class ColumnCollection
        Private ReadOnly m_Grid As C1FlexGrid

        Friend Sub New(ByVal grid As C1FlexGrid)
            m_Grid = grid
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_Grid.Columns.Count + 1
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return New Column(m_Grid, If(index = 0, Nothing, m_Grid.Columns(index - 1)))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Column
            Get
                Return New Column(m_Grid, m_Grid.Columns(name))
            End Get
        End Property
    End Class

    Public Class Column
        Private ReadOnly m_Grid As C1FlexGrid
        Private ReadOnly m_Column As DataGridViewColumn

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal column As DataGridViewColumn)
            m_Grid = grid
            m_Column = column
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return If(m_Column Is Nothing, "", m_Column.DataPropertyName)
            End Get
        End Property

        Public Property Caption As String
            Get
                Return If(m_Column Is Nothing, "", m_Column.HeaderText)
            End Get
            Set(value As String)
                If m_Column IsNot Nothing Then m_Column.HeaderText = value
            End Set
        End Property

        Public WriteOnly Property TextAlign As TextAlignEnum
            Set(value As TextAlignEnum)
                m_Column.DefaultCellStyle.Alignment = {DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleCenter,
                                                       DataGridViewContentAlignment.MiddleRight}(value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The grid's rows; Item(0) is the fixed row of column headers.
    ''' </summary>
    Public Class RowCollection
        Private ReadOnly m_Grid As C1FlexGrid

        Friend Sub New(ByVal grid As C1FlexGrid)
            m_Grid = grid
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_Grid.GridRows.Count + 1
            End Get
        End Property

        Public Property DefaultSize As Integer
            Get
                Return m_Grid.RowTemplate.Height
            End Get
            Set(value As Integer)
                m_Grid.RowTemplate.Height = value
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return New Row(m_Grid, index - 1)
            End Get
        End Property
    End Class

    Public Class Row
        Private ReadOnly m_Grid As C1FlexGrid
        Private ReadOnly m_Index As Integer

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal index As Integer)
            m_Grid = grid
            m_Index = index
        End Sub

        ''' <summary>
        ''' The value in column col, counted with the fixed column.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal col As Integer) As Object
            Get
                Return m_Grid.GridRows(m_Index).Cells(col - 1).Value
            End Get
        End Property

        Public Property Caption As String
            Get
                Return If(m_Grid.RowCaptions.ContainsKey(m_Index), m_Grid.RowCaptions(m_Index), "")
            End Get
            Set(value As String)
                m_Grid.RowCaptions(m_Index) = value
                m_Grid.GridRows(m_Index).HeaderCell.Value = value
            End Set
        End Property
    End Class

    Public Enum HitTestTypeEnum
        None
        Cell
    End Enum

    Public Class HitTestInfo
        Private ReadOnly m_Info As DataGridView.HitTestInfo

        Friend Sub New(ByVal info As DataGridView.HitTestInfo)
            m_Info = info
        End Sub

        Public ReadOnly Property Type As HitTestTypeEnum
            Get
                Return If(m_Info.Type = DataGridViewHitTestType.Cell, HitTestTypeEnum.Cell, HitTestTypeEnum.None)
            End Get
        End Property
    End Class

End Namespace
