// Stand-in for the OpenNETCF.Windows.Forms controls that the forms use, built on Windows Forms.
// HTMLViewer renders no pages: it only keeps Source and Url and shows the address it was given.
using System;

namespace OpenNETCF.Windows.Forms
{
    public class ButtonEx : System.Windows.Forms.Button
    {
        public new OpenNETCF.Drawing.ContentAlignment ImageAlign { get; set; }
    }

    public class LinkLabelLinkClickedEventArgs : EventArgs
    {
    }

    public delegate void LinkLabelLinkClickedEventHandler(object sender, LinkLabelLinkClickedEventArgs e);

    public class LinkLabel : System.Windows.Forms.Label
    {
        public event LinkLabelLinkClickedEventHandler LinkClicked;

        public object LinkData { get; set; }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            if (LinkClicked != null)
                LinkClicked(this, new LinkLabelLinkClickedEventArgs());
        }
    }

    public class HTMLViewer : System.Windows.Forms.Label
    {
        private string url;

        public string Source { get; set; }

        public string Url
        {
            get { return url; }
            set { url = value; Text = value; }
        }
    }
}
