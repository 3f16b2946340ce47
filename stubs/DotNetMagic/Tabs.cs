// Stand-in for Crownwood's DotNetMagic library (tab controls and tabbed groups), which cannot
// be had here. TabControl and TabPage are the Windows Forms tab control and page; a page can
// host a form (the main window shows each module's child forms in pages). TabbedGroups is a
// panel holding one leaf, a tab control that fills it. Only the members that the program
// calls are here.
using System;
using System.Collections;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace Crownwood.DotNetMagic.Controls
{
    /// <summary>The look of a tab control's tabs.</summary>
    public enum VisualAppearance
    {
        MultiDocument = 0,
        MultiForm = 1,
        MultiBox = 2
    }

    /// <summary>A tab page; it may host a form or another control, which then fills it.</summary>
    public class TabPage : System.Windows.Forms.TabPage
    {
        private bool selected;

        public TabPage()
        {
        }

        public TabPage(string title) : base(title)
        {
        }

        /// <summary>A page titled <paramref name="title"/> that shows <paramref name="control"/>. A form is shown borderless
        /// inside the page; an MDI child leaves its MDI parent for it (Windows Forms puts no MDI child in a control),
        /// its ParentForm is then the window that holds the page.</summary>
        public TabPage(string title, Control control) : base(title)
        {
            var form = control as Form;
            if (form != null)
            {
                if (form.MdiParent != null)
                    LeaveMdiParent(form);
                form.TopLevel = false;
                form.FormBorderStyle = FormBorderStyle.None;
            }
            control.Dock = DockStyle.Fill;
            Controls.Add(control);
            if (form != null)
                form.Visible = true;
        }

        /// <summary>Takes an MDI child out of its MDI parent. Mono's Windows Forms leaves the handlers of the child's
        /// MDI window manager on the form, which then fail on the next resize; they are taken off too.</summary>
        private static void LeaveMdiParent(Form form)
        {
            const BindingFlags Instance = BindingFlags.Instance | BindingFlags.NonPublic;
            var manager = typeof(Form).GetField("window_manager", Instance)?.GetValue(form);
            form.MdiParent = null;
            if (manager == null || manager.GetType().Name != "MdiWindowManager")
                return;
            var handlers = new[]
            {
                new[] { "TextChanged", "FormTextChangedHandler" },
                new[] { "SizeChanged", "FormSizeChangedHandler" },
                new[] { "LocationChanged", "FormLocationChangedHandler" },
                new[] { "VisibleChanged", "FormVisibleChangedHandler" }
            };
            foreach (var pair in handlers)
            {
                var method = manager.GetType().GetMethod(pair[1], Instance);
                if (method != null)
                    typeof(Control).GetEvent(pair[0]).RemoveEventHandler(form, Delegate.CreateDelegate(typeof(EventHandler), manager, method));
            }
            var closed = manager.GetType().GetField("form_closed_handler", Instance)?.GetValue(manager) as EventHandler;
            if (closed != null)
                form.Closed -= closed;
        }

        /// <summary>The text on the tab.</summary>
        public string Title
        {
            get { return Text; }
            set { Text = value; }
        }

        /// <summary>Whether this is the selected page of its tab control; a page added later is selected then.</summary>
        public bool Selected
        {
            get
            {
                var owner = Parent as System.Windows.Forms.TabControl;
                return owner == null ? selected : owner.SelectedTab == this;
            }
            set
            {
                selected = value;
                var owner = Parent as System.Windows.Forms.TabControl;
                if (owner != null && value)
                    owner.SelectedTab = this;
            }
        }
    }

    /// <summary>The pages of a tab control, in tab order.</summary>
    public class TabPageCollection : IEnumerable
    {
        private readonly TabControl owner;

        internal TabPageCollection(TabControl owner)
        {
            this.owner = owner;
        }

        private System.Windows.Forms.TabControl.TabPageCollection Pages
        {
            get { return ((System.Windows.Forms.TabControl)owner).TabPages; }
        }

        public int Count
        {
            get { return Pages.Count; }
        }

        public TabPage this[int index]
        {
            get { return (TabPage)Pages[index]; }
        }

        /// <summary>Adds the page at the end (selecting it when it is marked Selected) and returns it.</summary>
        public TabPage Add(TabPage page)
        {
            // Read before the page has its tab control, which then answers for it.
            bool selected = page.Selected;
            Pages.Add(page);
            if (selected || Pages.Count == 1)
                owner.SelectedTab = page;
            return page;
        }

        public void Remove(TabPage page)
        {
            // Mono's tab control moves the focus, or the active control of the container above it,
            // out of a page being taken out before it mends its selected index, and reads the page
            // that is gone (ArgumentOutOfRangeException): the tab control takes them first.
            var container = owner.GetContainerControl() as ContainerControl;
            if (page != null && (page.ContainsFocus || container != null && page.Contains(container.ActiveControl)))
                owner.Select();
            // Mono keeps the index of a selected page taken out and never shows the page that moves
            // into its place: that page (else the one before) is selected first.
            int index = Pages.IndexOf(page);
            if (index >= 0 && index == owner.SelectedIndex && Pages.Count > 1)
                owner.SelectedIndex = index + 1 < Pages.Count ? index + 1 : index - 1;
            Pages.Remove(page);
        }

        public int IndexOf(TabPage page)
        {
            return Pages.IndexOf(page);
        }

        public IEnumerator GetEnumerator()
        {
            return Pages.GetEnumerator();
        }
    }

    /// <summary>A tab control whose pages are <see cref="TabPage"/>s.</summary>
    public class TabControl : System.Windows.Forms.TabControl
    {
        private VisualAppearance appearance = VisualAppearance.MultiForm;
        private Color hotTextColor = SystemColors.HotTrack;

        public TabControl()
        {
            TabPages = new Crownwood.DotNetMagic.Controls.TabPageCollection(this);
        }

        public new Crownwood.DotNetMagic.Controls.TabPageCollection TabPages { get; }

        public new TabPage SelectedTab
        {
            get { return base.SelectedTab as TabPage; }
            set { base.SelectedTab = value; }
        }

        /// <summary>The look of the tabs; MultiDocument shows them as document tabs, the others as buttons.</summary>
        public new VisualAppearance Appearance
        {
            get { return appearance; }
            set
            {
                appearance = value;
                base.Appearance = value == VisualAppearance.MultiDocument ? TabAppearance.Normal : TabAppearance.Buttons;
            }
        }

        /// <summary>Whether tabs that do not fit scroll (one row) rather than wrap into more rows.</summary>
        public bool AutoScroll
        {
            get { return !Multiline; }
            set { Multiline = !value; }
        }

        /// <summary>Whether the tabs are along the top (else the bottom).</summary>
        public bool PositionTop
        {
            get { return Alignment == TabAlignment.Top; }
            set { Alignment = value ? TabAlignment.Top : TabAlignment.Bottom; }
        }

        /// <summary>The colour of a tab's text while the mouse is over it (with HotTrack).</summary>
        public Color HotTextColor
        {
            get { return hotTextColor; }
            set { hotTextColor = value; Invalidate(); }
        }
    }

    /// <summary>A leaf of a tabbed group: a tab control with its pages.</summary>
    public class TabGroupLeaf
    {
        internal TabGroupLeaf(TabControl control)
        {
            GroupControl = control;
        }

        /// <summary>The leaf's tab control.</summary>
        public Control GroupControl { get; }

        public TabPageCollection TabPages
        {
            get { return ((TabControl)GroupControl).TabPages; }
        }
    }

    /// <summary>A host of tab pages, shown as one leaf: a tab control that fills the host.</summary>
    public class TabbedGroups : UserControl
    {
        public TabbedGroups()
        {
            var control = new TabControl { Dock = DockStyle.Fill };
            Controls.Add(control);
            ActiveLeaf = new TabGroupLeaf(control);
        }

        /// <summary>The leaf that new pages go to.</summary>
        public TabGroupLeaf ActiveLeaf { get; }

        /// <summary>Whether the user may not rearrange the leaves.</summary>
        public bool LayoutLock { get; set; }

        /// <summary>Whether the user may not drag the bars between leaves.</summary>
        public bool ResizeBarLock { get; set; }
    }
}
