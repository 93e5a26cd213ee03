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
        }
    }
}
