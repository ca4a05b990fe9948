/*
 * Computes a 16-bit table-driven CRC as a HashAlgorithm. Each polynomial gets a 256-entry lookup
 * table that is built once and cached process-wide. HashCore folds bytes into the running m_Crc
 * through that table, and HashFinal inverts the result and emits it as two bytes, low byte first.
 * The static Compute overloads share one default-polynomial instance under a lock, reset it, and
 * convert the two bytes to a short. The instance ComputeHash overloads do not reset state, so
 * Initialize must be called between separate computations on the same instance.
 */
using System;
using System.Collections;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace DataLibrary.Utility.Checksum
{
    public sealed class Crc16 : HashAlgorithm
    {
        #region Static Members

        [CLSCompliant(false)]
        public static readonly ushort DefaultPolynomial = 0x8408;

        private const ushort m_AllOnes = 0xFFFF;
        private static readonly Crc16 m_DefaultCrc;
        private static readonly Hashtable m_Crc16TablesCache;

        static Crc16()
        {
            // The cache must exist before the default instance is built, because the constructor
            // looks its table up in the cache.
            m_Crc16TablesCache = Hashtable.Synchronized(new Hashtable());
            m_DefaultCrc = new Crc16();
        }

        #endregion

        #region Constructors

        public Crc16() : this(DefaultPolynomial)
        {
        }

        [CLSCompliant(false)]
        public Crc16(ushort polynomial)
        {
            HashSizeValue = 16; // Size of checksum in bits

            m_Crc16Table = (ushort[])m_Crc16TablesCache[polynomial];
            if (m_Crc16Table == null)
            {
                m_Crc16Table = _buildCRC16Table(polynomial);
                m_Crc16TablesCache.Add(polynomial, m_Crc16Table);
            }
            Initialize();
        }

        #endregion

        #region HashAlgorithm Members

        public override void Initialize()
        {
            m_Crc = 0;
        }

        protected override void HashCore(byte[] buffer, int offset, int count)
        {
            for (int i = offset; i < offset + count; i++)
            {
                // The table index is the low byte of the running CRC XORed with the input byte.
                // The CRC is then shifted right by 8 and XORed with that table entry, which is the
                // least-significant-bit-first form of the update.
                var bIndex = (byte) (m_Crc ^ buffer[i]);
                m_Crc = (ushort) ((m_Crc >> 8) ^ (m_Crc16Table[bIndex]));
            }
        }

        protected override byte[] HashFinal()
        {
            var finalCrcValue = new byte[2];

            // Inverting all 16 bits finishes the value. For example, a running CRC of 0x1234
            // becomes 0xEDCB and is returned as {0xCB, 0xED}.
            ushort tempCrc = (ushort) (m_Crc ^ m_AllOnes);

            finalCrcValue[0] = (byte) (tempCrc & 0xFF);
            finalCrcValue[1] = (byte) ((tempCrc >> 8) & 0xFF);

            return finalCrcValue;
        }

        #endregion

        #region Public Methods

        // Fingerpint format short
        public static short Compute(string asciiString)
        {
            lock (m_DefaultCrc)
            {
                // Resetting inside the lock keeps one caller's running CRC from leaking into
                // another caller's result.
                m_DefaultCrc.Initialize();
                return ToInt16(m_DefaultCrc.ComputeHash(asciiString));
            }
        }

        // Fingerpint format short
        public static short Compute(Stream inputStream)
        {
            lock (m_DefaultCrc)
            {
                m_DefaultCrc.Initialize();
                return ToInt16(m_DefaultCrc.ComputeHash(inputStream));
            }
        }

        // Fingerpint format short
        public static short Compute(byte[] buffer)
        {
            lock (m_DefaultCrc)
            {
                m_DefaultCrc.Initialize();
                return ToInt16(m_DefaultCrc.ComputeHash(buffer));
            }
        }

        // Fingerpint format short
        public static short Compute(byte[] buffer, int offset, int count)
        {
            lock (m_DefaultCrc)
            {
                m_DefaultCrc.Initialize();
                return ToInt16(m_DefaultCrc.ComputeHash(buffer, offset, count));
            }
        }

        /// <summary>
        /// Computes the hash for the specified ASCII string.
        /// </summary>
        /// <param name="asciiString">The ASCII string.</param>
        /// <returns>Computed hash.</returns>
        public new byte[] ComputeHash(string asciiString)
        {
            // Encoding.ASCII turns characters outside ASCII into replacement bytes, so different
            // non-ASCII strings can produce the same CRC.
            byte[] buffer = Encoding.ASCII.GetBytes(asciiString);
            return ComputeHash(buffer);
        }

        /// <summary>
        /// Computes the hash for the specified input stream.
        /// </summary>
        /// <param name="inputStream">The input stream.</param>
        /// <returns>Computed hash.</returns>
        public new byte[] ComputeHash(Stream inputStream)
        {
            const int bufferSize = 4096;
            var outputBytes = new byte[bufferSize];
            int i;
            // The stream is read in 4096-byte blocks until Read returns 0, and only the bytes
            // actually read are fed to HashCore.
            while ((i = inputStream.Read(outputBytes, 0, bufferSize)) > 0)
            {
                HashCore(outputBytes, 0, i);
            }
            return HashFinal();
        }

        /// <summary>
        /// Computes the hash for the specified buffer.
        /// </summary>
        /// <param name="buffer">The buffer.</param>
        /// <returns>Computed hash.</returns>
        public new byte[] ComputeHash(byte[] buffer)
        {
            return ComputeHash(buffer, 0, buffer.Length);
        }

        /// <summary>
        /// Computes the hash for the specified buffer.
        /// </summary>
        /// <param name="buffer">The buffer.</param>
        /// <param name="offset">The offset.</param>
        /// <param name="count">The count.</param>
        /// <returns>Computed hash.</returns>
        public new byte[] ComputeHash(byte[] buffer, int offset, int count)
        {
            HashCore(buffer, offset, count);
            return HashFinal();
        }

        #endregion

        #region Private Instance Methods

        private static ushort[] _buildCRC16Table(ushort polynomial)
        {
            var table = new ushort[256];

            // For each byte value, eight right shifts simulate pushing its bits through the CRC
            // register. With polynomial 0x8408, entry 0 stays 0 and entry 1 becomes 0x1189.
            for (ushort i = 0; i < table.Length; ++i)
            {
                ushort value = 0;
                ushort temp = i;
                for (byte j = 0; j < 8; ++j)
                {
                    // The polynomial is XORed in whenever the bit shifted out of the register
                    // differs from the current data bit.
                    if (((value ^ temp) & 0x0001) != 0)
                    {
                        value = (ushort) ((value >> 1) ^ polynomial);
                    }
                    else
                    {
                        value >>= 1;
                    }
                    temp >>= 1;
                }
                table[i] = value;
            }
            return table;
        }

        public static short ToInt16(byte[] buffer)
        {
            // BitConverter.ToInt16 reads the first two bytes in the platform's byte order, so on
            // little-endian hardware the short equals the inverted CRC.
            return BitConverter.ToInt16(buffer, 0);
        }

        #endregion

        #region Private Instance Fields

        private readonly ushort[] m_Crc16Table;
        /// <summary>
        /// Running CRC register, which Initialize sets to zero and HashCore updates.
        /// </summary>
        private ushort m_Crc;

        #endregion
    }
}
