// 015's own Solar API client (missing from the tree): GET http://{address}/solar_api/v{version}/{cgi}?{query},
// read by RestSharp (System.Text.Json) into FroniusResponse<T>; a failed request throws.
using RestSharp;

namespace FronuisAPI
{
    internal static class APIHelper
    {
        internal static Models.FroniusResponse<T> GetFroniusData<T>(string address, string cgi, string apiVersion, string query)
        {
            using (var client = new RestClient($"http://{address}/solar_api/v{apiVersion}/"))
                return client.Get<Models.FroniusResponse<T>>(new RestRequest($"{cgi}?{query}"));
        }
    }
}
