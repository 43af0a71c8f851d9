Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  ローカライズされた文字列などを検索するための、強い型指定のリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Menu.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  このリソース クラスを使用するすべてのリソース参照について、
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AskDelete() As String
            Get
                Return ResourceManager.GetString("AskDelete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AskExecute() As String
            Get
                Return ResourceManager.GetString("AskExecute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrError() As String
            Get
                Return ResourceManager.GetString("ErrError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property img_16x16_Script() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_Script", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property img_16x16_Synonym() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_Synonym", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property img_16x16_Table() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_Table", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property img_16x16_User() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_User", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property img_16x16_Usergroup() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_Usergroup", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property img_16x16_View() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_View", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property img_32x32_Script() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_32x32_Script", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property img_32x32_Synonym() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_32x32_Synonym", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property img_32x32_Table() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_32x32_Table", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property img_32x32_User() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_32x32_User", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property img_32x32_Usergroup() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_32x32_Usergroup", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property img_32x32_View() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_32x32_View", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
