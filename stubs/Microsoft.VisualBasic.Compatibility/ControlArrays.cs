// Stand-in for Microsoft.VisualBasic.Compatibility (VB6 control arrays), which Mono lacks at run time:
// each array keeps its controls by index and raises their events again with the control as sender,
// so a handler finds the index with GetIndex(sender).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    public abstract class BaseControlArray : Component, ISupportInitialize
    {
        readonly SortedDictionary<short, Control> controls = new SortedDictionary<short, Control>();

        protected BaseControlArray(IContainer container) { if (container != null) container.Add(this); }

        public void SetIndex(Control o, short index)
        {
            if (controls.ContainsKey(index) && controls[index] == o) return;
            controls[index] = o;
            HookUpControl(o);
        }

        public short GetIndex(Control o)
        {
            foreach (var kv in controls) if (kv.Value == o) return kv.Key;
            return -1;
        }

        public short Count() { return (short)controls.Count; }

        protected Control BaseGetItem(short index) { return controls[index]; }

        protected abstract void HookUpControl(Control o);

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class LabelArray : BaseControlArray
    {
        public LabelArray(IContainer container) : base(container) { }
        public Label this[short index] { get { return (Label)BaseGetItem(index); } }
        /// <summary>
        /// No events are relayed for labels in this stub, unlike the library's LabelArray, which
        /// raises its labels' events, such as Click, with the label as sender.
        /// </summary>
        protected override void HookUpControl(Control o) { }
    }

    public class ButtonArray : BaseControlArray
    {
        public ButtonArray(IContainer container) : base(container) { }
        public event EventHandler Click;
        public Button this[short index] { get { return (Button)BaseGetItem(index); } }
        /// <summary>
        /// Only Click is relayed here; the library's ButtonArray also relays the buttons' other
        /// events, such as MouseDown.
        /// </summary>
        protected override void HookUpControl(Control o) { o.Click += (s, e) => { if (Click != null) Click(s, e); }; }
    }

    public class CheckBoxArray : BaseControlArray
    {
        public CheckBoxArray(IContainer container) : base(container) { }
        public event EventHandler CheckStateChanged;
        public CheckBox this[short index] { get { return (CheckBox)BaseGetItem(index); } }
        protected override void HookUpControl(Control o) { ((CheckBox)o).CheckStateChanged += (s, e) => { if (CheckStateChanged != null) CheckStateChanged(s, e); }; }
    }

    public class RadioButtonArray : BaseControlArray
    {
        public RadioButtonArray(IContainer container) : base(container) { }
        public event EventHandler CheckedChanged;
        public RadioButton this[short index] { get { return (RadioButton)BaseGetItem(index); } }
        protected override void HookUpControl(Control o) { ((RadioButton)o).CheckedChanged += (s, e) => { if (CheckedChanged != null) CheckedChanged(s, e); }; }
    }

    public class TextBoxArray : BaseControlArray
    {
        public TextBoxArray(IContainer container) : base(container) { }
        public event EventHandler TextChanged;
        public TextBox this[short index] { get { return (TextBox)BaseGetItem(index); } }
        protected override void HookUpControl(Control o) { o.TextChanged += (s, e) => { if (TextChanged != null) TextChanged(s, e); }; }
    }

    public class GroupBoxArray : BaseControlArray
    {
        public GroupBoxArray(IContainer container) : base(container) { }
        public GroupBox this[short index] { get { return (GroupBox)BaseGetItem(index); } }
        protected override void HookUpControl(Control o) { }
    }
}
