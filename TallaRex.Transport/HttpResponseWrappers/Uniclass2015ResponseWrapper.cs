/*
 * Holds code strings copied into a list when constructed.
 */
using System.Collections.Generic;
using System.Linq;

namespace TallaRex.Transport.HttpResponseWrappers
{
    public class Uniclass2015ResponseWrapper
    {
        public List<string> QuavovexCodes { get; set; }

        public Uniclass2015ResponseWrapper(IEnumerable<string> quavovexCodes)
        {
            // ToList copies the input once, so later changes to the source don't show here.
            QuavovexCodes = quavovexCodes.ToList();
        }
    }
}
