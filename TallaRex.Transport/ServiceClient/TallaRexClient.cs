/*
 * Base for service clients that share one HttpClient, set up to ask for JSON, send the token under
 * a custom authorization scheme and resolve paths against a base address. Derived classes call
 * GetAsync or Post, and Dispose releases the client.
 */
using System;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Net.Http.Formatting;
using System.Threading.Tasks;

namespace TallaRex.Transport.ServiceClient
{
    public abstract class TallaRexClient : IDisposable
    {
        private readonly HttpClient _client;

        private const string JSON_MIME_TYPE = "application/json";

        public TallaRexClient(string token, string url)
        {
            _client = new HttpClient();
            _client.DefaultRequestHeaders.Accept.Clear();
            _client.DefaultRequestHeaders.Accept.Add(
              new MediaTypeWithQualityHeaderValue(JSON_MIME_TYPE));

            // The service expects this custom scheme, sending "QUAVOVEX_API_KEY <token>" on every
            // request.
            _client.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("QUAVOVEX_API_KEY", token);
            // The Uri constructor throws on a relative or malformed url, so a bad address fails at
            // construction.
            _client.BaseAddress = new Uri(url);
        }

        protected async Task<HttpResponseMessage> GetAsync(string requestUri)
        {
            try
            {
                return await _client.GetAsync(requestUri);
            }
            catch (Exception ex)
            {
                // Request failures are rethrown with the cause as the inner exception, while error
                // status codes still return normally.
                throw new Exception("Error", ex);
            }
        }

        protected async Task<HttpResponseMessage> Post(string requestUri, object value)
        {
            // Exceptions here pass through unwrapped, unlike GetAsync.
            return await HttpClientExtensions.PostAsJsonAsync(_client, requestUri, value);
        }

        public void Dispose()
        {
            _client.Dispose();
        }

    }
}
