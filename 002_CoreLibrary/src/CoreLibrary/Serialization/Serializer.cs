/*
 * Writes objects of type T with BinaryFormatter, either to a given stream or to a new byte array,
 * through one shared instance per T.
 */
using System;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using CoreLibrary.Collections;
using CoreLibrary.Interfaces.Collections;
using CoreLibrary.Interfaces.Serialization;

namespace CoreLibrary.Serialization
{
  public class Serializer<T> : ISerializer<T>
  {
    private static readonly ISerializer<T> _Instance = new Serializer<T>();

    private Serializer()
    {
    }

    #region Implementation of ISerializer<in T>

    public byte[] Serialize(T message)
    {
      byte[] returnValue;
      using (MemoryStream stream = new MemoryStream())
      {
        Serialize(stream, message);
        // The length is read before closing. GetBuffer returns the whole internal buffer, which
        // can be larger, so the array is cut back to this length; for example, 300 bytes written
        // into a 512-byte buffer give 300.
        int finalLength = (int)stream.Length;
        stream.Close();

        returnValue = stream.GetBuffer();
        Array.Resize(ref returnValue, finalLength);
      }
      return returnValue;
    }
    public void Serialize(Stream stream, T message)
    {
      // Locking the stream keeps two writes through this method to the same stream from
      // interleaving.
      lock (stream)
      {
        BinaryFormatter formatter = new BinaryFormatter();
        formatter.Serialize(stream, message);
      }
    }
    public static ISerializer<T> Instance
    {
      get
      {
        return _Instance;
      }
    }

    #endregion
  }
}
