Namespace My.Resources
    
    '''<summary>
    '''  ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DataView.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property EditionNotEnough() As String
            Get
                Return ResourceManager.GetString("EditionNotEnough", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorCantDb2ViewSynonymDef() As String
            Get
                Return ResourceManager.GetString("ErrorCantDb2ViewSynonymDef", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorCantPgViewDef() As String
            Get
                Return ResourceManager.GetString("ErrorCantPgViewDef", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorExcelNotInstalled() As String
            Get
                Return ResourceManager.GetString("ErrorExcelNotInstalled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorOldFormatExcel() As String
            Get
                Return ResourceManager.GetString("ErrorOldFormatExcel", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorOldVersionExcel() As String
            Get
                Return ResourceManager.GetString("ErrorOldVersionExcel", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorTextFile() As String
            Get
                Return ResourceManager.GetString("ErrorTextFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorTooMuchColumns() As String
            Get
                Return ResourceManager.GetString("ErrorTooMuchColumns", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorTooMuchRows() As String
            Get
                Return ResourceManager.GetString("ErrorTooMuchRows", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_16x16_folder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_folder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_16x16_synonym() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_synonym", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_16x16_table() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_table", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_16x16_user() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_user", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_16x16_view() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_view", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_32x32_folder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_32x32_folder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_32x32_synonym() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_32x32_synonym", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_32x32_table() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_32x32_table", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_32x32_user() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_32x32_user", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_32x32_view() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_32x32_view", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
