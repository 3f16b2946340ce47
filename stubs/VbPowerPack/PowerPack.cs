// Stand-in for the VbPowerPack control library (gradient panel, image button, pop-up
// notification window), which cannot be had here. Each control is the Windows Forms control
// that does the same work (Panel, Button, a borderless Form) painted with a two-colour blend.
// Only the members that the program calls are here.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace VbPowerPack
{
    /// <summary>The direction of a two-colour blend.</summary>
    public enum BlendStyle
    {
        Horizontal = 0,
        Vertical = 1,
        ToTopLeft = 2
    }

    /// <summary>How an image button shows its image.</summary>
    public enum ImageButtonSizeMode
    {
        Normal = 0,
        Stretched = 1
    }

    /// <summary>How a notification window appears and goes.</summary>
    public enum NotificationShowStyle
    {
        Immediately = 0,
        Fading = 1,
        Slide = 2
    }

    /// <summary>A blend from one colour to another.</summary>
    public class BlendFill
    {
        public BlendFill(BlendStyle style, Color startColor, Color finishColor)
        {
            Style = style;
            StartColor = startColor;
            FinishColor = finishColor;
        }

        public BlendStyle Style { get; }

        public Color StartColor { get; }

        public Color FinishColor { get; }

        /// <summary>Fills the rectangle with the blend.</summary>
        internal void Paint(Graphics graphics, Rectangle area)
        {
            if (area.Width <= 0 || area.Height <= 0)
                return;
            var mode = Style == BlendStyle.Horizontal ? LinearGradientMode.Horizontal
                : Style == BlendStyle.Vertical ? LinearGradientMode.Vertical
                : LinearGradientMode.ForwardDiagonal;
            var from = Style == BlendStyle.ToTopLeft ? FinishColor : StartColor;
            var to = Style == BlendStyle.ToTopLeft ? StartColor : FinishColor;
            using (var brush = new LinearGradientBrush(area, from, to, mode))
                graphics.FillRectangle(brush, area);
        }
    }

    /// <summary>A panel whose background is a blend.</summary>
    public class BlendPanel : Panel
    {
        private BlendFill blend;

        public BlendPanel()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
        }

        public BlendFill Blend
        {
            get { return blend; }
            set { blend = value; Invalidate(); }
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            if (blend == null)
                base.OnPaintBackground(e);
            else
                blend.Paint(e.Graphics, ClientRectangle);
        }
    }

    /// <summary>A button drawn as its image with its text over it.</summary>
    public class ImageButton : Button
    {
        private Image normalImage;
        private ImageButtonSizeMode sizeMode = ImageButtonSizeMode.Normal;

        public ImageButton()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            FlatStyle = FlatStyle.Flat;
            FlatAppearance.BorderSize = 0;
        }

        public Image NormalImage
        {
            get { return normalImage; }
            set { normalImage = value; Invalidate(); }
        }

        public ImageButtonSizeMode SizeMode
        {
            get { return sizeMode; }
            set { sizeMode = value; Invalidate(); }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            OnPaintBackground(e);
            var area = ClientRectangle;
            if (normalImage != null)
            {
                var imageArea = sizeMode == ImageButtonSizeMode.Stretched
                    ? area
                    : new Rectangle((area.Width - normalImage.Width) / 2, (area.Height - normalImage.Height) / 2, normalImage.Width, normalImage.Height);
                if (Enabled)
                    e.Graphics.DrawImage(normalImage, imageArea);
                else
                    ControlPaint.DrawImageDisabled(e.Graphics, normalImage, imageArea.X, imageArea.Y, BackColor);
            }
            var color = Enabled ? ForeColor : SystemColors.GrayText;
            TextRenderer.DrawText(e.Graphics, Text, Font, area, color, FormatOf(TextAlign) | TextFormatFlags.WordBreak);
            if (Focused && ShowFocusCues)
                ControlPaint.DrawFocusRectangle(e.Graphics, Rectangle.Inflate(area, -2, -2));
        }

        private static TextFormatFlags FormatOf(ContentAlignment alignment)
        {
            var flags = TextFormatFlags.Default;
            if ((alignment & (ContentAlignment.TopCenter | ContentAlignment.MiddleCenter | ContentAlignment.BottomCenter)) != 0)
                flags |= TextFormatFlags.HorizontalCenter;
            else if ((alignment & (ContentAlignment.TopRight | ContentAlignment.MiddleRight | ContentAlignment.BottomRight)) != 0)
                flags |= TextFormatFlags.Right;
            if ((alignment & (ContentAlignment.MiddleLeft | ContentAlignment.MiddleCenter | ContentAlignment.MiddleRight)) != 0)
                flags |= TextFormatFlags.VerticalCenter;
            else if ((alignment & (ContentAlignment.BottomLeft | ContentAlignment.BottomCenter | ContentAlignment.BottomRight)) != 0)
                flags |= TextFormatFlags.Bottom;
            return flags;
        }
    }

    /// <summary>Shows short messages in a small window that pops up at the bottom right of the screen and goes after a while.</summary>
    public class NotificationWindow : Component
    {
        public NotificationWindow()
        {
        }

        public NotificationWindow(IContainer container) : this()
        {
            container.Add(this);
        }

        public BlendFill Blend { get; set; } = new BlendFill(BlendStyle.Vertical, SystemColors.InactiveCaption, SystemColors.Window);

        /// <summary>An image drawn in the window's top left corner.</summary>
        public Image CornerImage { get; set; }

        /// <summary>The text shown when Notify is given none.</summary>
        public string DefaultText { get; set; }

        /// <summary>How long the window stays, in milliseconds.</summary>
        public int DefaultTimeout { get; set; } = 5000;

        public Font Font { get; set; } = Control.DefaultFont;

        public Color ForeColor { get; set; } = SystemColors.ControlText;

        public RightToLeft RightToLeft { get; set; } = RightToLeft.No;

        public NotificationShowStyle ShowStyle { get; set; } = NotificationShowStyle.Immediately;

        /// <summary>Shows the text in a notification window and returns the window.</summary>
        public Form Notify(string text)
        {
            var window = new NotificationForm(this, string.IsNullOrEmpty(text) ? DefaultText ?? "" : text);
            window.ShowUp();
            return window;
        }

        /// <summary>The pop-up window: borderless, on top, not taking the focus; it closes on a click or when its time is up.</summary>
        private sealed class NotificationForm : Form
        {
            private const int Steps = 10;
            private readonly NotificationWindow owner;
            private readonly string message;
            private readonly Timer timer = new Timer { Interval = 30 };
            private int step;
            private bool leaving;
            private Rectangle target;

            internal NotificationForm(NotificationWindow owner, string message)
            {
                this.owner = owner;
                this.message = message;
                FormBorderStyle = FormBorderStyle.None;
                ShowInTaskbar = false;
                TopMost = true;
                StartPosition = FormStartPosition.Manual;
                RightToLeft = owner.RightToLeft;
                Font = owner.Font;
                ForeColor = owner.ForeColor;
                SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
                Size = new Size(240, 100);
                var screen = Screen.PrimaryScreen.WorkingArea;
                target = new Rectangle(screen.Right - Width - 8, screen.Bottom - Height - 8, Width, Height);
                Bounds = target;
                timer.Tick += Timer_Tick;
                Click += (sender, e) => Close();
            }

            protected override bool ShowWithoutActivation
            {
                get { return true; }
            }

            internal void ShowUp()
            {
                if (owner.ShowStyle == NotificationShowStyle.Fading)
                    Opacity = 0;
                else if (owner.ShowStyle == NotificationShowStyle.Slide)
                    Top = target.Bottom;
                Show();
                timer.Start();
            }

            private void Timer_Tick(object sender, EventArgs e)
            {
                if (!leaving)
                {
                    step++;
                    Move(step);
                    if (step >= Steps)
                    {
                        leaving = true;
                        timer.Interval = Math.Max(owner.DefaultTimeout, 1);
                    }
                }
                else
                {
                    if (timer.Interval != 30)
                        timer.Interval = 30;
                    step--;
                    Move(step);
                    if (step <= 0)
                    {
                        timer.Stop();
                        Close();
                    }
                }
            }

            private void Move(int at)
            {
                if (owner.ShowStyle == NotificationShowStyle.Fading)
                    Opacity = (double)at / Steps;
                else if (owner.ShowStyle == NotificationShowStyle.Slide)
                    Top = target.Bottom - target.Height * at / Steps;
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                base.OnPaint(e);
                if (owner.Blend != null)
                    owner.Blend.Paint(e.Graphics, ClientRectangle);
                e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1);
                int left = 8;
                if (owner.CornerImage != null)
                {
                    e.Graphics.DrawImage(owner.CornerImage, 6, 6, Math.Min(owner.CornerImage.Width, 32), Math.Min(owner.CornerImage.Height, 32));
                    left = 44;
                }
                var area = Rectangle.FromLTRB(left, 8, Width - 8, Height - 8);
                var flags = TextFormatFlags.WordBreak | TextFormatFlags.VerticalCenter | (RightToLeft == RightToLeft.Yes ? TextFormatFlags.RightToLeft | TextFormatFlags.Right : TextFormatFlags.Left);
                TextRenderer.DrawText(e.Graphics, message, Font, area, ForeColor, flags);
            }

            protected override void Dispose(bool disposing)
            {
                if (disposing)
                    timer.Dispose();
                base.Dispose(disposing);
            }
        }
    }
}
