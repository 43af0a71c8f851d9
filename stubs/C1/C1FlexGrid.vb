' Stand-in for ComponentOne's C1.Win.C1FlexGrid grid (a commercial library no registry serves):
' a grid over the bound DataTable, with the members the program calls.
Imports System.Xml

Namespace C1.Win.C1FlexGrid

    <Flags()>
    Public Enum FileFlags
        None = 0
        IncludeFixedCells = 1
        OpenXml = 2
    End Enum

    Public Class C1FlexGrid
        Inherits Control

        Private m_DataSource As Object

        Public Property DataSource As Object
            Get
                Return m_DataSource
            End Get
            Set(value As Object)
                m_DataSource = value
            End Set
        End Property

        Private ReadOnly Property Table As DataTable
            Get
                If TypeOf m_DataSource Is DataView Then Return DirectCast(m_DataSource, DataView).ToTable()
                Return TryCast(m_DataSource, DataTable)
            End Get
        End Property

        ''' <summary>
        ''' Writes the rows as a SpreadsheetML 2003 workbook of one sheet (a plain XML file that Excel
        ''' opens); the column captions come first only with IncludeFixedCells.
        ''' </summary>
        Public Sub SaveExcel(ByVal fileName As String, ByVal flags As FileFlags)
            Const ss As String = "urn:schemas-microsoft-com:office:spreadsheet"
            Dim dt As DataTable = Table
            Dim settings As New XmlWriterSettings With {.Indent = True}
            Using w As XmlWriter = XmlWriter.Create(fileName, settings)
                w.WriteStartDocument()
                w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                w.WriteStartElement("Workbook", ss)
                w.WriteAttributeString("xmlns", "ss", Nothing, ss)
                w.WriteStartElement("Worksheet", ss)
                w.WriteAttributeString("Name", ss, "Sheet1")
                w.WriteStartElement("Table", ss)
                If (flags And FileFlags.IncludeFixedCells) <> 0 Then
                    WriteRow(w, dt.Columns.Cast(Of DataColumn).Select(Function(c) CObj(c.Caption)))
                End If
                For Each r As DataRow In dt.Rows
                    WriteRow(w, r.ItemArray)
                Next
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndElement()
            End Using
        End Sub

        Private Shared Sub WriteRow(ByVal w As XmlWriter, ByVal values As IEnumerable(Of Object))
            Const ss As String = "urn:schemas-microsoft-com:office:spreadsheet"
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
        End Sub
    End Class

End Namespace
