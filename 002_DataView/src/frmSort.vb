Public Class frmSort
    Public Sub New(ByVal Cols As C1.Win.C1FlexGrid.ColumnCollection)
        MyBase.new()
        'コントロールの初期化
        InitializeComponent()
        ' The list starts with a "（なし）" entry whose Name is an empty string, so choosing it gives
        ' a SelectedValue of "" and Changed reads that as no sort key.
        Dim cboData As ArrayList = New ArrayList()
        cboData.Add(New ComboItem("（なし）", ""))
        Dim Col As Integer
        ' The loop starts at index 1, so column 0 is never offered.
        For Col = 1 To Cols.Count - 1
            ' 選択対象列
            cboData.Add(New ComboItem(Cols(Col).Caption, Cols(Col).Name))
        Next

        Dim tCbo As ComboBox
        For Each tCbo In New ComboBox() {cmbCols1, cmbCols2, cmbCols3}
            ' コンボボックスに対してデータ登録
            tCbo.Items.Clear()
            ' Each combo gets its own copy of the list, so the three combos do not share one data
            ' source or one selection.
            tCbo.DataSource = cboData.Clone()
            tCbo.DisplayMember = "Caption"
            tCbo.ValueMember = "Name"
            AddHandler tCbo.SelectedValueChanged, AddressOf Me.Changed
        Next

        optAsc1.Checked = True
        optAsc2.Checked = True
        optAsc3.Checked = True

        ' Groups 2 and 3 start disabled because every combo starts on the "（なし）" entry.
        GroupBox2.Enabled = False
        GroupBox3.Enabled = False

    End Sub

    Private Sub frmSort_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Icon = dbr_Common.CommonModules.ApplicationIcon()
    End Sub

    ' コントロールが変更された時
    Private Sub Changed(ByVal sender As Object, ByVal e As EventArgs)
        ' Each group needs every earlier key set: group 2 needs key 1, and group 3 needs keys 1
        ' and 2.
        GroupBox2.Enabled = cmbCols1.SelectedValue <> ""
        GroupBox3.Enabled = (cmbCols1.SelectedValue <> "") And (cmbCols2.SelectedValue <> "")
    End Sub

    Friend Class ComboItem

        Public Sub New(ByVal Caption As String, ByVal Name As String)
            _Caption = Caption
            _Name = Name
        End Sub

        Private _Caption As String
        Private _Name As String

        ''' <summary>
        ''' Shadows hides the base method rather than overriding it, so a call made through an
        ''' Object reference still runs Object.ToString.
        ''' </summary>
        Public Shadows Function ToString() As String
            Return Me._Name
        End Function

        Public Property Caption() As Object
            Get
                Return _Caption
            End Get
            Set(ByVal value As Object)
                _Caption = CStr(value)
            End Set
        End Property

        Public Property Name() As Object
            Get
                Return _Name
            End Get
            Set(ByVal value As Object)
                _Name = CStr(value)
            End Set
        End Property
    End Class
End Class
