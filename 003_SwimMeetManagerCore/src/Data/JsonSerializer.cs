using System.Runtime.Serialization.Json;

namespace SwimMeetManager.Core.Data;

/// <summary>
/// Reads and writes the configuration files as JSON by their data contracts: only members marked
/// [DataMember] are written, and reading runs no constructor or field initializer, so callers
/// initialize the object after Deserialize.
/// </summary>
public class JsonSerializer
{
    public T Deserialize<T>(Stream stream)
    {
        return (T)new DataContractJsonSerializer(typeof(T)).ReadObject(stream)!;
    }

    public void Serialize<T>(Stream stream, T item)
    {
        new DataContractJsonSerializer(typeof(T)).WriteObject(stream, item);
    }
}
