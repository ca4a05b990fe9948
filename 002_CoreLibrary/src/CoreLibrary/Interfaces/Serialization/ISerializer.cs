/*
 * Writes a T to bytes or a stream; in T makes it contravariant.
 */
using System.IO;

namespace CoreLibrary.Interfaces.Serialization
{
  public interface ISerializer<in T>
  {
    byte[] Serialize(T message);
    void Serialize(Stream stream, T message);
  }
}
