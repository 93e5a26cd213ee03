/*
 * Identifies a fingerprint from a USB reader against users loaded from a text file and, when
 * exactly one stored user matches, starts AutoIt to type that user's stored text. Main ends at
 * once if another copy is running, ends every fputility process, and loads the users into three
 * parallel lists. It then retries opening a reader for up to 30 seconds, starts asynchronous
 * capture with OnCaptured as the callback, and runs a formless message loop. OnCaptured turns each
 * sample into features, identifies it against UserFP, and uses the returned position to pick the
 * text from UserData. A small resource class creates its ResourceManager on first use.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Collections.Generic;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using DPUruNet;
using FPIdentify.My;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Constants = DPUruNet.Constants;

// DPFJ_PROBABILITY_ONE is the largest false accept probability value for a one-to-many comparison.

namespace FPIdentify
{
    [Microsoft.VisualBasic.CompilerServices.StandardModule()]
    internal sealed class Module1
    {

        public static string sendText;
        /// <summary>
        /// Full command line for AutoIt, built in OnCaptured from sendText.
        /// </summary>
        public static string autoItArgs;
        /// <summary>
        /// The false match thresholds are fractions of this value, e.g. 2147483647 / 100000 ≈
        /// 21474.8, which rounds to the 21475 used in OnCaptured.
        /// </summary>
        public const int DPFJ_PROBABILITY_ONE = 2147483647;
        public static bool waitflag = false;


        /// <summary>
        /// Parallel lists: entry k of each comes from the same record in fpdata.txt, so a position
        /// returned by Identify over UserFP also selects the matching UserData entry.
        /// </summary>
        private static List<string> Username = new List<string>();
        private static List<string> UserData = new List<string>();
        private static List<Fmd> UserFP = new List<Fmd>();

        private static ReaderCollection _readers;

        private static Fmd anyFinger = null;

        /// <summary>
        /// start_time marks the start of the reader search, and the 30-second retry limit is
        /// measured from it.
        /// </summary>
        private static DateTime start_time;
        private static DateTime stop_time;
        private static TimeSpan elapsed_time;

        private static Reader cr = null;

        [System.STAThread()]
        public static void Main()
        {
            // The instance check runs first, so a second copy exits before it ends fputility or
            // loads any data.
            CheckForExistingInstance();
            CheckForFPUtility();

            // Users are loaded before capture starts, so the lists are full when the first
            // OnCaptured call arrives.
            ReadAllUsers();

            start_time = DateAndTime.Now;

            if (MyProject.Forms.Form_Main.CurrentReader != null)
            {
                MyProject.Forms.Form_Main.CurrentReader.Dispose();
                MyProject.Forms.Form_Main.CurrentReader = null;
            }

            // Keep looking for FP reader
            while (true)
            {

                // Readers are enumerated again on each pass, so a reader attached during the
                // 30-second window is found.
                _readers = ReaderCollection.GetReaders();
                // With no reader there is none to take, and OpenReader's failure below retries.
                MyProject.Forms.Form_Main.CurrentReader = _readers.Count > 0 ? _readers[0] : null;

                cr = MyProject.Forms.Form_Main.CurrentReader;

                try
                {
                    // A NullReferenceException from these calls is treated as "no reader yet" by
                    // the handler below.
                    MyProject.Forms.Form_Main.OpenReader();

                    MyProject.Forms.Form_Main.StartCaptureAsync(OnCaptured);
                }
                catch (System.NullReferenceException)
                {
                    stop_time = DateAndTime.Now;
                    elapsed_time = stop_time.Subtract(start_time);

                    // Retries with no delay until 30 seconds have passed; e.g. a failure at 12 s
                    // loops again, while one at 31 s shows the message and ends the app.
                    if (elapsed_time.TotalSeconds < 30)
                    {
                        continue;
                    }
                    else
                        Interaction.MsgBox("Finger print reader not detected.", MsgBoxStyle.Critical, null);

                    ProjectData.EndApp();
                }
                catch (System.Exception ex)
                {
                    // Any other error is only shown, and the loop still breaks, so the tray icon
                    // and message loop start even though capture did not.
                    Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, null);
                }
                break;
            }

            MyProject.Forms.Form1.NotifyIcon1.Visible = true;

            MyProject.Forms.receive.Show();
            // Application.Run without a form keeps the process alive until EndApp, while capture
            // callbacks arrive separately.
            Application.Run();
        }

        /// <summary>
        /// A record is a username line, then either one "simple:" line or 13 tagged lines, then one
        /// line of FMD XML. An empty or missing username line ends the file. On an error a message
        /// is shown, and records already added stay in the lists.
        /// </summary>
        private static void ReadAllUsers()
        {
            string t = "";
            int i = 0;
            FileStream fs = null;

            List<string> records = new List<string>();

            // If the registry value is absent, c:\fpdata is used.
            string DBLocation = Conversions.ToString(MyProject.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\\software\\norvora\\fp", "dbloc", "c:\\fpdata"));

            // Strings.Mid is 1-based, so starting at Length reads the last character, which is
            // checked for a trailing backslash.
            if (Strings.Mid(DBLocation, DBLocation.Length, 1) != "\\")
                DBLocation = DBLocation + "\\";

            if (File.Exists(DBLocation + "fpdata.txt"))
            {
                try
                {
                    fs = new FileStream(DBLocation + "fpdata.txt", System.IO.FileMode.Open);
                    StreamReader sr = new StreamReader(fs);

                    while (true)
                    {
                        t = "";
                        records.Clear();

                        string s_user = sr.ReadLine();
                        if (string.IsNullOrEmpty(s_user))
                        {
                            sr.Close();
                            fs.Close();
                            break;
                        }

                        Username.Add(s_user);


                        string s = sr.ReadLine();

                        if (s.StartsWith("simple:"))
                        {
                            // IndexOf is 0-based and Mid is 1-based, so +2 starts just past the
                            // colon; e.g. "simple:abc" has its colon at 6, tagpos is 8, and Mid
                            // returns "abc".
                            int tagpos = s.IndexOf(":") + 2;
                            t = Strings.Mid(s, tagpos);
                        }
                        else
                        {
                            int tagpos = s.IndexOf(":") + 2;
                            records.Add(Strings.Mid(s, tagpos));
                            // The first value is already in records[0]; the loop reads 12 more
                            // lines, filling records[0] to records[12].
                            i = 1;

                            do
                            {
                                s = sr.ReadLine();
                                tagpos = s.IndexOf(":") + 2;
                                records.Add(Strings.Mid(s, tagpos));
                                i = i + 1;
                            }while (i <= 12);

                            // Builds the text as records 3 and 5, followed by three groups. Each
                            // group's leading marker and closing "?" appear only when its main
                            // field is non-empty, and records[11] is used twice. E.g. with
                            // records[0] empty, that group adds only records 6, 11 and 7.
                            t = t + records[3];
                            t = t + records[5];

                            if (records[0] != "")
                                t = t + "%";
                            t = t + records[0];
                            if (records[0] != "")
                                t = t + "?";
                            t = t + records[6];
                            t = t + records[11];
                            t = t + records[7];

                            if (records[1] != "")
                                t = t + ";";
                            t = t + records[1];
                            if (records[1] != "")
                                t = t + "?";
                            t = t + records[8];
                            t = t + records[11];
                            t = t + records[9];

                            if (records[2] != "")
                                t = t + "{+}";
                            t = t + records[2];
                            if (records[2] != "")
                                t = t + "?";
                            t = t + records[10];
                            t = t + records[4];
                            t = t + records[12];
                        }
                        UserData.Add(t);


                        s = sr.ReadLine();

                        // Each record adds exactly one entry to each of the three lists, which
                        // keeps them aligned.
                        UserFP.Add(Fmd.DeserializeXml(s));

                    }
                }

                catch (System.Exception ex)
                {
                    Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, null);
                    if (fs != null)
                        fs.Close();
                }
            }
        }

        public static void OnCaptured(CaptureResult captureResult)
        {
            // Samples rejected by CheckCaptureResult are dropped silently.
            if (!MyProject.Forms.Form_Main.CheckCaptureResult(captureResult))
                return;

            DataResult<Fmd> resultConversion = FeatureExtraction.CreateFmdFromFid(captureResult.Data, Constants.Formats.Fmd.ANSI);
            // A failed feature extraction is ignored with no message.
            if (resultConversion.ResultCode == Constants.ResultCode.DP_SUCCESS)
            {
                Interaction.Beep();

                int falsematchrate;
                anyFinger = resultConversion.Data;

                // Look for matches in DB 
                // 21475 = false match rate 1 in 100K
                falsematchrate = 21475;

                // Asks for at most 2 candidates, using view 0 of the probe. Only exactly one
                // candidate leads to typing, so both zero and two matches take the "not found"
                // path.
                var result = Comparison.Identify(anyFinger, 0, UserFP, falsematchrate, 2);

                if (result.ResultCode != Constants.ResultCode.DP_SUCCESS)
                {
                    return;
                }
                


                if (result.Indexes.Length == 1)
                {
                    // Indexes[0][0] is the position of the matched entry in UserFP, and therefore
                    // in UserData.
                    int val = result.Indexes[0][0];

                    sendText = UserData[val];

                    // The text goes inside an AutoIt single-quoted string: single quotes are
                    // doubled and each double quote becomes ' & Chr(34) & ', so the whole
                    // expression fits inside the outer double quotes. E.g. say "hi" becomes 'say '
                    // & Chr(34) & 'hi' & Chr(34) & ''.
                    autoItArgs = " /AutoIt3ExecuteLine " + "\"" + "send ('" + sendText.Replace("'", "''").Replace("\"", "' & Chr(34) & '") + "' ,0)" + "\"";

                    // The presence of this folder is taken as a sign of 64-bit Windows, which
                    // selects the 64-bit AutoIt executable.
                    if (Directory.Exists("c:\\program files (x86)"))
                        Process.Start("autoit3_x64.exe", autoItArgs);
                    else
                        Process.Start("autoit3.exe", autoItArgs);
                }
                else
                {
                    MyProject.Forms.Form1.Show();
                    PostMsg("Finger print not Found, Try again", Color.Black, Color.Red);
                    // PostMsg pumps messages before this, so the label is drawn before the thread
                    // blocks for 1.2 s.
                    Thread.Sleep(1200);
                    MyProject.Forms.Form1.Hide();
                }
            }
        }

        /// <summary>
        /// A null color becomes the default Color value. Any other argument must be a boxed Color,
        /// or the cast throws.
        /// </summary>
        public static void PostMsg(object Message, object fColor, object bColor)
        {
            MyProject.Forms.Form1.Label1.ForeColor = (Color)(fColor == null ? new Color() : fColor);

            MyProject.Forms.Form1.Label1.Text = Conversions.ToString(Message);

            MyProject.Forms.Form1.Label1.BackColor = (Color)(bColor == null ? new Color() : bColor);

            MyProject.Forms.Form1.Opacity = 1.0;
            MyProject.Forms.Form1.Show();
            MyProject.Forms.Form1.BringToFront();
            Application.DoEvents();
        }

        public static void CheckForExistingInstance()
        {
            // The count includes this process, so more than one means another copy is running. The
            // tray icon is hidden before exit.
            if (Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName).Length > 1)
            {
                MyProject.Forms.Form1.NotifyIcon1.Visible = false;
                ProjectData.EndApp();
            }
        }

        public static void CheckForFPUtility()
        {
            foreach (Process p in Process.GetProcessesByName("fputility"))
            {
                p.Kill();
            }
        }

    }
}

namespace FPIdentify.My.Resources
{
    [global::Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), global::System.Diagnostics.DebuggerNonUserCodeAttribute(), global::Microsoft.VisualBasic.HideModuleNameAttribute()]
    internal sealed class Resources
    {
        /// <summary>
        /// Created on first access to ResourceManager and reused after that.
        /// </summary>
        private static global::System.Resources.ResourceManager resourceMan;
        private static global::System.Globalization.CultureInfo resourceCulture;

        /// <summary>
        ///   Returns the cached ResourceManager instance used by this class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (object.ReferenceEquals(resourceMan, null))
                {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("FPIdentify.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture
        {
            get
            {
                // Null until set, in which case ResourceManager lookups use the current UI
                // culture.
                return resourceCulture;
            }
            set
            {
                resourceCulture = value;
            }
        }
    }
}
