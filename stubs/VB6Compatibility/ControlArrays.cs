// Stand-in for the control arrays of Microsoft.VisualBasic.Compatibility (VB6 compatibility
// library, not to be had here): what 021, 029 and 031 call.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

[assembly: AssemblyVersion("10.0.0.0")]

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    /// <summary>Controls of one type under a Short index; the array's events are raised by any element.</summary>
    public abstract class BaseControlArray<T> : Component, ISupportInitialize where T : Control, new()
    {
        readonly SortedList<short, T> items = new SortedList<short, T>();

        protected BaseControlArray() { }
        protected BaseControlArray(IContainer container) { container.Add(this); }

        /// <summary>
        /// Only these four events, and CheckBoxArray's CheckStateChanged, are relayed from the
        /// elements, whereas the library's arrays also relay many other events of the control, such
        /// as Enter, Leave and the key events.
        /// </summary>
        public event EventHandler Click;
        public event MouseEventHandler MouseDown;
        public event MouseEventHandler MouseUp;
        public event CancelEventHandler Validating;

        [IndexerName("Item")]
        public T this[short Index] { get { return items[Index]; } }

        public void SetIndex(T o, short Index)
        {
            items[Index] = o;
            o.Click += (s, e) => Click?.Invoke(s, e);
            o.MouseDown += (s, e) => MouseDown?.Invoke(s, e);
            o.MouseUp += (s, e) => MouseUp?.Invoke(s, e);
            o.Validating += (s, e) => Validating?.Invoke(s, e);
            HookUpEvents(o);
        }

        protected virtual void HookUpEvents(T o) { }

        /// <summary>
        /// The library's arrays also have Count, LBound, UBound and Unload, which have no
        /// counterpart here.
        /// </summary>
        public short GetIndex(T o) { return items.Keys[items.IndexOfValue(o)]; }

        /// <summary>VB6 Load: a new hidden element copying the lowest element's set properties, on its parent.</summary>
        public void Load(short Index)
        {
            T first = items.Values[0], o = new T();
            foreach (PropertyDescriptor p in TypeDescriptor.GetProperties(first))
                if (!p.IsReadOnly && p.IsBrowsable && p.Name != "Name" && p.ShouldSerializeValue(first))
                    p.SetValue(o, p.GetValue(first));
            o.Visible = false;
            if (first.Parent != null) first.Parent.Controls.Add(o);
            SetIndex(o, Index);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class LabelArray : BaseControlArray<Label>
    {
        public LabelArray() { }
        public LabelArray(IContainer Container) : base(Container) { }
    }

    public class TextBoxArray : BaseControlArray<TextBox>
    {
        public TextBoxArray() { }
        public TextBoxArray(IContainer Container) : base(Container) { }
    }

    public class ButtonArray : BaseControlArray<Button>
    {
        public ButtonArray() { }
        public ButtonArray(IContainer Container) : base(Container) { }
    }

    public class ComboBoxArray : BaseControlArray<ComboBox>
    {
        public ComboBoxArray() { }
        public ComboBoxArray(IContainer Container) : base(Container) { }
    }

    public class GroupBoxArray : BaseControlArray<GroupBox>
    {
        public GroupBoxArray() { }
        public GroupBoxArray(IContainer Container) : base(Container) { }
    }

    public class CheckBoxArray : BaseControlArray<CheckBox>
    {
        public CheckBoxArray() { }
        public CheckBoxArray(IContainer Container) : base(Container) { }

        public event EventHandler CheckStateChanged;

        protected override void HookUpEvents(CheckBox o) { o.CheckStateChanged += (s, e) => CheckStateChanged?.Invoke(s, e); }
    }
}
