// Stand-in for NetJSON (not served): Deserialize hands on to Newtonsoft.Json.
using System.IO;
using Newtonsoft.Json;

namespace NetJSON
{
    public static class NetJSON
    {
        public static T Deserialize<T>(string json)
        {
            return JsonConvert.DeserializeObject<T>(json);
        }

        public static T Deserialize<T>(TextReader reader)
        {
            return (T)JsonSerializer.CreateDefault().Deserialize(reader, typeof(T));
        }
    }
}
