''' <summary>
''' Satisfies the plugin host interface with plain settable references to a DataTable, ListView,
''' StatusStrip, ToolStrip and TreeView, while MainForm always returns Nothing. A plugin given this
''' host sees only the objects a caller assigned beforehand. Each property stores and returns the
''' last value set, starting as Nothing, with no creation or checks.
''' </summary>
Public Class WorkerThreadHost
    Implements plugin.IPluginHost

    Private _dt As DataTable
    Private _lv As ListView
    Private _ss As StatusStrip
    Private _ts As ToolStrip
    Private _tv As TreeView

    Property DataTable As DataTable Implements plugin.IPluginHost.DataTable
        Get
            Return Me._dt
        End Get
        Set(value As DataTable)
            Me._dt = value
        End Set
    End Property

    Property ListView As ListView Implements plugin.IPluginHost.ListView
        Get
            Return Me._lv
        End Get
        Set(value As ListView)
            Me._lv = value
        End Set
    End Property

    ReadOnly Property MainForm As System.Windows.Forms.Form Implements plugin.IPluginHost.MainForm
        Get
            Return Nothing
        End Get
    End Property

    Property StatusStrip As StatusStrip Implements plugin.IPluginHost.StatusStrip
        Get
            Return Me._ss
        End Get
        Set(value As StatusStrip)
            Me._ss = value
        End Set
    End Property

    Property ToolStrip As ToolStrip Implements plugin.IPluginHost.ToolStrip
        Get
            Return Me._ts
        End Get
        Set(value As ToolStrip)
            Me._ts = value
        End Set
    End Property

    Property TreeView As TreeView Implements plugin.IPluginHost.TreeView
        Get
            Return Me._tv
        End Get
        Set(value As TreeView)
            Me._tv = value
        End Set
    End Property

End Class
