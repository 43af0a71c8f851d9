' Stand-in for Microsoft Excel's COM automation server, which can't be had here: the members that
' the program calls late-bound on CreateObject("Excel.Application"), over workbooks kept as
' SpreadsheetML 2003 files (the XML that Excel itself opens and saves), read from and written to
' real files. It answers version 11.0, Excel 2003, whose format that is. Mono's CreateObject finds
' the class by its ProgId among the DLLs beside the exe.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Excel

    <ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Version As String = "11.0"
        Public Property Visible As Boolean
        Public Property DisplayAlerts As Boolean = True
        Public ReadOnly Property Workbooks As New Workbooks()

        Public Sub Quit()
            Workbooks.Close()
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly Books As New List(Of Workbook)

        ''' <summary>
        ''' A new workbook made from the file, as Excel makes one from a template: the file itself is
        ''' only read.
        ''' </summary>
        Public Function Add(ByVal Template As Object) As Workbook
            Dim book As Workbook = Workbook.Load(CStr(Template))
            book.Owner = Me
            Books.Add(book)
            Return book
        End Function

        Public Sub Close()
            Books.Clear()
        End Sub
    End Class

    Public Class Workbook
        Friend Shared ReadOnly X As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
        ''' <summary>
        ''' The ss:Style elements as read; cells refer to them by ss:ID.
        ''' </summary>
        Friend ReadOnly Styles As New List(Of XElement)
        Friend Owner As Workbooks
        Private ReadOnly m_Sheets As New Sheets(Me)

        Public ReadOnly Property Sheets As Sheets
            Get
                Return m_Sheets
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return m_Sheets
            End Get
        End Property

        ''' <summary>
        ''' xlXMLSpreadsheet, the only format this stand-in writes.
        ''' </summary>
        Public ReadOnly Property FileFormat As Integer = 46

        Public Sub SaveAs(ByVal Filename As Object, Optional ByVal FileFormat As Object = Nothing)
            Dim derived As New Dictionary(Of String, String)
            Dim sheets As List(Of XElement) = m_Sheets.List.Select(Function(s) s.ToXml(Function(c) StyleOf(c, derived))).ToList()
            Dim doc As New XDocument(New XDeclaration("1.0", "utf-8", Nothing),
                New XProcessingInstruction("mso-application", "progid=""Excel.Sheet"""),
                New XElement(X + "Workbook", New XAttribute(XNamespace.Xmlns + "ss", X.NamespaceName), New XAttribute("xmlns", X.NamespaceName),
                    New XElement(X + "Styles", Styles), sheets))
            Using s As New FileStream(CStr(Filename), FileMode.Create, FileAccess.Write)
                doc.Save(s)
            End Using
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            If Owner IsNot Nothing Then Owner.Books.Remove(Me)
        End Sub

        Friend Shared Function Load(ByVal fileName As String) As Workbook
            Dim doc As XDocument
            Using s As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                doc = XDocument.Load(s)
            End Using
            If doc.Root.Name <> X + "Workbook" Then Throw New COMException("Not a workbook: " & fileName)
            Dim book As New Workbook
            Dim styles As XElement = doc.Root.Element(X + "Styles")
            If styles IsNot Nothing Then book.Styles.AddRange(styles.Elements(X + "Style"))
            For Each ws As XElement In doc.Root.Elements(X + "Worksheet")
                book.m_Sheets.List.Add(Worksheet.Load(book, ws))
            Next
            Return book
        End Function

        ''' <summary>
        ''' The style that a cell is written with: its own, or for a cell with borders drawn on it a
        ''' copy of its own with those borders added (one style for each such combination).
        ''' </summary>
        Private Function StyleOf(ByVal cell As Cell, ByVal derived As Dictionary(Of String, String)) As String
            If cell.Borders.Count = 0 Then Return cell.StyleID
            Dim own As XElement = Styles.FirstOrDefault(Function(s) CStr(s.Attribute(X + "ID")) = cell.StyleID)
            Dim style As XElement = If(own Is Nothing, New XElement(X + "Style"), New XElement(own))
            style.SetAttributeValue(X + "ID", Nothing)
            Dim borders As XElement = style.Element(X + "Borders")
            If borders Is Nothing Then
                borders = New XElement(X + "Borders")
                style.AddFirst(borders)
            End If
            For Each b As KeyValuePair(Of String, XElement) In cell.Borders
                borders.Elements(X + "Border").Where(Function(e) CStr(e.Attribute(X + "Position")) = b.Key).Remove()
                borders.Add(b.Value)
            Next
            Dim body As String = style.ToString()
            If Not derived.ContainsKey(body) Then
                Dim id As String = UniqueStyleId()
                Styles.Add(New XElement(X + "Style", New XAttribute(X + "ID", id), style.Attributes(), style.Nodes()))
                derived(body) = id
            End If
            Return derived(body)
        End Function

        Private Function UniqueStyleId() As String
            Dim n As Integer = Styles.Count
            While Styles.Any(Function(s) CStr(s.Attribute(X + "ID")) = "s" & n)
                n += 1
            End While
            Return "s" & n
        End Function

        ''' <summary>
        ''' The ID in this workbook of a style of another workbook, added here when it has no equal.
        ''' </summary>
        Friend Function ImportStyle(ByVal id As String, ByVal from As Workbook) As String
            If id Is Nothing OrElse from Is Me Then Return id
            Dim source As XElement = from.Styles.FirstOrDefault(Function(s) CStr(s.Attribute(X + "ID")) = id)
            If source Is Nothing Then Return id
            Dim body As Func(Of XElement, String) = Function(s) String.Concat(s.Attributes().Where(Function(a) a.Name <> X + "ID")) & String.Concat(s.Nodes())
            Dim same As XElement = Styles.FirstOrDefault(Function(s) body(s) = body(source))
            If same IsNot Nothing Then Return CStr(same.Attribute(X + "ID"))
            Dim newId As String = If(Styles.Any(Function(s) CStr(s.Attribute(X + "ID")) = id), UniqueStyleId(), id)
            Styles.Add(New XElement(X + "Style", New XAttribute(X + "ID", newId), source.Attributes().Where(Function(a) a.Name <> X + "ID"), source.Nodes()))
            Return newId
        End Function
    End Class

    Public Class Sheets
        Friend ReadOnly List As New List(Of Worksheet)
        Private ReadOnly m_Book As Workbook

        Friend Sub New(ByVal book As Workbook)
            m_Book = book
        End Sub

        ''' <summary>
        ''' The sheet by its number (from 1) or its name.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then Return List.Single(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>
        ''' Copies every sheet before or after the given sheet, which may lie in another workbook.
        ''' </summary>
        Public Sub Copy(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
            Worksheet.CopySheets(List.ToArray(), Before, After)
        End Sub
    End Class

    Public Class Worksheet
        Friend Const MaxRow As Integer = 65536
        Friend Const MaxCol As Integer = 256
        Private Shared ReadOnly X As XNamespace = Workbook.X
        Friend ReadOnly Book As Workbook
        ''' <summary>
        ''' The cells that hold a value, a style or borders, by Key(row, column).
        ''' </summary>
        Friend ReadOnly Data As New Dictionary(Of Long, Cell)
        ''' <summary>
        ''' Column widths in points, by column.
        ''' </summary>
        Friend ReadOnly Widths As New SortedDictionary(Of Integer, Double)

        Friend Sub New(ByVal book As Workbook)
            Me.Book = book
        End Sub

        Public Property Name As String

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol)
            End Get
        End Property

        Public Sub Copy(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
            CopySheets({Me}, Before, After)
        End Sub

        ''' <summary>
        ''' Copies of the sheets go beside the target sheet in its workbook, renamed "name (2)" and so
        ''' on when the name is taken there, as Excel does.
        ''' </summary>
        Friend Shared Sub CopySheets(ByVal sheets As Worksheet(), ByVal Before As Object, ByVal After As Object)
            Dim target As Worksheet = DirectCast(If(After, Before), Worksheet)
            Dim list As List(Of Worksheet) = target.Book.Sheets.List
            Dim at As Integer = list.IndexOf(target) + If(After Is Nothing, 0, 1)
            For Each s As Worksheet In sheets
                Dim copy As New Worksheet(target.Book) With {.Name = s.Name}
                Dim n As Integer = 2
                While list.Any(Function(o) String.Equals(o.Name, copy.Name, StringComparison.OrdinalIgnoreCase))
                    copy.Name = s.Name & " (" & n & ")"
                    n += 1
                End While
                For Each p As KeyValuePair(Of Long, Cell) In s.Data
                    copy.Data(p.Key) = p.Value.Clone(target.Book.ImportStyle(p.Value.StyleID, s.Book))
                Next
                For Each w As KeyValuePair(Of Integer, Double) In s.Widths
                    copy.Widths(w.Key) = w.Value
                Next
                list.Insert(at, copy)
                at += 1
            Next
        End Sub

        Friend Shared Function Key(ByVal row As Integer, ByVal col As Integer) As Long
            Return (CLng(row) << 16) Or col
        End Function

        Friend Function Find(ByVal row As Integer, ByVal col As Integer) As Cell
            Dim cell As Cell = Nothing
            Data.TryGetValue(Key(row, col), cell)
            Return cell
        End Function

        Friend Function At(ByVal row As Integer, ByVal col As Integer) As Cell
            Dim cell As Cell = Find(row, col)
            If cell Is Nothing Then
                cell = New Cell
                Data(Key(row, col)) = cell
            End If
            Return cell
        End Function

        Friend Shared Function Load(ByVal book As Workbook, ByVal ws As XElement) As Worksheet
            Dim sheet As New Worksheet(book) With {.Name = CStr(ws.Attribute(X + "Name"))}
            Dim table As XElement = ws.Element(X + "Table")
            If table Is Nothing Then Return sheet
            Dim c As Integer = 0
            For Each col As XElement In table.Elements(X + "Column")
                c = If(CType(col.Attribute(X + "Index"), Integer?), c + 1)
                Dim width As Double? = CType(col.Attribute(X + "Width"), Double?)
                Dim span As Integer = If(CType(col.Attribute(X + "Span"), Integer?), 0)
                If width.HasValue Then
                    For i As Integer = c To c + span
                        sheet.Widths(i) = width.Value
                    Next
                End If
                c += span
            Next
            Dim r As Integer = 0
            For Each row As XElement In table.Elements(X + "Row")
                r = If(CType(row.Attribute(X + "Index"), Integer?), r + 1)
                c = 0
                For Each cel As XElement In row.Elements(X + "Cell")
                    c = If(CType(cel.Attribute(X + "Index"), Integer?), c + 1)
                    Dim cell As Cell = sheet.At(r, c)
                    cell.StyleID = CStr(cel.Attribute(X + "StyleID"))
                    cell.Attributes.AddRange(cel.Attributes().Where(Function(a) a.Name <> X + "Index" AndAlso a.Name <> X + "StyleID"))
                    Dim data As XElement = cel.Element(X + "Data")
                    If data IsNot Nothing Then
                        Select Case CStr(data.Attribute(X + "Type"))
                            Case "Number" : cell.Value = CDbl(data)
                            Case "Boolean" : cell.Value = (data.Value = "1")
                            Case "DateTime" : cell.Value = CDate(data)
                            Case Else : cell.Value = data.Value
                        End Select
                    End If
                    c += If(CType(cel.Attribute(X + "MergeAcross"), Integer?), 0)
                Next
                r += If(CType(row.Attribute(X + "Span"), Integer?), 0)
            Next
            Return sheet
        End Function

        Friend Function ToXml(ByVal styleOf As Func(Of Cell, String)) As XElement
            Dim table As New XElement(X + "Table",
                Widths.Select(Function(w) New XElement(X + "Column", New XAttribute(X + "Index", w.Key), New XAttribute(X + "Width", w.Value))))
            For Each row In Data.OrderBy(Function(p) p.Key).GroupBy(Function(p) CInt(p.Key >> 16))
                Dim r As New XElement(X + "Row", New XAttribute(X + "Index", row.Key))
                For Each p As KeyValuePair(Of Long, Cell) In row
                    Dim cell As New XElement(X + "Cell", New XAttribute(X + "Index", CInt(p.Key And &HFFFF)), p.Value.Attributes)
                    Dim style As String = styleOf(p.Value)
                    If style IsNot Nothing Then cell.Add(New XAttribute(X + "StyleID", style))
                    Dim v As Object = p.Value.Value
                    If v IsNot Nothing Then
                        Dim type As String = If(TypeOf v Is Double, "Number", If(TypeOf v Is Boolean, "Boolean", If(TypeOf v Is Date, "DateTime", "String")))
                        cell.Add(New XElement(X + "Data", New XAttribute(X + "Type", type), If(TypeOf v Is Boolean, If(CBool(v), "1", "0"), v)))
                    End If
                    r.Add(cell)
                Next
                table.Add(r)
            Next
            Return New XElement(X + "Worksheet", New XAttribute(X + "Name", Name), table)
        End Function
    End Class

    Friend Class Cell
        ''' <summary>
        ''' Nothing, a Double, a String, a Boolean or a Date.
        ''' </summary>
        Public Value As Object
        Public StyleID As String
        ''' <summary>
        ''' Other ss: attributes of the cell as read (MergeAcross, Formula, …).
        ''' </summary>
        Public ReadOnly Attributes As New List(Of XAttribute)
        ''' <summary>
        ''' Borders drawn on the cell, by position (Left, Top, Right, Bottom).
        ''' </summary>
        Public ReadOnly Borders As New Dictionary(Of String, XElement)

        Public Function Clone(ByVal styleId As String) As Cell
            Dim c As New Cell With {.Value = Value, .StyleID = styleId}
            c.Attributes.AddRange(Attributes)
            For Each b As KeyValuePair(Of String, XElement) In Borders
                c.Borders(b.Key) = b.Value
            Next
            Return c
        End Function
    End Class

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Top, Left, Bottom, Right As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal top As Integer, ByVal left As Integer, ByVal bottom As Integer, ByVal right As Integer)
            Me.Sheet = sheet
            Me.Top = top
            Me.Left = left
            Me.Bottom = bottom
            Me.Right = right
        End Sub

        ''' <summary>
        ''' The cell at row and column counted from the range's first cell.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal RowIndex As Object, ByVal ColumnIndex As Object) As Range
            Get
                Dim r As Integer = Top + CInt(RowIndex) - 1
                Dim c As Integer = Left + CInt(ColumnIndex) - 1
                Return New Range(Sheet, r, c, r, c)
            End Get
        End Property

        ''' <summary>
        ''' The first cell's value. A value put in is kept as Excel keeps a typed entry: a text that
        ''' reads as a number becomes the number, a leading apostrophe marks a text (and is not
        ''' kept), an empty text empties the cell.
        ''' </summary>
        Public Property Value As Object
            Get
                Dim cell As Cell = Sheet.Find(Top, Left)
                Return If(cell Is Nothing, Nothing, cell.Value)
            End Get
            Set(value As Object)
                Dim d As Double
                If IsDBNull(value) OrElse "".Equals(value) Then
                    value = Nothing
                ElseIf TypeOf value Is String AndAlso CStr(value).StartsWith("'") Then
                    value = CStr(value).Substring(1)
                ElseIf TypeOf value Is String AndAlso Double.TryParse(CStr(value), NumberStyles.Float, CultureInfo.InvariantCulture, d) AndAlso
                        Not Double.IsNaN(d) AndAlso Not Double.IsInfinity(d) Then
                    value = d
                ElseIf value IsNot Nothing AndAlso Not TypeOf value Is String AndAlso Not TypeOf value Is Boolean AndAlso Not TypeOf value Is Date Then
                    value = Convert.ToDouble(value, CultureInfo.InvariantCulture)
                End If
                For r As Integer = Top To Bottom
                    For c As Integer = Left To Right
                        Sheet.At(r, c).Value = value
                    Next
                Next
            End Set
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, Top, 1, Bottom, Worksheet.MaxCol)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Inserts as many empty rows as the range has, shifting its cells and those below down.
        ''' </summary>
        Public Sub Insert()
            Dim n As Integer = Bottom - Top + 1
            Dim moved = Sheet.Data.Where(Function(p) Within(p.Key, Top, Worksheet.MaxRow)).ToList()
            For Each p As KeyValuePair(Of Long, Cell) In moved
                Sheet.Data.Remove(p.Key)
            Next
            For Each p As KeyValuePair(Of Long, Cell) In moved
                Sheet.Data(p.Key + (CLng(n) << 16)) = p.Value
            Next
        End Sub

        ''' <summary>
        ''' The block around the range bounded by empty rows and columns.
        ''' </summary>
        Public ReadOnly Property CurrentRegion As Range
            Get
                Dim t As Integer = Top, l As Integer = Left, b As Integer = Bottom, r As Integer = Right
                Dim filled As Long() = Sheet.Data.Where(Function(p) p.Value.Value IsNot Nothing).Select(Function(p) p.Key).OrderBy(Function(k) k).ToArray()
                Dim grown As Boolean = True
                While grown
                    grown = False
                    For Each k As Long In filled
                        Dim kr As Integer = CInt(k >> 16), kc As Integer = CInt(k And &HFFFF)
                        If kr >= t - 1 AndAlso kr <= b + 1 AndAlso kc >= l - 1 AndAlso kc <= r + 1 AndAlso
                                (kr < t OrElse kr > b OrElse kc < l OrElse kc > r) Then
                            t = Math.Min(t, kr) : b = Math.Max(b, kr) : l = Math.Min(l, kc) : r = Math.Max(r, kc)
                            grown = True
                        End If
                    Next
                End While
                Return New Range(Sheet, t, l, b, r)
            End Get
        End Property

        Public Sub [Select]()
        End Sub

        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(Me)
            End Get
        End Property

        ''' <summary>
        ''' Widens each column to its longest text in the range (half-width characters 6 points,
        ''' others 11, and a margin).
        ''' </summary>
        Public Sub AutoFit()
            Dim fitted As New Dictionary(Of Integer, Double)
            For Each p As KeyValuePair(Of Long, Cell) In Sheet.Data
                If p.Value.Value Is Nothing OrElse Not Within(p.Key, Top, Bottom) Then Continue For
                Dim text As String = If(TypeOf p.Value.Value Is Double, CDbl(p.Value.Value).ToString("G11", CultureInfo.InvariantCulture), p.Value.Value.ToString())
                Dim width As Double = 6 + text.Sum(Function(ch) If(AscW(ch) < &H100 OrElse (AscW(ch) >= &HFF61 AndAlso AscW(ch) <= &HFF9F), 6, 11))
                Dim col As Integer = CInt(p.Key And &HFFFF)
                fitted(col) = Math.Max(width, If(fitted.ContainsKey(col), fitted(col), 0))
            Next
            For Each f As KeyValuePair(Of Integer, Double) In fitted
                Sheet.Widths(f.Key) = f.Value
            Next
        End Sub

        Friend Function Within(ByVal key As Long, ByVal fromRow As Integer, ByVal toRow As Integer) As Boolean
            Dim r As Integer = CInt(key >> 16), c As Integer = CInt(key And &HFFFF)
            Return r >= fromRow AndAlso r <= toRow AndAlso c >= Left AndAlso c <= Right
        End Function
    End Class

    Public Class Borders
        Private ReadOnly m_Range As Range

        Friend Sub New(ByVal range As Range)
            m_Range = range
        End Sub

        ''' <summary>
        ''' 7 left edge, 8 top edge, 9 bottom edge, 10 right edge, 11 inside vertical, 12 inside
        ''' horizontal (XlBordersIndex).
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Border
            Get
                Return New Border(m_Range, CInt(Index))
            End Get
        End Property
    End Class

    Public Class Border
        Private Shared ReadOnly X As XNamespace = Workbook.X
        Private ReadOnly m_Range As Range
        Private ReadOnly m_Index As Integer
        Private m_LineStyle As Object = 1
        Private m_Weight As Object = 2

        Friend Sub New(ByVal range As Range, ByVal index As Integer)
            m_Range = range
            m_Index = index
        End Sub

        ''' <summary>
        ''' xlContinuous (1) draws a line, xlLineStyleNone (-4142) takes it away.
        ''' </summary>
        Public Property LineStyle As Object
            Get
                Return m_LineStyle
            End Get
            Set(value As Object)
                m_LineStyle = value
                Draw()
            End Set
        End Property

        ''' <summary>
        ''' Kept: xlColorIndexAutomatic (-4105) is the only colour the program uses, drawn black
        ''' (written out, as other spreadsheet programs draw no line without a colour).
        ''' </summary>
        Public Property ColorIndex As Object = -4105

        ''' <summary>
        ''' xlHairline 1, xlThin 2, xlMedium -4138, xlThick 4.
        ''' </summary>
        Public Property Weight As Object
            Get
                Return m_Weight
            End Get
            Set(value As Object)
                m_Weight = value
                Draw()
            End Set
        End Property

        ''' <summary>
        ''' Draws (or takes away) the line on the cells' sides that the index names: the range's
        ''' edge, or for the inside lines both sides of each line between two cells.
        ''' </summary>
        Private Sub Draw()
            Dim rg As Range = m_Range
            Dim weight As Integer = Math.Max(Array.IndexOf({1, 2, -4138, 4}, CInt(m_Weight)), 0)
            For r As Integer = rg.Top To rg.Bottom
                For c As Integer = rg.Left To rg.Right
                    For Each position As String In {"Left", "Top", "Right", "Bottom"}
                        Dim hit As Boolean
                        Select Case position
                            Case "Left" : hit = If(c = rg.Left, m_Index = 7, m_Index = 11)
                            Case "Right" : hit = If(c = rg.Right, m_Index = 10, m_Index = 11)
                            Case "Top" : hit = If(r = rg.Top, m_Index = 8, m_Index = 12)
                            Case Else : hit = If(r = rg.Bottom, m_Index = 9, m_Index = 12)
                        End Select
                        If Not hit Then Continue For
                        If CInt(m_LineStyle) = -4142 Then
                            rg.Sheet.At(r, c).Borders.Remove(position)
                        Else
                            rg.Sheet.At(r, c).Borders(position) = New XElement(X + "Border", New XAttribute(X + "Position", position),
                                New XAttribute(X + "LineStyle", "Continuous"), New XAttribute(X + "Weight", weight), New XAttribute(X + "Color", "#000000"))
                        End If
                    Next
                Next
            Next
        End Sub
    End Class

End Namespace
