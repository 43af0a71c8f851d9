' Sorts ListView items by a primary and a secondary column and shows a sort arrow in the header of
' the primary column. Setting Col records a header click: the same column flips direction, while a
' new column becomes primary and the old primary becomes secondary with its direction. Compare
' orders by the primary column and breaks ties with the secondary. The setter does not reorder
' items itself.
Option Explicit On

Imports System.Runtime.InteropServices


''' <summary>
''' ListView をソート可能にするためのクラス 
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer

#Region "APIを使用するための宣言など"
    Private Declare Function SendMessageINT Lib "user32" Alias "SendMessage" (ByVal Handle As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    Private Declare Function SendMessageITEM Lib "user32" Alias "SendMessage" (ByVal Handle As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByRef lParam As HDITEM) As IntPtr

    Private Shared Function SendMessage(ByVal Handle As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        Return SendMessageINT(Handle, msg, wParam, lParam)
    End Function
    Private Shared Function SendMessage(ByVal Handle As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByRef lParam As HDITEM) As IntPtr
        Return SendMessageITEM(Handle, msg, wParam, lParam)
    End Function


    Private Const HDI_FORMAT As Integer = 4
    Private Const HDI_IMAGE As Integer = 32
    Private Const HDI_DI_SETITEM As Integer = 64
    Private Const HDF_LEFT As Integer = 0
    Private Const HDF_RIGHT As Integer = 1
    Private Const HDF_CENTER As Integer = 2
    Private Const HDF_JUSTIFYMASK As Integer = 3
    Private Const HDF_STRING As Integer = &H4000
    Private Const HDF_BITMAP_ON_RIGHT As Integer = &H1000
    Private Const HDF_IMAGE As Integer = 2048
    Private Const HDF_SORTDOWN As Integer = &H200
    Private Const HDF_SORTUP As Integer = &H400

    Private Const LVM_FIRST As Integer = &H1000
    Private Const LVM_GETHEADER As Integer = LVM_FIRST + 31

    Private Const HDM_FIRST As Integer = &H1200
    Private Const HDM_SETIMAGELIST As Integer = HDM_FIRST + 8
    Private Const HDM_GETIMAGELIST As Integer = HDM_FIRST + 9
    Private Const HDM_GETITEM As Integer = HDM_FIRST + 11
    Private Const HDM_SETITEM As Integer = HDM_FIRST + 12

    ''' <summary>
    ''' Field order and types follow the Win32 HDITEM layout so it can be marshaled by reference for
    ''' HDM_GETITEM and HDM_SETITEM.
    ''' </summary>
    Private Structure HDITEM
        Friend mask As Integer
        Friend cxy As Integer
        <MarshalAs(UnmanagedType.LPTStr)> Friend pszText As String
        Friend hbm As IntPtr
        Friend cchTextMax As Integer
        Friend fmt As Integer
        Friend lParam As IntPtr
        Friend iImage As Integer
        Friend iOrder As Integer
    End Structure
#End Region

    ''' <summary>
    ''' -1 means no column; order 1 is ascending and -1 descending, used to multiply comparison
    ''' results.
    ''' </summary>
    Private _col1 As Integer = -1
    Private _col2 As Integer = -1
    Private _order1 As Integer = 1
    Private _order2 As Integer = 1
    Private m_lv As ListView

    Sub New(ByVal ListView As ListView)
        m_lv = ListView
    End Sub

    ''' <summary>
    ''' ListViewの2つのアイテムを、クリックされた列の順に比較する
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim Item1 As ListViewItem = CType(x, ListViewItem)
        Dim Item2 As ListViewItem = CType(y, ListViewItem)
        ' Too few subitems for the primary column make the pair compare equal; while _col1 is -1
        ' this test is false and the next check returns 0.
        If Item1.SubItems.Count <= _col1 OrElse Item2.SubItems.Count <= _col1 Then
            Return 0
        End If

        If _col1 = -1 Then
            Return 0        'ソートしない
        End If

        Dim ret As Integer = 0
        ' Right-aligned columns are compared left-padded, others as plain strings.
        If m_lv.Columns.Item(_col1).TextAlign = HorizontalAlignment.Right Then
            ret = Me.PadLeftCompare(Item1.SubItems(_col1).Text, Item2.SubItems(_col1).Text)
        Else
            ret = String.Compare(Item1.SubItems(_col1).Text, Item2.SubItems(_col1).Text)
        End If
        If ret <> 0 Then
            Return _order1 * ret
        End If

        ' Reached only on a tie on the primary column; the secondary column uses its own saved
        ' direction.
        If Item1.SubItems.Count <= _col2 OrElse Item2.SubItems.Count <= _col2 Then
            Return 0
        End If
        If _col2 <> -1 Then
            If m_lv.Columns.Item(_col2).TextAlign = HorizontalAlignment.Right Then
                Return _order2 * Me.PadLeftCompare(Item1.SubItems(_col2).Text, Item2.SubItems(_col2).Text)
            Else
                Return _order2 * String.Compare(Item1.SubItems(_col2).Text, Item2.SubItems(_col2).Text)
            End If
        End If

        Return 0
    End Function

    Private Function PadLeftCompare(ByVal s1 As String, ByVal s2 As String) As Integer
        ' 右寄せの項目 2つの文字列のPadLeftを行った CompareToの戻り値を返す
        Dim max As Integer = s1.Length
        ' Pads both strings to the longer length, so "9" and "10" become " 9" and "10" and are
        ' compared position by position.
        If max < s2.Length Then
            max = s2.Length
        End If
        Return String.Compare(s1.PadLeft(max), s2.PadLeft(max))
    End Function

    Public WriteOnly Property Col() As Int32
        Set(ByVal Value As Int32)
            '列クリックされた場合の処理(アイコンの変更やソート対象の更新)
            If Value = _col1 Then
                ' Trace: Col = 2 makes column 2 primary and ascending; Col = 2 again makes it
                ' descending; Col = 0 then moves 2, still descending, to secondary and makes 0
                ' primary ascending.
                _order1 = -_order1
            Else
                _col2 = _col1
                _col1 = Value
                _order2 = _order1
                _order1 = 1
            End If

            'ヘッダのハンドルを取得する
            Dim p As IntPtr
            ' The header is its own window, so its handle must be fetched before any HDM message
            ' is sent.
            p = SendMessage(m_lv.Handle, LVM_GETHEADER, IntPtr.Zero, IntPtr.Zero)

            'イメージリストを割り当てる
            SendMessage(p, HDM_SETIMAGELIST, IntPtr.Zero, If(m_lv.SmallImageList Is Nothing, IntPtr.Zero, m_lv.SmallImageList.Handle))

            'すべての列の設定を消す
            Dim i As Integer
            Dim hdItem As New HDITEM()
            ' Clears the sort flags and sets image index -1 on every column, so that only the
            ' primary column keeps an arrow.
            For i = 0 To m_lv.Columns.Count - 1
                SendMessage(p, HDM_GETITEM, New IntPtr(i), hdItem)
                hdItem.mask = hdItem.mask Or HDI_IMAGE Or HDI_FORMAT
                hdItem.fmt = (hdItem.fmt And Not HDF_SORTDOWN And Not HDF_SORTUP) Or HDF_STRING Or HDF_IMAGE Or HDF_BITMAP_ON_RIGHT
                hdItem.iImage = -1
                SendMessage(p, HDM_SETITEM, New IntPtr(i), hdItem)
            Next

            'クリックされた列にアイコンを設定する
            SendMessage(p, HDM_GETITEM, New IntPtr(_col1), hdItem)
            hdItem.fmt = (hdItem.fmt And Not HDF_SORTDOWN And Not HDF_SORTUP) Or HDF_STRING Or HDF_BITMAP_ON_RIGHT
            hdItem.fmt = hdItem.fmt And Not HDF_SORTDOWN And Not HDF_SORTUP
            ' HDF_SORTUP marks ascending and HDF_SORTDOWN descending, following the sign of
            ' _order1.
            If _order1 > 0 Then
                hdItem.fmt = hdItem.fmt Or HDF_IMAGE Or HDF_SORTUP
            Else
                hdItem.fmt = hdItem.fmt Or HDF_IMAGE Or HDF_SORTDOWN
            End If
            SendMessage(p, HDM_SETITEM, New IntPtr(_col1), hdItem)
        End Set
    End Property
End Class
