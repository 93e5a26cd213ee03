// Stand-in for AutoIt, the host program that types keys (not to be had here). It takes
// /AutoIt3ExecuteLine "send ('...' ,0)", evaluates the AutoIt string (single-quoted parts, ''
// for a quote, & Chr(34) & for a double quote) and appends the text it would send, one line a
// call, to the file named by AUTOIT3_LOG (standard output when unset). It types nothing.
using System;
using System.IO;
using System.Text;

static class Program
{
    static int Main(string[] args)
    {
        int at = Array.IndexOf(args, "/AutoIt3ExecuteLine");
        if (at < 0 || at + 1 >= args.Length)
            return 1;
        string line = args[at + 1].Trim();
        if (!line.StartsWith("send (") || !line.EndsWith(" ,0)"))
            return 1;
        string text = Evaluate(line.Substring(6, line.Length - 10));
        string log = Environment.GetEnvironmentVariable("AUTOIT3_LOG");
        if (string.IsNullOrEmpty(log))
            Console.WriteLine(text);
        else
            File.AppendAllText(log, text + Environment.NewLine);
        return 0;
    }

    // An AutoIt string expression: 'quoted' parts and Chr(n) joined with &.
    static string Evaluate(string expression)
    {
        StringBuilder text = new StringBuilder();
        int pos = 0;
        while (pos < expression.Length)
        {
            char c = expression[pos];
            if (c == '\'')
            {
                for (pos++; pos < expression.Length; pos++)
                {
                    if (expression[pos] == '\'' && (pos + 1 == expression.Length || expression[pos + 1] != '\''))
                        break;
                    if (expression[pos] == '\'')
                        pos++;
                    text.Append(expression[pos]);
                }
                pos++;
            }
            else if (string.Compare(expression, pos, "Chr(", 0, 4) == 0)
            {
                int close = expression.IndexOf(')', pos);
                text.Append((char)int.Parse(expression.Substring(pos + 4, close - pos - 4)));
                pos = close + 1;
            }
            else
                pos++;
        }
        return text.ToString();
    }
}
