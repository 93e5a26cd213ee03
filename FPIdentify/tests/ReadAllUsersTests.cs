/*
 * Checks how database records turn into the text AutoIt is asked to type, one scan per record,
 * comparing the logged lines in scan order.
 */
using Xunit;

namespace FPIdentify.Tests
{
    /// <summary>The rules ReadAllUsers rests on, seen in what AutoIt is given to type.</summary>
    public class ReadAllUsersTests : ProgramTest
    {
        [Fact]
        public void TrackDataIsPutTogetherInFieldOrderWithSentinelsOnlyAroundNonEmptyTracks()
        {
            // In TWO, tr1 and tr3 are empty, so only tr2 gets its sentinels ";" and "?", while the
            // tr1 and tr3 pre and post fields and the separators still appear.
            WriteDb(TrackRecord("ALL", 1, "T1", "22", "33", "<mp>", "<mq>", "<1a>", "<1b>", "<2a>", "<2b>", "<3a>", "<3b>", "|", "^M"),
                TrackRecord("TWO", 2, "", "44", "", "", "", "<1a>", "<1b>", "", "", "<3a>", "<3b>", "|", ""));
            StartIdentify(1);
            WaitFor(() => Typed().Length == 1);
            Scan(2);
            WaitFor(() => Typed().Length == 2);
            Assert.Equal(new[] { "<mp><1a>%T1?<1b>|<2a>;22?<2b>|<3a>{+}33?<3b><mq>^M", "<1a><1b>|;44?|<3a><3b>" }, Typed());
        }

        [Fact]
        public void QuotesReachAutoItAsTheyWereSaved()
        {
            // BOB's msrpre is a lone double quote, so it leads his typed text.
            WriteDb(SimpleRecord("ALICE", "it's \"ok\"", 1), TrackRecord("BOB", 2, "O'NEIL", "", "", "\"", "", "", "", "", "", "", "", "", "''"));
            StartIdentify(1);
            WaitFor(() => Typed().Length == 1);
            Scan(2);
            WaitFor(() => Typed().Length == 2);
            Assert.Equal(new[] { "it's \"ok\"", "\"%O'NEIL?''" }, Typed());
        }
    }
}
