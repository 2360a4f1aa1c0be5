// Stand-in for the add-in runtime's ribbon classes (Microsoft.Office.Tools.Ribbon) and the ribbon
// enums of Microsoft.Office.Core. The controls hold their settings and raise Click when a host calls
// PerformClick; a host draws them as it likes.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;

namespace Microsoft.Office.Core
{
    public enum RibbonControlSize { RibbonControlSizeRegular = 0, RibbonControlSizeLarge = 1 }
}

namespace Microsoft.Office.Tools.Ribbon
{
    using Microsoft.Office.Core;

    public delegate void RibbonControlEventHandler(object sender, RibbonControlEventArgs e);
    public delegate void RibbonUIEventHandler(object sender, RibbonUIEventArgs e);

    public enum RibbonControlIdType { Custom = 0, Office = 1 }

    public class RibbonControlEventArgs : EventArgs
    {
        public RibbonControlEventArgs(RibbonControl control) { Control = control; }
        public RibbonControl Control { get; private set; }
    }

    public class RibbonUIEventArgs : EventArgs { }

    public class RibbonPosition
    {
        public string OfficeId { get; private set; }
        public bool Before { get; private set; }
        public RibbonPosition BeforeOfficeId(string officeId) { return new RibbonPosition { OfficeId = officeId, Before = true }; }
        public RibbonPosition AfterOfficeId(string officeId) { return new RibbonPosition { OfficeId = officeId }; }
    }

    public class RibbonFactory
    {
        private readonly List<RibbonBase> ribbons = new List<RibbonBase>();

        public RibbonPosition RibbonPosition { get { return new RibbonPosition(); } }

        internal void Register(RibbonBase ribbon) { ribbons.Add(ribbon); }
        internal IEnumerable<RibbonBase> Ribbons { get { return ribbons; } }

        /// <summary>
        /// This stub's factory makes only these eight kinds of control, while the runtime's factory
        /// also makes check boxes, combo boxes, galleries, edit boxes and other kinds.
        /// </summary>
        public RibbonTab CreateRibbonTab() { return new RibbonTab(); }
        public RibbonGroup CreateRibbonGroup() { return new RibbonGroup(); }
        public RibbonButton CreateRibbonButton() { return new RibbonButton(); }
        public RibbonMenu CreateRibbonMenu() { return new RibbonMenu(); }
        public RibbonSeparator CreateRibbonSeparator() { return new RibbonSeparator(); }
        public RibbonToggleButton CreateRibbonToggleButton() { return new RibbonToggleButton(); }
        public RibbonDialogLauncher CreateRibbonDialogLauncher() { return new RibbonDialogLauncher(); }
        public RibbonDropDownItem CreateRibbonDropDownItem() { return new RibbonDropDownItem(); }
    }

    public abstract class RibbonBase : Component
    {
        protected RibbonBase(RibbonFactory factory)
        {
            Factory = factory;
            Tabs = new RibbonList<RibbonTab>(this);
            factory.Register(this);
        }

        public RibbonFactory Factory { get; private set; }
        public object Context { get; private set; }
        public string Name { get; set; }
        public string RibbonType { get; set; }
        public IList<RibbonTab> Tabs { get; private set; }

        public event RibbonUIEventHandler Load;

        /// <summary>Host side: the ribbon is shown for a window (its Context) and raises Load.</summary>
        public void LoadFor(object context)
        {
            Context = context;
            var handler = Load;
            if (handler != null) handler(this, new RibbonUIEventArgs());
        }
    }

    public abstract class RibbonCollectionBase
    {
        private readonly RibbonFactory factory;

        protected RibbonCollectionBase(RibbonFactory factory) { this.factory = factory; }

        /// <summary>The ribbon of this type that was loaded last.</summary>
        protected T GetRibbon<T>() where T : RibbonBase { return factory.Ribbons.OfType<T>().LastOrDefault(r => r.Context != null); }
    }

