using System.IO.Pipes;
using System.Threading;
using System.Windows.Forms;
using FPIdentify.My;
using Microsoft.VisualBasic.CompilerServices;

namespace FPIdentify
{
    /// <summary>
    /// Waits on the local pipe "fpidentify" for FpUtility's request; on it, lets go of the reader
    /// that Form_Main holds and ends FPIdentify, which closes the pipe.
    /// </summary>
    public class receive : Form
    {
        public receive()
        {
            ShowInTaskbar = false;
            Opacity = 0;
        }

        protected override void OnLoad(System.EventArgs e)
        {
            base.OnLoad(e);
            new Thread(Listen) { IsBackground = true }.Start();
        }

        private void Listen()
        {
            NamedPipeServerStream pipe = new NamedPipeServerStream("fpidentify", PipeDirection.InOut);
            pipe.WaitForConnection();
            Invoke(new MethodInvoker(LetGo));
        }

        private void LetGo()
        {
            if (MyProject.Forms.Form_Main.CurrentReader != null)
                MyProject.Forms.Form_Main.CurrentReader.Dispose();
            ProjectData.EndApp();
        }
    }
}
