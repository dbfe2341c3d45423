// Stand-in for Microsoft Office's command bars (Microsoft.Office.Core): the menu bars and toolbars callers switch on and off.
using System.Collections;
using System.Collections.Generic;

namespace Microsoft.Office.Core
{
    /// <summary>The host's command bars by name; a name not met before is added on first use.</summary>
    public class CommandBars : IEnumerable
    {
        private readonly List<CommandBar> _bars = new List<CommandBar>();

        public int Count { get { return _bars.Count; } }

        public CommandBar this[object Index]
        {
            get
            {
                if (Index is int) return _bars[(int)Index - 1];
                string name = System.Convert.ToString(Index);
                CommandBar bar = _bars.Find(b => string.Equals(b.Name, name, System.StringComparison.OrdinalIgnoreCase));
                if (bar == null) { bar = new CommandBar(name); _bars.Add(bar); }
                return bar;
            }
        }


        public IEnumerator GetEnumerator() { return _bars.GetEnumerator(); }
    }

    public class CommandBar
    {
        public CommandBar(string name) { Name = name; Visible = true; Enabled = true; Controls = new CommandBarControls(); }
        public string Name { get; set; }
        public bool Visible { get; set; }
        public bool Enabled { get; set; }
        public CommandBarControls Controls { get; private set; }
    }

    /// <summary>The controls of a bar or of a popup, by caption; a caption not met before is added on first use.</summary>
    public class CommandBarControls : IEnumerable
    {
        private readonly List<CommandBarControl> _controls = new List<CommandBarControl>();

        public int Count { get { return _controls.Count; } }

        public CommandBarControl this[object Index]
        {
            get
            {
                if (Index is int) return _controls[(int)Index - 1];
                string caption = System.Convert.ToString(Index);
                CommandBarControl control = _controls.Find(c => c.Caption == caption);
                if (control == null) { control = new CommandBarControl(caption); _controls.Add(control); }
                return control;
            }
        }


        public IEnumerator GetEnumerator() { return _controls.GetEnumerator(); }
    }

    public class CommandBarControl
    {
        private CommandBarControls _controls;
        public CommandBarControl(string caption) { Caption = caption; Visible = true; Enabled = true; }
        public string Caption { get; set; }
        public bool Visible { get; set; }
        public bool Enabled { get; set; }
        /// <summary>The items of a popup control such as the File menu.</summary>
        public CommandBarControls Controls { get { return _controls ?? (_controls = new CommandBarControls()); } }
    }
}
