Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DBR.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  すべてについて、現在のスレッドの CurrentUICulture プロパティをオーバーライドします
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
        
        '''<summary>
        '''  「エディション誤り」に類似したローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property EditionNotEnough() As String
            Get
                Return ResourceManager.GetString("EditionNotEnough", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  「権限が足りません。」に類似したローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ErrNotAdmin() As String
            Get
                Return ResourceManager.GetString("ErrNotAdmin", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  「インストールされていません。」に類似したローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ErrNotInstalled() As String
            Get
                Return ResourceManager.GetString("ErrNotInstalled", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  「ヘルプファイルの表示に失敗しました。」に類似したローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ErrorHelpFailed() As String
            Get
                Return ResourceManager.GetString("ErrorHelpFailed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_16x16_Folder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_Folder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_16x16_History() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_History", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_16x16_Script() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_Script", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_16x16_Synonym() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_Synonym", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_16x16_Table() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_Table", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  System.Drawing.Bitmap 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property img_16x16_View() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_View", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  「アカウントまたはパスワードが未入力です。」に類似したローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property LoginEmpty() As String
            Get
                Return ResourceManager.GetString("LoginEmpty", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  「ログインに失敗しました。」に類似したローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property LoginError() As String
            Get
                Return ResourceManager.GetString("LoginError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  「オブジェクトを開く際にエラーが発生しました。」に類似したローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ObjectOpenError() As String
            Get
                Return ResourceManager.GetString("ObjectOpenError", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
