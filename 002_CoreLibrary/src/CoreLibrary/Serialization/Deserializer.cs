/*
 * Turns BinaryFormatter output back into objects of type T, from a byte array or a stream, through
 * one shared instance per T.
 */
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

using CoreLibrary.Interfaces.Serialization;

namespace CoreLibrary.Serialization
{
  public class Deserializer<T> : IDeserializer<T>
  {
    private static readonly IDeserializer<T> _Instance = new Deserializer<T>();

    private Deserializer()
    {
    }

    #region Implementation of IDeserializer<out T>

    public T Deserialize(byte[] message)
    {
      T result;
      // The array overload wraps the bytes in a MemoryStream and reuses the stream overload. A
      // payload of another type makes the cast throw InvalidCastException.
      using (MemoryStream stream = new MemoryStream(message))
        result = Deserialize(stream);
      return result;
    }

    public T Deserialize(Stream stream)
    {
      BinaryFormatter formatter = new BinaryFormatter();
      T result = (T)formatter.Deserialize(stream);
      return result;
    }

    public static IDeserializer<T> Instance
    {
      get
      {
        return _Instance;
      }
    }

    #endregion
  }
}
