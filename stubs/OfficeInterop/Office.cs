// Stand-in for the Office/Outlook interop: Microsoft.Office.Core command bars (only what the add-in
// calls), holding the controls in memory so a host can list them and click them (Execute).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;

namespace Microsoft.Office.Core
{
    public enum MsoControlType { msoControlButton = 1, msoControlPopup = 10 }

    public enum MsoButtonStyle { msoButtonAutomatic = 0, msoButtonIcon = 1, msoButtonCaption = 2, msoButtonIconAndCaption = 3 }

    public delegate void _CommandBarButtonEvents_ClickEventHandler(CommandBarButton Ctrl, ref bool CancelDefault);

    public class CommandBars : IEnumerable
    {
        private readonly List<CommandBar> bars = new List<CommandBar>();

        public int Count { get { return bars.Count; } }

        public CommandBar this[object Index]
        {
            get
            {
                if (Index is string)
                {
                    var bar = bars.Find(b => string.Equals(b.Name, (string)Index, StringComparison.OrdinalIgnoreCase));
                    if (bar == null) throw new ArgumentException("No command bar named " + Index);
                    return bar;
                }
                return bars[Convert.ToInt32(Index) - 1];
            }
        }

        /// <summary>
        /// Position, MenuBar and Temporary are ignored here; Office uses them to dock the bar, make
        /// it the menu bar, and drop it when the application closes.
        /// </summary>
        public CommandBar Add(object Name = null, object Position = null, object MenuBar = null, object Temporary = null)
        {
            var bar = new CommandBar(Convert.ToString(Name));
            bars.Add(bar);
            return bar;
        }

        public IEnumerator GetEnumerator() { return bars.GetEnumerator(); }
    }

    public class CommandBar
    {
        public CommandBar(string name)
        {
            Name = name;
            Controls = new CommandBarControls();
        }

        public string Name { get; set; }
        /// <summary>
        /// A bar made by Add starts visible here, while Office creates new bars hidden until
        /// Visible is set.
        /// </summary>
        public bool Visible { get; set; } = true;
        public CommandBarControls Controls { get; private set; }

        /// <summary>
        /// Id is ignored here, while Office also matches a control's Id.
        /// </summary>
        public CommandBarControl FindControl(object Type = null, object Id = null, object Tag = null, object Visible = null, object Recursive = null)
        {
            return Controls.Find(Type, Tag, Given(Visible) && Convert.ToBoolean(Visible), Given(Recursive) && Convert.ToBoolean(Recursive));
        }

        internal static bool Given(object o) { return o != null && !(o is Missing); }
    }

    public class CommandBarControls : IEnumerable
    {
        private readonly List<CommandBarControl> items = new List<CommandBarControl>();

        public int Count { get { return items.Count; } }

        public CommandBarControl this[object Index] { get { return items[Convert.ToInt32(Index) - 1]; } }

        /// <summary>
        /// Id, Parameter and Temporary are ignored and only a button or a popup is made; Office
        /// uses Id to add a built-in control.
        /// </summary>
        public CommandBarControl Add(object Type = null, object Id = null, object Parameter = null, object Before = null, object Temporary = null)
        {
            CommandBarControl c;
            if (CommandBar.Given(Type) && (MsoControlType)Convert.ToInt32(Type) == MsoControlType.msoControlPopup)
                c = new CommandBarPopup();
            else
                c = new CommandBarButton();
            c.Owner = this;
            if (CommandBar.Given(Before)) items.Insert(Math.Min(Convert.ToInt32(Before) - 1, items.Count), c);
            else items.Add(c);
            return c;
        }

        internal void Remove(CommandBarControl c) { items.Remove(c); }

        internal CommandBarControl Find(object type, object tag, bool visibleOnly, bool recursive)
        {
            foreach (var c in items)
            {
                if ((!CommandBar.Given(type) || (int)c.Type == Convert.ToInt32(type))
                    && (!CommandBar.Given(tag) || c.Tag == Convert.ToString(tag))
                    && (!visibleOnly || c.Visible))
                    return c;
                var popup = c as CommandBarPopup;
                if (recursive && popup != null)
                {
                    var found = popup.Controls.Find(type, tag, visibleOnly, true);
                    if (found != null) return found;
                }
            }
            return null;
        }

        public IEnumerator GetEnumerator() { return items.ToArray().GetEnumerator(); }
    }

    public abstract class CommandBarControl
    {
        internal CommandBarControls Owner;

        public abstract MsoControlType Type { get; }
        public string Caption { get; set; }
        public string Tag { get; set; } = "";
        public string TooltipText { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public bool BeginGroup { get; set; }

        public void Delete(object Temporary = null)
        {
            if (Owner != null) Owner.Remove(this);
            Owner = null;
        }
    }

    public class CommandBarButton : CommandBarControl
    {
        public override MsoControlType Type { get { return MsoControlType.msoControlButton; } }
        public MsoButtonStyle Style { get; set; }
        public int FaceId { get; set; }

        public event _CommandBarButtonEvents_ClickEventHandler Click;

        /// <summary>Clicks the button as the user would: raises Click when enabled.</summary>
        public void Execute()
        {
            bool cancel = false;
            if (Enabled && Click != null) Click(this, ref cancel);
        }
    }

    /// <summary>What the host hands an add-in as AddInInst in OnConnection.</summary>
    public class COMAddIn
    {
        public string ProgId { get; set; }
        public string Description { get; set; }
        public bool Connect { get; set; }
    }

    public class CommandBarPopup : CommandBarControl
    {
        public override MsoControlType Type { get { return MsoControlType.msoControlPopup; } }
        public CommandBarControls Controls { get; } = new CommandBarControls();
    }
}
