// Stand-in for the C1PrintPreview control (C1.Win.C1PrintPreview), a licensed control that cannot be
// had here. frmReportPreview shows reports in it and handles its toolbar's button clicks (the save
// button writes the chosen report to a file, a FilePrint button prints the document); it reflows
// the preview after a save. Built on Windows Forms: a ToolBar of PreviewToolBarButtons over the
// pages of the PrintDocument it is given
// (a report's Document). Mono's own print preview works only with an installed printer, so the
// pages are drawn here: the document's print events (OnBeginPrint, OnPrintPage, OnEndPrint) are
// run onto page bitmaps of its paper size (US Letter when no printer tells one).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Windows.Forms;

namespace C1.Win.C1PrintPreview
{
	public enum ToolBarButtonActionEnum
	{
		FileSave,
		FilePrint
	}

	public class PreviewToolBarButton : ToolBarButton
	{
		/// <summary>The preview command the button stands for.</summary>
		public ToolBarButtonActionEnum Action { get; set; }
	}

	public class PreviewToolBarButtonClickEventArgs : EventArgs
	{
		public PreviewToolBarButtonClickEventArgs(PreviewToolBarButton button)
		{
			Button = button;
		}

		public PreviewToolBarButton Button { get; private set; }
	}

	public delegate void PreviewToolBarButtonClickEventHandler(object sender, PreviewToolBarButtonClickEventArgs e);

	public class C1PrintPreview : UserControl
	{
		/// <summary>Pages are drawn at this many pixels per inch.</summary>
		private const float PageDpi = 100;

		private readonly ToolBar toolBar = new ToolBar();
		private readonly FlowLayoutPanel pagePanel = new FlowLayoutPanel();
		private PrintDocument document;

		public C1PrintPreview()
		{
			pagePanel.Dock = DockStyle.Fill;
			pagePanel.FlowDirection = FlowDirection.TopDown;
			pagePanel.WrapContents = false;
			pagePanel.AutoScroll = true;
			pagePanel.BackColor = SystemColors.AppWorkspace;
			toolBar.Dock = DockStyle.Top;
			toolBar.Appearance = ToolBarAppearance.Flat;
			toolBar.ButtonClick += ToolBar_ButtonClick;
			Controls.Add(pagePanel);
			Controls.Add(toolBar);
		}

		/// <summary>Raised when one of the toolbar's PreviewToolBarButtons is clicked.</summary>
		public event PreviewToolBarButtonClickEventHandler PreviewButtonClick;

		/// <summary>The toolbar; its Buttons take the PreviewToolBarButtons.</summary>
		public ToolBar ToolBar
		{
			get { return toolBar; }
		}

		/// <summary>The document shown, e.g. a report's Document; setting it draws its pages.</summary>
		public PrintDocument Document
		{
			get { return document; }
			set
			{
				document = value;
				Reflow();
			}
		}

		/// <summary>Draws the document's pages anew.</summary>
		public void Reflow()
		{
			// The old pages' boxes go before their images: Mono may still paint a box taken out of the panel.
			List<PictureBox> oldPages = new List<PictureBox>();
			foreach (Control page in pagePanel.Controls)
				oldPages.Add((PictureBox)page);
			pagePanel.Controls.Clear();
			foreach (PictureBox page in oldPages)
			{
				Image image = page.Image;
				page.Dispose();
				if (image != null)
					image.Dispose();
			}
			if (document == null)
				return;
			foreach (Bitmap page in DrawPages(document))
				pagePanel.Controls.Add(new PictureBox { Image = page, Size = page.Size, Margin = new Padding(10) });
		}

		private static List<Bitmap> DrawPages(PrintDocument document)
		{
			List<Bitmap> pages = new List<Bitmap>();
			PrintEventArgs printArgs = new PrintEventArgs();
			Invoke(document, "OnBeginPrint", printArgs);
			if (printArgs.Cancel)
				return pages;
			PageSettings settings = document.DefaultPageSettings;
			Size paper = new Size(850, 1100);
			bool landscape = false;
			try
			{
				landscape = settings.Landscape;
				paper = new Size(settings.PaperSize.Width, settings.PaperSize.Height);
			}
			catch (InvalidPrinterException)
			{
			}
			if (landscape)
				paper = new Size(paper.Height, paper.Width);
			Rectangle pageBounds = new Rectangle(Point.Empty, paper);
			Rectangle marginBounds = Rectangle.Inflate(pageBounds, -100, -100);
			bool morePages = true;
			while (morePages)
			{
				Bitmap page = new Bitmap((int)(paper.Width * PageDpi / 100), (int)(paper.Height * PageDpi / 100));
				page.SetResolution(PageDpi, PageDpi);
				using (Graphics graphics = Graphics.FromImage(page))
				{
					graphics.Clear(Color.White);
					graphics.PageUnit = GraphicsUnit.Display;
					graphics.PageScale = PageDpi / 100;
					PrintPageEventArgs pageArgs = new PrintPageEventArgs(graphics, marginBounds, pageBounds, settings);
					Invoke(document, "OnPrintPage", pageArgs);
					morePages = pageArgs.HasMorePages && !pageArgs.Cancel;
				}
				pages.Add(page);
			}
			Invoke(document, "OnEndPrint", new PrintEventArgs());
			return pages;
		}

		/// <summary>Runs one of PrintDocument's protected print steps (the document's own override).</summary>
		private static void Invoke(PrintDocument document, string step, EventArgs e)
		{
			MethodInfo method = typeof(PrintDocument).GetMethod(step, BindingFlags.Instance | BindingFlags.NonPublic);
			try
			{
				method.Invoke(document, new object[] { e });
			}
			catch (TargetInvocationException ex)
			{
				ExceptionDispatchInfo.Capture(ex.InnerException).Throw();
			}
		}

		/// <summary>Prints the document on the printer the user picks.</summary>
		private void Print()
		{
			using (PrintDialog dialog = new PrintDialog())
			{
				dialog.Document = document;
				try
				{
					if (dialog.ShowDialog(this) == DialogResult.OK)
						document.Print();
				}
				catch (Exception ex)
				{
					MessageBox.Show(this, ex.Message, "Print", MessageBoxButtons.OK, MessageBoxIcon.Information);
				}
			}
		}

		private void ToolBar_ButtonClick(object sender, ToolBarButtonClickEventArgs e)
		{
			PreviewToolBarButton button = e.Button as PreviewToolBarButton;
			if (button != null && button.Action == ToolBarButtonActionEnum.FilePrint && document != null)
				Print();
			if (button != null && PreviewButtonClick != null)
				PreviewButtonClick(this, new PreviewToolBarButtonClickEventArgs(button));
		}
	}
}
