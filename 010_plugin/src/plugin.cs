/*
 * Defines the contract between a WinForms host and its plugins: a plugin exposes identity,
 * credentials, flags and int-returning Run, Act and End calls, and the host exposes its main form,
 * shared controls and a DataTable.
 */
using System;
using System.Windows.Forms;
using System.Collections;
using System.Data;

namespace plugin {
    public interface IPlugin {
        string Name { get; }
        string Version { get; }
        string Description { get; }

        string UserId { get; set; }
        string UserPassword { get; set; }
        string ConfigPassword { get; set; }

        bool LockScreen { get; set; }
        bool Refresh { get; set; }

        object Tag { get; set; }


        // IPluginからホストに対するアクセスメソッドを提供するクラスへの参照です。
        IPluginHost Host { get; set; }
        /// <summary>
        /// Passed by ref, so the plugin may replace the caller's list, not just edit it.
        /// </summary>
        int Run(ref ArrayList para);

        int Act(int type, ref ArrayList para);

        int End();

        event NotifyEventHandler Notify;
        delegate void NotifyEventHandler(ref ArrayList para);

    }

    public interface IPluginHost {

        /// <summary>
        /// Read-only, unlike the controls and DataTable below, which can be reassigned.
        /// </summary>
        Form MainForm { get; }

        // 主要な制御コンポーネント

        System.Windows.Forms.TreeView TreeView { get; set; }
        System.Windows.Forms.ListView ListView { get; set; }
        System.Windows.Forms.ToolStrip ToolStrip { get; set; }
        System.Windows.Forms.StatusStrip StatusStrip { get; set; }

        System.Data.DataTable DataTable { get; set; }

    }

}
