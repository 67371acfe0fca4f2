/*
 * The launcher window of a demo program: a fixed dialog of buttons, each opening one demo form
 * modally, plus a list of project files that open in a viewer on double click. Two checkboxes act
 * as global settings, and GetViewSettings copies their state into a new ViewSettings for each form
 * at the moment its button is pressed. Each handler catches any exception and shows its message in
 * a message box, so a failing demo leaves the launcher running. The wait for a modal form and the
 * dispose that follows it keep one demo open at a time.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using PrisaNor;

namespace THBImageDemoCs
{
	/// <summary>
	/// Holds no state beyond its controls, so every launch depends only on the checkbox states and
	/// the selected list entry at click time.
	/// </summary>
	public class FormMain : System.Windows.Forms.Form
	{
        private System.Windows.Forms.Button butPosition;
        private System.Windows.Forms.Button butScrolling;
        private System.Windows.Forms.Button butPrint;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.PictureBox pictureBox2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Button butEffects;
        private System.Windows.Forms.Button butBrowserPro;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Button butOverlay;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Button butAIP;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Button butTwain;
        private System.Windows.Forms.Button butBackgroundDemo;
        private System.Windows.Forms.Button butGeometryDrawing;
        private System.Windows.Forms.Button butGeometryViewing;
        private System.Windows.Forms.Button butThumbnails;
        private System.Windows.Forms.Button butTwainModeless;
        private System.Windows.Forms.Button butPsd;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Button butVectorNorthAmerica;
        private System.Windows.Forms.Button butSimpleBrowser;
        /// <summary>
        /// Besides feeding ViewSettings, this box blocks the Position and PSD demos while it is
        /// checked.
        /// </summary>
        private System.Windows.Forms.CheckBox cbUseDirectX;
        private System.Windows.Forms.CheckBox cbUseGdiPlus;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Button butGeoTiles;
        private System.Windows.Forms.Label label8;
        /// <summary>
        /// Its entries are relative project paths added by the constructor; the double-click
        /// handler turns the selected one into a full path.
        /// </summary>
        private System.Windows.Forms.ListBox lbProjectFiles;
        private System.Windows.Forms.TextBox textBox1;

		/// <summary>
		/// InitializeComponent never assigns this, so Dispose only releases it when it is not null.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public FormMain()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

            // Clearing first means the list holds exactly the entries added below, in this order.
            lbProjectFiles.Items.Clear();

            // Vancouver.

            lbProjectFiles.Items.Add("Vancouver\\VancouverLocalGdi.thbvp");
            // Each area is listed once per renderer; the file name selects GDI, GDI+ or DirectX,
            // not the checkboxes.
            lbProjectFiles.Items.Add("Vancouver\\VancouverLocalGdiPlus.thbvp");
            lbProjectFiles.Items.Add("Vancouver\\VancouverLocalDirectX.thbvp");

            // USLocal.

            lbProjectFiles.Items.Add("USLocal\\USLocalGdi.thbvp");
            // This area is listed with only two renderer variants.
            lbProjectFiles.Items.Add("USLocal\\USLocalDirectX.thbvp");

            // World.

            lbProjectFiles.Items.Add("WorldData\\WorldDataLocalGdi.thbvp");
            // Backslash separators are kept as written, because the path is built by plain string
            // joining.
            lbProjectFiles.Items.Add("WorldData\\WorldDataLocalGdiPlus.thbvp");
            lbProjectFiles.Items.Add("WorldData\\WorldDataLocalDirectX.thbvp");
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Managed parts are released only on an explicit Dispose call, not from the finalizer
			// path.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			// The base form is disposed in both cases, after the container.
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMain));
            this.butPosition = new System.Windows.Forms.Button();
            this.butScrolling = new System.Windows.Forms.Button();
            this.butBackgroundDemo = new System.Windows.Forms.Button();
            this.butPrint = new System.Windows.Forms.Button();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.label3 = new System.Windows.Forms.Label();
            this.butGeometryDrawing = new System.Windows.Forms.Button();
            this.butGeometryViewing = new System.Windows.Forms.Button();
            this.butEffects = new System.Windows.Forms.Button();
            this.butBrowserPro = new System.Windows.Forms.Button();
            this.label4 = new System.Windows.Forms.Label();
            this.butOverlay = new System.Windows.Forms.Button();
            this.label5 = new System.Windows.Forms.Label();
            this.butAIP = new System.Windows.Forms.Button();
            this.label6 = new System.Windows.Forms.Label();
            this.butTwain = new System.Windows.Forms.Button();
            this.butThumbnails = new System.Windows.Forms.Button();
            this.butTwainModeless = new System.Windows.Forms.Button();
            this.butPsd = new System.Windows.Forms.Button();
            this.label7 = new System.Windows.Forms.Label();
            this.butVectorNorthAmerica = new System.Windows.Forms.Button();
            this.butSimpleBrowser = new System.Windows.Forms.Button();
            this.cbUseDirectX = new System.Windows.Forms.CheckBox();
            this.cbUseGdiPlus = new System.Windows.Forms.CheckBox();
            this.label9 = new System.Windows.Forms.Label();
            this.butGeoTiles = new System.Windows.Forms.Button();
            this.label8 = new System.Windows.Forms.Label();
            this.lbProjectFiles = new System.Windows.Forms.ListBox();
            this.textBox1 = new System.Windows.Forms.TextBox();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            this.SuspendLayout();
            // 
            // butPosition
            // 
            this.butPosition.BackColor = System.Drawing.Color.LemonChiffon;
            this.butPosition.Location = new System.Drawing.Point(8, 216);
            this.butPosition.Name = "butPosition";
            this.butPosition.Size = new System.Drawing.Size(120, 23);
            this.butPosition.TabIndex = 0;
            this.butPosition.Text = "Position";
            this.butPosition.UseVisualStyleBackColor = false;
            this.butPosition.Click += new System.EventHandler(this.butPosition_Click);
            // 
            // butScrolling
            // 
            this.butScrolling.BackColor = System.Drawing.Color.LemonChiffon;
            this.butScrolling.Location = new System.Drawing.Point(8, 184);
            this.butScrolling.Name = "butScrolling";
            this.butScrolling.Size = new System.Drawing.Size(168, 23);
            this.butScrolling.TabIndex = 1;
            this.butScrolling.Text = "Scrolling/Zooming";
            this.butScrolling.UseVisualStyleBackColor = false;
            this.butScrolling.Click += new System.EventHandler(this.butScrolling_Click);
            // 
            // butBackgroundDemo
            // 
            this.butBackgroundDemo.BackColor = System.Drawing.Color.LemonChiffon;
            this.butBackgroundDemo.Location = new System.Drawing.Point(136, 216);
            this.butBackgroundDemo.Name = "butBackgroundDemo";
            this.butBackgroundDemo.Size = new System.Drawing.Size(120, 23);
            this.butBackgroundDemo.TabIndex = 3;
            this.butBackgroundDemo.Text = "Background";
            this.butBackgroundDemo.UseVisualStyleBackColor = false;
            this.butBackgroundDemo.Click += new System.EventHandler(this.butBackgroundDemo_Click);
            // 
            // butPrint
            // 
            this.butPrint.BackColor = System.Drawing.Color.LemonChiffon;
            this.butPrint.Location = new System.Drawing.Point(184, 184);
            this.butPrint.Name = "butPrint";
            this.butPrint.Size = new System.Drawing.Size(72, 23);
            this.butPrint.TabIndex = 5;
            this.butPrint.Text = "Print";
            this.butPrint.UseVisualStyleBackColor = false;
            this.butPrint.Click += new System.EventHandler(this.butPrint_Click);
            // 
            // pictureBox1
            // 
            this.pictureBox1.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox1.Image")));
            this.pictureBox1.Location = new System.Drawing.Point(8, 8);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(176, 88);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox1.TabIndex = 7;
            this.pictureBox1.TabStop = false;
            // 
            // label1
            // 
            this.label1.Font = new System.Drawing.Font("Arial", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(192, 8);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(100, 23);
            this.label1.TabIndex = 8;
            this.label1.Text = "presents";
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.Black;
            this.label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label2.ForeColor = System.Drawing.Color.White;
            this.label2.Location = new System.Drawing.Point(8, 152);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(248, 23);
            this.label2.TabIndex = 9;
            this.label2.Text = "THBImage Standard Edition:";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pictureBox2
            // 
            this.pictureBox2.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox2.Image")));
            this.pictureBox2.Location = new System.Drawing.Point(200, 48);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new System.Drawing.Size(296, 80);
            this.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox2.TabIndex = 10;
            this.pictureBox2.TabStop = false;
            // 
            // label3
            // 
            this.label3.BackColor = System.Drawing.Color.Black;
            this.label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label3.ForeColor = System.Drawing.Color.White;
            this.label3.Location = new System.Drawing.Point(264, 152);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(248, 23);
            this.label3.TabIndex = 11;
            this.label3.Text = "THBVector Standard Edition:";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // butGeometryDrawing
            // 
            this.butGeometryDrawing.BackColor = System.Drawing.Color.LemonChiffon;
            this.butGeometryDrawing.Location = new System.Drawing.Point(264, 184);
            this.butGeometryDrawing.Name = "butGeometryDrawing";
            this.butGeometryDrawing.Size = new System.Drawing.Size(248, 23);
            this.butGeometryDrawing.TabIndex = 12;
            this.butGeometryDrawing.Text = "Geometry Drawing";
            this.butGeometryDrawing.UseVisualStyleBackColor = false;
            this.butGeometryDrawing.Click += new System.EventHandler(this.butGeometryDrawing_Click);
            // 
            // butGeometryViewing
            // 
            this.butGeometryViewing.BackColor = System.Drawing.Color.LemonChiffon;
            this.butGeometryViewing.Location = new System.Drawing.Point(264, 216);
            this.butGeometryViewing.Name = "butGeometryViewing";
            this.butGeometryViewing.Size = new System.Drawing.Size(248, 23);
            this.butGeometryViewing.TabIndex = 13;
            this.butGeometryViewing.Text = "Geometry Viewing";
            this.butGeometryViewing.UseVisualStyleBackColor = false;
            this.butGeometryViewing.Click += new System.EventHandler(this.butGeometryViewing_Click);
            // 
            // butEffects
            // 
            this.butEffects.BackColor = System.Drawing.Color.LemonChiffon;
            this.butEffects.Location = new System.Drawing.Point(136, 280);
            this.butEffects.Name = "butEffects";
            this.butEffects.Size = new System.Drawing.Size(120, 23);
            this.butEffects.TabIndex = 16;
            this.butEffects.Text = "Effects";
            this.butEffects.UseVisualStyleBackColor = false;
            this.butEffects.Click += new System.EventHandler(this.butEffects_Click);
            // 
            // butBrowserPro
            // 
            this.butBrowserPro.BackColor = System.Drawing.Color.LemonChiffon;
            this.butBrowserPro.Location = new System.Drawing.Point(8, 280);
            this.butBrowserPro.Name = "butBrowserPro";
            this.butBrowserPro.Size = new System.Drawing.Size(120, 23);
            this.butBrowserPro.TabIndex = 15;
            this.butBrowserPro.Text = "Browser";
            this.butBrowserPro.UseVisualStyleBackColor = false;
            this.butBrowserPro.Click += new System.EventHandler(this.butBrowserPro_Click);
            // 
            // label4
            // 
            this.label4.BackColor = System.Drawing.Color.Black;
            this.label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label4.ForeColor = System.Drawing.Color.White;
            this.label4.Location = new System.Drawing.Point(8, 248);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(248, 23);
            this.label4.TabIndex = 14;
            this.label4.Text = "THBImage Professional Edition:";
            this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // butOverlay
            // 
            this.butOverlay.BackColor = System.Drawing.Color.LemonChiffon;
            this.butOverlay.Location = new System.Drawing.Point(8, 312);
            this.butOverlay.Name = "butOverlay";
            this.butOverlay.Size = new System.Drawing.Size(120, 23);
            this.butOverlay.TabIndex = 17;
            this.butOverlay.Text = "Overlay";
            this.butOverlay.UseVisualStyleBackColor = false;
            this.butOverlay.Click += new System.EventHandler(this.butOverlay_Click);
            // 
            // label5
            // 
            this.label5.BackColor = System.Drawing.Color.Black;
            this.label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label5.ForeColor = System.Drawing.Color.White;
            this.label5.Location = new System.Drawing.Point(8, 376);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(248, 23);
            this.label5.TabIndex = 18;
            this.label5.Text = "THBImage Enterprise Edition:";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // butAIP
            // 
            this.butAIP.BackColor = System.Drawing.Color.LemonChiffon;
            this.butAIP.Location = new System.Drawing.Point(8, 408);
            this.butAIP.Name = "butAIP";
            this.butAIP.Size = new System.Drawing.Size(248, 23);
            this.butAIP.TabIndex = 19;
            this.butAIP.Text = "Advanced Image Processing";
            this.butAIP.UseVisualStyleBackColor = false;
            this.butAIP.Click += new System.EventHandler(this.butAIP_Click);
            // 
            // label6
            // 
            this.label6.BackColor = System.Drawing.Color.Black;
            this.label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label6.ForeColor = System.Drawing.Color.White;
            this.label6.Location = new System.Drawing.Point(8, 472);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(248, 23);
            this.label6.TabIndex = 20;
            this.label6.Text = "THBImage Twain AddOn:";
            this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // butTwain
            // 
            this.butTwain.BackColor = System.Drawing.Color.LemonChiffon;
            this.butTwain.Location = new System.Drawing.Point(8, 504);
            this.butTwain.Name = "butTwain";
            this.butTwain.Size = new System.Drawing.Size(112, 23);
            this.butTwain.TabIndex = 21;
            this.butTwain.Text = "Twain";
            this.butTwain.UseVisualStyleBackColor = false;
            this.butTwain.Click += new System.EventHandler(this.butTwain_Click);
            // 
            // butThumbnails
            // 
            this.butThumbnails.BackColor = System.Drawing.Color.LemonChiffon;
            this.butThumbnails.Location = new System.Drawing.Point(136, 312);
            this.butThumbnails.Name = "butThumbnails";
            this.butThumbnails.Size = new System.Drawing.Size(120, 23);
            this.butThumbnails.TabIndex = 22;
            this.butThumbnails.Text = "Thumbnails";
            this.butThumbnails.UseVisualStyleBackColor = false;
            this.butThumbnails.Click += new System.EventHandler(this.butThumbnails_Click);
            // 
            // butTwainModeless
            // 
            this.butTwainModeless.BackColor = System.Drawing.Color.LemonChiffon;
            this.butTwainModeless.Location = new System.Drawing.Point(128, 504);
            this.butTwainModeless.Name = "butTwainModeless";
            this.butTwainModeless.Size = new System.Drawing.Size(128, 23);
            this.butTwainModeless.TabIndex = 23;
            this.butTwainModeless.Text = "Twain Modeless";
            this.butTwainModeless.UseVisualStyleBackColor = false;
            this.butTwainModeless.Click += new System.EventHandler(this.butTwainModeless_Click);
            // 
            // butPsd
            // 
            this.butPsd.BackColor = System.Drawing.Color.LemonChiffon;
            this.butPsd.Location = new System.Drawing.Point(8, 440);
            this.butPsd.Name = "butPsd";
            this.butPsd.Size = new System.Drawing.Size(248, 23);
            this.butPsd.TabIndex = 24;
            this.butPsd.Text = "PSD Layer Drawing";
            this.butPsd.UseVisualStyleBackColor = false;
            this.butPsd.Click += new System.EventHandler(this.butPsd_Click);
            // 
            // label7
            // 
            this.label7.BackColor = System.Drawing.Color.Black;
            this.label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label7.ForeColor = System.Drawing.Color.White;
            this.label7.Location = new System.Drawing.Point(264, 248);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(248, 23);
            this.label7.TabIndex = 25;
            this.label7.Text = "THBVector Professional Edition:";
            this.label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // butVectorNorthAmerica
            // 
            this.butVectorNorthAmerica.BackColor = System.Drawing.Color.LemonChiffon;
            this.butVectorNorthAmerica.Location = new System.Drawing.Point(264, 280);
            this.butVectorNorthAmerica.Name = "butVectorNorthAmerica";
            this.butVectorNorthAmerica.Size = new System.Drawing.Size(248, 23);
            this.butVectorNorthAmerica.TabIndex = 26;
            this.butVectorNorthAmerica.Text = "North America";
            this.butVectorNorthAmerica.UseVisualStyleBackColor = false;
            this.butVectorNorthAmerica.Click += new System.EventHandler(this.butVectorNorthAmerica_Click);
            // 
            // butSimpleBrowser
            // 
            this.butSimpleBrowser.BackColor = System.Drawing.Color.LemonChiffon;
            this.butSimpleBrowser.Location = new System.Drawing.Point(8, 344);
            this.butSimpleBrowser.Name = "butSimpleBrowser";
            this.butSimpleBrowser.Size = new System.Drawing.Size(120, 23);
            this.butSimpleBrowser.TabIndex = 27;
            this.butSimpleBrowser.Text = "Simple Browser";
            this.butSimpleBrowser.UseVisualStyleBackColor = false;
            this.butSimpleBrowser.Click += new System.EventHandler(this.butSimpleBrowser_Click);
            // 
            // cbUseDirectX
            // 
            this.cbUseDirectX.AutoSize = true;
            this.cbUseDirectX.Location = new System.Drawing.Point(22, 574);
            this.cbUseDirectX.Name = "cbUseDirectX";
            this.cbUseDirectX.Size = new System.Drawing.Size(105, 21);
            this.cbUseDirectX.TabIndex = 28;
            this.cbUseDirectX.Text = "Use DirectX";
            this.cbUseDirectX.UseVisualStyleBackColor = true;
            // 
            // cbUseGdiPlus
            // 
            this.cbUseGdiPlus.AutoSize = true;
            this.cbUseGdiPlus.Location = new System.Drawing.Point(22, 606);
            this.cbUseGdiPlus.Name = "cbUseGdiPlus";
            this.cbUseGdiPlus.Size = new System.Drawing.Size(108, 21);
            this.cbUseGdiPlus.TabIndex = 29;
            this.cbUseGdiPlus.Text = "Use GdiPlus";
            this.cbUseGdiPlus.UseVisualStyleBackColor = true;
            // 
            // label9
            // 
            this.label9.BackColor = System.Drawing.Color.Black;
            this.label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label9.ForeColor = System.Drawing.Color.White;
            this.label9.Location = new System.Drawing.Point(8, 542);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(122, 23);
            this.label9.TabIndex = 30;
            this.label9.Text = "Global Settings:";
            this.label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // butGeoTiles
            // 
            this.butGeoTiles.BackColor = System.Drawing.Color.LemonChiffon;
            this.butGeoTiles.Location = new System.Drawing.Point(262, 574);
            this.butGeoTiles.Name = "butGeoTiles";
            this.butGeoTiles.Size = new System.Drawing.Size(248, 23);
            this.butGeoTiles.TabIndex = 32;
            this.butGeoTiles.Text = "GeoTiles";
            this.butGeoTiles.UseVisualStyleBackColor = false;
            this.butGeoTiles.Click += new System.EventHandler(this.butGeoTiles_Click);
            // 
            // label8
            // 
            this.label8.BackColor = System.Drawing.Color.Black;
            this.label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label8.ForeColor = System.Drawing.Color.White;
            this.label8.Location = new System.Drawing.Point(262, 542);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(248, 23);
            this.label8.TabIndex = 31;
            this.label8.Text = "THBGeo Tile Viewer:";
            this.label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lbProjectFiles
            // 
            this.lbProjectFiles.FormattingEnabled = true;
            this.lbProjectFiles.ItemHeight = 17;
            this.lbProjectFiles.Location = new System.Drawing.Point(262, 361);
            this.lbProjectFiles.Name = "lbProjectFiles";
            this.lbProjectFiles.Size = new System.Drawing.Size(249, 174);
            this.lbProjectFiles.TabIndex = 33;
            this.lbProjectFiles.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.lbProjectFiles_MouseDoubleClick);
            // 
            // textBox1
            // 
            this.textBox1.BackColor = System.Drawing.Color.Black;
            this.textBox1.ForeColor = System.Drawing.Color.White;
            this.textBox1.Location = new System.Drawing.Point(266, 312);
            this.textBox1.Multiline = true;
            this.textBox1.Name = "textBox1";
            this.textBox1.ReadOnly = true;
            this.textBox1.Size = new System.Drawing.Size(245, 41);
            this.textBox1.TabIndex = 34;
            this.textBox1.Text = "Doubleclick entries to view THBView project files:";
            // 
            // FormMain
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(7, 18);
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(522, 656);
            this.Controls.Add(this.textBox1);
            this.Controls.Add(this.lbProjectFiles);
            this.Controls.Add(this.butGeoTiles);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.cbUseGdiPlus);
            this.Controls.Add(this.cbUseDirectX);
            this.Controls.Add(this.butSimpleBrowser);
            this.Controls.Add(this.butVectorNorthAmerica);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.butPsd);
            this.Controls.Add(this.butTwainModeless);
            this.Controls.Add(this.butThumbnails);
            this.Controls.Add(this.butTwain);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.butAIP);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.butOverlay);
            this.Controls.Add(this.butEffects);
            this.Controls.Add(this.butBrowserPro);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.butGeometryViewing);
            this.Controls.Add(this.butGeometryDrawing);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.pictureBox2);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.butPrint);
            this.Controls.Add(this.butBackgroundDemo);
            this.Controls.Add(this.butScrolling);
            this.Controls.Add(this.butPosition);
            this.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormMain";
            this.Text = "THBImage Demo";
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion

		// The main entry point for the application.
		[STAThread]
		static void Main()
		{
            // Catches exceptions that escape the message loop, including any thrown by the
            // FormMain constructor; the process then ends once the message is closed.
            try
            {
			    // Run blocks until this form closes, so the demo forms all live inside this one
			    // call.
			    Application.Run(new FormMain());
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
		}

        /// <summary>
        /// Built anew on each call, so a form gets the checkbox states as they were when its button
        /// was pressed; nothing stops both boxes being checked together.
        /// </summary>
        private ViewSettings GetViewSettings()
        {
            return new ViewSettings( cbUseDirectX.Checked, cbUseGdiPlus.Checked );
        }

        /// <summary>
        /// The DirectX check runs before any form is built, so with DirectX checked no FormPosition
        /// is ever created.
        /// </summary>
        private void butPosition_Click(object sender, System.EventArgs e)
        {
            try
            {
                // Only the DirectX box is tested; the GDI+ setting still passes to the form
                // through GetViewSettings.
                if (cbUseDirectX.Checked)
                    MessageBox.Show("This form can not be used with DirectX because the THBImageStandard object is not designed for DirectX!");
                else
                {
                    // ShowDialog blocks until the form closes, and the using block disposes it
                    // right after, so a closed demo releases its resources before the next one can
                    // start.
                    using (FormPosition formPosition = new FormPosition(GetViewSettings()))
                    {
                        formPosition.ShowDialog();
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Same pattern as the Position demo, minus the DirectX check: build with current settings,
        /// show modally, dispose.
        /// </summary>
        private void butScrolling_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (FormScroll formScroll = new FormScroll(GetViewSettings()))
                {
                    formScroll.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                // The message comes from the form's constructor or from anything that escapes it
                // while shown.
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Launches the browser demo with the current renderer settings.
        /// </summary>
        private void butBrowserPro_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (FormProfessional formProfessional = new FormProfessional(GetViewSettings()))
                {
                    formProfessional.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Launches the effects demo; its settings are fixed for as long as it stays open.
        /// </summary>
        private void butEffects_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (FormEffects formEffects = new FormEffects(GetViewSettings()))
                {
                    formEffects.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Launches the overlay demo.
        /// </summary>
        private void butOverlay_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (FormOverlay formOverlay = new FormOverlay(GetViewSettings()))
                {
                    formOverlay.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Launches the image-processing demo.
        /// </summary>
        private void butAIP_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (FormAdvancedImgProc formAIP = new FormAdvancedImgProc(GetViewSettings()))
                {
                    formAIP.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Launches the scanning demo modally.
        /// </summary>
        private void butTwain_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (FormTwain formTwain = new FormTwain(GetViewSettings()))
                {
                    formTwain.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Launches the print demo with the current renderer settings.
        /// </summary>
        private void butPrint_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (FormPrint formPrint = new FormPrint(GetViewSettings()))
                {
                    formPrint.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Launches the thumbnail demo.
        /// </summary>
        private void butThumbnails_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (FormThumbnail formThumbnail = new FormThumbnail(GetViewSettings()))
                {
                    formThumbnail.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Like the Position demo, this one is gated on the DirectX box before any form is created.
        /// </summary>
        private void butPsd_Click(object sender, System.EventArgs e)
        {
            try
            {
                if (cbUseDirectX.Checked)
                    MessageBox.Show("This form can not be used with DirectX because the THBPSDLayer object is not designed for DirectX!");
                else
                {
                    using (FormPSD formPSD = new FormPSD(GetViewSettings()))
                    {
                        formPSD.ShowDialog();
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Launches the second scanning demo with the current renderer settings.
        /// </summary>
        private void butTwainModeless_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (FormTwainModeless formTwainModeless = new FormTwainModeless(GetViewSettings()))
                {
                    formTwainModeless.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Launches the geometry drawing demo.
        /// </summary>
        private void butGeometryDrawing_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (FormVectorDrawing formVectorDrawing = new FormVectorDrawing(GetViewSettings()))
                {
                    formVectorDrawing.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Launches the geometry viewing demo.
        /// </summary>
        private void butGeometryViewing_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (FormVectorViewing formVectorViewing = new FormVectorViewing(GetViewSettings()))
                {
                    formVectorViewing.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Launches the North America vector demo.
        /// </summary>
        private void butVectorNorthAmerica_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (FormVectorNorthAmerica formVectorNorthAmerica = new FormVectorNorthAmerica(GetViewSettings()))
                {
                    formVectorNorthAmerica.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Launches the simple browser demo.
        /// </summary>
        private void butSimpleBrowser_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (FormBrowser formBrowser = new FormBrowser(GetViewSettings()))
                {
                    formBrowser.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Launches the background demo.
        /// </summary>
        private void butBackgroundDemo_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (FormBackground formBackground = new FormBackground(GetViewSettings()))
                {
                    formBackground.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Launches the tile viewer demo.
        /// </summary>
        private void butGeoTiles_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (FormGeoTiles formGeoTiles = new FormGeoTiles(GetViewSettings()))
                {
                    formGeoTiles.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Opens the selected project file in FormShow; unlike the buttons, it passes no
        /// ViewSettings, so the checkboxes play no part here.
        /// </summary>
        private void lbProjectFiles_MouseDoubleClick(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            try
            {
                // A double click on the empty part of an empty or unselected list leaves
                // SelectedItem null; the exception is caught below and shown as a message.
                if (this.lbProjectFiles.SelectedItem == null)
                    throw new Exception("Please double click on a listbox entry!");

                // The wait cursor is set before FormShow is built, because loading a project can
                // take a while.
                this.Cursor = System.Windows.Forms.Cursors.WaitCursor;
                // The inner try keeps the cursor reset separate from the message box, so the
                // default cursor is back before any error is shown.
                try
                {
                    string projectFileName = this.lbProjectFiles.SelectedItem.ToString();

                    // The picture directory and the relative entry are joined with no separator in
                    // between, so "Vancouver\\VancouverLocalGdi.thbvp" gives GetPictureDir()
                    // followed directly by that text; the log file sits in the application
                    // directory.
                    using (FormShow formShow = new FormShow(Utils.GetPictureDir() + projectFileName, Utils.GetApplicationDir() + "Log.txt"))
                    {
                        formShow.ShowDialog();
                    }
                }
                finally
                {
                    // Runs whether the viewer opened, closed or threw.
                    this.Cursor = System.Windows.Forms.Cursors.Default;
                }
            }
            catch (Exception ex)
            {
                // Catches both the no-selection exception and any failure from FormShow.
                MessageBox.Show(ex.Message);
            }
        }
	}
}
