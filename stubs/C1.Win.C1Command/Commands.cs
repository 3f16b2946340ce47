// Stand-in for ComponentOne's C1Command library (toolbars, menus and the commands they run),
// which cannot be had here. Built on Windows Forms' ToolStrip: each command link becomes a
// tool strip button (a split button for a command menu) that raises its command's Click.
// Only the members that the program calls are here.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace C1.Win.C1Command
{
    /// <summary>What a toolbar button shows.</summary>
    [Flags]
    public enum ButtonLookFlags
    {
        Default = 0,
        Text = 1,
        Image = 2,
        TextAndImage = Text | Image
    }

    /// <summary>Arguments of <see cref="C1Command.Click"/>.</summary>
    public class ClickEventArgs : EventArgs
    {
        internal ClickEventArgs(C1CommandLink callerLink)
        {
            CallerLink = callerLink;
        }

        /// <summary>The link (toolbar button or menu entry) that was clicked; Nothing when the command ran from code.</summary>
        public C1CommandLink CallerLink { get; }
    }

    public delegate void ClickEventHandler(object sender, ClickEventArgs e);

    /// <summary>A command that toolbar buttons and menu entries run.</summary>
    [ToolboxItem(false)]
    public class C1Command : Component
    {
        private bool enabled = true;
        private string text = "";
        private Image image;
        private Icon icon;

        public event ClickEventHandler Click;

        internal event EventHandler Changed;

        public string Name { get; set; }

        public bool Enabled
        {
            get { return enabled; }
            set { enabled = value; OnChanged(); }
        }

        public string Text
        {
            get { return text; }
            set { text = value ?? ""; OnChanged(); }
        }

        public Image Image
        {
            get { return image; }
            set { image = value; OnChanged(); }
        }

        public Icon Icon
        {
            get { return icon; }
            set { icon = value; OnChanged(); }
        }

        /// <summary>The picture a link shows: the image, else the icon.</summary>
        internal Image Picture
        {
            get { return image ?? (icon == null ? null : icon.ToBitmap()); }
        }

        internal void OnChanged()
        {
            Changed?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>Runs the command as if the given link had been clicked.</summary>
        internal void PerformClick(C1CommandLink link)
        {
            if (enabled)
                Click?.Invoke(this, new ClickEventArgs(link));
        }
    }

    /// <summary>A command that opens a drop-down of further command links.</summary>
    [ToolboxItem(false)]
    public class C1CommandMenu : C1Command
    {
        public C1CommandMenu()
        {
            CommandLinks = new C1CommandLinks(this);
        }

        public C1CommandLinks CommandLinks { get; }
    }

    /// <summary>A toolbar button or menu entry that points at a command.</summary>
    [ToolboxItem(false)]
    public class C1CommandLink : Component
    {
        private C1Command command;
        private string text;
        private ButtonLookFlags buttonLook = ButtonLookFlags.Default;
        private ToolStripItem item;

        internal object Owner { get; set; }

        public C1Command Command
        {
            get { return command; }
            set
            {
                if (command != null)
                    command.Changed -= Command_Changed;
                command = value;
                if (command != null)
                    command.Changed += Command_Changed;
                Rebuild();
            }
        }

        /// <summary>The text shown for this link; the command's text when not set.</summary>
        public string Text
        {
            get { return text ?? (command == null ? "" : command.Text); }
            set { text = value; Refresh(); }
        }

        public ButtonLookFlags ButtonLook
        {
            get { return buttonLook; }
            set { buttonLook = value; Refresh(); }
        }

        /// <summary>The tool strip item that shows this link in its owner.</summary>
        internal ToolStripItem Item
        {
            get
            {
                if (item == null)
                    item = CreateItem();
                return item;
            }
        }

        private ToolStripItem CreateItem()
        {
            ToolStripItem created;
            var menu = command as C1CommandMenu;
            if (Owner is C1CommandMenu)
            {
                var menuItem = new ToolStripMenuItem();
                if (menu != null)
                    menu.CommandLinks.FillDropDown(menuItem.DropDownItems);
                created = menuItem;
            }
            else if (menu != null)
            {
                var split = new ToolStripSplitButton();
                menu.CommandLinks.FillDropDown(split.DropDownItems);
                split.ButtonClick += (sender, e) => command.PerformClick(this);
                created = split;
            }
            else
            {
                created = new ToolStripButton();
            }
            if (!(created is ToolStripSplitButton))
                created.Click += (sender, e) => { if (command != null && !(command is C1CommandMenu && Owner is C1CommandMenu)) command.PerformClick(this); };
            item = created;
            Refresh();
            return created;
        }

        /// <summary>Replaces the item when the command changes between a plain command and a menu.</summary>
        private void Rebuild()
        {
            if (item == null)
                return;
            var old = item;
            var parent = old.Owner;
            int index = parent == null ? -1 : parent.Items.IndexOf(old);
            item = null;
            var created = Item;
            if (index >= 0)
            {
                parent.Items.RemoveAt(index);
                parent.Items.Insert(index, created);
            }
            old.Dispose();
        }

        private void Command_Changed(object sender, EventArgs e)
        {
            Refresh();
        }

        internal void Refresh()
        {
            if (item == null)
                return;
            item.Text = Text;
            item.Image = command == null ? null : command.Picture;
            item.Enabled = command == null || command.Enabled;
            item.DisplayStyle = DisplayStyleOf(buttonLook);
        }

        private ToolStripItemDisplayStyle DisplayStyleOf(ButtonLookFlags look)
        {
            if (look == ButtonLookFlags.Default)
            {
                var toolBar = Owner as C1ToolBar;
                look = toolBar != null ? toolBar.ButtonLookHorz : ButtonLookFlags.TextAndImage;
            }
            switch (look)
            {
                case ButtonLookFlags.Text: return ToolStripItemDisplayStyle.Text;
                case ButtonLookFlags.Image: return item.Image == null ? ToolStripItemDisplayStyle.Text : ToolStripItemDisplayStyle.Image;
                default: return ToolStripItemDisplayStyle.ImageAndText;
            }
        }
    }

    /// <summary>The links of a toolbar or a command menu, in their order.</summary>
    public class C1CommandLinks : IEnumerable
    {
        private readonly List<C1CommandLink> links = new List<C1CommandLink>();
        private readonly object owner;
        private readonly List<ToolStripItemCollection> shownIn = new List<ToolStripItemCollection>();

        internal C1CommandLinks(object owner)
        {
            this.owner = owner;
        }

        public int Count
        {
            get { return links.Count; }
        }

        public C1CommandLink this[int index]
        {
            get { return links[index]; }
        }

        public int Add(C1CommandLink link)
        {
            link.Owner = owner;
            links.Add(link);
            foreach (var items in shownIn)
                items.Add(link.Item);
            return links.Count - 1;
        }

        public void AddRange(C1CommandLink[] range)
        {
            foreach (var link in range)
                Add(link);
        }

        /// <summary>Shows the links in a tool strip (the toolbar, or a menu's drop-down).</summary>
        internal void FillDropDown(ToolStripItemCollection items)
        {
            shownIn.Add(items);
            foreach (var link in links)
                items.Add(link.Item);
        }

        public IEnumerator GetEnumerator()
        {
            return links.GetEnumerator();
        }
    }

    /// <summary>The commands of a command holder.</summary>
    public class C1Commands : IEnumerable
    {
        private readonly List<C1Command> commands = new List<C1Command>();

        public int Count
        {
            get { return commands.Count; }
        }

        public C1Command this[int index]
        {
            get { return commands[index]; }
        }

        public int Add(C1Command command)
        {
            commands.Add(command);
            return commands.Count - 1;
        }

        public IEnumerator GetEnumerator()
        {
            return commands.GetEnumerator();
        }
    }

    /// <summary>Holds the commands of a form.</summary>
    public class C1CommandHolder : Component, ISupportInitialize
    {
        public C1Commands Commands { get; } = new C1Commands();

        /// <summary>The form whose commands these are.</summary>
        public Control Owner { get; set; }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }

    /// <summary>A toolbar of command links.</summary>
    public class C1ToolBar : ToolStrip
    {
        private ButtonLookFlags buttonLookHorz = ButtonLookFlags.Image;

        public C1ToolBar()
        {
            CommandLinks = new C1CommandLinks(this);
            CommandLinks.FillDropDown(Items);
            GripStyle = ToolStripGripStyle.Hidden;
        }

        public C1CommandLinks CommandLinks { get; }

        public C1CommandHolder CommandHolder { get; set; }

        /// <summary>Whether the user may drag the toolbar (shown by its grip).</summary>
        public bool Movable
        {
            get { return GripStyle == ToolStripGripStyle.Visible; }
            set { GripStyle = value ? ToolStripGripStyle.Visible : ToolStripGripStyle.Hidden; }
        }

        /// <summary>How the buttons' text is aligned beside their image.</summary>
        public StringAlignment ButtonAlign
        {
            get { return TextAlignOf(ContentAlignment.MiddleCenter); }
            set
            {
                foreach (ToolStripItem item in Items)
                    item.TextAlign = AlignmentOf(value);
            }
        }

        /// <summary>What the buttons show when their link does not say.</summary>
        public ButtonLookFlags ButtonLookHorz
        {
            get { return buttonLookHorz; }
            set
            {
                buttonLookHorz = value;
                foreach (C1CommandLink link in CommandLinks)
                    link.Refresh();
            }
        }

        private StringAlignment TextAlignOf(ContentAlignment fallback)
        {
            var align = Items.Count > 0 ? Items[0].TextAlign : fallback;
            switch (align)
            {
                case ContentAlignment.MiddleLeft: return StringAlignment.Near;
                case ContentAlignment.MiddleRight: return StringAlignment.Far;
                default: return StringAlignment.Center;
            }
        }

        private static ContentAlignment AlignmentOf(StringAlignment alignment)
        {
            switch (alignment)
            {
                case StringAlignment.Near: return ContentAlignment.MiddleLeft;
                case StringAlignment.Far: return ContentAlignment.MiddleRight;
                default: return ContentAlignment.MiddleCenter;
            }
        }
    }

    /// <summary>A tab control of docking pages.</summary>
    public class C1DockingTab : TabControl
    {
    }

    /// <summary>A page of a <see cref="C1DockingTab"/>.</summary>
    public class C1DockingTabPage : TabPage
    {
    }
}
