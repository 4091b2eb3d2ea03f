using System.Net;

namespace fenmeVan.WebProxy
{
    /// <summary>
    /// Checks a web page with a HEAD request.
    /// </summary>
    public class Https
    {
        /// <summary>The page's status code; the code of the error answer, or 0 when the server cannot be reached.</summary>
        public HttpStatusCode GetHeaders(string url)
        {
            var request = (HttpWebRequest)WebRequest.Create(url);
            request.Method = "HEAD";
            try
            {
                using (var response = (HttpWebResponse)request.GetResponse())
                {
                    return response.StatusCode;
                }
            }
            catch (WebException ex) when (ex.Response is HttpWebResponse error)
            {
                return error.StatusCode;
            }
            catch (WebException)
            {
                return 0;
            }
        }
    }
}
