/*
 * Reads a T from bytes or a stream; out T makes it covariant.
 */
using System.IO;

namespace CoreLibrary.Interfaces.Serialization
{
  public interface IDeserializer<out T>
  {
    T Deserialize(byte[] message);
    T Deserialize(Stream stream);
  }
}