    /// <summary>A list whose controls learn the ribbon they belong to.</summary>
    public class RibbonList<T> : List<T>, IList<T> where T : RibbonComponent
    {
        private readonly object owner;
        internal RibbonList(object owner) { this.owner = owner; }

        public new void Add(T item)
        {
            item.Parent = owner;
            base.Add(item);
        }

        void ICollection<T>.Add(T item) { Add(item); }
    }

    public abstract class RibbonComponent : Component
    {
        internal object Parent { get; set; }

        public RibbonBase Ribbon
        {
            get
            {
                object p = Parent;
                while (p is RibbonComponent) p = ((RibbonComponent)p).Parent;
                return p as RibbonBase;
            }
        }

        public string Name { get; set; }
        public string Label { get; set; }
        public object Tag { get; set; }
        /// <summary>
        /// SuspendLayout, ResumeLayout and PerformLayout do nothing in this stub, whereas the
        /// runtime uses them to hold back and then apply layout changes.
        /// </summary>
        public void SuspendLayout() { }
        public void ResumeLayout(bool performLayout) { }
        public void PerformLayout() { }
    }

    public abstract class RibbonControl : RibbonComponent
    {
        protected RibbonControl() { Visible = true; Enabled = true; }
        public bool Visible { get; set; }
        public bool Enabled { get; set; }
        public string ScreenTip { get; set; }
        public string SuperTip { get; set; }
        public object Context { get { var r = Ribbon; return r == null ? null : r.Context; } }
    }

    public class RibbonControlId
    {
        public RibbonControlIdType ControlIdType { get; set; }
        public string OfficeId { get; set; }
    }

    public class RibbonTab : RibbonComponent
    {
        public RibbonTab() { ControlId = new RibbonControlId(); Groups = new RibbonList<RibbonGroup>(this); }
        public RibbonControlId ControlId { get; private set; }
        public IList<RibbonGroup> Groups { get; private set; }
    }

    public class RibbonGroup : RibbonControl
    {
        public RibbonGroup() { Items = new RibbonList<RibbonControl>(this); }
        public IList<RibbonControl> Items { get; private set; }
        public RibbonDialogLauncher DialogLauncher { get; set; }
        public RibbonPosition Position { get; set; }

        public event RibbonControlEventHandler DialogLauncherClick;

        /// <summary>Host side: the dialog launcher is clicked.</summary>
        public void PerformDialogLauncherClick()
        {
            var handler = DialogLauncherClick;
            if (handler != null) handler(this, new RibbonControlEventArgs(this));
        }
    }

    public abstract class RibbonClickable : RibbonControl
    {
        public RibbonControlSize ControlSize { get; set; }
        public Image Image { get; set; }
        public bool ShowImage { get; set; }

        public event RibbonControlEventHandler Click;

        /// <summary>Host side: the control is clicked.</summary>
        public virtual void PerformClick()
        {
            var handler = Click;
            if (handler != null) handler(this, new RibbonControlEventArgs(this));
        }
    }

    public class RibbonButton : RibbonClickable { }

    public class RibbonToggleButton : RibbonClickable
    {
        public bool Checked { get; set; }

        public override void PerformClick()
        {
            Checked = !Checked;
            base.PerformClick();
        }
    }

    public class RibbonMenu : RibbonClickable
    {
        public RibbonMenu() { Items = new RibbonList<RibbonControl>(this); }
        public bool Dynamic { get; set; }
        public IList<RibbonControl> Items { get; private set; }
    }

    public class RibbonSeparator : RibbonControl { }

    public class RibbonDialogLauncher : RibbonComponent
    {
        public string ScreenTip { get; set; }
    }

    /// <summary>
    /// This drop-down item adds nothing to RibbonComponent, whereas the runtime's drop-down item
    /// also carries an image and screen tips.
    /// </summary>
    public class RibbonDropDownItem : RibbonComponent { }
}
