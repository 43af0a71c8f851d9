Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("User.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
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

        Friend ReadOnly Property AskAddManage() As String
            Get
                Return ResourceManager.GetString("AskAddManage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AskAddNewAccount() As String
            Get
                Return ResourceManager.GetString("AskAddNewAccount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CantDeleteMyself() As String
            Get
                Return ResourceManager.GetString("CantDeleteMyself", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CantDeleteNotSelected() As String
            Get
                Return ResourceManager.GetString("CantDeleteNotSelected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CantInsertAlreadyExists() As String
            Get
                Return ResourceManager.GetString("CantInsertAlreadyExists", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DecryptError() As String
            Get
                Return ResourceManager.GetString("DecryptError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DeleteAsk() As String
            Get
                Return ResourceManager.GetString("DeleteAsk", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DeleteOK() As String
            Get
                Return ResourceManager.GetString("DeleteOK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EncryptError() As String
            Get
                Return ResourceManager.GetString("EncryptError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrAlreadyManaged() As String
            Get
                Return ResourceManager.GetString("ErrAlreadyManaged", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrCantInsertNotAdmin() As String
            Get
                Return ResourceManager.GetString("ErrCantInsertNotAdmin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrEmptyAccount() As String
            Get
                Return ResourceManager.GetString("ErrEmptyAccount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrNoAdminExists() As String
            Get
                Return ResourceManager.GetString("ErrNoAdminExists", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorUpdateUserFile() As String
            Get
                Return ResourceManager.GetString("ErrorUpdateUserFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrPasswordNotEqual() As String
            Get
                Return ResourceManager.GetString("ErrPasswordNotEqual", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrTooManyUsers() As String
            Get
                Return ResourceManager.GetString("ErrTooManyUsers", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property img_16x16_group() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_group", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property img_16x16_user() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_16x16_user", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property img_32x32_Export() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_32x32_Export", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property img_32x32_Import() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("img_32x32_Import", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property InsertAsk() As String
            Get
                Return ResourceManager.GetString("InsertAsk", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InsertOK() As String
            Get
                Return ResourceManager.GetString("InsertOK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TEST() As String
            Get
                Return ResourceManager.GetString("TEST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UpdateOK() As String
            Get
                Return ResourceManager.GetString("UpdateOK", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
