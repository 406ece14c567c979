// Stands in for the add-in interface Outlook loads add-ins through (Extensibility.IDTExtensibility2)
// and for Office's command bars (Microsoft.Office.Core): only the members the add-in 006 and the host
// example call. A button's Execute raises its Click, as a click in Outlook does.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Extensibility
{
    public enum ext_ConnectMode { ext_cm_Startup = 1 }

    public enum ext_DisconnectMode { ext_dm_HostShutdown = 0 }

    public interface IDTExtensibility2
    {
        void OnConnection(object Application, ext_ConnectMode ConnectMode, object AddInInst, ref Array custom);
        void OnDisconnection(ext_DisconnectMode RemoveMode, ref Array custom);
        void OnAddInsUpdate(ref Array custom);
        void OnStartupComplete(ref Array custom);
        void OnBeginShutdown(ref Array custom);
    }
}

namespace Microsoft.Office.Core
{
    public enum MsoBarPosition { msoBarTop = 1 }

    public enum MsoControlType { msoControlButton = 1 }

    public delegate void _CommandBarButtonEvents_ClickEventHandler(CommandBarButton Ctrl, ref bool CancelDefault);

    public class CommandBars : IEnumerable
    {
        readonly List<CommandBar> bars = new List<CommandBar>();

        public CommandBar Add(object Name = null, object Position = null, object MenuBar = null, object Temporary = null)
        {
            var bar = new CommandBar { Name = Convert.ToString(Name) };
            bars.Add(bar);
            return bar;
        }

        public IEnumerator GetEnumerator() => bars.GetEnumerator();
    }

    public class CommandBar
    {
        public string Name { get; set; }
        public bool Visible { get; set; }
        public CommandBarControls Controls { get; } = new CommandBarControls();
    }

    public class CommandBarControls : IEnumerable
    {
        readonly List<CommandBarControl> controls = new List<CommandBarControl>();

        /// <summary>
        /// Type and Before are ignored: every control is a CommandBarButton appended at the end,
        /// where Office creates a control of the given Type, such as a popup, and inserts it before
        /// the position Before names.
        /// </summary>
        public CommandBarControl Add(object Type = null, object Id = null, object Parameter = null, object Before = null, object Temporary = null)
        {
            var button = new CommandBarButton();
            controls.Add(button);
            return button;
        }

        public IEnumerator GetEnumerator() => controls.GetEnumerator();
    }

    public class CommandBarControl
    {
        public string Caption { get; set; }
        public string Tag { get; set; }
    }

    public class CommandBarButton : CommandBarControl
    {
        public event _CommandBarButtonEvents_ClickEventHandler Click;

        public void Execute()
        {
            bool cancelDefault = false;
            Click?.Invoke(this, ref cancelDefault);
        }
    }
}
