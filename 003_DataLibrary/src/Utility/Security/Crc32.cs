using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace DataLibrary.Utility.Security
{
    /// <summary>
    /// Table-driven CRC-32 (polynomial 0xEDB88320, register starting at 0xFFFFFFFF and XORed with
    /// 0xFFFFFFFF at the end), with the same static Compute shape as Checksum.Crc16.
    /// </summary>
    public sealed class Crc32 : HashAlgorithm
    {
        public const uint DefaultPolynomial = 0xEDB88320;

        private static readonly uint[] m_Table = BuildTable(DefaultPolynomial);
        private uint m_Crc;

        public Crc32()
        {
            HashSizeValue = 32;
            Initialize();
        }

        public override void Initialize()
        {
            m_Crc = 0xFFFFFFFF;
        }

        protected override void HashCore(byte[] buffer, int offset, int count)
        {
            for (int i = offset; i < offset + count; i++)
            {
                m_Crc = (m_Crc >> 8) ^ m_Table[(m_Crc ^ buffer[i]) & 0xFF];
            }
        }

        protected override byte[] HashFinal()
        {
            uint value = m_Crc ^ 0xFFFFFFFF;
            return new[] { (byte)(value >> 24), (byte)(value >> 16), (byte)(value >> 8), (byte)value };
        }

        // Fingerprint format int
        public static int Compute(string asciiString)
        {
            return Compute(Encoding.ASCII.GetBytes(asciiString));
        }

        // Fingerprint format int
        public static int Compute(Stream inputStream)
        {
            return ToInt32(new Crc32().ComputeHash(inputStream));
        }

        // Fingerprint format int
        public static int Compute(byte[] buffer)
        {
            return ToInt32(new Crc32().ComputeHash(buffer));
        }

        private static int ToInt32(byte[] hash)
        {
            return (hash[0] << 24) | (hash[1] << 16) | (hash[2] << 8) | hash[3];
        }

        private static uint[] BuildTable(uint polynomial)
        {
            uint[] table = new uint[256];
            for (uint i = 0; i < 256; i++)
            {
                uint value = i;
                for (int j = 0; j < 8; j++)
                {
                    value = (value & 1) != 0 ? (value >> 1) ^ polynomial : value >> 1;
                }
                table[i] = value;
            }
            return table;
        }
    }
}
