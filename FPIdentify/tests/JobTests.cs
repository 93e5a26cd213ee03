/*
 * Runs FPIdentify and FpUtility end to end through ProgramTest: each test writes a database,
 * launches the programs, puts fingers on the reader folder, then checks what AutoIt logged, which
 * windows are visible and which processes have ended. WaitForExit takes milliseconds, while
 * WaitFor takes seconds.
 */
using System.Diagnostics;
using System.Threading;
using Xunit;

namespace FPIdentify.Tests
{
    /// <summary>One test a job of FPIdentify, and of the jobs that join the two programs.</summary>
    public class JobTests : ProgramTest
    {
        [Fact]
        public void StartsOnceClosesFpUtilityAndWaitsForAFinger()
        {
            WriteDb(SimpleRecord("ALICE", "hello", 1));
            Process utility = Launch("FpUtility");
            // Gives FpUtility time to start, so FPIdentify meets it already running.
            Thread.Sleep(3000);
            Process first = StartIdentify(1);
            Assert.True(utility.WaitForExit(5000));
            // A second FPIdentify must end by itself within 15 s while the first keeps running.
            Process second = Launch("FPIdentify");
            Assert.True(second.WaitForExit(15000));
            Scan(1);
            // Two lines, because StartIdentify's own scan of finger 1 already typed one.
            WaitFor(() => Typed().Length == 2);
            Assert.Equal(new[] { "hello", "hello" }, Typed());
            Assert.False(first.HasExited);
        }

        [Fact]
        public void TypesTheDataOfTheOneUserWhoseFingerMatches()
        {
            // BOB has tr1 "B1", tr2 "22" and eod "^M", with all other fields empty, giving
            // "%B1?;22?^M".
            WriteDb(SimpleRecord("ALICE", "hello", 1), TrackRecord("BOB", 2, "B1", "22", "", "", "", "", "", "", "", "", "", "", "^M"));
            StartIdentify(2);
            WaitFor(() => Typed().Length == 1);
            Scan(1);
            WaitFor(() => Typed().Length == 2);
            // BOB comes first because his finger was the one scanned at start.
            Assert.Equal(new[] { "%B1?;22?^M", "hello" }, Typed());
        }

        [Fact]
        public void NoMatchOrTwoCandidatesTypeNothing()
        {
            // CARL and DAVE share finger 3, so scanning it gives two candidates, while finger 4
            // matches nobody.
            WriteDb(SimpleRecord("ALICE", "hello", 1), SimpleRecord("CARL", "c", 3), SimpleRecord("DAVE", "d", 3));
            StartIdentify(4);
            WaitFor(() => Windows("FPIdentify").Length == 1);
            // Waiting for the window to close keeps the next check from seeing the old one.
            WaitFor(() => Windows("FPIdentify").Length == 0);
            Scan(3);
            WaitFor(() => Windows("FPIdentify").Length == 1);
            WaitFor(() => Windows("FPIdentify").Length == 0);
            Scan(1);
            // Finger 1 still types, so the two failures did not end the program.
            WaitFor(() => Typed().Length == 1);
            Assert.Equal(new[] { "hello" }, Typed());
        }

        [Fact]
        public void WithoutAReaderTellsAfter30SecondsAndEnds()
        {
            // The "-absent" suffix names no existing folder, so no reader is found.
            Process identify = Launch("FPIdentify", ReaderDir + "-absent");
            Thread.Sleep(25000);
            Assert.Empty(Windows("FPIdentify"));
            // Nothing may appear by 25 s and the message must appear by 45 s, that is around the
            // 30 s mark.
            WaitFor(() => Windows("FPIdentify").Length == 1, 20);
            Assert.False(identify.HasExited);
            string box = Windows("FPIdentify")[0];
            Run("xdotool", "windowfocus --sync " + box + " key Return");
            Assert.True(identify.WaitForExit(10000));
        }

        [Fact]
        public void FpUtilitysStartMakesFPIdentifyLetGoAndEnd()
        {
            WriteDb(SimpleRecord("ALICE", "hello", 1));
            Process identify = StartIdentify(1);
            Process utility = Launch("FpUtility");
            Assert.True(identify.WaitForExit(15000));
            Assert.False(utility.HasExited);
        }

        [Fact]
        public void ExitStoresTheDatabaseLocationAndTheCounter()
        {
            Process utility = Launch("FpUtility");
            WaitFor(() => Windows("Finger Print Utility  v1.8").Length == 1);
            string form = Windows("Finger Print Utility  v1.8")[0];
            string[] size = Run("xdotool", "getwindowgeometry --shell " + form).Split('\n');
            int width = int.Parse(size[3].Substring(6)), height = int.Parse(size[4].Substring(7));
            // The Exit button's middle, on the form as its designer lays it out (778x667), scaled as Mono scales it.
            Run("xdotool", "mousemove --window " + form + " " + 704 * width / 778 + " " + 637 * height / 667 + " click 1");
            Assert.True(utility.WaitForExit(10000));
            // The location is stored with a trailing backslash and the counter as eight digits.
            Assert.Equal(Db + "\\", Stored("dbloc"));
            Assert.Equal("00000001", Stored("autodata"));
        }
    }
}
