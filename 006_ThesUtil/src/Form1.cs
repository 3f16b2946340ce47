/*
 * Window for picking a thesaurus file and a text file and starting a conversion in either
 * direction. Each action button builds a ThesaurusConverter from the current control values,
 * subscribes OnStatus and runs the dump or the build on a new below-normal-priority thread, so the
 * window keeps responding meanwhile. Progress comes back through OnStatus, which moves itself onto
 * the UI thread, shows each message and disables both action buttons from Start until Complete or
 * Error. Edits to either path box enable the action buttons only when both boxes hold non-blank
 * text.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Globalization;
using System.Threading;

namespace ThesUtil
{
	public class Form1 : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.TextBox tbDictFile;
		private System.Windows.Forms.TextBox tbTextFile;
		private System.Windows.Forms.Button btnDictFile;
		private System.Windows.Forms.Button btnTextFile;
		private System.Windows.Forms.Button btnDump;
		private System.Windows.Forms.Button btnBuild;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.ComboBox cmbLanguages;
		private System.Windows.Forms.ComboBox cmbDictType;
		private System.Windows.Forms.CheckBox chkDump;
		private System.Windows.Forms.StatusBar statusBar1;
		private System.Windows.Forms.OpenFileDialog openFileDialog1;
		private System.Windows.Forms.StatusBarPanel statusPanel;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public Form1()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing ) {
				if (components != null) {
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(Form1));
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.tbDictFile = new System.Windows.Forms.TextBox();
			this.tbTextFile = new System.Windows.Forms.TextBox();
			this.btnDictFile = new System.Windows.Forms.Button();
			this.btnTextFile = new System.Windows.Forms.Button();
			this.btnDump = new System.Windows.Forms.Button();
			this.btnBuild = new System.Windows.Forms.Button();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.chkDump = new System.Windows.Forms.CheckBox();
			this.cmbDictType = new System.Windows.Forms.ComboBox();
			this.cmbLanguages = new System.Windows.Forms.ComboBox();
			this.label4 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.statusBar1 = new System.Windows.Forms.StatusBar();
			this.statusPanel = new System.Windows.Forms.StatusBarPanel();
			this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
			this.groupBox1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.statusPanel)).BeginInit();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 8);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(128, 16);
			this.label1.TabIndex = 1;
			this.label1.Text = "Thesaurus file";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 104);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(100, 16);
			this.label2.TabIndex = 7;
			this.label2.Text = "Text file";
			// 
			// tbDictFile
			// 
			this.tbDictFile.Location = new System.Drawing.Point(8, 24);
			this.tbDictFile.Name = "tbDictFile";
			this.tbDictFile.Size = new System.Drawing.Size(336, 20);
			this.tbDictFile.TabIndex = 2;
			this.tbDictFile.Text = "";
			this.tbDictFile.TextChanged += new System.EventHandler(this.Form1_TextChanged);
			// 
			// tbTextFile
			// 
			this.tbTextFile.Location = new System.Drawing.Point(8, 120);
			this.tbTextFile.Name = "tbTextFile";
			this.tbTextFile.Size = new System.Drawing.Size(336, 20);
			this.tbTextFile.TabIndex = 6;
			this.tbTextFile.Text = "";
			this.tbTextFile.TextChanged += new System.EventHandler(this.Form1_TextChanged);
			// 
			// btnDictFile
			// 
			this.btnDictFile.Location = new System.Drawing.Point(344, 24);
			this.btnDictFile.Name = "btnDictFile";
			this.btnDictFile.Size = new System.Drawing.Size(22, 20);
			this.btnDictFile.TabIndex = 3;
			this.btnDictFile.Text = "...";
			this.btnDictFile.Click += new System.EventHandler(this.btnDictFile_Click);
			// 
			// btnTextFile
			// 
			this.btnTextFile.Location = new System.Drawing.Point(344, 120);
			this.btnTextFile.Name = "btnTextFile";
			this.btnTextFile.Size = new System.Drawing.Size(22, 20);
			this.btnTextFile.TabIndex = 8;
			this.btnTextFile.Text = "...";
			this.btnTextFile.Click += new System.EventHandler(this.btnTextFile_Click);
			// 
			// btnDump
			// 
			this.btnDump.Location = new System.Drawing.Point(8, 64);
			this.btnDump.Name = "btnDump";
			this.btnDump.Size = new System.Drawing.Size(155, 23);
			this.btnDump.TabIndex = 4;
			this.btnDump.Text = "Dump thesaurus to text file";
			this.btnDump.Click += new System.EventHandler(this.btnDump_Click);
			// 
			// btnBuild
			// 
			this.btnBuild.Location = new System.Drawing.Point(208, 64);
			this.btnBuild.Name = "btnBuild";
			this.btnBuild.Size = new System.Drawing.Size(155, 23);
			this.btnBuild.TabIndex = 5;
			this.btnBuild.Text = "Build thesaurus from text file";
			this.btnBuild.Click += new System.EventHandler(this.btnBuild_Click);
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.AddRange(new System.Windows.Forms.Control[] {
																					this.chkDump,
																					this.cmbDictType,
																					this.cmbLanguages,
																					this.label4,
																					this.label3});
			this.groupBox1.Location = new System.Drawing.Point(8, 160);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(360, 120);
			this.groupBox1.TabIndex = 9;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Thesaurus building options";
			// 
			// chkDump
			// 
			this.chkDump.Checked = true;
			this.chkDump.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkDump.Location = new System.Drawing.Point(16, 88);
			this.chkDump.Name = "chkDump";
			this.chkDump.Size = new System.Drawing.Size(208, 24);
			this.chkDump.TabIndex = 4;
			this.chkDump.Text = "Allow others to dump the thesaurus";
			this.chkDump.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// cmbDictType
			// 
			this.cmbDictType.Enabled = false;
			this.cmbDictType.Items.AddRange(new object[] {
															 "Uncompressed",
															 "Compressed"});
			this.cmbDictType.Location = new System.Drawing.Point(112, 56);
			this.cmbDictType.Name = "cmbDictType";
			this.cmbDictType.Size = new System.Drawing.Size(232, 21);
			this.cmbDictType.TabIndex = 2;
			// 
			// cmbLanguages
			// 
			this.cmbLanguages.Location = new System.Drawing.Point(112, 24);
			this.cmbLanguages.Name = "cmbLanguages";
			this.cmbLanguages.Size = new System.Drawing.Size(232, 21);
			this.cmbLanguages.Sorted = true;
			this.cmbLanguages.TabIndex = 1;
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(16, 60);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(72, 16);
			this.label4.TabIndex = 3;
			this.label4.Text = "Type";
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(16, 28);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(72, 16);
			this.label3.TabIndex = 0;
			this.label3.Text = "Language";
			// 
			// statusBar1
			// 
			this.statusBar1.Location = new System.Drawing.Point(0, 289);
			this.statusBar1.Name = "statusBar1";
			this.statusBar1.Panels.AddRange(new System.Windows.Forms.StatusBarPanel[] {
																						  this.statusPanel});
			this.statusBar1.ShowPanels = true;
			this.statusBar1.Size = new System.Drawing.Size(376, 22);
			this.statusBar1.TabIndex = 11;
			// 
			// statusPanel
			// 
			this.statusPanel.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring;
			this.statusPanel.Width = 360;
			// 
			// openFileDialog1
			// 
			this.openFileDialog1.CheckFileExists = false;
			// 
			// Form1
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(376, 311);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.statusBar1,
																		  this.groupBox1,
																		  this.btnBuild,
																		  this.btnDump,
																		  this.btnTextFile,
																		  this.btnDictFile,
																		  this.tbTextFile,
																		  this.tbDictFile,
																		  this.label2,
																		  this.label1});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "Form1";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "VelteNor ValdaVik .Net dictionary maintenance utility";
			this.Load += new System.EventHandler(this.Form1_Load);
			this.groupBox1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.statusPanel)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			Application.Run(new Form1());
		}

		private void Form1_Load(object sender, System.EventArgs e)
		{			
			// The combo is Sorted, and the numeric prefixes keep the sorted order equal to this
			// order; this matters because SelectedIndex is used both as the language index and to
			// pick the culture.
			cmbLanguages.Items.Add( "0 - English" );
			cmbLanguages.Items.Add( "1 - Spanish" );
			cmbLanguages.Items.Add( "2 - German" );
			cmbLanguages.Items.Add( "3 - French" );
			cmbLanguages.Items.Add( "4 - Italian" );
			cmbLanguages.Items.Add( "5 - Dutch" );
			cmbLanguages.Items.Add( "6 - Swedidh/Finnish" );
			cmbLanguages.Items.Add( "7 - Norwegian" );
			cmbLanguages.Items.Add( "8 - Icelandic" );

			cmbLanguages.SelectedIndex = 0;
			// With the type combo disabled in the designer, this selection makes the compress flag
			// passed to the converter false.
			cmbDictType.SelectedIndex = 0;
		}

		private void btnDump_Click(object sender, System.EventArgs e)
		{
			// Dumping always uses culture 1033, whatever the language combo shows; that culture's
			// ANSI code page decodes the file and encodes the text output.
			ThesUtil.ThesaurusConverter dp = new ThesaurusConverter( this.tbDictFile.Text, this.tbTextFile.Text, new CultureInfo( 1033 ), cmbLanguages.SelectedIndex, cmbDictType.SelectedIndex == 1, chkDump.Checked );
			dp.StatusChanged += new Utils.StatusHandler( this.OnStatus );

			ThreadStart ts = new ThreadStart( dp.DumpDictionary );
			Thread trd = new Thread( ts );
			// Each click starts its own thread; OnStatus disabling the buttons on Start is what
			// keeps a second run from starting while one is busy.
			trd.Priority = ThreadPriority.BelowNormal;
			trd.Start();
		}

		private void btnBuild_Click(object sender, System.EventArgs e)
		{
            // If no language is selected, nothing happens.
            if ( cmbLanguages.SelectedItem != null ) {
				CultureInfo ci = null;
				// The chosen culture supplies the code page for reading the text and writing the
				// file, the sort rules for the word tables and the LCID stored in the header; the
				// index itself is written separately as the language byte.
				switch( cmbLanguages.SelectedIndex ) {
					case 0: ci = new CultureInfo( 1033 ); break;
					case 1: ci = new CultureInfo( 1034 ); break;
					case 2: ci = new CultureInfo( 1043 ); break;
					case 3: ci = new CultureInfo( 1034 ); break;
					case 4: ci = new CultureInfo( 1034 ); break;
					case 5: ci = new CultureInfo( 1043 ); break;
					case 6: ci = new CultureInfo( 1035 ); break;
					case 7: ci = new CultureInfo( 1035 ); break;
					case 8: ci = new CultureInfo( 1039 ); break;
				}

				ThesUtil.ThesaurusConverter dp = new ThesaurusConverter( this.tbDictFile.Text, this.tbTextFile.Text, ci, cmbLanguages.SelectedIndex, cmbDictType.SelectedIndex == 1, chkDump.Checked );
				dp.StatusChanged += new Utils.StatusHandler( this.OnStatus );
			
				ThreadStart ts = new ThreadStart( dp.BuildDictionary );
				Thread trd = new Thread( ts );
				trd.Priority = ThreadPriority.BelowNormal;
				trd.Start();			
			}
		}

		/// <summary>
		/// Raised on the worker thread and posted on to the UI thread before touching controls.
		/// </summary>
		private void OnStatus( object sender, Utils.StatusEventArgs e )
		{
			// BeginInvoke queues the call on the UI thread without blocking the worker, and the
			// return stops controls from being touched off that thread.
			if( this.InvokeRequired ) {
				this.BeginInvoke( new Utils.StatusHandler( this.OnStatus ), new object[] { sender, e } );
				return;
			}
			// Progress messages leave the buttons as they are; every kind still updates the status
			// text below.
			switch( e.Status  ) {
				case Utils.StatusKind.Start:
					this.btnBuild.Enabled = false;
					this.btnDump.Enabled = false;
					break;

				case Utils.StatusKind.Complete:
				case Utils.StatusKind.Error:
					this.btnBuild.Enabled = true;
					this.btnDump.Enabled = true;
					break;
			}
			statusBar1.Panels[0].Text = e.Message;
		}

		private void btnDictFile_Click(object sender, System.EventArgs e)
		{
			this.openFileDialog1.DefaultExt = "the";
			this.openFileDialog1.Filter = "Dictionary files (*.the)|*.the|All files (*.*)|*.*";

			if( this.openFileDialog1.ShowDialog() == DialogResult.OK ) {
				this.tbDictFile.Text = this.openFileDialog1.FileName;
				if( this.tbTextFile.Text.Trim().Length>0  ) {
					btnDump.Enabled = true;
					btnBuild.Enabled= true;
				}
			}
		}

		private void btnTextFile_Click(object sender, System.EventArgs e)
		{
			this.openFileDialog1.DefaultExt = "txt";
			this.openFileDialog1.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*";

			if( this.openFileDialog1.ShowDialog() == DialogResult.OK ) {
				this.tbTextFile.Text = this.openFileDialog1.FileName;
				if( this.tbTextFile.Text.Trim().Length>0  ) {
					btnDump.Enabled = true;
					btnBuild.Enabled= true;
				}
			}
		}

		private void Form1_TextChanged(object sender, System.EventArgs e)
		{
			// Whitespace-only paths count as empty.
			btnDump.Enabled = btnBuild.Enabled = ( tbDictFile.Text.Trim().Length>0 && tbTextFile.Text.Trim().Length>0 );
		}
	}
}
