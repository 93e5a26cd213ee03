// Stand-in for the fingerprint SDK's .NET library (not to be had here): the codes and formats
// that the programs and their Form_Main use.
namespace DPUruNet
{
    public static class Constants
    {
        public enum ResultCode { DP_SUCCESS, DP_FAILURE, DP_DEVICE_FAILURE, DP_TOO_SMALL_AREA, DP_ENROLLMENT_INVALID_SET }

        public enum CaptureQuality { DP_QUALITY_GOOD, DP_QUALITY_NO_FINGER }

        public static class Formats
        {
            public enum Fmd { ANSI }
        }
    }

    public class DataResult<T>
    {
        public Constants.ResultCode ResultCode { get; internal set; }
        public T Data { get; internal set; }
    }
}
