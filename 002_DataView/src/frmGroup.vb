''' <summary>
''' Builds a dialog where the user picks up to three grid columns in order and a summary kind,
''' exposing the kind through SummaryType. The constructor fills every combo with the same column
''' list. The Changed handler then enables later groups only when the earlier combos hold a column.
''' </summary>
Public Class frmGroup

    Private _SummaryType As String
    Public ReadOnly Property SummaryType() As String
        Get
            Return _SummaryType
        End Get
    End Property


    Friend Class ComboItem
        Public Sub New(ByVal Caption As String, ByVal Name As String)
            _Caption = Caption
            _Name = Name
        End Sub
        Private _Caption As String
        Public Function ToString() As String
            Return _Name
        End Function
        Public Property Caption
            Get
                Return _Caption
            End Get
            Set(ByVal value)
                _Caption = value
            End Set
        End Property
        Private _Name As String
        Public Property Name
            Get
                Return _Name
            End Get
            Set(ByVal value)
                _Name = value
            End Set
        End Property
    End Class

    Public Sub New(ByVal Cols As C1.Win.C1FlexGrid.ColumnCollection)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '列の選択
        Dim Items As ArrayList = New ArrayList
        Items.Add(New ComboItem("（なし）", ""))

        'Nameで入れているが保持したいデータがある場合はここで存在するカラムと紐づける事もできる
        For no As Integer = 1 To Cols.Count - 1
            Items.Add(New ComboItem(Cols(no).Caption, Cols(no).Name))
        Next

        Dim CompCmb As ComboBox() = _
            New ComboBox() {cmbCols1, cmbCols2, cmbCols3}

        Dim Cmb As ComboBox
        For Each Cmb In CompCmb
            Cmb.Items.Clear()
            ' Each combo gets its own copy of the list so that their selections move independently
            ' rather than sharing one binding position.
            Cmb.DataSource = Items.Clone()
            Cmb.DisplayMember = "Caption"
            Cmb.ValueMember = "Name"
            AddHandler Cmb.SelectedValueChanged, AddressOf Changed
        Next Cmb
        GroupBox2.Enabled = False
        GroupBox3.Enabled = False
        ' Checking this raises CheckedChanged, so SummaryType is set from the start.
        optSum.Checked = True
    End Sub

    Private Sub Changed(ByVal sender As Object, ByVal e As EventArgs)
        GroupBox2.Enabled = (cmbCols1.SelectedValue <> "")
        ' Both earlier combos must hold a column; for example, first set and second "(none)"
        ' leaves GroupBox3 disabled.
        GroupBox3.Enabled = (cmbCols1.SelectedValue <> "") And (cmbCols2.SelectedValue <> "")
    End Sub

    Private Sub optSum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAvg.CheckedChanged, optCount.CheckedChanged, optMax.CheckedChanged, optMin.CheckedChanged, optSum.CheckedChanged
        ' Stores the caption text of the option button that raised the event.
        _SummaryType = sender.text
    End Sub

    Private Sub frmGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Global.dbr_Common.CommonModules.ApplicationIcon()
    End Sub
End Class
