using System.Windows.Forms;

namespace FPIdentify.My
{
    /// <summary>
    /// What Visual Basic's My gives the program: the computer (its registry), and the default form
    /// instances, one per thread, made on first use and again after Dispose.
    /// </summary>
    internal static class MyProject
    {
        public static readonly Microsoft.VisualBasic.Devices.Computer Computer = new Microsoft.VisualBasic.Devices.Computer();

        [System.ThreadStatic]
        private static MyForms forms;

        public static MyForms Forms
        {
            get { return forms ?? (forms = new MyForms()); }
        }

        internal sealed class MyForms
        {
            private Form_Main m_Form_Main;
            private Form1 m_Form1;
            private receive m_receive;

            public Form_Main Form_Main { get { return Create(ref m_Form_Main); } }
            public Form1 Form1 { get { return Create(ref m_Form1); } }
            public receive receive { get { return Create(ref m_receive); } }

            private static T Create<T>(ref T instance) where T : Form, new()
            {
                if (instance == null || instance.IsDisposed)
                    instance = new T();
                return instance;
            }
        }
    }
}
