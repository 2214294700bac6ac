using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace TopMostKing
{
    /// <summary>
    /// The GIF pointer (FormMain's fgp): a borderless, top-most window without taskbar button that
    /// shows the GIF at the pointer; clicks pass through it to the window below.
    /// </summary>
    internal class FormGifPlayer : Form
    {
        private readonly PictureBox picGif = new PictureBox { Dock = DockStyle.Fill, SizeMode = PictureBoxSizeMode.StretchImage };

        public FormGifPlayer()
        {
            FormBorderStyle = FormBorderStyle.None;
            ShowInTaskbar = false;
            TopMost = true;
            StartPosition = FormStartPosition.Manual;
            BackColor = TransparencyKey = Color.Magenta;   // the GIF's transparent pixels show what lies below
            Controls.Add(picGif);
        }

        protected override bool ShowWithoutActivation => true;

        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams cp = base.CreateParams;
                cp.ExStyle |= 0x08000000 | 0x00000020;   // WS_EX_NOACTIVATE | WS_EX_TRANSPARENT
                return cp;
            }
        }

        /// <summary>The GIF shown, or null when its file is missing.</summary>
        public Image Gif => picGif.Image;

        public void LoadGif(string path)
        {
            Image old = picGif.Image;
            picGif.Image = File.Exists(path) ? Image.FromFile(path) : null;
            old?.Dispose();
        }

        /// <summary>Shows the GIF with its top-left corner at the point, at the scale (%) of its own size.</summary>
        public void ShowAt(Point pt, decimal scale)
        {
            SetBounds(pt.X, pt.Y, (int)(Gif.Width * scale / 100), (int)(Gif.Height * scale / 100));
            Show();
        }
    }
}
