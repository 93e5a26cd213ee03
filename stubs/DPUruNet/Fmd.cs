// Stand-in for the fingerprint SDK's .NET library (not to be had here). An Fmd holds a 16x16
// grid of an image's mean grey levels; two Fmds differ by the mean absolute difference of their
// grids, scaled so that 0 is the same and 2147483647 the opposite.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace DPUruNet
{
    public class Fmd
    {
        internal const int Cells = 256;

        internal int[] Grid { get; private set; }

        internal Fmd(int[] grid)
        {
            Grid = grid;
        }

        // One line of XML, so that a database file can keep it on one line.
        public static string SerializeXml(Fmd fmd)
        {
            return new XElement("Fmd", new XElement("Grid", string.Join(" ", fmd.Grid))).ToString(SaveOptions.DisableFormatting);
        }

        public static Fmd DeserializeXml(string xml)
        {
            int[] grid = XElement.Parse(xml).Element("Grid").Value.Split(' ').Select(int.Parse).ToArray();
            if (grid.Length != Cells)
                throw new FormatException("An Fmd holds " + Cells + " cells.");
            return new Fmd(grid);
        }

        internal static int Dissimilarity(Fmd a, Fmd b)
        {
            long sum = 0;
            for (int i = 0; i < Cells; i++)
                sum += Math.Abs(a.Grid[i] - b.Grid[i]);
            return (int)(sum * int.MaxValue / (Cells * 255L));
        }
    }

    public static class FeatureExtraction
    {
        public static DataResult<Fmd> CreateFmdFromFid(Fid fid, Constants.Formats.Fmd format)
        {
            Fid.Fiv view = fid.Views[0];
            // No pixel darker than 128: no finger on the reader.
            if (!view.RawImage.Any(pixel => pixel < 128))
                return new DataResult<Fmd> { ResultCode = Constants.ResultCode.DP_TOO_SMALL_AREA };
            long[] sums = new long[Fmd.Cells];
            long[] counts = new long[Fmd.Cells];
            for (int y = 0; y < view.Height; y++)
                for (int x = 0; x < view.Width; x++)
                {
                    int cell = y * 16 / view.Height * 16 + x * 16 / view.Width;
                    sums[cell] += view.RawImage[y * view.Width + x];
                    counts[cell]++;
                }
            int[] grid = new int[Fmd.Cells];
            for (int i = 0; i < Fmd.Cells; i++)
                grid[i] = counts[i] == 0 ? 255 : (int)Math.Round((double)sums[i] / counts[i]);
            return new DataResult<Fmd> { ResultCode = Constants.ResultCode.DP_SUCCESS, Data = new Fmd(grid) };
        }
    }

    public class IdentifyResult
    {
        public Constants.ResultCode ResultCode { get; internal set; }
        public int[][] Indexes { get; internal set; }
    }

    public static class Comparison
    {
        // Each fmd under the threshold gives {index, 0}, best first, at most count of them.
        public static IdentifyResult Identify(Fmd probe, int view, IEnumerable<Fmd> fmds, int threshold, int count)
        {
            int[][] indexes = fmds.Select((fmd, index) => new { index, score = Fmd.Dissimilarity(probe, fmd) })
                .Where(m => m.score < threshold).OrderBy(m => m.score).Take(count)
                .Select(m => new[] { m.index, 0 }).ToArray();
            return new IdentifyResult { ResultCode = Constants.ResultCode.DP_SUCCESS, Indexes = indexes };
        }
    }

    public static class Enrollment
    {
        private const int Threshold = 21475;

        // The last four fmds must all match each other; the enrolled fmd is their mean grid.
        public static DataResult<Fmd> CreateEnrollmentFmd(Constants.Formats.Fmd format, IEnumerable<Fmd> fmds)
        {
            List<Fmd> last = fmds.Skip(Math.Max(0, fmds.Count() - 4)).ToList();
            if (last.Count < 4 || last.Any(a => last.Any(b => Fmd.Dissimilarity(a, b) >= Threshold)))
                return new DataResult<Fmd> { ResultCode = Constants.ResultCode.DP_ENROLLMENT_INVALID_SET };
            int[] grid = new int[Fmd.Cells];
            for (int i = 0; i < Fmd.Cells; i++)
                grid[i] = (int)Math.Round(last.Average(fmd => fmd.Grid[i]));
            return new DataResult<Fmd> { ResultCode = Constants.ResultCode.DP_SUCCESS, Data = new Fmd(grid) };
        }
    }
}
