/*
 * Builds a decoded string from a mix of raw bytes and chars. Bytes are held until a char is
 * appended or the string is requested, then decoded together with the encoding, so a multi-byte
 * sequence made of consecutive byte escapes decodes as one character.
 */
using System.Text;

namespace ConfigurationAdapters
{
    internal class DecodingCharBuffer
    {
        private readonly int _byteCount;
        private readonly char[] _charBuffer;
        private readonly Encoding _encoding;
        private byte[] _byteBuffer;
        private int _byteCapacity;
        private int _charPos;

        internal DecodingCharBuffer(int byteCount, Encoding encoding)
        {
            _byteCount = byteCount;
            _encoding = encoding;
            // Both buffers are sized to byteCount, the length of the input string.
            _charBuffer = new char[byteCount];
        }

        internal void AppendByte(byte b)
        {
            // The byte buffer is created only when the first byte arrives.
            if (_byteBuffer == null)
                _byteBuffer = new byte[_byteCount];
            _byteBuffer[_byteCapacity++] = b;
        }

        internal void AppendChar(char c)
        {
            if (_byteCapacity > 0)
                FlushBytes();
            _charBuffer[_charPos++] = c;
        }

        internal string GetString()
        {
            if (_byteCapacity > 0)
                FlushBytes();
            if (_charPos > 0)
                return new string(_charBuffer, 0, _charPos);
            return string.Empty;
        }

        private void FlushBytes()
        {
            if (_byteCapacity > 0)
            {
                // Decoded chars are added at _charPos, keeping their order relative to chars
                // appended directly.
                _charPos += _encoding.GetChars(_byteBuffer, 0, _byteCapacity, _charBuffer, _charPos);
                _byteCapacity = 0;
            }
        }
    }
}
