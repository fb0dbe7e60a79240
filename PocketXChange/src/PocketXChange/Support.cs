/*
 * Shows a support screen made of a logo, a text label, a link and a Close button, all set up by
 * InitializeComponent from the constructor. The HTML viewer starts hidden. Clicking the link shows
 * it and loads the link's data as its URL. Close hides it again before closing the form.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using PocketXMLSettings;
using OpenNETCF.Windows.Forms;
using OpenNETCF.Drawing;

namespace PocketXChange
{
	/// <summary>
	/// Summary description for Support.
	/// </summary>
	public class Support : Form
	{
        private OpenNETCF.Windows.Forms.ButtonEx btnAboutClose;
        private OpenNETCF.Windows.Forms.LinkLabel linkLabel1;
        /// <summary>
        /// label1
        /// </summary>
        private Label label1;
        /// <summary>
        /// htmlViewer1
        /// </summary>
        private OpenNETCF.Windows.Forms.HTMLViewer htmlViewer1;
        /// <summary>
        /// pbLogo
        /// </summary>
        private PictureBox pbLogo;

		public Support()
		{
			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			base.Dispose( disposing );
		}

        #region Windows.Forms generated code
        private void InitializeComponent()
        {
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(
                typeof(Support));
            this.btnAboutClose = new OpenNETCF.Windows.Forms.ButtonEx();
            this.linkLabel1 = new OpenNETCF.Windows.Forms.LinkLabel();
            this.label1 = new Label();
            this.pbLogo = new PictureBox();
            this.htmlViewer1 = new OpenNETCF.Windows.Forms.HTMLViewer();
            // 
            // btnAboutClose
            // 
            this.btnAboutClose.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
            this.btnAboutClose.Location = new System.Drawing.Point(68, 240);
            this.btnAboutClose.Size = new System.Drawing.Size(75, 23);
            this.btnAboutClose.Text = "Close";
            this.btnAboutClose.Click += new System.EventHandler(this.btnAboutClose_Click);
            // 
            // linkLabel1
            // 
            this.linkLabel1.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline);
            this.linkLabel1.LinkData = "http://www.lantetra.co.uk";
            this.linkLabel1.Location = new System.Drawing.Point(12, 208);
            this.linkLabel1.Size = new System.Drawing.Size(208, 23);
            this.linkLabel1.Text = "www.lantetra.co.uk";
            this.linkLabel1.LinkClicked += new OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel1_LinkClicked);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(12, 72);
            this.label1.Size = new System.Drawing.Size(208, 128);
            this.label1.Text = "For PocketXChange support please use the support forums on the IXRANO Software website.";
            // 
            // pbLogo
            // 
            this.pbLogo.Image = (System.Drawing.Image)resources.GetObject("pbLogo.Image");
            this.pbLogo.Location = new System.Drawing.Point(12, 8);
            this.pbLogo.Size = new System.Drawing.Size(216, 56);
            // 
            // htmlViewer1
            // 
            this.htmlViewer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.htmlViewer1.Size = new System.Drawing.Size(240, 232);
            this.htmlViewer1.Source = "";
            this.htmlViewer1.Text = "htmlViewer1";
            this.htmlViewer1.Url = "";
            this.htmlViewer1.Visible = false;
            // 
            // Support
            // 
            this.Controls.Add(this.htmlViewer1);
            this.Controls.Add(this.btnAboutClose);
            this.Controls.Add(this.linkLabel1);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.pbLogo);
            this.Text = "Support";

        }
        #endregion

        private void btnAboutClose_Click(object sender, System.EventArgs e)
        {
            this.htmlViewer1.Visible = false;
            this.Close();
        }

        private void linkLabel1_LinkClicked(object sender, OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs e)
        {
            this.htmlViewer1.Visible = true;
            // LinkData is set in InitializeComponent, so ToString here gives that configured
            // address as the viewer's URL.
            this.htmlViewer1.Url = linkLabel1.LinkData.ToString();
        }

    }
}
