/*
 * Reversible text transforms for stats values. SimpleScrambler drops hyphens, XORs each character
 * with 65, reverses the order and joins the numbers with '#'. SimpleDeScrambler undoes this and
 * regroups the first twelve characters into three hyphen-separated blocks of four. rot13 shifts
 * ASCII letters by 13 through shared static Source and Target properties.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Security;

namespace QuadaTix
{
    public abstract class StatsScrambler
    {
        const int scramblekey = 65;

        public static string SimpleScrambler(string Source)
        {
            return lSimpleScrambler(Source);
        }

        private static String lSimpleScrambler(String Source)
        {

            // Example: "12-3" gives codes 49, 50 and 51. XOR 65 turns these into 112, 115 and 114,
            // and reversing and joining gives "114#115#112".
            var l = Source.Where(cDigit => (cDigit != '-')).ToArray().Select(cDigit => (int)(cDigit ^ scramblekey)).ToArray();
            var o = Enumerable.Reverse(l);
            string x = string.Join("#", o);
            return x;
        }

        public static String SimpleDeScrambler(String Source)
        {
            return lSimpleDeScrambler(Source);
        }

        private static String lSimpleDeScrambler(String Source)
        {

            // Each part must parse as an integer, so an empty string or stray text makes
            // Convert.ToInt32 throw FormatException.
            var l = Source.Split('#').Select(n => Convert.ToInt32(n) ^ scramblekey).Select(cDigit => (char)(cDigit)).ToArray();
            var o = Enumerable.Reverse(l);

            List<String> p = new List<String>();

            // Offsets 0, 4 and 8 always yield three groups, so characters past twelve are dropped
            // and shorter input leaves empty groups, e.g. "114#115#112" gives "123--".
            for (int i = 0; i <= 8; i += 4)
            {
                p.Add(String.Join("", o.Skip(i).Take(4).ToArray()));
            }
            return String.Join("-", p.ToArray());
        }

        public static class rot13
        {
            /// <summary>
            /// Source and Target are shared static state, so concurrent Encode calls can overwrite
            /// each other's input and output.
            /// </summary>
            public static System.String Source { get; set; }

            public static System.String Target { get; set; }

            public static System.String Encode(System.String vSource)
            {
                Source = vSource;
                Encode();

                return Target;
            }

            public static void Encode()
            {

                Target = String.Empty;

                for (int i = 0; i < Source.Length; i++)
                {
                    char c;
                    // '[' follows 'Z' and '{' follows 'z', so only ASCII letters shift. E.g. 'Y'
                    // plus 13 is 102, at or past '[', so 26 is taken off, giving 'L'.
                    if ((Source[i] >= 'A') && (Source[i] < '['))
                    {
                        c = (char)(Source[i] + 13);
                        if (c >= '[')
                            c = (char)(c - 26);

                    }
                    else if ((Source[i] >= 'a') && (Source[i] < '{'))
                    {
                        c = (char)(Source[i] + 13);
                        if (c >= '{')
                            c = (char)(c - 26);
                    }
                    else
                    {
                        c = Source[i];
                    }

                    Target = Target + Convert.ToString(c);
                }
            }
        }

    }
}
