using ralrero.client.Serialization.Interfaces;
using Newtonsoft.Json;

namespace ralrero.client.Serialization;

/// <summary>
/// Serializator danych przesyłanych formatem JSON
/// </summary>
internal class Serializer : ISerializer
{
    /// <summary>
    /// Deserializuj element
    /// </summary>
    /// <typeparam name="T"></typeparam>
    /// <param name="text"></param>
    /// <returns></returns>
    public T? Deserialize<T>(string text)
    {
        // Returns null for the JSON literal null, and callers turn that into their own exception.
        return JsonConvert.DeserializeObject<T>(text);
    }

    /// <summary>
    /// Serializuj element
    /// </summary>
    /// <typeparam name="T"></typeparam>
    /// <param name="obj"></param>
    /// <returns></returns>
    public string Serialize<T>(T obj)
    {
        // Formatting.None keeps request bodies compact, with no indentation or line breaks.
        return JsonConvert.SerializeObject(obj, Formatting.None);
    }
}
