/*
 * Wraps the fingerprint reader held in CurrentReader: opening it, starting asynchronous capture
 * with a callback, and checking each capture result. Every step shows a failing result code in a
 * message box and returns false, so callers only branch on the bool. CurrentReader must be set
 * before any call, or each method throws on null.
 */
using System.Windows.Forms;
using DPUruNet;

namespace FPIdentify
{
    /// <summary>
    /// Holds the fingerprint reader. Each thread has its own default instance.
    /// </summary>
    public class Form_Main : Form
    {
        public Reader CurrentReader { get; set; }

        public bool OpenReader()
        {
            Constants.ResultCode result = CurrentReader.Open();
            if (result != Constants.ResultCode.DP_SUCCESS)
            {
                MessageBox.Show("Error:  " + result);
                return false;
            }
            return true;
        }

        public bool StartCaptureAsync(Reader.CaptureCallback OnCaptured)
        {
            // Each call adds another subscription, so calling this twice would run the handler
            // twice for every capture.
            CurrentReader.On_Captured += OnCaptured;
            Constants.ResultCode result = CurrentReader.CaptureAsync();
            if (result != Constants.ResultCode.DP_SUCCESS)
            {
                MessageBox.Show("Error:  " + result);
                return false;
            }
            return true;
        }

        public bool CheckCaptureResult(CaptureResult captureResult)
        {
            if (captureResult.Data == null || captureResult.ResultCode != Constants.ResultCode.DP_SUCCESS)
            {
                MessageBox.Show("Capture failed:  " + captureResult.ResultCode);
                return false;
            }
            // A successful capture of any quality other than good returns false without a message,
            // so the caller just skips it.
            return captureResult.Quality == Constants.CaptureQuality.DP_QUALITY_GOOD;
        }
    }
}
