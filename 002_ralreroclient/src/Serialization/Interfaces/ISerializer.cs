namespace ralrero.client.Serialization.Interfaces;

/// <summary>
/// Serializator danych przesyłanych do i z systemu zewnętrznego
/// </summary>
public interface ISerializer
{
    T? Deserialize<T>(string text);
    string Serialize<T>(T obj);
}
