/*
 * Shows a fixed about screen with a logo, a text label, a clickable link and a close button.
 * Clicking the link reveals a hidden HTML viewer laid over most of the form and points it at the
 * link's target; the close button hides that viewer again before closing the form.
 */
namespace PocketXChange {
    using System;
    using System.Drawing;
    using System.Windows.Forms;
    using OpenNETCF.Windows.Forms;

    /// <summary>
    /// Summary description for About.
    /// </summary>
    public class About : System.Windows.Forms.Form {
        private System.Windows.Forms.PictureBox pbLogo;
        private OpenNETCF.Windows.Forms.LinkLabel linkLabel1;
        private OpenNETCF.Windows.Forms.ButtonEx btnAboutClose;
        private OpenNETCF.Windows.Forms.HTMLViewer htmlViewer1;
        private System.Windows.Forms.Label label1;
        
        public About() {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
        }
        
        protected override void Dispose(bool disposing) {
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(About));
            this.pbLogo = new System.Windows.Forms.PictureBox();
            this.label1 = new System.Windows.Forms.Label();
            this.linkLabel1 = new OpenNETCF.Windows.Forms.LinkLabel();
            this.btnAboutClose = new OpenNETCF.Windows.Forms.ButtonEx();
            this.htmlViewer1 = new OpenNETCF.Windows.Forms.HTMLViewer();
            // 
            // pbLogo
            // 
            this.pbLogo.Image = ((System.Drawing.Image)(resources.GetObject("pbLogo.Image")));
            this.pbLogo.Location = new System.Drawing.Point(16, 8);
            this.pbLogo.Size = new System.Drawing.Size(216, 56);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(16, 72);
            this.label1.Size = new System.Drawing.Size(208, 128);
            this.label1.Text = "PocketXChange Ver 1.0 is a FREE product of IXRANO Software.\r\n\nThought about donat" +
                "ing? If you would like to see further development of PocketXChange please cons" +
                "ider donating, check our website for details.";
            // 
            // linkLabel1
            // 
            this.linkLabel1.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline);
            this.linkLabel1.LinkData = "http://www.lantetra.co.uk";
            this.linkLabel1.Location = new System.Drawing.Point(16, 208);
            this.linkLabel1.Size = new System.Drawing.Size(208, 23);
            this.linkLabel1.Text = "www.lantetra.co.uk";
            this.linkLabel1.LinkClicked += new OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel1_LinkClicked);
            // 
            // btnAboutClose
            // 
            this.btnAboutClose.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter;
            this.btnAboutClose.Location = new System.Drawing.Point(72, 240);
            this.btnAboutClose.Size = new System.Drawing.Size(75, 23);
            this.btnAboutClose.Text = "Close";
            this.btnAboutClose.Click += new System.EventHandler(this.btnAboutClose_Click);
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
            // About
            // 
            this.Controls.Add(this.htmlViewer1);
            this.Controls.Add(this.btnAboutClose);
            this.Controls.Add(this.linkLabel1);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.pbLogo);
            this.Text = "About PocketXChange";

        }
        #endregion

        private void btnAboutClose_Click(object sender, System.EventArgs e) {
            this.htmlViewer1.Visible = false;
            this.Close();
        }

        private void linkLabel1_LinkClicked(object sender, OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs e) {
            this.htmlViewer1.Visible = true;
            // The viewer's Url is read from LinkData at click time, so changing LinkData alone
            // changes the page that loads.
            this.htmlViewer1.Url = this.linkLabel1.LinkData.ToString();
        }
    }
}
