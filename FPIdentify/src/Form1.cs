using System.Windows.Forms;

namespace FPIdentify
{
    /// <summary>
    /// The message window of Module1.PostMsg, and the tray icon.
    /// </summary>
    public partial class Form1 : Form
    {
        public Form1()
        {
            InitializeComponent();
            // A blank placeholder: a tray icon shows only once it has an icon.
            NotifyIcon1.Icon = System.Drawing.Icon.FromHandle(new System.Drawing.Bitmap(16, 16).GetHicon());
        }
    }
}
