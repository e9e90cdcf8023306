/*
 * Sends a collection of NBS codes to the "Uniclass2015/Get" path through the base client's Post
 * and turns a successful reply into a list of Uniclass 2015 mapping records.
 */
namespace TallaRex.Transport.ServiceClient
{
    #region Using

    using HttpResponseWrappers;
    using Models;
    using System.Collections.Generic;
    using System.Net.Http;
    using System.Threading.Tasks;

    #endregion

    public class Uniclass2015ServiceClient : TallaRexClient
    {
        #region Constructors

        public Uniclass2015ServiceClient(string token,
            string url) : base(token,
                url)
        {
        }

        #endregion

        #region Public Methods

        public async Task<List<Uniclass2015Dto>> GetMappings(
            ICollection<string> nbsCodes)
        {
            Uniclass2015ResponseWrapper wrapper = new Uniclass2015ResponseWrapper(nbsCodes);

            var result = await Post("Uniclass2015/Get", wrapper);

            // Any non-success status yields an empty list rather than an exception, so callers
            // cannot tell a failed request from codes with no mappings.
            if (result.IsSuccessStatusCode)
            {
                return await result.Content.ReadAsAsync<List<Uniclass2015Dto>>();
            }

            return new List<Uniclass2015Dto>();
        }

        #endregion
    }
}
